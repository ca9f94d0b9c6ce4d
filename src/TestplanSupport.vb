' Locates a test-plan table in an Excel worksheet, formats it, parses dotted section numbers such
' as "1.2.3", and keeps a "_LINK_DETAILS" sheet that maps sheet names to a test-plan name and tab
' number. LocateTestPlan writes the shared table bounds TPStartRow, TPStartColumn, TPLastRow and
' TPLastColumn, which are declared outside this module. AdjustTPFormat and NavigateSection read
' those bounds, so LocateTestPlan has to have run for the sheet first. Section strings are checked
' by IsSectionNumber and then split at their dots by the level helpers. All cell access goes
' through helper routines such as GetCellValue, SetCellValue and GetRange.
Option Explicit On
Imports Microsoft.Office.Interop.Excel
Imports System.Drawing
Module TestplanSupport
    ''' <summary>
    ''' Layout of each _LINK_DETAILS row: column 1 holds the tab's sheet name, column 2 its tab
    ''' number, and column 3 the test-plan name it belongs to.
    ''' </summary>
    Private Const LinkDetailsSheetName As String = "_LINK_DETAILS"
    Private Const SheetNameColumn As Integer = 1

    Private Const TabNumColumn As Integer = 2
    Private Const FirstTabColumn As Integer = 3
    Private Const UntabedSheetNameColumn As Integer = 4
    ''' <summary>
    ''' Returns True with StartRow/StartColumn set to the header's first cell. The order of tries
    ''' is: the remembered global start, else the default (3,2), then a scan.
    ''' </summary>
    Private Function FindTP_inSheet(ByVal SheetName As String, ByRef StartRow As Long, ByRef StartColumn As Integer, Optional ByVal ReportError As Boolean = False) As Boolean
        'first line the user selects is the start of the testplan table
        'argument is a possible start

        FindTP_inSheet = False
        ' A remembered start that no longer validates does not fall back to (3,2). It goes
        ' straight to the scan.
        If ((TPStartRow > 0) And (TPStartColumn > 0)) Then
            If IsValidTPStart(TPStartRow, TPStartColumn, SheetName) Then
                StartRow = TPStartRow
                StartColumn = TPStartColumn
                FindTP_inSheet = True
                Exit Function
            End If
        Else
            If IsValidTPStart(3, 2, SheetName) Then
                StartRow = 3
                StartColumn = 2
                FindTP_inSheet = True
                Exit Function

            End If
        End If

        ' The scan is row-major over rows 1–8 and columns 1–5, with the ByRef arguments as loop
        ' variables, so a hit leaves its position in the caller's variables. A miss leaves them at
        ' the loop exit values, row 9 and column 6.
        For StartRow = 1 To 8
            For StartColumn = 1 To 5
                If IsValidTPStart(StartRow, StartColumn, SheetName) Then
                    FindTP_inSheet = True
                    GoTo FTP_Found

                End If
            Next
        Next
        If ReportError Then
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_locate_test_plan, SheetName, Nothing, Nothing), MsgBoxStyle.Information, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Testplan_Location_Error))

        End If
        FindTP_inSheet = False
' Both success paths jump past the False assignment above, so the ByRef values found are kept.
FTP_Found:

    End Function
    ''' <summary>
    ''' Walks right along Row and returns the column before the first cell comparing equal to
    ''' Nothing, so a blank start cell gives StartColumn - 1. Returns -1 if all 201 cells checked
    ''' have content.
    ''' </summary>
    Private Function FindLastColumn(ByVal SheetName As String, ByVal StartColumn As Integer, ByVal Row As Long) As Integer
        Dim idx As Integer


        For idx = StartColumn To StartColumn + 200

            If GetCellValue(SheetName, Row, idx) = Nothing Then
                FindLastColumn = idx - 1
                Exit Function

            End If

        Next
        FindLastColumn = -1

    End Function
    ''' <summary>
    ''' Same walk as FindLastColumn but downward, over up to 60001 rows. Any blank cell in Column
    ''' ends the table, even with rows below it.
    ''' </summary>
    Private Function FindLastRow(ByVal SheetName As String, ByVal StartRow As Long, ByVal Column As Integer) As Long
        Dim idx As Long


        For idx = StartRow To StartRow + 60000

            If GetCellValue(SheetName, idx, Column) = Nothing Then
                FindLastRow = idx - 1
                Exit Function

            End If

        Next
        FindLastRow = -1

    End Function
    ''' <summary>
    ''' Toggles between the two colors; any CurrentColor other than Color1, including Color2, yields
    ''' Color1.
    ''' </summary>
    Private Function AlternateColor(ByVal Color1 As System.Drawing.Color, ByVal Color2 As System.Drawing.Color, ByVal CurrentColor As System.Drawing.Color) As System.Drawing.Color
        If CurrentColor = Color1 Then
            AlternateColor = Color2
        Else
            AlternateColor = Color1
        End If
    End Function

    Private Function IsNumericChar(ByVal ch As Char) As Boolean

        ' Only the ASCII digits 0–9 count, not other Unicode digits.
        If ch = "0" OrElse ch = "1" OrElse ch = "2" OrElse ch = "3" OrElse ch = "4" OrElse ch = "5" OrElse ch = "6" OrElse ch = "7" OrElse ch = "8" OrElse ch = "9" Then
            IsNumericChar = True
        Else
            IsNumericChar = False
        End If

    End Function

    ''' <summary>
    ''' A table start is recognised purely by its header pair: "#"/"Section", "Section"/"Title" or
    ''' "#"/"Title", compared case-sensitively. A missing SheetName means the active sheet.
    ''' </summary>
    Function IsValidTPStart(ByVal Row As Long, ByVal Column As Integer, Optional ByVal SheetName As String = Nothing) As Boolean
        Dim Firstchar As String
        Dim SecondChar As String

        If SheetName = Nothing Then
            SheetName = ExcelObjectsHandlers.GetActiveSheetName()
        End If

        'hash and label are in first two columns
        Firstchar = GetCellValue(SheetName, Row, Column)
        SecondChar = GetCellValue(SheetName, Row, Column + 1)
        IsValidTPStart = ((Firstchar = "#") And (SecondChar = "Section")) Or ((Firstchar = "Section") And (SecondChar = "Title")) Or ((Firstchar = "#") And (SecondChar = "Title"))

    End Function

    ''' <summary>
    ''' Returns the text from the Level-th dot (dot included) to the end. For "1.2.3", Level 1 gives
    ''' ".2.3" and Level 2 gives ".3". Level 3 or 0 finds no such dot and returns Nothing. Joined
    ''' with GetLevelPreFix at the same level it rebuilds the full string.
    ''' </summary>
    Function GetLevelPostFix(ByVal Section As String, ByVal Level As Integer) As String
        Dim LenSection As Integer
        Dim Idx As Integer
        Dim LevelsFound As Integer
        Dim CharLoc As Integer

        CharLoc = 0
        LevelsFound = 0
        LenSection = Len(Section)
        For Idx = 1 To LenSection

            If Mid(Section, Idx, 1) = "." Then
                LevelsFound = LevelsFound + 1

                If Level = LevelsFound Then
                    CharLoc = Idx
                    Exit For

                End If

            End If

        Next

        If CharLoc <> 0 Then
            GetLevelPostFix = Mid(Section, CharLoc, LenSection - CharLoc + 1)

        Else
            GetLevelPostFix = Nothing

        End If

    End Function
    ''' <summary>
    ''' Sets all four shared table bounds and succeeds only when both the last column (along the
    ''' header row) and the last row (down the first table column) are positive.
    ''' </summary>
    Function LocateTestPlan(ByVal SheetName As String, ByVal ReportError As Boolean) As Boolean

        LocateTestPlan = False
        If (SheetName = Nothing) OrElse SheetExists(SheetName) = False Then
            Exit Function

        End If
        ' The shared globals are passed ByRef, so a failed search overwrites
        ' TPStartRow/TPStartColumn with the scan's exit values.
        If FindTP_inSheet(SheetName, TPStartRow, TPStartColumn, ReportError) Then

            TPLastColumn = FindLastColumn(SheetName, TPStartColumn, TPStartRow)
            TPLastRow = FindLastRow(SheetName, TPStartRow, TPStartColumn)

            If ((TPLastColumn > 0) And (TPLastRow > 0)) Then
            LocateTestPlan = True

            End If
        End If


    End Function

    ''' <summary>
    ''' Uses the active sheet, and takes the two alternating fill colors from the first two header
    ''' cells at the stored table start.
    ''' </summary>
    Sub AdjustTPFormat(Optional ByVal CheckAutoColorSettings As Boolean = True, Optional ByVal SetPaneFreeze As Boolean = False)
        Dim SheetName As String

        SheetName = GetActiveSheetName()
        AdjustTPFormat(SheetName, GetCellColor(SheetName, TPStartRow, TPStartColumn), GetCellColor(SheetName, TPStartRow, TPStartColumn + 1), CheckAutoColorSettings, SetPaneFreeze)

    End Sub

    Sub AdjustTPFormat(ByVal SheetName As String, Optional ByVal CheckAutoColorSettings As Boolean = True, Optional ByVal SetPaneFreeze As Boolean = False)
        AdjustTPFormat(SheetName, GetCellColor(SheetName, TPStartRow, TPStartColumn), GetCellColor(SheetName, TPStartRow, TPStartColumn + 1), CheckAutoColorSettings, SetPaneFreeze)

    End Sub

    ''' <summary>
    ''' Applies borders to the whole table, an optional freeze, autofit, alternating column fills,
    ''' top alignment, and wider wrapped Description/Link columns. The range comes entirely from the
    ''' shared TP bounds, not from SheetName.
    ''' </summary>
    Sub AdjustTPFormat(ByVal SheetName As String, ByVal ColorOne As System.Drawing.Color, ByVal ColorTwo As System.Drawing.Color, Optional ByVal CheckAutoColorSettings As Boolean = True, Optional ByVal SetPaneFreeze As Boolean = False)

        Dim AutoSizeColumn As Boolean
        Dim AutoColorTP As Boolean
        Dim StartColLetter As String
        Dim EndColLetter As String
        Dim ColLetter As String
        Dim ActiveSheetName As String
        Dim CurrentXlRange As Microsoft.Office.Interop.Excel.Range
        Dim PrevColor As System.Drawing.Color

        ' AUTOSIZE_COLUMN enables autofit and the width of 50 for Description and Link columns.
        ' AUTO_COLOR_TP enables the alternating column fill.
        AutoSizeColumn = ((Settings And SettingsFlag.AUTOSIZE_COLUMN) <> 0)
        AutoColorTP = ((Settings And SettingsFlag.AUTO_COLOR_TP) <> 0)

        StartColLetter = GetColumnString(TPStartColumn)
        EndColLetter = GetColumnString(TPLastColumn)

        CurrentXlRange = GetRange(SheetName, StartColLetter & TPStartRow & ":" & EndColLetter & TPLastRow)
        SetRangeBorderStyle(CurrentXlRange)

        ActiveSheetName = GetActiveSheetName()
        ' Selecting the cell for the freeze works on the selected sheet, so the target sheet is
        ' selected briefly and the previously active sheet is restored afterwards.
        SelectSheet(SheetName)
        If SetPaneFreeze And Not GetFreezePane() Then
            ' The chosen cell is one row below and one column right of the table start, so the
            ' freeze sits just below the header row and just right of the first table column.
            SelectCell(SheetName, TPStartRow + 1, TPStartColumn + 1)
            SetFreezePane(True)

        End If
        SelectSheet(ActiveSheetName)
        ' Autofit runs before the loop so that the fixed width of 50 set later for
        ' Description/Link columns overrides it.
        If AutoSizeColumn Then
            CurrentXlRange = GetColumnsRange(SheetName, StartColLetter & ":" & EndColLetter)
            AutofitColumnRange(CurrentXlRange)
        End If
        PrevColor = ColorOne
        For idx = TPStartColumn To TPLastColumn

            ColLetter = GetColumnString(idx)
            ' PrevColor advances only when a column is filled, so filled columns go ColorOne,
            ' ColorTwo, ColorOne and so on. CheckAutoColorSettings = False forces the fill
            ' regardless of AUTO_COLOR_TP.
            If AutoColorTP Or (Not CheckAutoColorSettings) Then
                CurrentXlRange = GetRange(SheetName, ColLetter & TPStartRow & ":" & ColLetter & TPLastRow)

                SetRangeInteriorColor(CurrentXlRange, PrevColor)
                PrevColor = AlternateColor(ColorOne, ColorTwo, PrevColor)
            End If
            CurrentXlRange = GetColumnsRange(SheetName, ColLetter & ":" & ColLetter)

            SetRangeVerticalAlignment(CurrentXlRange, Microsoft.Office.Interop.Excel.Constants.xlTop)
            ' Text wrapping for these columns is applied even when AUTOSIZE_COLUMN is off; only
            ' the width depends on it.
            If ((GetCellValue(SheetName, TPStartRow, idx) = "Description") Or (GetCellValue(SheetName, TPStartRow, idx) = "Link")) Then
                If AutoSizeColumn Then
                    SetColumnWidth(SheetName, idx, 50, True)
                End If
                CurrentXlRange = GetColumnsRange(SheetName, ColLetter & ":" & ColLetter)
                SetRangeWrapText(CurrentXlRange, True)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Reads the section cell in the last row of the sheet's table and returns its top-level
    ''' number, e.g. "4.2.1" gives "4". Returns Nothing for an empty name or when no table is found.
    ''' </summary>
    Function GetLastSectioninSheet(ByRef WorkSheetName As String) As String
        Dim idx As Long
        Dim LastSectionRow As Long
        Dim SectionColumn As Integer

        GetLastSectioninSheet = Nothing
        If WorkSheetName <> Nothing Then
            If FindTP_inSheet(WorkSheetName, idx, SectionColumn, False) Then
                LastSectionRow = FindLastRow(WorkSheetName, idx, SectionColumn)

                GetLastSectioninSheet = GetLevelValue(GetCellValue(WorkSheetName, LastSectionRow, SectionColumn), 1)

            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the Level-th dot-separated segment. Start is the segment's 1-based position for Mid
    ''' and Length counts its characters. For "4.2.1", Level 2 stops at the second dot with Start 3
    ''' and Length 1, giving "2". A Level beyond the segment count, or below 1, returns the last
    ''' segment.
    ''' </summary>
    Function GetLevelValue(ByVal Section As String, ByVal Level As Integer) As String
        Dim LevelsFound As Integer
        Dim CharNum As Integer
        Dim Length As Integer
        Dim Start As Integer


        LevelsFound = 0
        Length = 0
        Start = 1
        For CharNum = 0 To Len(Section) - 1

            If Section(CharNum) = "." Then
                LevelsFound = LevelsFound + 1
                If LevelsFound = Level Then
                    Exit For
                End If
                ' CharNum is zero-based, so the character after the dot is at 1-based position
                ' CharNum + 2.
                Start = CharNum + 2
                Length = 0

            Else
                Length = Length + 1

            End If
        Next
        GetLevelValue = Mid(Section, Start, Length)

    End Function

    ''' <summary>
    ''' Drops the last segment: for "1.2.3" the last dot is at index 3 and Mid(Section, 1, 3) gives
    ''' "1.2". With no dot the loop leaves idx at -1, and a leading dot gives 0; both return
    ''' Nothing.
    ''' </summary>
    Function GetParentSection(ByVal Section As String) As String
        Dim idx As Integer

        For idx = Len(Section) - 1 To 0 Step -1
            If Section(idx) = "." Then
                Exit For

            End If

        Next
        If idx <= 0 Then
            GetParentSection = Nothing

        Else
            GetParentSection = Mid(Section, 1, idx)

        End If

    End Function
    ''' <summary>
    ''' Returns the last segment: for "1.12" the dot is at index 1, so Mid(s, 3, 2) gives "12". With
    ''' no dot idx ends at -1 and the Else branch yields Mid(s, 1, Len), the whole string.
    ''' </summary>
    Function GetChildSection(ByVal SectionNum As String) As String

        Dim idx As Integer
        Dim LenSection As Integer

        LenSection = Len(SectionNum)
        For idx = LenSection - 1 To 0 Step -1

            If SectionNum(idx) = "." Then
                Exit For

            End If
        Next
        ' Only a dot at index 0 reaches this branch, and it returns the input unchanged.
        If idx = 0 Then
            GetChildSection = SectionNum

        Else
            GetChildSection = Mid(SectionNum, idx + 2, LenSection - idx - 1)

        End If

    End Function

    ''' <summary>
    ''' Counts levels as dots plus one, e.g. "1.2.3" gives 3. Returns -1 for anything
    ''' IsSectionNumber rejects.
    ''' </summary>
    Function GetNumberLevels(ByVal SectionNum As String) As Integer
        Dim idx As Integer

        ' IsSectionNumber trims spaces from this local copy, so the dots are counted on the
        ' trimmed text.
        If Not IsSectionNumber(SectionNum) Then
            GetNumberLevels = -1
            Exit Function

        End If

        GetNumberLevels = 1
        For idx = 0 To Len(SectionNum) - 1
            If SectionNum(idx) = "." Then
                GetNumberLevels = GetNumberLevels + 1

            End If

        Next


    End Function
    ''' <summary>
    ''' SectionNum is ByRef: leading and trailing spaces are removed from the caller's variable as a
    ''' side effect. Blank, all-space, "d" and "!" inputs are rejected.
    ''' </summary>
    Function IsSectionNumber(ByRef SectionNum As String) As Boolean
        Dim sectionchar As Char
        Dim foundpoint As Boolean
        Dim index As Integer

        If (SectionNum = vbNullString) Or (SectionNum = "d") Or (SectionNum = "!") Then
            IsSectionNumber = False
            Exit Function

        End If
        Do While SectionNum(0) = " "
            SectionNum = SectionNum.Remove(0, 1)
            If SectionNum = vbNullString Then
                IsSectionNumber = False
                Exit Function

            End If

        Loop

        While (SectionNum(SectionNum.Length - 1) = " ")
            SectionNum = SectionNum.Remove(SectionNum.Length - 1)
            If SectionNum = vbNullString Then
                IsSectionNumber = False
                Exit Function

            End If

        End While
        ' A leading or trailing dot is rejected before the character scan.
        If (SectionNum(SectionNum.Length - 1) = ".") Or (SectionNum(0) = ".") Then
            IsSectionNumber = False
            Exit Function

        End If

        foundpoint = False
        ' foundpoint is cleared by every digit, so it only rejects a dot directly after another
        ' dot. "1.2.3" passes, while "1..2", "1 .2" and "1a" fail.
        For index = 0 To SectionNum.Length - 1

            sectionchar = SectionNum(index)
            Select Case sectionchar
                'characters allowed are digits and one "."
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    foundpoint = False

                Case "."
                    If foundpoint Then
                        IsSectionNumber = False
                        Exit Function

                    Else
                        foundpoint = True

                    End If
                Case Else
                    IsSectionNumber = False
                    Exit Function

            End Select

        Next
        If (SectionNum(SectionNum.Length - 1) = ".") Then
            IsSectionNumber = False

        Else
            IsSectionNumber = True

        End If


    End Function
    ' <summary>
    ' Fix the _LINK_DETAILS sheet for older files that did not have a column for sheet number
    ' i.e. if this QEA file was created before 4.2.2
    ' </summary>
    ' <remarks></remarks>
    Sub FixDetailsSheet()
        Dim FirstTabNum As Integer
        Dim idx As Integer
        Dim tmp As String

        If SheetExists(LinkDetailsSheetName) = False Then Exit Sub
        tmp = GetCellValue(LinkDetailsSheetName, 1, TabNumColumn)
        ' Row 1, column 2 holds an integer tab number in the current layout. A blank cell exits,
        ' as does an integer; any other text is taken as the older layout.
        If tmp <> Nothing Then

            If Integer.TryParse(tmp, FirstTabNum) Then
                Exit Sub        'we cleary have been here beofre
            End If

        Else
            Exit Sub

        End If

        ' InsertColumn is called three times at SheetNameColumn.
        For idx = 1 To 3
            Call InsertColumn(LinkDetailsSheetName, SheetNameColumn)

        Next


    End Sub
    ''' <summary>
    ''' One _LINK_DETAILS entry: the test-plan name and the tab number of a sheet.
    ''' </summary>
    Structure TabDataT
        Dim TabNum As Integer
        Dim TPName As String

    End Structure
    ''' <summary>
    ''' Looks SheetName up in column 1 of _LINK_DETAILS. On a match it returns that row's plan name
    ''' and tab number, using -1 when the number does not parse. With no match or no sheet it
    ''' returns SheetName itself with TabNum 0.
    ''' </summary>
    Function GetTabDetails(ByVal SheetName As String) As TabDataT
        Dim CurrentTestplanName As String
        Dim TabCount As Long
        Dim TabData As TabDataT

        TabCount = 1
        If SheetExists(LinkDetailsSheetName) Then
            ' The search stops after checking the first row whose column 1 is empty.
            Do

                CurrentTestplanName = GetCellValue(LinkDetailsSheetName, TabCount, SheetNameColumn)
                If CurrentTestplanName = SheetName Then
                    TabData.TPName = GetCellValue(LinkDetailsSheetName, TabCount, FirstTabColumn)
                    Try
                        TabData.TabNum = Integer.Parse(GetCellValue(LinkDetailsSheetName, TabCount, TabNumColumn))
                    Catch ex As Exception
                        TabData.TabNum = -1
                    End Try
                    Return TabData

                End If
                TabCount = TabCount + 1

            Loop While CurrentTestplanName <> vbNullString

        End If
        TabData.TPName = SheetName
        TabData.TabNum = 0
        Return TabData

    End Function
    ''' <summary>
    ''' Reverse of GetTabDetails: it finds the row whose plan name and tab number both match and
    ''' returns its column 1 sheet name. Returns Nothing when nothing matches.
    ''' </summary>
    Function GetTabName(ByVal TabData As TabDataT) As String
        Dim CurrentTestplanName As String
        Dim CurrentTabNum As Integer
        Dim TabNameCount As Long

        TabNameCount = 1

        ' TabNum 0 is the "not listed" result of GetTabDetails, so the plan name itself is the
        ' sheet name.
        If TabData.TabNum = 0 Then
            Return TabData.TPName

        End If
        If SheetExists(LinkDetailsSheetName) Then
            Do
                CurrentTestplanName = GetCellValue(LinkDetailsSheetName, TabNameCount, FirstTabColumn)
                ' Rows whose tab number fails to parse are skipped by the empty Catch, and Finally
                ' still advances to the next row. The scan ends after the first empty column 3.
                Try
                    CurrentTabNum = Integer.Parse(GetCellValue(LinkDetailsSheetName, TabNameCount, TabNumColumn))
                    If (CurrentTestplanName = TabData.TPName) AndAlso (CurrentTabNum = TabData.TabNum) Then
                        Return GetCellValue(LinkDetailsSheetName, TabNameCount, SheetNameColumn)
                    End If
                Catch ex As Exception
                Finally
                    TabNameCount = TabNameCount + 1
                End Try
            Loop While CurrentTestplanName <> vbNullString

        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Appends after the first row whose column 3 is empty. A newly created _LINK_DETAILS sheet
    ''' starts at row 1.
    ''' </summary>
    Sub AddTabEntry(ByVal NewTabName As String, ByVal TabNum As Integer, ByVal TPName As String)
        Dim NextRow As Long

        NextRow = 1
        If SheetExists(LinkDetailsSheetName) Then
            Do While GetCellValue(LinkDetailsSheetName, NextRow, FirstTabColumn) <> vbNullString
                NextRow = NextRow + 1

            Loop
        Else
            AddSheet(LinkDetailsSheetName, True)

        End If
        SetCellValue(LinkDetailsSheetName, NextRow, SheetNameColumn, NewTabName)
        SetCellValue(LinkDetailsSheetName, NextRow, TabNumColumn, TabNum.ToString())
        SetCellValue(LinkDetailsSheetName, NextRow, FirstTabColumn, TPName)

    End Sub
    ''' <summary>
    ''' Returns the |Increment|-th section at SectionLevel above (negative) or below (positive)
    ''' RowNum, without crossing a parent boundary. Starting at "1.1" with level 2 and rows 1.1.1,
    ''' 1.2, 2 below: Increment 1 skips 1.1.1 and returns "1.2", while Increment 2 reaches "2" and
    ''' returns Nothing.
    ''' </summary>
    Function NavigateSection(ByVal SheetName As String, ByVal SectionNum As String, ByVal SectionLevel As Integer, ByVal RowNum As Long, ByVal Increment As Integer) As String
        Dim CurrentSectionNum As String
        Dim LastRow As Long
        Dim FirstRow As Long
        Dim Inc As Long
        Dim Level As Integer
        Dim Idx As Long
        Dim SectionCount As Integer

        If Not IsSectionNumber(SectionNum) Then
            Return Nothing

        End If
        ' For the active sheet the shared bounds are trusted as they are; any other sheet has its
        ' table located again, which rewrites those bounds.
        If GetActiveSheetName() <> SheetName Then
            If Not LocateTestPlan(SheetName, False) Then
                Return Nothing

            End If

        End If
        If Increment < 0 Then
            ' Upward searches stop at the first row below the header.
            LastRow = TPStartRow + 1
            FirstRow = RowNum - 1
            Inc = -1

        ElseIf Increment > 0 Then
            LastRow = TPLastRow
            FirstRow = RowNum + 1
            Inc = 1

        Else
            Return Nothing

        End If
        SectionCount = 0
        For Idx = FirstRow To LastRow Step Inc
            CurrentSectionNum = GetCellValue(SheetName, Idx, TPStartColumn)
            ' Non-section cells give -1, which is below any valid level, so a blank or text row
            ' also ends the search.
            Level = GetNumberLevels(CurrentSectionNum)
            If Level = SectionLevel Then
                SectionCount = SectionCount + 1
                If System.Math.Abs(Increment) = SectionCount Then
                    Return CurrentSectionNum

                End If

            ElseIf Level < SectionLevel Then
                Exit For

            End If

        Next

        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the text before the Level-th dot: "1.2.3" with Level 2 gives "1.2" and with Level 1
    ''' gives "1". A missing dot gives Nothing.
    ''' </summary>
    Function GetLevelPreFix(ByVal Section As String, ByVal Level As Integer) As String
        Dim LevelsFound As Integer
        Dim idx As Integer
        Dim LocFound As Boolean

        LevelsFound = 0
        For idx = 1 To Len(Section)

            If Mid(Section, idx, 1) = "." Then
                LevelsFound = LevelsFound + 1
                If Level = LevelsFound Then
                    LocFound = True
                    Exit For

                End If

            End If

        Next

        If LocFound Then
            GetLevelPreFix = Mid(Section, 1, idx - 1)

        Else
            GetLevelPreFix = Nothing

        End If

    End Function
    ''' <summary>
    ''' Case-insensitive header search over columns 1–210 of Row, starting at column 1 rather than
    ''' at the table start. Returns -1 if no cell matches.
    ''' </summary>
    Function FindColumnNumber(ByVal WorkSheetName As String, ByVal ColumnName As String, ByVal Row As Long) As Integer
        Dim Idx As Integer


        For Idx = 1 To 210

            If LCase(GetCellValue(WorkSheetName, Row, Idx)) = LCase(ColumnName) Then
                FindColumnNumber = Idx
                Exit Function

            End If

        Next
        FindColumnNumber = -1

    End Function
    ''' <summary>
    ''' Row numbers below 1 print as "--"; others are converted implicitly to their decimal text.
    ''' </summary>
    Function GetRowString(ByVal RowNumber As Long) As String
        If RowNumber < 1 Then
            GetRowString = "--"

        Else
            GetRowString = RowNumber

        End If

    End Function
    ''' <summary>
    ''' Converts to Excel letters in bijective base 26. Subtracting 1 before each Mod makes A=1 with
    ''' no zero digit. For 28: 27 Mod 26 = 1 gives "B" and 27 \ 26 = 1; then 0 gives "A", for "AB".
    ''' For 27 the result is "AA".
    ''' </summary>
    Function GetColumnString(ByVal ColumnNumber As Integer) As String
        Dim Digit As Integer

        GetColumnString = Nothing
        If ColumnNumber < 1 Then
            GetColumnString = "--"
            Exit Function

        End If

        Do
            ColumnNumber = ColumnNumber - 1
            Digit = ColumnNumber Mod 26
            ColumnNumber = ColumnNumber \ 26
            GetColumnString = Chr(65 + Digit) + GetColumnString

        Loop While (ColumnNumber > 0)

    End Function

    ''' <summary>
    ''' Inverse of GetColumnString, read right to left: "AB" is 2×1 + 1×26 = 28. An empty string
    ''' gives 0.
    ''' </summary>
    Function GetColumnNum(ByVal ColumnStr As String) As Integer
        Dim ColumnNum As Integer
        Dim PowerOf26 As Integer
        Dim Digit As Integer

        PowerOf26 = 1
        ColumnNum = 0
        Digit = 0
        For idx = ColumnStr.Length - 1 To 0 Step -1
            ' Only uppercase A–Z map to 1–26; lowercase letters or any other character return -1.
            Digit = Asc(ColumnStr(idx)) - 64
            If Digit < 1 Or Digit > 26 Then
                Return -1

            End If
            ColumnNum = ColumnNum + (Digit * PowerOf26)
            PowerOf26 = PowerOf26 * 26

        Next

        Return ColumnNum

    End Function
End Module
