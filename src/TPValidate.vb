''' <summary>
''' Checks each tab of a test plan workbook and gathers errors and warnings in a ValidationLog.
''' Callers show that log in a form, write it to a text file, or use it to decide whether an export
''' may go on. Validate walks the tabs from the first one and runs column, weight/goal, link/type,
''' section-name and section-order checks on each. State shared between tabs lives in the module
''' field holding the first tab's header row and in Static variables inside the section checks. Each
''' of these is reset when the first-tab flag is passed, so that flag must be True for the first
''' located tab and False afterwards.
''' </summary>
Module TPValidate
    ''' <summary>
    ''' Header row of the first located tab, in column order; filled by StoreColumnNames and
    ''' compared against by ValidateColumns on later tabs.
    ''' </summary>
    Private ColumnNames As String()

    ''' <summary>
    ''' Compares header cells by position with the first tab's headers. For example, with A,B,C in
    ''' the first tab and A,C here, column 2 reports 'C' as a mismatch, and then 'C' from the first
    ''' tab is reported as not found because the loop ended before stored index 2. Extra columns
    ''' past the stored count are each reported as mismatches.
    ''' </summary>
    Private Sub ValidateColumns(SheetName As String, ByRef Log As ValidationLog)
        Dim TabColInd As Integer = 0
        Dim ColInd As Integer
        Dim ColumnName As String
        For ColInd = TPStartColumn To TPLastColumn
            ColumnName = GetCellValue(SheetName, TPStartRow, ColInd)
            ' The bound test comes first so that OrElse never indexes past the stored names.
            If TabColInd > UBound(ColumnNames) OrElse ColumnName <> ColumnNames(TabColInd) Then
                Log.ReportError(SheetName, "Column '" & ColumnName & "' does not match columns in the first Tabs.", -1, ColInd)
            End If
            TabColInd = TabColInd + 1
        Next
        ' Stored names left over after the header loop belong to columns this tab lacks; they are
        ' reported with the column index the For loop left behind.
        While TabColInd <= UBound(ColumnNames)
            Log.ReportError(SheetName, "Column '" & ColumnNames(TabColInd) & "' in the first Tabs was not found in sheet.", -1, ColInd)
            TabColInd = TabColInd + 1
        End While
    End Sub

    Private Sub StoreColumnNames(SheetName As String)
        Dim ColInd As Integer

        ' Cleared first so that a new run does not append to headers kept from an earlier Validate
        ' call.
        ColumnNames = Nothing
        For ColInd = TPStartColumn To TPLastColumn
            AddToStrDynamicArray(GetCellValue(SheetName, TPStartRow, ColInd), ColumnNames)
        Next

    End Sub

    ''' <summary>
    ''' Compares each header with every later one; a match is reported at the later column and the
    ''' inner loop stops, so a name found n times yields n-1 reports, one for each later copy.
    ''' </summary>
    Private Sub HasRepeatedColumns(SheetName As String, ByRef Log As ValidationLog)
        Dim ColInd1 As Integer
        Dim ColInd2 As Integer
        Dim ColumnName As String

        For ColInd1 = TPStartColumn To TPLastColumn - 1
            ColumnName = GetCellValue(SheetName, TPStartRow, ColInd1)
            For ColInd2 = ColInd1 + 1 To TPLastColumn
                If ColumnName = GetCellValue(SheetName, TPStartRow, ColInd2) Then
                    Log.ReportError(SheetName, "Column '" & ColumnName & "' is repeated in the this sheet", -1, ColInd2)
                    Exit For
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Rows whose first cell is "!" are skipped. An empty cell only warns and names the default
    ''' that will be assumed. Text containing "(%...%)" is accepted without a numeric check.
    ''' Anything else must parse as a Double and not be negative: "2.5" passes, "abc" is an
    ''' invalid-value error and "-1" a negative-value error.
    ''' </summary>
    Private Sub CheckWeightOrGoalValue(RowPosition As Long, ColumnPosition As Integer, SheetName As String, ValueType As String, DefaultValue As Double, ByRef Log As ValidationLog)
        Dim WeightOrGoalValue As String
        Dim WeightOrGoalDouble As Double

        WeightOrGoalValue = GetCellValue(SheetName, RowPosition, TPStartColumn)
        If WeightOrGoalValue = "!" Then
            Exit Sub
        End If
        WeightOrGoalValue = GetCellValue(SheetName, RowPosition, ColumnPosition)
        If WeightOrGoalValue = Nothing Then
            Log.ReportWarning(SheetName, "Missing " & ValueType & " value for this section." & "Default " & ValueType & " value '" & CStr(DefaultValue) & "' assumed",
                              RowPosition, ColumnPosition)
        ElseIf WeightOrGoalValue Like "*(%*%)*" Then
            'do Nothing - ' This cell is composed of name and UCDB link
        ElseIf Not Double.TryParse(WeightOrGoalValue, WeightOrGoalDouble) Then
            Log.ReportError(SheetName, "Invalid " & ValueType & " value. Only positive double value is allowed as a valid " & ValueType, RowPosition, ColumnPosition)
        ElseIf WeightOrGoalValue < 0 Then
            Log.ReportError(SheetName, "Negative " & ValueType & " value. Only positive double value is allowed as a valid " & ValueType, RowPosition, ColumnPosition)
        End If
    End Sub

    ''' <summary>
    ''' A missing Weight or Goal column gives one sheet-wide warning and that column's row check is
    ''' skipped. Otherwise every section-number row below the header is checked, with 1 and 100
    ''' passed as the defaults named in the missing-value warnings.
    ''' </summary>
    Private Sub ValidateWeightsAndGoals(SheetName As String, ByRef Log As ValidationLog)
        Dim RowInd As Long
        Dim ValueText As String
        Dim WeightColumnNum As Integer
        Dim GoalColumnNum As Integer

        WeightColumnNum = FindColumnNumber(SheetName, "Weight", TPStartRow)
        GoalColumnNum = FindColumnNumber(SheetName, "Goal", TPStartRow)

        If WeightColumnNum = -1 Then
            Log.ReportWarning(SheetName, "Column 'Weight' wasn't found in this sheet." &
                              "Default weight value '1' assumed", -1, -1)
        End If

        If GoalColumnNum = -1 Then
            Log.ReportWarning(SheetName, "Column 'Goal' wasn't found in this sheet." &
                              "Default weight value '100' assumed", -1, -1)
        End If

        For RowInd = TPStartRow + 1 To TPLastRow
            ValueText = GetCellValue(SheetName, RowInd, TPStartColumn)
            If IsSectionNumber(ValueText) Then
                If WeightColumnNum <> -1 Then
                    CheckWeightOrGoalValue(RowInd, WeightColumnNum, SheetName, "Weight", 1, Log)
                End If
                If GoalColumnNum <> -1 Then
                    CheckWeightOrGoalValue(RowInd, GoalColumnNum, SheetName, "Goal", 100, Log)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks that the Link and Type cells of each section row agree. Both cells are trimmed of
    ''' line feeds and spaces at the ends and split on line feeds. The type count must be one,
    ''' shared by all links, or equal to the link count: three links with two types is a mismatch,
    ''' three links with one type passes.
    ''' </summary>
    Private Sub ValidateUCDBLinks(SheetName As String, ByRef Log As ValidationLog, FirstTab As Boolean)
        Dim LinkColNum As Integer
        Dim TypeColNum As Integer
        Dim LinkText As String
        Dim TypeText As String
        Dim LinkValues() As String
        Dim TypeValues() As String
        Dim RowInd As Long

        ' There is only one file - all need to be from the same file
        If FirstTab Then
            Dim URecord As New UCDBLinkRecord
            URecord.GetUCDBLinkRecord(Log.TestPlanName)
            Log.UCDBFilePath = URecord.UCDBFilePath
        End If

        LinkColNum = FindColumnNumber(SheetName, "Link", TPStartRow)
        TypeColNum = FindColumnNumber(SheetName, "Type", TPStartRow)

        ' If both columns are absent, the sheet has no links to check; if only one is present, a
        ' single warning is logged and no rows are examined.
        If LinkColNum < 0 And TypeColNum < 0 Then
            Exit Sub
        End If
        If LinkColNum < 0 And TypeColNum > 0 Then
            Log.ReportWarning(SheetName, "Missing 'Link' Column in Sheet '" & SheetName & "'.", -1, -1)
            Exit Sub
        End If
        If LinkColNum > 0 And TypeColNum < 0 Then
            Log.ReportWarning(SheetName, "Missing 'Type' Column in Sheet '" & SheetName & "'.", -1, -1)
            Exit Sub
        End If

        For RowInd = TPStartRow + 1 To TPLastRow
            Dim Delimeters() As Char = {vbLf, " "}
            If IsSectionNumber(GetCellValue(SheetName, RowInd, TPStartColumn)) Then
                LinkText = GetCellValue(SheetName, RowInd, LinkColNum)
                TypeText = GetCellValue(SheetName, RowInd, TypeColNum)
                If Not String.IsNullOrEmpty(LinkText) Then
                    LinkText = LinkText.Trim(Delimeters)
                End If
                LinkValues = GetValuesSepFromString(LinkText, vbLf)
                If Not String.IsNullOrEmpty(TypeText) Then
                    TypeText = TypeText.Trim(Delimeters)
                End If
                TypeValues = GetValuesSepFromString(TypeText, vbLf)

                ' 1. For each section Number in the Link Column -Validate that Types match
                ' (If there is more than one link, then for each link number the Type rows should match)
                ' If there is less than one type and more than 1 link no type match
                ' 2. Column is Link is min 1 and when it's multiple it's seperated by linefeed
                ' 3. Column in Type is min 1 and that it matches the valid types
                ' 4. Validate that each type is valid
                If LinkValues Is Nothing And TypeValues Is Nothing Then
                    Continue For
                End If

                If LinkValues Is Nothing OrElse TypeValues Is Nothing Then
                    Log.ReportError(SheetName, "Links and Types don't match.", RowInd, -1)
                    Continue For
                End If

                If TypeValues.Length <> 1 And TypeValues.Length <> LinkValues.Length Then
                    Log.ReportError(SheetName, "Links and Types don't match.", RowInd, -1)
                    Continue For
                End If

                For TypeInd As Integer = 0 To UBound(TypeValues)
                    Dim IsValidType As Boolean = False
                    Dim TypeLowered As String = TypeValues(TypeInd).Trim.ToLower
                    For GoodTypeInd As Integer = 0 To UBound(CoverageTypes)
                        If TypeLowered = CoverageTypes(GoodTypeInd).ToLower Then
                            IsValidType = True
                            Exit For
                        End If
                    Next
                    ' A type is valid if it matches any CoverageTypes entry or one of the fixed
                    ' names listed here, all compared in lower case.
                    If IsValidType = False AndAlso TypeLowered <> "xml" AndAlso TypeLowered <> "bin" AndAlso
                            TypeLowered <> "tag" AndAlso TypeLowered <> "coveritem" AndAlso TypeLowered <> "rule" Then
                        Log.ReportError(SheetName, "Type '" & TypeValues(TypeInd) & "' is not a valid type.", RowInd, TypeColNum)
                    End If
                Next

                ' Pairs each link with its type: the single type when only one is given, otherwise
                ' the type at the same index.
                For LinkInd As Integer = 0 To UBound(LinkValues)
                    Dim TypeValue As String
                    Dim LinkValue As String

                    LinkValue = LinkValues(LinkInd)
                    If TypeValues.Length = 1 Then
                        TypeValue = TypeValues(0)
                    ElseIf LinkInd < TypeValues.Length Then
                        TypeValue = TypeValues(LinkInd)
                    Else
                        Log.ReportError(SheetName, "Link Number '" & CStr(LinkInd + 1) & "' does not have a corresponding Type.",
                                        RowInd, TypeColNum)
                    End If
                Next

            End If ' End of if We have a valid TestPlan section number 
        Next ' End of iteration on every Row in the TestPlan fooreach row
    End Sub

    ''' <summary>
    ''' Section data recorded for one sheet as parallel arrays, where index i in each array
    ''' describes the same section row.
    ''' </summary>
    Private Structure SheetSectionData
        Public SheetName As String
        Public SectionsName As String()
        Public RowsNum As Long()
        Public SectionsLevel As Integer()
        Public SectionsNum As String()
    End Structure

    ''' <summary>
    ''' Appends one entry for SheetName with all arrays set to Nothing, growing the array by one
    ''' with ReDim Preserve; a Nothing array becomes a one-element array.
    ''' </summary>
    Private Sub AddToSheetSectionDataArray(SheetName As String, ByRef DynamicArray() As SheetSectionData)
        Dim ElementNum As Integer
        If DynamicArray Is Nothing Then
            ElementNum = 0
        Else
            ElementNum = UBound(DynamicArray) + 1
        End If

        ReDim Preserve DynamicArray(ElementNum)
        With DynamicArray(ElementNum)
            .SheetName = SheetName
            .SectionsName = Nothing
            .RowsNum = Nothing
            .SectionsLevel = Nothing
            .SectionsNum = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Checks each section row for a title. Across all sheets seen so far in this run, it also
    ''' looks for a repeated title (same title, level and parent section) and for a repeated section
    ''' number.
    ''' </summary>
    Private Sub ValidateSectionNamesAndNumbers(SheetName As String, ByRef Log As ValidationLog, IsFirstTab As Boolean)
        Dim SectionTitle As String
        Dim SectionNumber As String
        Dim SectionLevel As Integer
        ' Static so that sections from earlier tabs are still known when later tabs are checked;
        ' cleared on the first tab so that each Validate run starts empty.
        Static SheetSectionDataArr() As SheetSectionData = Nothing
        Dim ColInd As Integer
        Dim RowInd As Long

        If IsFirstTab Then
            SheetSectionDataArr = Nothing
        End If
        ' The current sheet's entry is added before scanning, so later rows are also compared with
        ' earlier rows of the same sheet.
        AddToSheetSectionDataArray(SheetName, SheetSectionDataArr)

        ColInd = TPStartColumn
        For RowInd = TPStartRow + 1 To TPLastRow
            SectionNumber = GetCellValue(SheetName, RowInd, ColInd)
            If IsSectionNumber(SectionNumber) Then
                SectionTitle = GetCellValue(SheetName, RowInd, ColInd + 1)
                SectionLevel = GetNumberLevels(SectionNumber)
                If Not String.IsNullOrEmpty(SectionTitle) Then
                    SectionTitle = SectionTitle.Trim
                End If
                If String.IsNullOrEmpty(SectionTitle) Then
                    Log.ReportError(SheetName, "Section doesn't have a title.", RowInd, ColInd + 1)
                ElseIf SectionTitle.Contains("?") Or SectionTitle.Contains("*") Then
                    Log.ReportWarning(SheetName, "'" & SectionTitle & "' contains invalid characters (*,?).", RowInd, ColInd + 1)
                ElseIf SheetSectionDataArr IsNot Nothing Then
                    Dim SheetArrInd As Integer
                    For SheetArrInd = 0 To UBound(SheetSectionDataArr)
                        With SheetSectionDataArr(SheetArrInd)
                            ' Entries that have recorded no sections yet still hold Nothing arrays
                            ' and are skipped.
                            If .SectionsName Is Nothing Or .SectionsLevel Is Nothing Or
                               .SectionsNum Is Nothing Or .RowsNum Is Nothing Then
                                Continue For
                            End If
                            Dim SectionInd As Integer
                            For SectionInd = 0 To UBound(SheetSectionDataArr(SheetArrInd).SectionsName)
                                If .SectionsName(SectionInd) = SectionTitle And
                               .SectionsLevel(SectionInd) = SectionLevel And
                               GetParentSection(SectionNumber) = GetParentSection(.SectionsNum(SectionInd)) Then
                                    Log.ReportError(SheetName, "Section Name '" & SectionTitle & "' in sheet '" & .SheetName & "'is repeated in sheet '" &
                                                SheetName & "'.",
                                                RowInd, ColInd + 1)
                                    Exit For
                                End If
                            Next
                            For SectionInd = 0 To UBound(.SectionsNum)
                                If .SectionsNum(SectionInd) = SectionNumber Then
                                    Log.ReportError(SheetName, "Section Number '" & SectionNumber & "' is sheet '" & .SheetName & "' repeated in sheet '" & SheetName & "'.",
                                                    RowInd, TPStartColumn)
                                    Exit For
                                End If
                            Next
                        End With
                    Next
                    ' Only sections with a usable title are recorded, into the last entry, which
                    ' belongs to the current sheet.
                    With SheetSectionDataArr(UBound(SheetSectionDataArr))
                        AddToStrDynamicArray(SectionTitle, .SectionsName)
                        AddToLongDynamicArray(RowInd, .RowsNum)
                        AddToIntDynamicArray(SectionLevel, .SectionsLevel)
                        AddToStrDynamicArray(SectionNumber, .SectionsNum)
                    End With
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when ParentSectionNum equals the parent GetParentSection computes for
    ''' ChildSectionNum; otherwise it logs the order error and returns False.
    ''' </summary>
    Private Function CheckParentSection(ChildSectionNum As String, ParentSectionNum As String, ByRef Log As ValidationLog,
                                        SheetName As String, Row As Long, Column As Integer) As Boolean
        If GetParentSection(ChildSectionNum) <> ParentSectionNum Then
            Log.ReportError(SheetName, "Section '" & ChildSectionNum & "' is in wrong order. Hint: The parent and child section order isn't valid.", Row, Column)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Walks the section numbers in row order and checks each one against the previous accepted
    ''' section. PrevSectionNum and PrevSectionLevels are Static, so numbering carries on from the
    ''' previous tab; only PrevSectionNum is reset, and only on the first tab.
    ''' </summary>
    Private Sub ValidateSectionOrder(SheetName As String, ByRef log As ValidationLog, FirstTab As Boolean)
        Dim RowInd As Long
        Static PrevSectionNum As String = Nothing
        Dim SectionNum As String
        Static PrevSectionLevels As Integer
        Dim SectionLevels As Integer

        If FirstTab Then
            PrevSectionNum = Nothing
        End If

        For RowInd = TPStartRow + 1 To TPLastRow
            SectionNum = GetCellValue(SheetName, RowInd, TPStartColumn)
            ' Rows starting with "!" are skipped silently; any other value that is not a section
            ' number is an error.
            If Not IsSectionNumber(SectionNum) Then
                If SectionNum <> "!" Then
                    log.ReportError(SheetName, "Invalid Section Number.", RowInd, TPStartColumn)
                End If
                Continue For
            End If
            SectionLevels = GetNumberLevels(SectionNum)

            If PrevSectionNum <> Nothing Then
                ' Going deeper, the new section must descend from the previous one. If it skips
                ' levels, for example previous at level 2 and this one at level 4, the level-3
                ' prefix of this number is the one whose parent must be the previous section.
                If SectionLevels > PrevSectionLevels Then
                    Dim ChildSectionNum As String
                    ChildSectionNum = SectionNum
                    If SectionLevels - PrevSectionLevels > 1 Then
                        ChildSectionNum = GetLevelPreFix(SectionNum, PrevSectionLevels + 1)
                    End If
                    If Not CheckParentSection(ChildSectionNum, PrevSectionNum, log, SheetName, RowInd, TPStartColumn) Then
                        Continue For
                    End If
                Else ' This is not a child of the previous section
                    ' At the same level or shallower, the sibling to compare with is the previous
                    ' section itself or its prefix cut to this row's level, and this section must
                    ' share that sibling's parent.
                    Dim CurrentParentSection As String
                    If SectionLevels = PrevSectionLevels Then
                        CurrentParentSection = PrevSectionNum
                    Else
                        CurrentParentSection = GetLevelPreFix(PrevSectionNum, SectionLevels)
                    End If
                    If Not CheckParentSection(SectionNum, GetParentSection(CurrentParentSection), log, SheetName, RowInd, TPStartColumn) Then
                        Continue For
                    End If
                    Try
                        ' We know it a proper child of a proper parent - check if the section num is larger than the last child for that parent
                        ' Uses the child section for validation 'Like A.1.1.1.B
                        If Int(GetChildSection(SectionNum)) <= Int((GetChildSection(CurrentParentSection))) Then
                            log.ReportError(SheetName, "Section '" & SectionNum & "' is in wrong order. Hint: Sections aren't in an increasing order.",
                                            RowInd, TPStartColumn)
                            Continue For
                        End If
                    Catch ex As Exception
                        ' Section uses Letters and not Numbers. do not perform this vaidation
                    End Try
                End If
            End If
            ' Reached only by rows that passed every check, so a rejected row never becomes the
            ' reference for the next row.
            PrevSectionLevels = SectionLevels
            PrevSectionNum = SectionNum
        Next
    End Sub

    ''' <summary>
    ''' Does nothing unless a sheet name or a log is given. It asks for a text file name, and if the
    ''' dialog returns none, nothing runs. A missing log is produced by running Validate first, and
    ''' the written file is then opened with the system's default program for that file type.
    ''' </summary>
    Private Sub ValidateAndPrintReport(Optional SheetName As String = Nothing, Optional ByVal Log As ValidationLog = Nothing)
        If SheetName <> Nothing Or Log IsNot Nothing Then
            Dim FileName As String = SaveFile("Text File (*.txt)|*.txt", 1)
            If Not String.IsNullOrEmpty(FileName) Then
                If Log Is Nothing Then
                    Log = Validate(SheetName)
                End If
                Log.Print(FileName)
                System.Diagnostics.Process.Start(FileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the report to a file, then calls UpdateAddInButtonsEnable with False, False.
    ''' </summary>
    Public Sub ValidateNonInterActive(SheetName As String)
        ValidateAndPrintReport(SheetName, Nothing)
        UpdateAddInButtonsEnable(False, False)
    End Sub

    ''' <summary>
    ''' When the run found errors or warnings, the report form opens at once; with none, the user is
    ''' asked first and No skips the form.
    ''' </summary>
    Public Sub ValidateInterActive(SheetName As String)
        Dim Log As ValidationLog = Validate(SheetName)
        Dim answer As MsgBoxResult
        If (Log.NumOfErrors <> 0) Or (Log.NumOfWarnings <> 0) Then
            answer = MsgBoxResult.Yes
        Else
            answer = MsgBox("No Errors Or Warnings Detected. Do you still want to to show Validation Report?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information,
                 "Interactive Validation")
        End If
        If (answer <> MsgBoxResult.No) Then ' Yes
            Dim Window As New ValidationReportForm(Log, SheetName)
            Window.Show()
        End If
    End Sub

    ''' <summary>
    ''' Runs every check on each tab of the test plan in order and returns the filled log with its
    ''' start and end times set.
    ''' </summary>
    Public Function Validate(SheetName As String) As ValidationLog
        Dim Log As New ValidationLog(Nothing, Nothing, Nothing)
        Dim FirstTab As Boolean
        Dim TestPlanDetail As TestplanSupport.TabDataT

        ' find TestPlan Name
        TestPlanDetail = TestplanSupport.GetTabDetails(SheetName)
        Log.TestPlanName = TestPlanDetail.TPName
        Log.ExcelFilePath = GetActiveWorkBookFullName()

        ' The sheet passed in only identifies the test plan; validation restarts at tab number 0
        ' under the plan's name and goes on through GetTabName until it returns Nothing.
        SheetName = TestPlanDetail.TPName
        TestPlanDetail.TabNum = 0
        Log.SetStartTime()

        FirstTab = True
        Do
            ' Counts the tab in the log whether or not its test plan can be located.
            Log.AddTab(1)
            If LocateTestPlan(SheetName, False) Then
                ' FirstTab turns False only after a located tab, so if the first tab cannot be
                ' located, the next located one stores the headers and resets the Static section
                ' state.
                If FirstTab Then
                    ' Must run before any ValidateColumns call, which reads the names stored here.
                    StoreColumnNames(SheetName)
                Else
                    ValidateColumns(SheetName, Log)
                End If
                HasRepeatedColumns(SheetName, Log)
                ValidateWeightsAndGoals(SheetName, Log)
                ValidateUCDBLinks(SheetName, Log, FirstTab)
                ValidateSectionNamesAndNumbers(SheetName, Log, FirstTab)
                ValidateSectionOrder(SheetName, Log, FirstTab)
                FirstTab = False

            Else
                Log.ReportError(SheetName, "Can't locate testplan in the sheet", -1, -1)
            End If
            TestPlanDetail.TabNum += 1
            SheetName = GetTabName(TestPlanDetail)
        Loop While SheetName <> Nothing

        Log.SetEndTime()
        Return Log
    End Function

    Public Enum ValidateDialogResult
        Abort
        Cont
    End Enum

    ''' <summary>
    ''' Returns Cont with no prompt when the log has no errors or warnings. Otherwise Yes keeps
    ''' Cont, No shows the results and returns Abort, and Cancel returns Abort. With the
    ''' INTERACTIVE_VALIDATE flag in Settings the results open in the form; without it they go to a
    ''' text file the user picks.
    ''' </summary>
    Public Function ValidateBeforeExport(SheetName As String, ExportFormat As String) As ValidateDialogResult
        Dim Log As ValidationLog
        Dim Answer As MsgBoxResult
        Log = Validate(SheetName)
        ValidateBeforeExport = ValidateDialogResult.Cont
        If Log.NumOfErrors <> 0 Or Log.NumOfWarnings <> 0 Then
            Answer = MsgBox("There are Errors/Warnings with the current TestPlan sheet. " & vbNewLine &
                "If you want to continue exporting to " & ExportFormat & ", press Yes." & vbNewLine &
                "If you want to view validation results, press No." & vbNewLine &
                "To abort operation, press Cancel", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Information, "Warning")
            If Answer = MsgBoxResult.Yes Then
                ' Do nothing keep on running export
            ElseIf Answer = MsgBoxResult.No Then
                If (Settings And SettingsFlag.INTERACTIVE_VALIDATE) <> 0 Then
                    Dim Window As New ValidationReportForm(Log, SheetName)
                    Window.Show()
                Else
                    ' The log is passed in so that the report reuses this run instead of
                    ' validating again.
                    ValidateAndPrintReport(, Log)
                End If
                ValidateBeforeExport = ValidateDialogResult.Abort
            Else
                ValidateBeforeExport = ValidateDialogResult.Abort
            End If
        End If
    End Function

End Module
