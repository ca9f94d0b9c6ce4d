Module EditorSupport
    Private Structure SecLoc
        Public SecStart As Int64
        Public SecEnd As Int64
    End Structure

    Private Sub UpdateSwapedSectionNumber(ByVal SheetName As String, ByVal SectionLoc As SecLoc, ByVal NewSectionNum As String, ByVal SectionLevel As Integer)

        Dim CurSectionNumber As String

        For runningVar As Int32 = SectionLoc.SecStart To SectionLoc.SecEnd
            CurSectionNumber = ExcelObjectsHandlers.GetCellValue(SheetName, runningVar, AddInGlobalVariables.TPStartColumn)
            ' The leading apostrophe makes Excel store the number as text, so "1.10" is not turned
            ' into the number 1.1.
            ExcelObjectsHandlers.SetCellValue(SheetName, runningVar, AddInGlobalVariables.TPStartColumn, "'" & NewSectionNum & TestplanSupport.GetLevelPostFix(CurSectionNumber, SectionLevel))
        Next runningVar
    End Sub

    ''' <summary>
    ''' Returns the first and last row of the section, subsections included. It ends on the row
    ''' before the next row whose level is not deeper, or at TPLastRow. Both fields stay -1 when the
    ''' number is not found. The title row TPStartRow is never searched.
    ''' </summary>
    Private Function LocateSection(ByVal SheetName As String, ByVal SectionNumber As String) As SecLoc
        Dim RetValue As SecLoc
        Dim reqSectionLevel As Integer

        RetValue.SecStart = -1
        RetValue.SecEnd = -1

        reqSectionLevel = TestplanSupport.GetNumberLevels(SectionNumber)
        'locate Section
        For runningVar As Int64 = AddInGlobalVariables.TPStartRow + 1 To AddInGlobalVariables.TPLastRow
            If (ExcelObjectsHandlers.GetCellValue(SheetName, runningVar, AddInGlobalVariables.TPStartColumn) = SectionNumber) Then
                RetValue.SecStart = runningVar
            ElseIf ((RetValue.SecStart <> -1) AndAlso (TestplanSupport.GetNumberLevels(ExcelObjectsHandlers.GetCellValue(SheetName, runningVar, AddInGlobalVariables.TPStartColumn)) <= reqSectionLevel)) Then
                RetValue.SecEnd = runningVar - 1
                Exit For
            End If
        Next runningVar

        'in case we are locating the last section in the worksheet
        If (RetValue.SecStart <> -1 And RetValue.SecEnd = -1) Then
            RetValue.SecEnd = AddInGlobalVariables.TPLastRow
        End If

        Return RetValue
    End Function

    ''' <summary>
    ''' Appends to MarkedRows every row after MarkedRows(0) that is deeper than it, stopping at the
    ''' first row that is not. Returns False if any appended row is missing from SelectedRows. With
    ''' no subsections nothing is appended and the result is True. MarkedRows grows even when the
    ''' result is False.
    ''' </summary>
    Private Function IsAllSubSectionSelected(ByVal SheetName As String, ByRef MarkedRows() As Int64, ByRef SelectedRows() As Int64) As Boolean
        Dim SectionLevel As Integer
        Dim RowFound As Boolean

        SectionLevel = TestplanSupport.GetNumberLevels(ExcelObjectsHandlers.GetCellValue(SheetName, MarkedRows(0), AddInGlobalVariables.TPStartColumn))
        IsAllSubSectionSelected = True
        'check if 1st subsection under the delted section is marked for deletion
        For runningVar As Int64 = MarkedRows(0) + 1 To AddInGlobalVariables.TPLastRow
            If (TestplanSupport.GetNumberLevels(ExcelObjectsHandlers.GetCellValue(SheetName, runningVar, AddInGlobalVariables.TPStartColumn)) <= SectionLevel) Then
                Exit For
            End If
            'Mark section for deleation
            GeneralSupportFunctions.AddToLongDynamicArray(runningVar, MarkedRows)

            RowFound = False
            'check if we marked the section for deletion
            For SelectedIndex As Integer = 0 To UBound(SelectedRows)
                If (SelectedRows(SelectedIndex) = runningVar) Then
                    RowFound = True
                    Exit For
                End If
            Next SelectedIndex
            'if not found, then not all subsesctions are selected
            If (Not RowFound) Then IsAllSubSectionSelected = False
        Next runningVar
    End Function

    ''' <summary>
    ''' "d" in the number column is the deletion marker that DeleteSections and DeleteTPColumns look
    ''' for.
    ''' </summary>
    Private Sub MarkSections(ByVal SheetName As String, ByRef MarkedRows() As Int64)

        For runningVar As Integer = 0 To UBound(MarkedRows)
            'Mark section for dleetion to easy find it
            ExcelObjectsHandlers.SetCellValue(SheetName, MarkedRows(runningVar), AddInGlobalVariables.TPStartColumn, "d")
        Next runningVar
    End Sub

    ''' <summary>
    ''' Renumbers from StartingRow. Rows at UpdatedSectionLevel get their last part shifted by
    ''' Increment, and deeper rows take the number of the sibling renumbered just before them. The
    ''' first shallower section row stops the run. With Increment -1, 4 becomes 3 and its 4.2
    ''' becomes 3.2. Only level 1 numbering continues into the following tabs of the plan.
    ''' </summary>
    Private Sub UpdateSectionNumbers(ByVal SheetName As String, ByVal StartingRow As Int64, ByVal EndingRow As Int64, ByVal UpdatedSectionNumber As String, ByVal UpdatedSectionLevel As Integer, ByVal Increment As Integer)
        Dim CurSectionLevel As Integer
        Dim PrevSectionNumber As String
        Dim CurSectionNumber As String
        Dim SheetStartRow As Int64
        Dim TabDetails As TestplanSupport.TabDataT
        Dim CurSheetName As String
        Dim TopLevelSection As Boolean

        TopLevelSection = True  'until we see lower level section

        TabDetails = TestplanSupport.GetTabDetails(SheetName)
        CurSheetName = SheetName
        PrevSectionNumber = UpdatedSectionNumber
        Do
            If (TopLevelSection) Then
                SheetStartRow = StartingRow
            Else
                SheetStartRow = AddInGlobalVariables.TPStartRow + 1
                EndingRow = AddInGlobalVariables.TPLastRow
            End If
            'renumerical process all next sections
            Do
                CurSectionNumber = ExcelObjectsHandlers.GetCellValue(CurSheetName, SheetStartRow, AddInGlobalVariables.TPStartColumn)
                If (TestplanSupport.IsSectionNumber(CurSectionNumber)) Then
                    CurSectionLevel = TestplanSupport.GetNumberLevels(CurSectionNumber)
                    If (CurSectionLevel = UpdatedSectionLevel) Then
                        'update section number with new neumber
                        If (CurSectionLevel = 1) Then
                            ExcelObjectsHandlers.SetCellValue(CurSheetName, SheetStartRow, AddInGlobalVariables.TPStartColumn, "'" & CDbl(CurSectionNumber) + Increment)
                        Else
                            ExcelObjectsHandlers.SetCellValue(CurSheetName, SheetStartRow, AddInGlobalVariables.TPStartColumn, "'" & TestplanSupport.GetParentSection(CurSectionNumber) & "." & CDbl(TestplanSupport.GetChildSection(CurSectionNumber)) + Increment)
                        End If
                        ' Deeper rows that follow take this renumbered value as their prefix.
                        PrevSectionNumber = ExcelObjectsHandlers.GetCellValue(CurSheetName, SheetStartRow, AddInGlobalVariables.TPStartColumn)
                    ElseIf (CurSectionLevel > UpdatedSectionLevel) Then
                        'update subsections to match parent section
                        ExcelObjectsHandlers.SetCellValue(CurSheetName, SheetStartRow, AddInGlobalVariables.TPStartColumn, "'" & PrevSectionNumber & TestplanSupport.GetLevelPostFix(CurSectionNumber, UpdatedSectionLevel))
                    Else
                        Exit Do
                    End If
                End If
                SheetStartRow += 1
            Loop While (CurSectionLevel >= UpdatedSectionLevel And SheetStartRow <= EndingRow)
            'update other work sheet if previous loop reached end of current section
            If (UpdatedSectionLevel = 1) Then
                ' Each later tab is renumbered from its first section row to its last row.
                TopLevelSection = False
                TabDetails.TabNum += 1
                CurSheetName = TestplanSupport.GetTabName(TabDetails)
            Else
                ' Subsection numbering never continues into another tab.
                Exit Sub
            End If
        Loop While (Not String.IsNullOrEmpty(CurSheetName) AndAlso TestplanSupport.LocateTestPlan(CurSheetName, False))
        ' The loop condition located the following tabs, so the original sheet is located again
        ' before returning.
        TestplanSupport.LocateTestPlan(SheetName, False)
    End Sub

    ''' <summary>
    ''' Rows are marked with "d" and renumbered rather than deleted, so the row indexes in
    ''' SelectedRows stay valid while the loop runs. DeleteSections removes the marked rows
    ''' afterwards.
    ''' </summary>
    Private Sub MarkDeletedTPRows(ByVal SheetName As String, ByVal SelectedRows() As Int64)

        Dim SectionLevel As Integer
        Dim CurSectionNumber As String
        Dim SectionNames(UBound(SelectedRows)) As String
        Dim SectionData() As Int64
        Dim SectionRow As Int64

        'record section titles for later use in deletion confirmation message boxes
        For runningVar As Integer = 0 To UBound(SelectedRows)
            ' Numbers are captured before any marking or renumbering. Both of those rewrite the
            ' number column, so a later selected section would otherwise show a changed number in
            ' the confirmation message.
            SectionNames(runningVar) = ExcelObjectsHandlers.GetCellValue(SheetName, SelectedRows(runningVar), AddInGlobalVariables.TPStartColumn)
        Next runningVar

        For runningVar As Integer = 0 To UBound(SelectedRows)
            SectionRow = SelectedRows(runningVar)
            'if row is marked for deletion then we already processed this section
            CurSectionNumber = ExcelObjectsHandlers.GetCellValue(SheetName, SectionRow, AddInGlobalVariables.TPStartColumn)
            SectionLevel = TestplanSupport.GetNumberLevels(CurSectionNumber)
            'error to delete 1st section which is a title
            If (SectionRow = AddInGlobalVariables.TPStartRow) Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_delete_TP_title_row), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Command_Ignored))
                Exit Sub
            ElseIf (SectionRow < AddInGlobalVariables.TPStartRow Or SectionRow > AddInGlobalVariables.TPLastRow Or CurSectionNumber = "d") Then
                ' Rows outside the plan are ignored. A row already holding "d" was taken in as a
                ' subsection of an earlier selected section.
                Continue For
            End If

            ' SectionData starts as just this row, and IsAllSubSectionSelected appends its
            ' subsections. Its last entry is therefore the last row of the block, and renumbering
            ' by -1 starts on the row after it.
            ReDim SectionData(0)
            SectionData(0) = SectionRow
            'make sure deleted session is the last section or is marked for deletion
            If (Not IsAllSubSectionSelected(SheetName, SectionData, SelectedRows)) Then
                'ask dletion permission if required
                If (MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.ask_to_delete_subsection, SectionNames(runningVar)), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Subsection_Deletion)) = MsgBoxResult.No) Then
                    ' Answering No stops at this section. Sections processed earlier in the loop
                    ' stay marked and are still deleted by DeleteSections.
                    Exit For
                End If
            End If

            'Mark section for deletion to easy find it
            MarkSections(SheetName, SectionData)

            'update other worsheet sections to match the current update
            UpdateSectionNumbers(SheetName, SectionData(UBound(SectionData)) + 1, AddInGlobalVariables.TPLastRow, "", SectionLevel, -1)

        Next runningVar

    End Sub

    ''' <summary>
    ''' TPLastRow is raised before renumbering so the range still reaches the row pushed down by the
    ''' insert. Later sections at the new row's level move up by one, so inserting 3 turns the old 3
    ''' into 4 and its 3.1 into 4.1. Columns from TPStartColumn + 2 onward are blanked and unbolded,
    ''' except for the Weight and Goal defaults.
    ''' </summary>
    Public Sub InsertTPRow(ByVal SheetName As String, ByVal newRowLoc As Int64, ByVal newSectionNumber As String)

        Dim WeightColumnNumber As Integer
        Dim GoalColumnNumber As Integer
        Dim CurWorkSheetName As String

        'insert row & set values
        CurWorkSheetName = ExcelObjectsHandlers.GetActiveSheetName
        'Column number can vary from WS to another
        WeightColumnNumber = TestplanSupport.FindColumnNumber(CurWorkSheetName, "Weight", AddInGlobalVariables.TPStartRow)
        GoalColumnNumber = TestplanSupport.FindColumnNumber(CurWorkSheetName, "Goal", AddInGlobalVariables.TPStartRow)

        'insert new row with section number & section title
        ExcelObjectsHandlers.InsertRow(SheetName, newRowLoc)
        ExcelObjectsHandlers.SetCellValue(SheetName, newRowLoc, AddInGlobalVariables.TPStartColumn, "'" & newSectionNumber)
        ExcelObjectsHandlers.SetCellValue(SheetName, newRowLoc, AddInGlobalVariables.TPStartColumn + 1, "New Section " & newSectionNumber)
        'set default values for Weight and Goal columns if found
        For RunningColumn As Int32 = AddInGlobalVariables.TPStartColumn + 2 To AddInGlobalVariables.TPLastColumn
            If (RunningColumn = WeightColumnNumber) Then
                ExcelObjectsHandlers.SetCellValue(SheetName, newRowLoc, RunningColumn, "1")
            ElseIf (RunningColumn = GoalColumnNumber) Then
                ExcelObjectsHandlers.SetCellValue(SheetName, newRowLoc, RunningColumn, "100")
            Else
                ExcelObjectsHandlers.SetCellValue(SheetName, newRowLoc, RunningColumn, "")
            End If
            ExcelObjectsHandlers.SetCellFontBold(SheetName, newRowLoc, RunningColumn, False)
        Next RunningColumn
        'incement last row pointer after inserting a new row
        AddInGlobalVariables.TPLastRow += 1

        'update other worsheet sections to match the current update
        UpdateSectionNumbers(SheetName, newRowLoc + 1, AddInGlobalVariables.TPLastRow, newSectionNumber, TestplanSupport.GetNumberLevels(newSectionNumber), 1)

    End Sub

    ''' <summary>
    ''' The new subsection is always parent.1, placed directly under the parent. Existing
    ''' subsections shift, so 2.1 becomes 2.2.
    ''' </summary>
    Public Sub AddSubSection(ByVal SheetName As String, ByVal SelectedRow As Int64)
        Dim PrevSectionNumber As String
        Dim newSectionNumber As String

        If SelectedRow = AddInGlobalVariables.TPStartRow Then Exit Sub 'can not add sub-section to the preamble

        'use parent section number with .1 postfix a the new created section number
        PrevSectionNumber = ExcelObjectsHandlers.GetCellValue(SheetName, SelectedRow, AddInGlobalVariables.TPStartColumn)
        newSectionNumber = PrevSectionNumber & ".1"
        InsertTPRow(SheetName, SelectedRow + 1, newSectionNumber)
        'auto-adjust testplan text format
        TestplanSupport.AdjustTPFormat(True)

        ExcelObjectsHandlers.SelectCell(SheetName, SelectedRow + 1, AddInGlobalVariables.TPStartColumn + 1)

    End Sub

    ''' <summary>
    ''' Adds the next sibling of the selected section after all of its subsections. Selecting the
    ''' preamble row continues from the last section of the previous tab, or starts at 1 when there
    ''' is no previous tab.
    ''' </summary>
    Public Sub AddSection(ByVal SheetName As String, ByVal SelectedRow As Int64)
        Dim SectionBeforeInsertion As String
        Dim CurSectionNumber As String
        Dim CurSectionLevel As Integer
        Dim newSectionNumber As String
        Dim SectionLevel As Integer
        Dim CurSectionRow As Int64
        Dim CurSheetName As String
        Dim TabDetails As TestplanSupport.TabDataT

        If (AddInGlobalVariables.TPStartRow = SelectedRow) Then
            TabDetails = TestplanSupport.GetTabDetails(SheetName)
            TabDetails.TabNum -= 1
            CurSheetName = TestplanSupport.GetTabName(TabDetails)
            If (String.IsNullOrEmpty(CurSheetName)) Then
                SectionBeforeInsertion = "0"    'only when adding a new section to the last Tab and selecling the preamble row, this is needed because the source Tab is removed
            Else
                SectionBeforeInsertion = TestplanSupport.GetLastSectioninSheet(CurSheetName)
            End If
        Else
            SectionBeforeInsertion = ExcelObjectsHandlers.GetCellValue(SheetName, SelectedRow, AddInGlobalVariables.TPStartColumn)
        End If

        SectionLevel = TestplanSupport.GetNumberLevels(SectionBeforeInsertion)
        'first section can be selected (used to add new section to another Tab)) or preamble rows will be selected only when a section in the next Tab is added
        'first section can be selected only if we want to add a section before this 1st sectipon in the worksheet
        newSectionNumber = Nothing
        If (TestplanSupport.IsSectionNumber(SectionBeforeInsertion)) Then
            'Determine the new section number 
            If (SectionLevel > 1) Then
                ' "2.3" gives "2.4".
                newSectionNumber = TestplanSupport.GetParentSection(SectionBeforeInsertion) & "." & TestplanSupport.GetChildSection(SectionBeforeInsertion) + 1
            ElseIf (SectionLevel = 1) Then
                ' The string converts implicitly, so "3" gives 4.
                newSectionNumber = SectionBeforeInsertion + 1
            End If

            CurSectionRow = SelectedRow
            'Find  next section with equal or higher level, this should be the place for the new sections
            Do
                CurSectionRow += 1
                CurSectionNumber = ExcelObjectsHandlers.GetCellValue(SheetName, CurSectionRow, AddInGlobalVariables.TPStartColumn)
                ' Rows holding "!" are passed over without checking their level.
                Do While (CurSectionNumber = "!")
                    CurSectionRow += 1
                    CurSectionNumber = ExcelObjectsHandlers.GetCellValue(SheetName, CurSectionRow, AddInGlobalVariables.TPStartColumn)
                Loop
                CurSectionLevel = TestplanSupport.GetNumberLevels(CurSectionNumber)
            Loop While (CurSectionRow <= AddInGlobalVariables.TPLastRow And CurSectionLevel > SectionLevel)

        End If

        ' newSectionNumber stays Nothing when the reference row carries no section number.
        If (String.IsNullOrEmpty(newSectionNumber)) Then
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_determine_new_section_number) & vbNewLine & MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.operation_aborted), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Section_Number))
            Exit Sub
        End If

        ' CurSectionRow is the first row past the selected section's subsections.
        InsertTPRow(SheetName, CurSectionRow, newSectionNumber)
        'auto-adjust testplan text format
        TestplanSupport.AdjustTPFormat(True)

        ExcelObjectsHandlers.SelectCell(SheetName, CurSectionRow, AddInGlobalVariables.TPStartColumn + 1)

    End Sub

    Public Sub DeleteSections(ByVal SheetName As String, ByVal SelectedRows() As Int64)

        MarkDeletedTPRows(SheetName, SelectedRows)

        'pass on the marked rows and delete them
        For runningVar As Int64 = AddInGlobalVariables.TPLastRow To AddInGlobalVariables.TPStartRow + 1 Step -1
            ' Deleting from the bottom up keeps the row numbers still to be checked unchanged.
            If (ExcelObjectsHandlers.GetCellValue(SheetName, runningVar, AddInGlobalVariables.TPStartColumn) = "d") Then
                ExcelObjectsHandlers.DeleteRow(runningVar)
                AddInGlobalVariables.TPLastRow -= 1
            End If
        Next runningVar

        'reformat TP afterr rows deletion
        TestplanSupport.AdjustTPFormat(True)

    End Sub

    Public Sub InsertTPColumn(ByVal SheetName As String, ByVal ColumnName As String, ByVal ColumnPosition As Integer, Optional BoldColumnTitle As Boolean = True)
        Dim TabDetails As TestplanSupport.TabDataT

        ' A String compared with Nothing is also equal when empty, so an empty name or sheet exits
        ' too.
        If (ColumnName = Nothing Or SheetName = Nothing) Then Exit Sub

        'validate that we don't have duplicate column names if we ant to insert a column
        If (ColumnName <> "-") Then
            ' "-" may repeat. Any other name already in this sheet's header row is rejected, and
            ' only this sheet is checked.
            For RunningColumnNumber As Int32 = AddInGlobalVariables.TPStartColumn To AddInGlobalVariables.TPLastColumn
                If ColumnName = ExcelObjectsHandlers.GetCellValue(SheetName, AddInGlobalVariables.TPStartRow, RunningColumnNumber) Then
                    MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_add_duplicate_columns, ColumnName), MsgBoxStyle.Critical, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Duplicate_Column_Error))
                    Exit Sub
                End If
            Next RunningColumnNumber
        End If

        ' The column is inserted at the same position in every tab of the plan, starting at tab 0.
        ' Tabs where LocateTestPlan fails are skipped, and the loop ends when GetTabName returns
        ' Nothing.
        TabDetails = TestplanSupport.GetTabDetails(SheetName)
        TabDetails.TabNum = 0
        SheetName = TabDetails.TPName

        Do
            If (TestplanSupport.LocateTestPlan(SheetName, False)) Then
                AddInGlobalVariables.TPLastColumn += 1
                ExcelObjectsHandlers.InsertColumn(SheetName, ColumnPosition)
                ExcelObjectsHandlers.SetCellValue(SheetName, AddInGlobalVariables.TPStartRow, ColumnPosition, ColumnName)
                ' "Objects" and "Coverage" titles are never bold, whatever BoldColumnTitle says.
                If (ColumnName = "Objects" OrElse ColumnName = "Coverage") Then
                    ExcelObjectsHandlers.SetCellFontBold(SheetName, AddInGlobalVariables.TPStartRow, ColumnPosition, False)
                Else
                    ExcelObjectsHandlers.SetCellFontBold(SheetName, AddInGlobalVariables.TPStartRow, ColumnPosition, BoldColumnTitle)
                End If
                TestplanSupport.AdjustTPFormat(SheetName, True)
            End If
            'Get next TP Tab name
            TabDetails.TabNum += 1
            SheetName = TestplanSupport.GetTabName(TabDetails)
        Loop While (SheetName <> Nothing)

    End Sub

    ''' <summary>
    ''' The same column numbers are removed on every tab of the plan. Headers are overwritten with
    ''' "d" and deleted from the right, so the lower column numbers stay valid.
    ''' </summary>
    Public Sub DeleteTPColumns(ByVal SheetName As String, ByVal SelectedColumns() As Integer)
        Dim TabDetails As TestplanSupport.TabDataT

        TabDetails = TestplanSupport.GetTabDetails(SheetName)
        TabDetails.TabNum = 0
        SheetName = TabDetails.TPName

        Do
            If (TestplanSupport.LocateTestPlan(SheetName, False)) Then
                'mark columns for deletion
                For runningVar As Int32 = 0 To UBound(SelectedColumns)
                    ExcelObjectsHandlers.SetCellValue(SheetName, AddInGlobalVariables.TPStartRow, SelectedColumns(runningVar), "d")
                Next runningVar
                'delete marked columns
                For RunningColumnNumber As Int32 = AddInGlobalVariables.TPLastColumn To AddInGlobalVariables.TPStartColumn Step -1
                    If (ExcelObjectsHandlers.GetCellValue(SheetName, AddInGlobalVariables.TPStartRow, RunningColumnNumber) = "d") Then
                        ExcelObjectsHandlers.DeleteColumn(SheetName, RunningColumnNumber)
                        AddInGlobalVariables.TPLastColumn -= 1
                    End If
                Next RunningColumnNumber
                TestplanSupport.AdjustTPFormat(SheetName, True)
            End If
            'Get next TP Tab name
            TabDetails.TabNum += 1
            SheetName = TestplanSupport.GetTabName(TabDetails)
        Loop While (SheetName <> Nothing)

    End Sub

    ''' <summary>
    ''' Swaps the section, subsections included, with the same-level section before it.
    ''' PrevSectionNum lets a caller name that section directly.
    ''' </summary>
    Public Sub MoveSectionOneStepUpward(ByVal SheetName As String, ByVal SectionNum As String, ByVal SelectSection As Boolean, Optional ByVal PrevSectionNum As String = Nothing)
        Dim SectionLevel As Integer
        Dim CurSectionLoc As SecLoc
        Dim PrevSectionLoc As SecLoc
        ' The column letters of the plan's first and last columns, e.g. "B" and "AC".
        Dim SectionStartColHeader As String = TestplanSupport.GetColumnString(AddInGlobalVariables.TPStartColumn)
        Dim SectionEndColHeader As String = TestplanSupport.GetColumnString(AddInGlobalVariables.TPLastColumn)

        'locate current section (what will be swaped with the previous section) to locate the previous section 
        ' and the current section pointed by spreadsheet cursor
        CurSectionLoc = LocateSection(SheetName, SectionNum)
        SectionLevel = TestplanSupport.GetNumberLevels(SectionNum)
        'find previous section only of it is not provided in sub-section swaping case
        If (PrevSectionNum = Nothing) Then
            ' Nothing here is treated as the section already being first at its level.
            PrevSectionNum = TestplanSupport.NavigateSection(SheetName, SectionNum, SectionLevel, CurSectionLoc.SecStart, -1)
            If (PrevSectionNum = Nothing) Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_move_first_section_up), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Section_movement_Error))
                Exit Sub
            End If
        End If
        ' The swap rewrites rows PrevSectionLoc.SecStart to CurSectionLoc.SecEnd, so the previous
        ' section must end on the row just before the current one starts. LocateSection ends a
        ' section at the next row whose level is not deeper, which is where a same-level successor
        ' starts.
        PrevSectionLoc = LocateSection(SheetName, PrevSectionNum)

        'error check
        If (CurSectionLoc.SecStart = -1 Or CurSectionLoc.SecEnd = -1 Or PrevSectionLoc.SecStart = -1 Or PrevSectionLoc.SecEnd = -1) Then
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_determine_swaping_section_loc), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Command_Ignored))
            Exit Sub
        End If

        'updated current section & previous section numbers
        UpdateSwapedSectionNumber(SheetName, PrevSectionLoc, SectionNum, SectionLevel)
        ' Numbers are rewritten before the rows move, so each block carries its new number with
        ' it. The swap then parks the previous block below TPLastRow, pastes the current block at
        ' PrevSectionLoc.SecStart, pastes the parked block right after it and clears the parking
        ' rows. Example: previous section in rows 10-12 and current in 13-14 end up as current in
        ' 10-11 and previous in 12-14.
        UpdateSwapedSectionNumber(SheetName, CurSectionLoc, PrevSectionNum, SectionLevel)

        'use paste ubove in the hope that it nat copy the whole section
        If (Not (ExcelObjectsHandlers.CopyRange(SheetName, SectionStartColHeader & PrevSectionLoc.SecStart & ":" & SectionEndColHeader & PrevSectionLoc.SecEnd) And
            ExcelObjectsHandlers.PasteRange(SheetName, AddInGlobalVariables.TPLastRow + 1, AddInGlobalVariables.TPStartColumn) And
            ExcelObjectsHandlers.CopyRange(SheetName, SectionStartColHeader & CurSectionLoc.SecStart & ":" & SectionEndColHeader & CurSectionLoc.SecEnd) And
            ExcelObjectsHandlers.PasteRange(SheetName, PrevSectionLoc.SecStart, AddInGlobalVariables.TPStartColumn) And
            ExcelObjectsHandlers.CopyRange(SheetName, SectionStartColHeader & AddInGlobalVariables.TPLastRow + 1 & ":" & SectionEndColHeader & AddInGlobalVariables.TPLastRow + 1 + (PrevSectionLoc.SecEnd - PrevSectionLoc.SecStart)) And
            ExcelObjectsHandlers.PasteRange(SheetName, PrevSectionLoc.SecStart + 1 + (CurSectionLoc.SecEnd - CurSectionLoc.SecStart), AddInGlobalVariables.TPStartColumn) And
            ExcelObjectsHandlers.ClearRange(SheetName, SectionStartColHeader & AddInGlobalVariables.TPLastRow + 1 & ":" & SectionEndColHeader & AddInGlobalVariables.TPLastRow + 1 + (PrevSectionLoc.SecEnd - PrevSectionLoc.SecStart)))) Then

            ' Reached when any copy, paste or clear step above returned False. VB And does not
            ' short-circuit, so every step has already run even after an earlier one failed.
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.swaping_section_operation_failed), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Operation_Failed))
        End If

        If (SelectSection) Then
            ExcelObjectsHandlers.SelectCell(SheetName, PrevSectionLoc.SecStart, AddInGlobalVariables.TPStartColumn + 1)
        Else
            ExcelObjectsHandlers.SelectCell(SheetName, PrevSectionLoc.SecStart + 1 + (CurSectionLoc.SecEnd - CurSectionLoc.SecStart), AddInGlobalVariables.TPStartColumn + 1)
        End If

    End Sub

End Module
