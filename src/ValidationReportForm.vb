' Shows the outcome of a validation run: either a free-text info summary or a grid of errors (red
' Type cell) and warnings (yellow Type cell) read from a ValidationLog. On load, UpdateDialogView
' fills the grid and sets three toggle flags, and UpdateDisplay turns those flags into label
' colours, row visibility and the status text. Clicking the Info, Error or Warning labels flips
' the flags, with Info excluding the other two. Double-clicking a row parses its sheet, row and
' column texts and selects that place in Excel. Re-validate reruns validation on the stored sheet
' name and rebuilds everything.
Imports Microsoft.Office.Interop

<System.Runtime.InteropServices.ComVisible(False)> Friend Class ValidationReportForm
    Inherits CustomizedForm

    ' Note - since this form reports validation errors *and* warnings,
    ' we're going to hack name space a bit: Whenever "error" identifier
    ' appears in code below, you should keep in mind that it refers both
    ' to errors and to warnings.

#Region "globals"
    ''' <summary>
    ''' Result currently on display; ReValidateButton_Click replaces it with a fresh run.
    ''' </summary>
    Private Log As ValidationLog
    ''' <summary>
    ''' Sheet handed to TPValidate.Validate on re-validation and used for the button caption.
    ''' </summary>
    Private ValidationSheetName As String
    ''' <summary>
    ''' When True the info text box replaces the grid; the next two flags then have no visible
    ''' effect until Info is turned off.
    ''' </summary>
    Private InfoEnabled As Boolean
    Private ErrorEnabled As Boolean
    Private WarningEnabled As Boolean
    ''' <summary>
    ''' Label background for a toggled-off state; ActiveColor marks toggled-on.
    ''' </summary>
    Private Shared InactiveColor As Color = Color.FromKnownColor(KnownColor.Control)
    Private Shared ActiveColor As Color = Color.Gold
#End Region

#Region "form Implementation"


#Region "General Helper Functions"


    ''' <summary>
    ''' Gives each toggle label a visible on/off state; the label itself is only changed through its
    ''' BackColor.
    ''' </summary>
    Private Sub ColorLabel(ByRef CurrentLabel As Label, ByVal LabelBooleanValue As Boolean)

        If LabelBooleanValue = True Then
            CurrentLabel.BackColor = ActiveColor
        Else
            CurrentLabel.BackColor = InactiveColor
        End If
    End Sub

    ''' <summary>
    ''' Derives the whole visible state from the three flags, so every handler changes flags first
    ''' and then calls this.
    ''' </summary>
    Private Sub UpdateDisplay()
        ColorLabel(InfoLabel, InfoEnabled)
        ColorLabel(ErrorLabel, ErrorEnabled)
        ColorLabel(WarningLabel, WarningEnabled)
        DisplayInfoTextBox.Visible = InfoEnabled
        ErrWarnDataGridView.Visible = Not InfoEnabled


        If ErrWarnDataGridView.Visible = True Then
            ValidationStatusLabel.Text = "Double Click Error/Warning Row to highlight error location in Excel."
            ' Visible=true for sub set of row by Error/Warning Criteria ( Info, error , warning) - System assume at list 1 error or warning exist.
            For i As Integer = 0 To ErrWarnDataGridView.Rows.Count - 2
                ' The red back colour set in AddNewRow is the only marker of an error row, so the
                ' colours there and this test must stay in step.
                If ErrWarnDataGridView.Rows(i).Cells("Type").Style.BackColor = Color.Red Then
                    ErrWarnDataGridView.Rows(i).Visible = ErrorEnabled
                Else
                    ErrWarnDataGridView.Rows(i).Visible = WarningEnabled
                End If
            Next i
        Else
            ValidationStatusLabel.Text = Nothing
            ' With info shown, the message depends only on the counts, e.g. 0 errors and 2
            ' warnings gives the click prompt.
            If (Log.NumOfErrors = 0) And (Log.NumOfWarnings = 0) Then
                ValidationStatusLabel.Text = "All validation tests passed."
            Else
                ValidationStatusLabel.Text = "Click Errors or/and Warnings to view details."
            End If
        End If
    End Sub

#End Region

#Region "Populate Grid"
    ''' <summary>
    ''' ErrOrWarn True means error. ErrWarnNumber counts within its own kind, so the first error and
    ''' the first warning both show 1.
    ''' </summary>
    Private Sub AddNewRow(ByVal ErrWarnStruct As ValidationLog.SingleDetailedReport, ByVal ErrWarnNumber As Integer, ByVal ErrOrWarn As Boolean)
        Dim RowIndex As Integer = ErrWarnDataGridView.Rows.Add
        If ErrOrWarn = True Then
            ErrWarnDataGridView.Item("Type", RowIndex).Style.BackColor = Color.Red
        Else
            ErrWarnDataGridView.Item("Type", RowIndex).Style.BackColor = Color.Yellow
        End If
        ErrWarnDataGridView.Item("Number", RowIndex).Value = ErrWarnNumber
        ErrWarnDataGridView.Item("Description", RowIndex).Value = ErrWarnStruct.Msg
        ErrWarnDataGridView.Item("SheetName", RowIndex).Value = ErrWarnStruct.SheetName
        ' The Row and Column texts are parsed back on double-click by GetRowFromGrid and
        ' GetColumnNum, so their formats must stay readable by those.
        ErrWarnDataGridView.Item("Row", RowIndex).Value = TestplanSupport.GetRowString(ErrWarnStruct.RowNumber)
        ErrWarnDataGridView.Item("Column", RowIndex).Value = TestplanSupport.GetColumnString(ErrWarnStruct.ColumnNumber)

    End Sub

    Private Sub PopulateDataGridValue()
        Dim i As Integer
        ' Errors are indexed from 1 through the log's default indexer and always go in before
        ' warnings.
        For i = 1 To Log.NumOfErrors
            AddNewRow(Log(i), i, True)
        Next

        For i = 1 To Log.NumOfWarnings
            AddNewRow(Log.Warnings(i), i, False)
        Next
    End Sub
#End Region

#Region "Events Handling"


    ''' <summary>
    ''' Rebuilds the view from Log; clearing the rows first keeps a re-validation from stacking new
    ''' rows on old ones.
    ''' </summary>
    Private Sub UpdateDialogView()
        Try
            ErrWarnDataGridView.Rows.Clear()
            DisplayInfoTextBox.Text = Log.GetInfoString
            If (Log.NumOfErrors = 0 And Log.NumOfWarnings = 0) Then
                ' Case #1: No error, no warning
                InfoEnabled = True
                ' A clean run hides the Error and Warning labels, leaving Info as the only toggle.
                ErrorEnabled = False
                WarningEnabled = False
                ErrorLabel.Visible = False
                WarningLabel.Visible = False

                ErrorLabel.BackColor = InactiveColor
                WarningLabel.BackColor = InactiveColor

            Else
                ' Case #2: Either errors or warning,+ info
                InfoEnabled = False
                ErrorEnabled = True
                WarningEnabled = True
                ErrorLabel.Visible = True
                WarningLabel.Visible = True
                ' For 3 errors and 1 warning the labels read "3 Errors" and "1 Warnings", and the
                ' grid gets 4 rows with both filters on.
                ErrorLabel.Text = CStr(Log.NumOfErrors) + " Errors"
                WarningLabel.Text = CStr(Log.NumOfWarnings) + " Warnings"
                PopulateDataGridValue()
                ' Leaves no row highlighted after filling.
                ErrWarnDataGridView.ClearSelection()

            End If
            UpdateDisplay()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.validation_form_exception))
        End Try
    End Sub

    ''' <summary>
    ''' Turns the Row cell text back into a sheet row: "12" gives 12, while "--", an empty value or
    ''' text that fails conversion gives -1, which the double-click handler treats as no row.
    ''' </summary>
    Private Function GetRowFromGrid(ByVal CellValue As String) As Integer
        Dim CellRowValue As Integer
        Try


            If CellValue <> "--" And CellValue <> Nothing Then
                CellRowValue = Int(CellValue)

            Else
                CellRowValue = -1
            End If
        Catch ex As Exception
            CellRowValue = -1
        End Try

        Return CellRowValue
    End Function
    Private Sub InfoLabel_Click(sender As Object, e As EventArgs) Handles InfoLabel.Click
        Try

            ' Turning Info on clears both filters; turning it off leaves them cleared, so the grid
            ' shows with every row hidden until Errors or Warnings is clicked.
            InfoEnabled = Not InfoEnabled
            If InfoEnabled Then
                ErrorEnabled = False
                WarningEnabled = False
            End If
            UpdateDisplay()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.validation_form_exception))
        End Try
    End Sub

    Private Sub ErrorLabel_Click(sender As Object, e As EventArgs) Handles ErrorLabel.Click
        Try
            ' Switching errors on forces the grid view; switching them off only hides red rows.
            ErrorEnabled = Not ErrorEnabled
            If ErrorEnabled Then InfoEnabled = False
            UpdateDisplay()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.validation_form_exception))
        End Try

    End Sub

    Private Sub WarningLabel_Click(sender As Object, e As EventArgs) Handles WarningLabel.Click
        Try
            ' Same toggle rule as ErrorLabel_Click, applied to yellow rows.
            WarningEnabled = Not WarningEnabled
            If WarningEnabled Then InfoEnabled = False
            UpdateDisplay()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.validation_form_exception))
        End Try


    End Sub

#Region "ErrWarnDataGridView"


    Private Sub ValidationReportForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateDialogView()
    End Sub

    Private Sub ErrWarnDataGridView_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles ErrWarnDataGridView.CellDoubleClick


        Try


            ' Uses the selected row rather than e.RowIndex; if nothing is selected, Item(0) throws
            ' and the Catch reports it.
            Dim i As Integer = ErrWarnDataGridView.SelectedRows().Item(0).Index
            Dim SelectedSheetName As String = ErrWarnDataGridView.Item("SheetName", i).Value
            Dim CellValue As String = ErrWarnDataGridView.Item("Row", i).Value
            Dim SelectRow As Integer = GetRowFromGrid(CellValue)
            CellValue = ErrWarnDataGridView.Item("Column", i).Value
            Dim SelectColumn As Integer = TestplanSupport.GetColumnNum(CellValue)
            ' The sheet may have been renamed or deleted since validation, so it is checked before
            ' any selection.
            If SelectedSheetName <> Nothing And ExcelObjectsHandlers.SheetExists(SelectedSheetName) Then
                ExcelObjectsHandlers.SelectSheet(SelectedSheetName)
                ' A negative row or column means that part is absent: row 5 with column -1 selects
                ' the whole row 5, and both negative selects only the sheet.
                If SelectRow > 0 And SelectColumn > 0 Then
                    ExcelObjectsHandlers.SelectCell(SelectedSheetName, SelectRow, SelectColumn)
                ElseIf SelectRow > 0 And SelectColumn < 0 Then
                    ExcelObjectsHandlers.SelectRow(SelectedSheetName, SelectRow)

                ElseIf SelectColumn > 0 And SelectRow < 0 Then
                    ExcelObjectsHandlers.SelectColumn(SelectedSheetName, SelectColumn)
                End If
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.validation_form_exception))
        End Try
    End Sub

#End Region

    Private Sub ReValidateButton_Click(sender As Object, e As EventArgs) Handles ReValidateButton.Click
        Log = Nothing

        ' The old log is discarded; the new one drives the dialog through UpdateDialogView.
        Log = TPValidate.Validate(ValidationSheetName)
        UpdateDialogView()
        ' The message box adds to the status text only when the new run is clean.
        If Log.NumOfWarnings = 0 And Log.NumOfErrors = 0 Then
            MsgBox("All validation tests passed.", MsgBoxStyle.Information, "Validation Succeeded")
        End If

    End Sub
#End Region


#End Region
#Region "New"
    ''' <summary>
    ''' Designer constructor; sets neither Log nor the sheet name.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal CurrentLog As ValidationLog, ByVal CurrentSheetName As String)
        InitializeComponent()

        Try
            Log = CurrentLog
            ValidationSheetName = CurrentSheetName
            ' Caption comes from the tab details' TPName for the sheet being validated.
            ReValidateButton.Text = "Re-validate " + TestplanSupport.GetTabDetails(CurrentSheetName).TPName
            ' Lets long descriptions wrap across lines inside their cells.
            ErrWarnDataGridView.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.validation_form_exception))
        End Try
    End Sub

#End Region


End Class
