Module createTP

    ''' <summary>
    ''' TPStartRow and TPStartColumn must be set before this runs. For example, four names with a
    ''' start column of 2 fill columns 2 to 5 in bold.
    ''' </summary>
    Private Sub CreateTitleRow(SheetName As String, ByRef ColumnNames() As String)
        Dim index As Integer

        For index = LBound(ColumnNames) To UBound(ColumnNames)
            SetCellValue(SheetName, TPStartRow, TPStartColumn + index, ColumnNames(index))
            SetCellFontBold(SheetName, TPStartRow, TPStartColumn + index, True)
        Next index
    End Sub

    ''' <summary>
    ''' Header text is matched without regard to case. Columns with other headers are left empty.
    ''' The title row and TPLastColumn must already exist.
    ''' </summary>
    Private Sub CreateSampleRow(SheetName As String, SectionNumber As String, SectionTitle As String, InsertionRow As Long)
        Dim index As Integer
        Dim strCellValue As String

        For index = TPStartColumn To TPLastColumn
            strCellValue = GetCellValue(SheetName, TPStartRow, index)
            If Not String.IsNullOrEmpty(strCellValue) Then
                Select Case strCellValue.ToLower
                    Case "section"
                        SetCellValue(SheetName, InsertionRow, index, SectionNumber)
                    Case "title"
                        SetCellValue(SheetName, InsertionRow, index, SectionTitle)
                    Case "goal"
                        SetCellValue(SheetName, InsertionRow, index, "100")
                    Case "weight"
                        SetCellValue(SheetName, InsertionRow, index, "1")
                End Select
            End If
        Next

    End Sub

    Public Sub CreateNewTestPlan()
        Dim StartNewTP As New CreateTPForm
        StartNewTP.ShowDialog()
        ' The form keeps the values it returns in its own fields, which stay readable once its
        ' window is released.
        StartNewTP.Dispose()
        ' On Cancel the workbook is left untouched.
        If Not StartNewTP.OkPressed Then
            Exit Sub
        End If

        If IsThereAWorkBook() Then
            'Adding a new sheet to the current open work book
            If SheetExists(StartNewTP.TestPlanSheetName) Then
                Select Case MsgBox(GetErrorMsg(ErrorMsgEnum.sheet_exist_overwrite, StartNewTP.TestPlanSheetName, Nothing, Nothing), MsgBoxStyle.YesNo + MsgBoxStyle.Question, GetErrorTitle(ErrorMsgTitleEnum.Sheet_Already_Exist))
                    Case MsgBoxResult.No
                        Exit Sub
                End Select
                ' The old sheet is removed only after the user answers Yes.
                DeleteSheetSilently(StartNewTP.TestPlanSheetName)
            End If
            AddSheet(StartNewTP.TestPlanSheetName, False)
        Else
            'Adding a new workbook with the test plan sheet
            If Not AddNewWorkbookWithSingleSheet(StartNewTP.TestPlanSheetName) Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.failed_to_add_new_workbook, Nothing, Nothing, Nothing), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Operation_Failed))
                Exit Sub
            End If
        End If
        'Creating the first row of the test plan that will be used to determine the explanation of each column
        TPStartRow = 3
        TPStartColumn = 2
        CreateTitleRow(StartNewTP.TestPlanSheetName, StartNewTP.ColumnsNames)
        ' This must be set after the title row and before the sample rows, which loop up to it.
        ' For example, five names give UBound 4, so the last column is 2 + 4 = 6.
        TPLastColumn = TPStartColumn + UBound(StartNewTP.ColumnsNames)

        'Adding some sample sections to the test-plan sheet
        CreateSampleRow(StartNewTP.TestPlanSheetName, "'1", "Section 1", TPStartRow + 1)
        CreateSampleRow(StartNewTP.TestPlanSheetName, "'1.1", "SubSection 1.1", TPStartRow + 2)
        CreateSampleRow(StartNewTP.TestPlanSheetName, "'2", "Section 2", TPStartRow + 3)
        ' The last sample row is 3 + 3 = 6.
        TPLastRow = TPStartRow + 3

        'Adjusting test plan to be more user-friendly
        AdjustTPFormat(GetActiveSheetName(), StartNewTP.ColorOne, StartNewTP.ColorTwo, True, True)
    End Sub
End Module
