' Lets the user set the bounds and two alternating colors of a testplan table on the active Excel
' sheet, then normalizes and reformats that table. On load the form resets its fields and
' AutoTPDetection guesses the start cell, last row, last column and colors. The user may overwrite
' these by typing or by picking up the current selection. On OK the bounds are parsed into the
' shared AddInGlobalVariables TP fields, which the later loops read. Header and first-column cells
' are then filled or rewritten, and TestplanSupport.AdjustTPFormat applies the chosen colors.
Imports Microsoft.Office.Interop

Friend Class FormatTPForm
    Inherits CustomizedForm

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills the bound and color fields from the sheet. The start is the first cell in the top-left
    ''' 25 by 25 block that TestplanSupport accepts. If none is found, nothing is written and the
    ''' fields keep the values set in Load.
    ''' </summary>
    Private Sub AutoTPDetection()
        'Try to detect the testplan layout
        Dim StartRow As Long
        Dim StartColumn As Integer
        Dim LastColumn As Integer
        Dim LastRow As Long
        Dim RowCounter, ColumnCounter, CellColumn As Integer
        Dim CellRow As Long
        Dim StartFound, LastFound As Boolean
        Dim ColorOne, ColorTwo As Color

        StartFound = False

        Dim eachRow As Long = 1
        ' The lowest eachRow with any match wins, then the lowest eachColumn within it; both loops
        ' stop at the first hit.
        While (eachRow <= 25 AndAlso Not StartFound)

            Dim eachColumn As Integer = 1
            While (eachColumn <= 25 AndAlso Not StartFound)
                If (TestplanSupport.IsValidTPStart(eachRow, eachColumn, ExcelObjectsHandlers.GetActiveSheetName())) Then
                    StartRow = eachRow
                    StartColumn = eachColumn
                    StartFound = True
                    Exit While
                End If
                eachColumn = eachColumn + 1
            End While

            If (StartFound) Then
                Exit While
            End If

            eachRow = eachRow + 1
        End While

        If (StartFound) Then 'Get color info
            ' The two colors are sampled from the start cell and the cell just right of it.
            ColorOne = ExcelObjectsHandlers.GetCellColor(ExcelObjectsHandlers.GetActiveSheetName(), StartRow, StartColumn)
            ColorTwo = ExcelObjectsHandlers.GetCellColor(ExcelObjectsHandlers.GetActiveSheetName(), StartRow, StartColumn + 1)

            LastFound = False
            CellRow = StartRow + 1

            LastRow = StartRow
            RowCounter = 0

            ' Scans down the start column until 11 empty cells in a row have been seen, and
            ' LastRow keeps the last non-empty one. Example: with a start at row 4 and data in
            ' rows 5 to 20, row 31 is the eleventh empty cell, so the scan stops with LastRow 20.
            ' If nothing below the start is filled, LastRow stays at StartRow.
            While (Not LastFound)

                If (String.IsNullOrEmpty(ExcelObjectsHandlers.GetCellValue(ExcelObjectsHandlers.GetActiveSheetName(), CellRow, StartColumn))) Then
                    RowCounter = RowCounter + 1

                    If (RowCounter > 10) Then
                        LastFound = True
                    End If
                Else
                    RowCounter = 0
                    LastRow = CellRow
                End If

                CellRow = CellRow + 1
            End While

            LastFound = False
            ' The scan begins at the start column itself, so LastColumn is at least StartColumn
            ' when the start cell holds a value.
            CellColumn = StartColumn

            ' Same 11-empty rule along the header row; ColumnCounter starts at 0 as an
            ' uninitialised Integer.
            While (Not LastFound)

                If (String.IsNullOrEmpty(ExcelObjectsHandlers.GetCellValue(ExcelObjectsHandlers.GetActiveSheetName(), StartRow, CellColumn))) Then
                    ColumnCounter = ColumnCounter + 1

                    If (ColumnCounter > 10) Then
                        LastFound = True
                    End If
                Else
                    ColumnCounter = 0
                    LastColumn = CellColumn
                End If

                CellColumn = CellColumn + 1
            End While

            ' Column numbers are shown as letters: 1 gives "A", 3 gives "C" and 27 gives "AA".
            StartColumnTextBox.Text = TestplanSupport.GetColumnString(StartColumn)
            LastColumnTextBox.Text = TestplanSupport.GetColumnString(LastColumn)
            ' The row numbers are converted to strings implicitly.
            StartRowTextBox.Text = StartRow
            LastRowTextBox.Text = LastRow

            ' The sampled colors are taken over only when they differ. Equal colors leave the
            ' defaults set in Load in place.
            If (ColorOne <> ColorTwo) Then
                ColorOneTextBox.BackColor = ColorOne
                ColorTwoTextBox.BackColor = ColorTwo
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True for numeric text. Otherwise it shows an information box naming the value and
    ''' returns False, so callers only need to stop.
    ''' </summary>
    Private Function CheckNumericValue(ByVal Value As String) As Boolean
        'Try to parse the value to see if it is numeric

        If (IsNumeric(Value)) Then
            CheckNumericValue = True
        Else
            'If not, Display error message
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.invalid_numerics_value, Value, Nothing, Nothing), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Value))
            CheckNumericValue = False
        End If
    End Function

    ''' <summary>
    ''' Digits give the number directly. Otherwise the letters give the column, case-insensitive:
    ''' "c" gives 3 and "AB" gives 28.
    ''' </summary>
    Private Function GetColumnNum(ByVal TextBoxVal As String) As Integer
        If (IsNumeric(TextBoxVal)) Then
            GetColumnNum = Integer.Parse(TextBoxVal)
        Else
            GetColumnNum = TestplanSupport.GetColumnNum(UCase(TextBoxVal))
        End If

    End Function


    Private Sub ColorOneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorOneButton.Click
        Try
            ' The swatch's current color is passed in as the starting choice, and the returned
            ' color becomes the new swatch color.
            ColorOneTextBox.BackColor = GUISupport.SelectColor(ColorOneTextBox.BackColor)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.adjust_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub ColorTwoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorTwoButton.Click
        Try
            ColorTwoTextBox.BackColor = GUISupport.SelectColor(ColorTwoTextBox.BackColor)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.adjust_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim SheetName, Value As String
        Dim Column As Long
        Dim GoalColumn As Integer = 0
        Dim WeightColumn As Integer = 0
        Try
            SheetName = ExcelObjectsHandlers.GetActiveSheetName()


            'Check startrow is numeric
            If (CheckNumericValue(StartRowTextBox.Text) = False) Then Exit Sub

            'Check lastrow is numeric
            If (CheckNumericValue(LastRowTextBox.Text) = False) Then Exit Sub

            ' Both row checks run before screen updating is switched off. An early Exit Sub inside
            ' the Try still passes through the Finally, which switches updating back on.
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)

            ' The column fields accept either digits or letters, so "3" and "C" give the same
            ' bound.
            AddInGlobalVariables.TPStartColumn = GetColumnNum(StartColumnTextBox.Text)
            AddInGlobalVariables.TPLastColumn = GetColumnNum(LastColumnTextBox.Text)

            AddInGlobalVariables.TPStartRow = Long.Parse(StartRowTextBox.Text)
            AddInGlobalVariables.TPLastRow = Long.Parse(LastRowTextBox.Text)


            ' Header pass. Values are lowercased, so the title checks ignore case, and ?. leaves
            ' Value as Nothing for an empty cell, which counts as empty. Empty header cells get
            ' "-", "coverage" and "objects" are set non-bold, and every other header is set bold.
            ' The goal and weight columns are remembered for the row pass, and if a title repeats,
            ' the rightmost column wins.
            For Column = AddInGlobalVariables.TPStartColumn To AddInGlobalVariables.TPLastColumn
                'Check the empty cells in first row
                Value = ExcelObjectsHandlers.GetCellValue(SheetName, AddInGlobalVariables.TPStartRow, Column)?.ToLower()
                If (String.IsNullOrEmpty(Value)) Then
                    ExcelObjectsHandlers.SetCellValue(SheetName, AddInGlobalVariables.TPStartRow, Column, "-")
                Else
                    If (Value = "coverage" OrElse Value = "objects") Then
                        ExcelObjectsHandlers.SetCellFontBold(SheetName, AddInGlobalVariables.TPStartRow, Column, False)

                    Else
                        ExcelObjectsHandlers.SetCellFontBold(SheetName, AddInGlobalVariables.TPStartRow, Column, True)

                        If (Value = "goal") Then
                            GoalColumn = Column
                        ElseIf (Value = "weight") Then
                            WeightColumn = Column
                        End If
                    End If
                End If
            Next

            'Fill the empty cells in first column
            For Row = AddInGlobalVariables.TPStartRow + 1 To AddInGlobalVariables.TPLastRow
                ' Row pass over the data rows below the header. An empty first-column cell gets
                ' "!", while a filled one is written back with a leading apostrophe, which makes
                ' Excel keep the entry as text.
                Value = ExcelObjectsHandlers.GetCellValue(SheetName, Row, AddInGlobalVariables.TPStartColumn)
                If (String.IsNullOrEmpty(Value)) Then
                    ExcelObjectsHandlers.SetCellValue(SheetName, Row, AddInGlobalVariables.TPStartColumn, "!")
                Else
                    ExcelObjectsHandlers.SetCellValue(SheetName, Row, AddInGlobalVariables.TPStartColumn, "'" + Value)
                End If
                ' A zero column means no goal header was found, so this default is skipped. Empty
                ' goal cells get 100, and empty weight cells get 1 just below.
                If (GoalColumn > 0 AndAlso String.IsNullOrEmpty(ExcelObjectsHandlers.GetCellValue(SheetName, Row, GoalColumn))) Then
                    ExcelObjectsHandlers.SetCellValue(SheetName, Row, GoalColumn, "100")
                End If

                If (WeightColumn > 0 AndAlso String.IsNullOrEmpty(ExcelObjectsHandlers.GetCellValue(SheetName, Row, WeightColumn))) Then
                    ExcelObjectsHandlers.SetCellValue(SheetName, Row, WeightColumn, "1")
                End If
            Next

            ' Freeze panes are removed before AdjustTPFormat reformats the sheet with the two
            ' swatch colors.
            ExcelObjectsHandlers.SetFreezePane(False)
            TestplanSupport.AdjustTPFormat(ExcelObjectsHandlers.GetActiveSheetName(), ColorOneTextBox.BackColor, ColorTwoTextBox.BackColor, True, True)

            ' The form closes only on success. On an exception the handler reports it and the form
            ' stays open with the entered values.
            Me.Close()

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.adjust_dialog_exception, Nothing, Nothing, Nothing))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub

    ''' <summary>
    ''' Fields are cleared and colors reset before detection, so anything detection does not find
    ''' stays blank or at the defaults.
    ''' </summary>
    Private Sub AdjustTPForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            StartColumnTextBox.Text = ""
            LastColumnTextBox.Text = ""
            StartRowTextBox.Text = ""
            LastRowTextBox.Text = ""

            ColorOneTextBox.BackColor = AddInGlobalVariables.ColorOneDefault
            ColorTwoTextBox.BackColor = AddInGlobalVariables.ColorTwoDefault

            AutoTPDetection()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.adjust_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelOPButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any typed text is wiped, so the color boxes act only as swatches whose BackColor is read on
    ''' OK.
    ''' </summary>
    Private Sub ColorOneTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorOneTextBox.TextChanged
        ColorOneTextBox.Text = ""
    End Sub

    Private Sub ColorTwoTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorTwoTextBox.TextChanged
        ColorTwoTextBox.Text = ""
    End Sub

    Private Sub StartColumnPickUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartColumnPickUpButton.Click
        ' For a multi-cell selection, Range.Column and Range.Row give the top-left cell.
        StartColumnTextBox.Text = TestplanSupport.GetColumnString(ExcelObjectsHandlers.GetSelection().Column)
    End Sub

    Private Sub LastColumnPickUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastColumnPickUpButton.Click
        LastColumnTextBox.Text = TestplanSupport.GetColumnString(ExcelObjectsHandlers.GetSelection().Column)
    End Sub

    Private Sub StartRowPickUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartRowPickUpButton.Click
        StartRowTextBox.Text = ExcelObjectsHandlers.GetSelection().Row
    End Sub

    Private Sub LastRowPickUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastRowPickUpButton.Click
        LastRowTextBox.Text = ExcelObjectsHandlers.GetSelection().Row
    End Sub

    Private Sub ColorOnePickUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorOnePickUpButton.Click
        Dim Selected As Excel.Range = ExcelObjectsHandlers.GetSelection()
        ' Takes the fill color of the top-left selected cell.
        ColorOneTextBox.BackColor = ExcelObjectsHandlers.GetCellColor(ExcelObjectsHandlers.GetActiveSheetName(), Selected.Row, Selected.Column)
    End Sub

    Private Sub ColorTwoPickUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorTwoPickUpButton.Click
        Dim Selected As Excel.Range = ExcelObjectsHandlers.GetSelection()
        ColorTwoTextBox.BackColor = ExcelObjectsHandlers.GetCellColor(ExcelObjectsHandlers.GetActiveSheetName(), Selected.Row, Selected.Column)
    End Sub
End Class
