Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>The UCDB jobs through their ribbon buttons, with the stand-in tools on files the tests write.</summary>
Public Class UcdbJobsTests
    ''' <summary>Coverage a simulation would record for the plan of NewPlan, linked as in Linked.</summary>
    Private Const Recorded As String =
        "du alu" & vbLf & "instance /top/alu0|alu" & vbLf & "attr SIMULATOR|stand-in" & vbLf &
        "test smoke" & vbLf & "testattr SEED|7" & vbLf &
        "item CoverGroup|/top/alu0/cg_ops|75|4" & vbLf & "bin bins|add|3" & vbLf & "bin bins|sub|0" & vbLf &
        "item Assertion|/top/alu0/a_ovf|100|1" & vbLf & "item Branch|/top/alu0/b1|50|2"

    ''' <summary>A plan made by New Testplan whose sections 1 and 2 link coverage.</summary>
    Private Function Linked() As Excel.Application
        Dim App As Excel.Application = NewPlan()
        ' Row 4 is one linked section: column E gets the link cg_ops and column F its type
        ' CoverGroup, matching the CoverGroup item the Recorded text gives for /top/alu0/cg_ops.
        TypeRows("Testplan", 4, 5, "cg_ops|CoverGroup")
        ' Row 6 puts two links in one cell, split by a line feed, and its type cell lists
        ' Assertion and Bin in the same order; row 5 is left without links.
        TypeRows("Testplan", 6, 5, "/top/alu0/a_ovf" & vbLf & "/top/alu0/cg_ops/sub|Assertion" & vbLf & "Bin")
        Return App
    End Function

    ''' <summary>Exports the active plan to a .ucdb with its own button, as the user does.</summary>
    Private Function Exported(Name As String) As String
        Dim Ucdb As String = TestFile(Name)
        ' Assert.Single requires the export to return exactly one entry, and FileName(Ucdb)
        ' answers its save dialog with the test path.
        Assert.Single(PressButton("ExportUCDBButton", FileName(Ucdb)))
        Return Ucdb
    End Function

    <Fact>
    Sub ExportToUcdbThenNewTestplanFromUcdbGivesTheSamePlan()
        Dim App As Excel.Application = Linked()
        Dim Ucdb As String = Exported("plan.ucdb")
        ' The exported text keeps each section as a line such as "section 2|Section 2".
        Assert.Contains("section 2|Section 2", File.ReadAllText(Ucdb))
        PressButton("ImportTestplanButton", Sub(Shown)
                                                Dim Form As ImportTPForm = DirectCast(Shown, ImportTPForm)
                                                Form.TPNameTextBox.Text = "Imported"
                                                Form.UCDBFilePathTextBox.Text = Ucdb
                                                Press(Form, "Ok")
                                            End Sub)
        ' A round trip must give the same header in row 3 and the same texts from row 4 down in
        ' every column from B to H.
        For Col = 2 To 8
            Assert.Equal(Cell("Testplan", 3, Col), Cell("Imported", 3, Col))
            Assert.Equal(Column("Testplan", Col), Column("Imported", Col))
        Next
        ' The import also restores formatting, such as the bottom border of C5.
        Assert.Equal(Excel.XlLineStyle.xlContinuous, App.Sheets("Imported").Range("C5").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle)

        ' A plan wider than column Z: each cell over Excel's limit is named.
        Dim Wide As String = TestFile("wide.ucdb")
        ' 33000 characters is over Excel's limit of 32767 for one cell.
        Dim Over As New String("x"c, 33000)
        ' The 26 fields land from column D on, so F1 goes to D4 and F26 to AC4 (column 4 + 25 =
        ' 29), which is past Z.
        File.WriteAllText(Wide, "testplan Wide|" & String.Join("|", Enumerable.Range(1, 26).Select(Function(F) "F" & F)) & vbLf &
                          "section 1|First" & vbLf & "field F1|" & Over & vbLf & "field F26|" & Over & vbLf)
        Dim Said = PressButton("ImportTestplanButton", Sub(Shown)
                                                           DirectCast(Shown, ImportTPForm).TPNameTextBox.Text = "Wide"
                                                           DirectCast(Shown, ImportTPForm).UCDBFilePathTextBox.Text = Wide
                                                           Press(Shown, "Ok")
                                                       End Sub)
        ' The second entry names both cells that were over the limit.
        Assert.Equal(2, Said.Count)
        Assert.Contains("D4 AC4", Said(1))

        ' Another version picked in the save dialog is the default when the add-in starts again.
        ExcelApplication.Sheets("Testplan").Activate()
        ' A second version is offered with the same tool path, so picking it still finds a tool.
        xml2ucdbVersions = {xml2ucdbVersions(0), "other"}
        xml2ucdbPaths = {xml2ucdbPaths(0), xml2ucdbPaths(0)}
        Dim Again As String = TestFile("again.ucdb")
        PressButton("ExportUCDBButton", Sub(Shown)
                                            ComboBoxes(Shown).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = 1
                                            FileName(Again)(Shown)
                                        End Sub)
        Assert.True(File.Exists(Again))
        AddInManagment.GetRegistryDataToVar()
        ' After index 1 is picked, the default reads 2 once the settings are read back.
        Assert.Equal(2, DefaultUCDBVer)
    End Sub

    <Fact>
    Sub UcdbJobsSayWhenTheToolOrThePlanIsMissing()
        ' The plan is made but never exported, so the only .ucdb is one holding coverage alone.
        Linked()
        Dim Plain As String = TestFile("coverage-only.ucdb")
        File.WriteAllText(Plain, Recorded)
        Dim Said = PressButton("ImportTestplanButton", Sub(Shown)
                                                           DirectCast(Shown, ImportTPForm).TPNameTextBox.Text = "Imported"
                                                           DirectCast(Shown, ImportTPForm).UCDBFilePathTextBox.Text = Plain
                                                           Press(Shown, "Ok")
                                                       End Sub)
        Assert.Contains("No test Plan found in this ucdb file", Said(1))
        Assert.Contains("No testplan in", Said(1))
        ExcelApplication.Sheets("Testplan").Activate()
        Said = PressButton("AnnotateButton", FileName(Plain))
        Assert.Contains("No Coverage Information", Said(1))
        ' TestFile has deleted this path, so the tool cannot start.
        ucdbDataPath = TestFile("gone.exe")
        Said = PressButton("AnnotateButton", FileName(Plain))
        Assert.Contains("Failed to run gone.exe", Said(1))
        ' The only version now points at a path that does not exist, so the export stops before it
        ' writes the file.
        xml2ucdbPaths = {TestFile("no-such-version")}
        Dim Never As String = TestFile("never.ucdb")
        Said = PressButton("ExportUCDBButton", FileName(Never))
        Assert.Contains(GetErrorMsg(ErrorMsgEnum.can_not_locate_xml2ucdb_exe_file), Said(1))
        Assert.False(File.Exists(Never))
    End Sub

    <Fact>
    Sub AnnotateFillsTheFiguresAndTotalsThenRemoveClearsThem()
        Dim App As Excel.Application = Linked()
        Dim Ucdb As String = Exported("annotate.ucdb")
        ' The file then holds both the plan and its coverage, as a simulation run on the exported
        ' plan would give.
        File.AppendAllText(Ucdb, Recorded)
        PressButton("AnnotateButton", FileName(Ucdb))
        Assert.Equal("Coverage|Objects", Cell("Testplan", 3, 9) & "|" & Cell("Testplan", 3, 10))
        ' Row 6 links a_ovf (100, 1 object) and the sub bin with 0 hits, so it shows (100 + 0) / 2
        ' = 50.00 over 2 objects; row 5 has no links and gets no figure.
        Assert.Equal("75.00||50.00", Column("Testplan", 9))
        Assert.Equal("4|0|2", Column("Testplan", 10))
        ' Row 1 holds totals: (75 + 50) / 2 = 62.50 as the mean of the sections, and 4 + 0 + 2 = 6
        ' objects.
        Assert.Equal("62.50|6", Cell("Testplan", 1, 9) & "|" & Cell("Testplan", 1, 10))

        File.WriteAllText(Ucdb, File.ReadAllText(Ucdb).Replace("cg_ops|75|4", "cg_ops|25|4"))
        PressButton("AnnotateButton", FileName(Ucdb))
        ' After a second Annotate the header is read at row 4 and the figures from row 5, one row
        ' lower than before.
        Assert.Equal("Coverage", Cell("Testplan", 4, 9))
        Assert.Equal("25.00||50.00", Column("Testplan", 9, 5))
        ' With cg_ops at 25 the total becomes (25 + 50) / 2 = 37.50.
        Assert.Equal("37.50|6", Cell("Testplan", 1, 9) & "|" & Cell("Testplan", 1, 10))

        PressButton("RemoveCoverageButton")
        Assert.Equal("||", Column("Testplan", 9, 5))
        Assert.Equal("||", Column("Testplan", 10, 5))
        PressButton("NewTestplanButton", NameAndOk("Other"))
        ' A plan that was never annotated gives a single message that it can't locate coverage.
        Assert.Contains("Can't locate", PressButton("RemoveCoverageButton").Single())
    End Sub

    <Fact>
    Sub CreateUcdbLinkFillsTheCacheAndRemoveLinkDeletesIt()
        Dim App As Excel.Application = Linked()
        Dim Ucdb As String = Exported("link.ucdb")
        File.AppendAllText(Ucdb, Recorded)
        Dim Said = PressButton("CreateLinkButton", FileName(Ucdb))
        Assert.Contains("Links extraction completed successfully.", Said(1))
        Dim Record As New UCDBLinkRecord
        Assert.True(Record.GetUCDBLinkRecord("Testplan"))
        Assert.Equal(Ucdb, Record.UCDBFilePath)
        ' Slashes are made the same so the folder can be checked against TmpPath.
        Dim Folder As String = Record.LinkDirectory.Replace("\", "/")
        Assert.StartsWith(TmpPath.Replace("\", "/"), Folder)
        ' Each type has its own file in the link folder; a CoverGroup line is the path and the
        ' name joined by Chr(30), while Branch b1 is listed even though the plan does not link it.
        Assert.Equal({"/top/alu0/cg_ops" & Chr(30) & "cg_ops"}, File.ReadAllLines(Path.Combine(Folder, "CoverGroup")))
        Assert.Equal({"/top/alu0/b1"}, File.ReadAllLines(Path.Combine(Folder, "Branch")))

        Said = PressButton("CreateLinkButton", Click("No"))
        ' Line endings are made CRLF whether the message used LF or CRLF, so the path test does
        ' not depend on them.
        Assert.Contains("already linked to: " & vbCrLf & Ucdb, Said.Single().Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Assert.True(Directory.Exists(Folder))
        ' Yes, then no new file chosen: the link keeps its folder.
        PressButton("CreateLinkButton", Click("Yes"), Click("Cancel"))
        Assert.True(Directory.Exists(Folder))

        Said = PressButton("RemoveLinkButton")
        Assert.Contains("removed successfully", Said.Single())
        ' Removing the link deletes its folder and its record for the sheet.
        Assert.False(Directory.Exists(Folder))
        Assert.False(Record.GetUCDBLinkRecord("Testplan"))
    End Sub
End Class
