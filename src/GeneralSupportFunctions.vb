' Keeps the ribbon buttons' enabled state in one bit mask, ButtonsEnableFalg, and adds helpers for
' growable arrays, environment lookups and file dialogs. UpdateAddInButtonsEnable refreshes the
' shared test plan and selection variables, rebuilds the mask in SetButtonsEnableFalg and
' invalidates only the controls whose bits changed, so the ribbon re-queries just those.
Option Explicit On
Imports Microsoft.Office.Interop

Module GeneralSupportFunctions

    ''' <summary>
    ''' Without a test plan the row and column become -1 and the collections Nothing, so no values
    ''' from an earlier sheet remain.
    ''' </summary>
    Private Sub SetSelectionVar(TestplanInSheet As Boolean)

        If TestplanInSheet = True Then
            SelectedRow = GetSelectedRow()
            SelectedColumn = GetSelectedColumn()
            SelectedRows = GetSelectedRows()
            SelectedColumns = GetSelectedColumns()
        Else
            SelectedRow = -1
            SelectedColumn = -1
            SelectedRows = Nothing
            SelectedColumns = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Grows the array by one with ReDim Preserve and stores ToAdd last; Nothing becomes a
    ''' one-element array. Example: UBound 2 gives NewSize 3 and four elements. The Int and Str
    ''' versions work identically.
    ''' </summary>
    Public Sub AddToLongDynamicArray(ToAdd As Long, ByRef DynamicArray() As Long)

        Dim NewSize As Integer

        If DynamicArray Is Nothing Then
            NewSize = 0
        Else
            NewSize = UBound(DynamicArray) + 1
        End If

        ReDim Preserve DynamicArray(NewSize)

        DynamicArray(NewSize) = ToAdd

    End Sub

    Public Sub AddToIntDynamicArray(ToAdd As Integer, ByRef DynamicArray() As Integer)

        Dim NewSize As Integer

        If DynamicArray Is Nothing Then
            NewSize = 0
        Else
            NewSize = UBound(DynamicArray) + 1
        End If

        ReDim Preserve DynamicArray(NewSize)

        DynamicArray(NewSize) = ToAdd

    End Sub

    Public Sub AddToStrDynamicArray(ToAdd As String, ByRef DynamicArray() As String)

        Dim NewSize As Integer

        If DynamicArray Is Nothing Then
            NewSize = 0
        Else
            NewSize = UBound(DynamicArray) + 1
        End If

        ReDim Preserve DynamicArray(NewSize)

        DynamicArray(NewSize) = ToAdd

    End Sub

    ''' <summary>
    ''' Yields Nothing when the variable is unset or the lookup throws.
    ''' </summary>
    Function GetEnvVariable(VarName As String) As String

        Try
            GetEnvVariable = System.Environment.GetEnvironmentVariable(VarName)
        Catch ex As Exception
            GetEnvVariable = vbNullString
        End Try

    End Function

    ''' <summary>
    ''' The test keeps the addition acting as setting the bit, never adding a flag that is already
    ''' on.
    ''' </summary>
    Private Sub EnableAddInButton(ButtonString As String, ButtonFlag As Integer)

        If (ButtonsEnableFalg And ButtonFlag) = 0 Then
            ButtonsEnableFalg = ButtonsEnableFalg + ButtonFlag

            ExcelRibbon.InvalidateControl(ButtonString)
        End If

    End Sub

    Private Sub DisableAddInButton(ButtonString As String, ButtonFlag As Integer)

        If (ButtonsEnableFalg And ButtonFlag) <> 0 Then
            ButtonsEnableFalg = ButtonsEnableFalg - ButtonFlag

            ExcelRibbon.InvalidateControl(ButtonString)
        End If

    End Sub

    ''' <summary>
    ''' The added constants share no bits and the two row cases are alternatives, so each addition
    ''' acts as a bitwise OR. Only &amp;H10000 can be set without a test plan, and not while a
    ''' workbook is closing.
    ''' </summary>
    Private Function SetButtonsEnableFalg(WorkbookClosing As Boolean) As Integer

        SetButtonsEnableFalg = 0

        If TestplanInCurrentSheet = True Then
            SetButtonsEnableFalg = SetButtonsEnableFalg + &HC07F 'Excluding import_TP, show_tp_summary,change_links (covered by testplanInSheet)

            If SelectedRow = TPStartRow Then
                SetButtonsEnableFalg = SetButtonsEnableFalg + &H80
            ElseIf SelectedRow > TPStartRow And SelectedRow <= TPLastRow Then
                SetButtonsEnableFalg = SetButtonsEnableFalg + &HD80
            End If

            If SelectedColumn >= TPStartColumn And SelectedColumn <= TPLastColumn Then
                SetButtonsEnableFalg = SetButtonsEnableFalg + &H1000
            End If

            If SelectedRows IsNot Nothing Then
                SetButtonsEnableFalg = SetButtonsEnableFalg + &H200
            End If

            If SelectedColumns IsNot Nothing Then
                SetButtonsEnableFalg = SetButtonsEnableFalg + &H2000
            End If
        End If

        If IsThereAWorkBook() = True And WorkbookClosing = False Then
            SetButtonsEnableFalg = SetButtonsEnableFalg + &H10000
        End If

    End Function


    Public Sub UpdateAddInButtonsEnable(Optional DisableAll As Boolean = False, Optional WorkbookClosing As Boolean = False)
        Dim ButtonsEnableFalgUpdated As Integer

        ' With no workbook open there is no sheet to look at, and every flag stays off.
        If DisableAll = True Or Not IsThereAWorkBook() Then
            ButtonsEnableFalgUpdated = 0
        Else
            ' The test plan flag and selection variables must be refreshed before
            ' SetButtonsEnableFalg reads them.
            TestplanInCurrentSheet = LocateTestPlan(GetActiveSheetName, False)
            SetSelectionVar(TestplanInCurrentSheet)
            ButtonsEnableFalgUpdated = SetButtonsEnableFalg(WorkbookClosing)

        End If

        If ButtonsEnableFalg <> ButtonsEnableFalgUpdated Then

            If ExcelRibbon IsNot Nothing Then

                For Each CurrButtonFlag In ButtonInvalidateArr

                    ' A control is invalidated only when its mask bits differ between the old and
                    ' new values.
                    If (ButtonsEnableFalgUpdated And CurrButtonFlag.Mask) <> (ButtonsEnableFalg And CurrButtonFlag.Mask) Then
                        ExcelRibbon.InvalidateControl(CurrButtonFlag.ID)
                    End If

                Next

            End If

            ' Stored even when ExcelRibbon is Nothing, so later calls compare against this state.
            ButtonsEnableFalg = ButtonsEnableFalgUpdated
        End If

    End Sub

    Function OpenFile(ByVal FileFilter As String) As String
        Dim OpenFileDlgInstance As New Windows.Forms.OpenFileDialog
        Dim RetVal As Windows.Forms.DialogResult

        OpenFileDlgInstance.Filter = FileFilter
        RetVal = OpenFileDlgInstance.ShowDialog

        If RetVal = Windows.Forms.DialogResult.Cancel Then
            OpenFile = Nothing
        Else
            OpenFile = OpenFileDlgInstance.FileName
        End If
        OpenFileDlgInstance.Dispose()

    End Function

    ''' <summary>
    ''' FilterIndex is in and out: 1 or more preselects that filter, and on confirmation it receives
    ''' the user's choice. Cancel returns Nothing and leaves FilterIndex unchanged.
    ''' </summary>
    Public Function SaveFile(FileFilter As String, Optional ByRef FilterIndex As Integer = 1) As String
        Dim SaveFileDlgInstance As New Windows.Forms.SaveFileDialog
        Dim RetVal As Windows.Forms.DialogResult

        SaveFileDlgInstance.Filter = FileFilter

        If FilterIndex > 0 Then
            SaveFileDlgInstance.FilterIndex = FilterIndex
        End If

        RetVal = SaveFileDlgInstance.ShowDialog

        If RetVal = Windows.Forms.DialogResult.Cancel Then
            SaveFile = Nothing
        Else
            FilterIndex = SaveFileDlgInstance.FilterIndex
            SaveFile = SaveFileDlgInstance.FileName
        End If
        SaveFileDlgInstance.Dispose()

    End Function

End Module
