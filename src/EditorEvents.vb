' Handles the editor commands that change a test plan on the active Excel sheet. Most follow one
' sequence: turn screen updating off, stop unless TestplanSupport.LocateTestPlan returns True,
' check the selection against the test-plan bounds in AddInGlobalVariables, then hand the edit to
' EditorSupport. A failed selection check shows an Invalid_Selection message box. Exceptions go to
' ExceptionHandler with a fatal_error message naming the operation, and Finally restores screen
' updating even after an early Exit Sub inside the Try.
Option Explicit On
Option Infer Off
Module EditorEvents
    ''' <summary>
    ''' Unlike the other row commands, this takes the row from AddInGlobalVariables.SelectedRow
    ''' instead of querying the selection, so that shared value must already match the current
    ''' selection when this runs.
    ''' </summary>
    Public Sub InsertSectionEvent() 'insert a new section entry above the selected row
        Dim ThisSheetName As String
        Try
            ThisSheetName = ExcelObjectsHandlers.GetActiveSheetName()
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            If TestplanSupport.LocateTestPlan(ThisSheetName, True) = False Then Exit Sub 'error in finding testplan entry
            'check if a single row entry is selected only
            If ((AddInGlobalVariables.SelectedRow < 1) Or (AddInGlobalVariables.SelectedRow < AddInGlobalVariables.TPStartRow) Or (AddInGlobalVariables.SelectedRow > AddInGlobalVariables.TPLastRow)) Then
                ' The header row TPStartRow passes this test because it uses < rather than <=, so
                ' a section can be inserted at the first plan row. With TPStartRow 3 and TPLastRow
                ' 10, rows 3 to 10 are accepted here, while the subsection and move commands
                ' accept only 4 to 10.
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints" & vbNewLine & MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.column_selection_not_allowed) & vbNewLine & MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_out_of_test_plan_range), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            ' The start-column text of the selected row is compared with "!", and a match leaves
            ' without any message.
            If ExcelObjectsHandlers.GetCellValue(ThisSheetName, AddInGlobalVariables.SelectedRow, AddInGlobalVariables.TPStartColumn) = "!" Then Exit Sub 'no insertion is allowed
            EditorSupport.AddSection(ThisSheetName, AddInGlobalVariables.SelectedRow)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "row Insertion"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub AddLinkEntryEvent() 'Appends a link entry in the bottom of the testplan
        Dim ThisForm As UCDBLinkForm
        Try
            ' Show opens the form modelessly, so this method returns at once. No workbook or
            ' test-plan check is made before the form appears.
            ThisForm = New UCDBLinkForm
            ThisForm.Show()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "link entry addition"))
        End Try
    End Sub
    Public Sub AddNewTabEvent() 'add a new tab that has the same entries as the original one but empty
        Dim ColumnNum As Integer
        Dim ThisSheetName, NewTabName, NewRowValue As String
        Dim ThisTabDetails As TestplanSupport.TabDataT
        Try
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            NewTabName = Nothing : NewRowValue = Nothing
            ThisSheetName = ExcelObjectsHandlers.GetActiveSheetName
            If TestplanSupport.LocateTestPlan(ThisSheetName, True) = False Then Exit Sub
            NewTabName = GUISupport.NewTabNameFunction()
            ' A Nothing or empty name from NewTabNameFunction ends the command before any sheet is
            ' added.
            If String.IsNullOrEmpty(NewTabName) Then Exit Sub
            ThisTabDetails = TestplanSupport.GetTabDetails(ThisSheetName)
            With ThisTabDetails
                ' Advances TabNum until GetTabName returns an empty name, which gives the first
                ' free number after the current tab. For example, from tab 2 with tabs 3 and 4
                ' named, the loop stops at 5. The body runs before the test, so the current tab's
                ' own number is never chosen.
                Do 'search the nearest tab name value
                    .TabNum += 1
                Loop While String.IsNullOrEmpty(TestplanSupport.GetTabName(ThisTabDetails)) = False
                ' The sheet is created first, then AddTabEntry records it under the free number
                ' and the test plan name from the current tab details.
                ExcelObjectsHandlers.AddSheet(NewTabName, False)
                TestplanSupport.AddTabEntry(NewTabName, .TabNum, .TPName)
                ' Steps back to the number just below the new tab, tab 4 in the example above, so
                ' the next line reads that tab's last section, which is not necessarily the
                ' current tab's.
                .TabNum -= 1
                ' CDbl makes the section text numeric so that one can be added: a last section of
                ' 4 gives "5" as the new sheet's first entry. Text that is not a number makes CDbl
                ' throw into the Catch.
                NewRowValue = CStr(CDbl(TestplanSupport.GetLastSectioninSheet(TestplanSupport.GetTabName(ThisTabDetails))) + 1)
            End With
            'get and populate the heading values and format of the active sheet in the new sheet.
            For ColumnNum = AddInGlobalVariables.TPStartColumn To AddInGlobalVariables.TPLastColumn
                ' For each column from TPStartColumn to TPLastColumn inclusive, the header cell's
                ' text and bold state are copied to the same cell of the new sheet.
                ExcelObjectsHandlers.SetCellValue(NewTabName, AddInGlobalVariables.TPStartRow, ColumnNum, ExcelObjectsHandlers.GetCellValue(ThisSheetName, AddInGlobalVariables.TPStartRow, ColumnNum))
                ExcelObjectsHandlers.SetCellFontBold(NewTabName, AddInGlobalVariables.TPStartRow, ColumnNum, ExcelObjectsHandlers.IsCellFontBold(ThisSheetName, AddInGlobalVariables.TPStartRow, ColumnNum))
            Next ColumnNum
            ' The new sheet holds only headings here, so the shared last row is reset to the
            ' header row and InsertTPRow places the first entry directly below it. From this point
            ' the shared bounds describe the new sheet, not the one the command started on.
            AddInGlobalVariables.TPLastRow = AddInGlobalVariables.TPStartRow
            EditorSupport.InsertTPRow(NewTabName, AddInGlobalVariables.TPStartRow + 1, NewRowValue)
            ' The colours of the source header's first two cells carry over to the new sheet's
            ' format.
            TestplanSupport.AdjustTPFormat(NewTabName, ExcelObjectsHandlers.GetCellColor(ThisSheetName, AddInGlobalVariables.TPStartRow, AddInGlobalVariables.TPStartColumn), _
                                           ExcelObjectsHandlers.GetCellColor(ThisSheetName, AddInGlobalVariables.TPStartRow, AddInGlobalVariables.TPStartColumn + 1), True, True)
            ' Leaves the new sheet's first entry row selected, one column right of the start
            ' column.
            ExcelObjectsHandlers.SelectCell(NewTabName, AddInGlobalVariables.TPStartRow + 1, AddInGlobalVariables.TPStartColumn + 1)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "tab addition"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub DeleteColumnEvent() 'Deletes the selected column
        Dim ColumnNumArray() As Integer
        Try
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            If TestplanSupport.LocateTestPlan(ExcelObjectsHandlers.GetActiveSheetName(), True) = False Then Exit Sub
            ' A Nothing result from GetSelectedColumns is the only selection test in this method;
            ' unlike InsertColumnEvent, no column bounds are compared here.
            ColumnNumArray = ExcelObjectsHandlers.GetSelectedColumns()
            If ColumnNumArray Is Nothing Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints: " & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.column_selection_not_allowed) & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.column_selection_out_of_test_plan_range), MsgBoxStyle.Information, _
                       MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            EditorSupport.DeleteTPColumns(ExcelObjectsHandlers.GetActiveSheetName(), ColumnNumArray)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "column deletion"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub DeleteSectionEvent() 'Deletes the selected section
        Dim RowNumArray() As Long
        Try
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            If TestplanSupport.LocateTestPlan(ExcelObjectsHandlers.GetActiveSheetName(), True) = False Then Exit Sub 'error in finding testplan entry
            RowNumArray = ExcelObjectsHandlers.GetSelectedRows() 'get selected rows numbers
            If RowNumArray Is Nothing Then 'if nothing is returned (i.e. wrong selection)
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints: " & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_not_allowed) & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_out_of_test_plan_range), _
                       MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            EditorSupport.DeleteSections(ExcelObjectsHandlers.GetActiveSheetName(), RowNumArray)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "section deletion"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub InsertColumnEvent() 'inserts a copy of the column selected (right or left)
        Dim NewColumnIndex, SelectedIndex As Integer
        Dim NewHeading As String
        Try
            If TestplanSupport.LocateTestPlan(ExcelObjectsHandlers.GetActiveSheetName(), True) = False Then Exit Sub
            SelectedIndex = ExcelObjectsHandlers.GetSelectedColumn()
            ' Rejects a negative index from GetSelectedColumn as well as any column outside
            ' TPStartColumn to TPLastColumn inclusive.
            If (SelectedIndex < 0 Or SelectedIndex < AddInGlobalVariables.TPStartColumn Or SelectedIndex > AddInGlobalVariables.TPLastColumn) Then 'check for invalid cases
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints: " & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.column_selection_not_allowed) & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.column_selection_out_of_test_plan_range), MsgBoxStyle.Information, _
                       MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            ' The new column index is always at least TPStartColumn + 2. With TPStartColumn 2,
            ' selecting column 2 inserts at 4, while selecting column 5 inserts at 6.
            If SelectedIndex = AddInGlobalVariables.TPStartColumn Then NewColumnIndex = AddInGlobalVariables.TPStartColumn + 2 Else NewColumnIndex = SelectedIndex + 1 'if selected column is in start
            NewHeading = GUISupport.NewColumnNameFunction() 'finds a new name 
            ' Screen updating is turned off only after validation and NewColumnNameFunction, so
            ' the message box and heading request appear with the screen live. Finally still turns
            ' it back on at every exit.
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            EditorSupport.InsertTPColumn(ExcelObjectsHandlers.GetActiveSheetName(), NewHeading, NewColumnIndex, True)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "column Insertion"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub InsertSubSectionEvent() 'add a new subsection into the active sheet below the selected entry
        Dim ThisSheetName As String
        Dim Rownumber As Long
        Try
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            ThisSheetName = ExcelObjectsHandlers.GetActiveSheetName()
            If TestplanSupport.LocateTestPlan(ThisSheetName, True) = False Then Exit Sub 'error in finding testplan entry
            ' The row comes from GetSelectedRow here rather than from the shared SelectedRow that
            ' InsertSectionEvent uses.
            Rownumber = ExcelObjectsHandlers.GetSelectedRow() 'get selected row number
            'check if a single row entry is selected only
            If ((Rownumber < 1) Or (Rownumber <= AddInGlobalVariables.TPStartRow) Or (Rownumber > AddInGlobalVariables.TPLastRow)) Then
                ' The <= test excludes the header row, so a subsection can follow only a data row.
                ' With TPStartRow 3 and TPLastRow 10, rows 4 to 10 pass.
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints: " & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.column_selection_not_allowed), MsgBoxStyle.Information, _
                       MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            If ExcelObjectsHandlers.GetCellValue(ThisSheetName, Rownumber, AddInGlobalVariables.TPStartColumn) = "!" Then Exit Sub 'no insertion is allowed
            EditorSupport.AddSubSection(ExcelObjectsHandlers.GetActiveSheetName(), Rownumber)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "subsection Insertion"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub MoveSectionDownEvent() 'Moves the entire selected section one entry down
        Dim NextSectionNum, ThisSectionNum, ThisSheetName As String
        Dim Rownumber As Long
        Try
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            ThisSheetName = ExcelObjectsHandlers.GetActiveSheetName()
            If TestplanSupport.LocateTestPlan(ThisSheetName, True) = False Then Exit Sub
            Rownumber = ExcelObjectsHandlers.GetSelectedRow()
            If ((Rownumber < 1) Or (Rownumber <= AddInGlobalVariables.TPStartRow) Or (Rownumber > AddInGlobalVariables.TPLastRow)) Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints: " & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_not_allowed) & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_out_of_test_plan_range), MsgBoxStyle.Information, _
                       MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            ThisSectionNum = ExcelObjectsHandlers.GetCellValue(ThisSheetName, Rownumber, AddInGlobalVariables.TPStartColumn)
            ' Looks up the section after this one, starting from the selected row and using the
            ' level count that GetNumberLevels reports for this number. An empty result means
            ' there is no following section, which is reported as a last-section error.
            NextSectionNum = TestplanSupport.NavigateSection(ThisSheetName, ThisSectionNum, TestplanSupport.GetNumberLevels(ThisSectionNum), Rownumber, 1)
            If NextSectionNum = vbNullString Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_move_last_section_down), _
                       MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Section_movement_Error))
                Exit Sub
            End If
            ' Moving down is done by moving the following section one step up, so both directions
            ' share MoveSectionOneStepUpward. This path passes False and the current section
            ' number, whereas MoveSectionUpEvent passes True and the selected section itself.
            EditorSupport.MoveSectionOneStepUpward(ExcelObjectsHandlers.GetActiveSheetName(), NextSectionNum, False, ThisSectionNum)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "moving section down"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub MoveSectionUpEvent() 'moves the selected row entry one step up
        Dim ThisSheetName As String
        Dim Rownumber As Long
        Try
            ThisSheetName = ExcelObjectsHandlers.GetActiveSheetName()
            ExcelObjectsHandlers.SetExcelScreenUpdating(False)
            If TestplanSupport.LocateTestPlan(ExcelObjectsHandlers.GetActiveSheetName(), True) = False Then Exit Sub
            Rownumber = ExcelObjectsHandlers.GetSelectedRow()
            'check if a single row entry is selected only and inside testplan range
            If (Rownumber < 1 Or Rownumber <= AddInGlobalVariables.TPStartRow Or Rownumber > AddInGlobalVariables.TPLastRow) Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.check_selection) & vbNewLine & "Hints: " & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_not_allowed) & vbNewLine & _
                       MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.row_selection_out_of_test_plan_range), MsgBoxStyle.Information, _
                       MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If
            ' The selected row's section text goes straight to MoveSectionOneStepUpward with True;
            ' there is no neighbour lookup as in the down move.
            EditorSupport.MoveSectionOneStepUpward(ThisSheetName, ExcelObjectsHandlers.GetCellValue(ThisSheetName, Rownumber, AddInGlobalVariables.TPStartColumn), True)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "moving section up"))
        Finally
            ExcelObjectsHandlers.SetExcelScreenUpdating(True)
        End Try
    End Sub
    Public Sub FormatTPEvent() 'adjust RVE testplan format
        Dim FormatForm As FormatTPForm
        ' The form is created before the Try, so the Catch covers only the workbook check and
        ' Show.
        FormatForm = New FormatTPForm
        Try
            ' Only an open workbook is required here; there is no test-plan lookup and screen
            ' updating is left unchanged.
            If ExcelObjectsHandlers.IsThereAWorkBook() = True Then
                FormatForm.Show()
            Else
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.no_workbook_opened), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Operation_Failed))
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.fatal_error, "testplan adjustment"))
        End Try
    End Sub
End Module
