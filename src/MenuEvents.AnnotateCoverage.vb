Imports Microsoft.Office.Interop

Partial Module MenuEvents

    ''' <summary>
    ''' Parser state kept between BackAnnCBFunc calls. RowIndex and CurrentSheet mark the last
    ''' matched test row. A TotalCoverage of Nothing means the totals line has not been read yet.
    ''' </summary>
    Private Structure BackAnnCBDataT
        Public CurrentSheet As String
        Public CoverageColumnPos As Integer
        Public ObjectsColumnPos As Integer
        Public TotalCoverage As String
        Public TotalObjects As String
        Public RowIndex As Long
    End Structure

    ''' <summary>
    ''' callback function from the parser of the extract coverage data from the ucdb file
    ''' for each testname in the datafile checks if it is in the testplan and enters the
    ''' coverage and objects data.
    ''' </summary>
    ''' <param name="CBData"> in: CallBackData, will hold parser info between calls,
    ''' out last data of call that is needed
    ''' </param>
    ''' <param name="CellsValues">in: Parsed data from the ucdb data file,
    ''' array of strings with 1 value for each testplan column
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BackAnnCBFunc(ByRef CBData As BackAnnCBDataT, _
                        ByRef CellsValues() As String) As Boolean

        Dim TestNameCellValue As String = ""
        Dim CurrentName As String = ""
        Dim RowIndex As Long
        Dim TabDetails As TestplanSupport.TabDataT

        ' Blank lines arrive as Nothing, and short lines lack the coverage and objects fields.
        ' Both are skipped, and returning True keeps the parse going.
        If (CellsValues Is Nothing OrElse CellsValues.Length < 4) Then
            Return True
        End If
        ' The first usable line carries the plan-wide totals rather than a test. They are kept
        ' here and written to row 1 after parsing.
        If CBData.TotalCoverage Is Nothing Then
            CBData.TotalCoverage = CellsValues(2)
            CBData.TotalObjects = CellsValues(3)
            Return True
        End If

        TestNameCellValue = Nothing
        CurrentName = CBData.CurrentSheet
        RowIndex = CBData.RowIndex

        ' The search resumes after the last matched row and only moves forward through later tabs,
        ' so data lines are matched in the order the tests appear in the plan. Rows whose name
        ' cell is "!" are never matched.
        Do
            RowIndex = RowIndex + 1
            ' Past the last row, the search steps to the next tab of the same plan. If there is no
            ' next tab, the search ends unmatched. If a tab cannot be located, the whole parse
            ' stops.
            If (RowIndex > TPLastRow) Then
                TabDetails = GetTabDetails(CurrentName)
                TabDetails.TabNum += 1
                CurrentName = GetTabName(TabDetails)
                If (CurrentName Is Nothing) Then
                    Exit Do
                End If
                If (LocateTestPlan(CurrentName, False)) Then
                    ' TPStartRow is the header row, so test rows start one below it.
                    RowIndex = TPStartRow + 1
                Else
                    Return False
                End If
            End If
            TestNameCellValue = GetCellValue(CurrentName, RowIndex, TPStartColumn)
        Loop While (TestNameCellValue = "!" OrElse TestNameCellValue <> CellsValues(0))

        If (TestNameCellValue = CellsValues(0)) Then
            ' Remembering the match makes the next line's search start from the row after it.
            CBData.CurrentSheet = CurrentName
            CBData.RowIndex = RowIndex

            SetCellValue(CBData.CurrentSheet, CBData.RowIndex, _
                                       CBData.CoverageColumnPos, CellsValues(2))
            SetCellValue(CBData.CurrentSheet, CBData.RowIndex, _
                                       CBData.ObjectsColumnPos, CellsValues(3))
        Else
            If (CBData.CurrentSheet <> CurrentName) Then
                'The last located TP was found but we were not able to find the testname specified, 
                'no point checking it again
                LocateTestPlan(CBData.CurrentSheet, False)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Annotates coverage informaion to an opened test plan.
    ''' UCDB file is chosen by the user. The application runs the
    ''' ucdbdata executable which creates a text file of parsed
    ''' coverage data. The file is parsed and coverage data is
    ''' annotated in the test plan. The annotated meta data includes
    ''' total coverage and total number of coverage objects. Each data
    ''' item is annotated in its own separate column.
    ''' </summary>
    ''' <remarks>ucdbdata.exe</remarks>
    Public Sub AnnotateCovereageEvent()
        Dim BackAnnData As BackAnnCBDataT
        ' Declared outside the Try so the Finally block can delete the temporary file. Nothing
        ' here means the file was never created.
        Dim CoverageDataFilePath As String = Nothing
        Try
            Dim TP As String
            Dim TPName As String
            Dim SelectedUCDBFile As String
            Dim CoverageAnnotateOutput As String

            ' Screen updating is switched back on in the Finally block, which also runs after each
            ' Exit Sub.
            SetExcelScreenUpdating(False)

            TP = GetActiveSheetName()
            ''  Validate that current sheet is test plan sheet.
            ''  Validate that current sheet is the first tab.
            If (Not LocateTestPlan(TP, True)) Then
                Exit Sub
            End If

            TPName = GetTabDetails(TP).TPName

            SelectedUCDBFile = OpenFile("UCDB files (*.ucdb)|*.ucdb|All files (*.*)|*.*")
            If (String.IsNullOrEmpty(SelectedUCDBFile)) Then
                Exit Sub
            End If

            CoverageDataFilePath = TmpPath & "\CoverageAnnotate.txt"
            ' The return value is the tool's console text, not the data. The data itself is
            ' written to CoverageDataFilePath.
            CoverageAnnotateOutput = CallUCDBData(ucdbDataPath, SelectedUCDBFile, CoverageDataFilePath, "-coverage")

            ' Nothing here tells BackAnnCBFunc that the first parsed line holds the totals.
            BackAnnData.TotalCoverage = Nothing
            BackAnnData.TotalObjects = Nothing
            ' Success is recognised only by this exact phrase in the tool's output.
            If (CoverageAnnotateOutput.Contains("Coverage extraction completed successfully.")) Then
                'Found coverage.
                'Locate coverage and objects columns or add 2 empty columns to the test plan
                BackAnnData.CoverageColumnPos = FindColumnNumber(TP, "Coverage", TPStartRow)
                If (BackAnnData.CoverageColumnPos = -1) Then
                    BackAnnData.CoverageColumnPos = TPLastColumn + 1
                    InsertTPColumn(TPName, "Coverage", BackAnnData.CoverageColumnPos, False)
                End If

                BackAnnData.ObjectsColumnPos = FindColumnNumber(TP, "Objects", TPStartRow)
                If (BackAnnData.ObjectsColumnPos = -1) Then
                    BackAnnData.ObjectsColumnPos = TPLastColumn + 1
                    InsertTPColumn(TPName, "Objects", BackAnnData.ObjectsColumnPos, False)
                End If

                ' Starting at the header row of the first tab makes the callback's first step land
                ' on the first test row.
                BackAnnData.CurrentSheet = TPName
                LocateTestPlan(TPName, False)
                BackAnnData.RowIndex = TPStartRow

                'Parse ucdbdata file and annotate coverage and objects data in the test plan
                ParseDataFile(CoverageDataFilePath, AddressOf BackAnnCBFunc, BackAnnData)
            Else
                MsgBox(GetErrorMsg(ErrorMsgEnum.failed_to_extract_coverage_info_from_ucdbfile, SelectedUCDBFile, CoverageAnnotateOutput, Nothing), _
                       MsgBoxStyle.Information + MsgBoxStyle.OkOnly, GetErrorTitle(ErrorMsgTitleEnum.Coverage_Annotation_Error))
            End If

            ' This is still Nothing when extraction failed or no totals line was parsed, and then
            ' no totals are written.
            If (BackAnnData.TotalCoverage = Nothing) Then
                Exit Sub
            End If

            ''Annotate test plan wide coverage result
            If (GetCellValue(TPName, 1, BackAnnData.CoverageColumnPos) <> Nothing OrElse _
                GetCellValue(TPName, 1, BackAnnData.ObjectsColumnPos) <> Nothing) Then
                InsertRow(TPName, 1)
            End If

            SetCellValue(TPName, 1, BackAnnData.CoverageColumnPos, BackAnnData.TotalCoverage)
            SetCellValue(TPName, 1, BackAnnData.ObjectsColumnPos, BackAnnData.TotalObjects)

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        Finally
            SetExcelScreenUpdating(True)
            If (CoverageDataFilePath IsNot Nothing AndAlso IO.File.Exists(CoverageDataFilePath)) Then
                IO.File.Delete(CoverageDataFilePath)
            End If
        End Try

    End Sub


End Module
