Imports System.Linq
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>The editing jobs, each through its ribbon button on a plan made by New Testplan.</summary>
Public Class EditorEventsTests
    <Fact>
    Sub NewTestplanMakesTheFormattedPlanInANewWorkbook()
        ' NewPlan builds the default plan. Its header is on row 3 from column B, with rows 4 to 6
        ' numbered 1, 1.1 and 2. The assertions check formatting as well as values.
        Dim App As Excel.Application = NewPlan()
        Dim Sheet As Excel.Worksheet = App.Sheets("Testplan")
        Assert.Equal(1, App.Workbooks.Count)
        ' Enumerable.Range(2, 7) yields columns 2 to 8 (B to H), so row 3 must hold exactly these
        ' seven header names in this order.
        Assert.Equal("Section|Title|Description|Link|Type|Weight|Goal", String.Join("|", Enumerable.Range(2, 7).Select(Function(C) Cell("Testplan", 3, C))))
        Assert.True(CBool(Sheet.Range("B3").Font.Bold))
        Assert.Equal("1|1.1|2", Column("Testplan", 2))
        Assert.Equal("1|1|1", Column("Testplan", 7))
        Assert.Equal("100|100|100", Column("Testplan", 8))
        ' Comparing B4 with C4 shows that the section column is shaded apart from the title
        ' column, without tying the test to any particular colour value.
        Assert.NotEqual(Sheet.Range("B4").Interior.Color, Sheet.Range("C4").Interior.Color)
        Assert.Equal(Excel.XlLineStyle.xlContinuous, Sheet.Range("C5").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle)
        Assert.True(CType(App.ActiveWindow, Excel.Window).FreezePanes)
    End Sub

    <Fact>
    Sub NewTestplanCancelEmptyNameAndExistingSheet()
        Dim App As Excel.Application = NewPlan()
        App.Sheets("Testplan").Range("C4").Value = "Kept"
        ' Cancel on the name dialog must leave the workbook untouched. The later sheet count of 1
        ' and the kept C4 value confirm this.
        PressButton("NewTestplanButton", Click("Cancel"))
        ' An empty name is refused with a message answered OK. The lower-case 'testplan' still
        ' matches the existing 'Testplan' sheet, so the fourth thing shown is the replace
        ' question, answered No.
        Dim Said = PressButton("NewTestplanButton", NameAndOk(""), Click("OK"), NameAndOk("testplan"), Click("No"))
        Assert.Equal(4, Said.Count)
        Assert.Contains("named 'testplan'", Said(3))
        ' No keeps the existing sheet: there is still one sheet, and the hand-typed C4 value
        ' survives.
        Assert.Equal(1, App.ActiveWorkbook.Sheets.Count)
        Assert.Equal("Kept", Cell("Testplan", 4, 3))
        App.ActiveWorkbook.Sheets.Add()
        ' With a second sheet present, Yes replaces Testplan by a fresh plan, so C4 goes back from
        ' 'Kept' to the default 'Section 1'.
        PressButton("NewTestplanButton", NameAndOk("Testplan"), Click("Yes"))
        Assert.Equal("Section 1", Cell("Testplan", 4, 3))

        ' Every optional column removed, then Section selected: the dialog says it stays, no error.
        Said = PressButton("NewTestplanButton", Sub(Shown)
                                                    Dim Form As CreateTPForm = DirectCast(Shown, CreateTPForm)
                                                    ' The loop stops at two items, so items 0 and 1 are
                                                    ' never moved out, and index 2 is always the next
                                                    ' optional column to remove.
                                                    While Form.TPColumnsListBox.Items.Count > 2
                                                        Form.TPColumnsListBox.ClearSelected()
                                                        Form.TPColumnsListBox.SetSelected(2, True)
                                                        Press(Form, "<---")
                                                    End While
                                                    Form.TPColumnsListBox.SetSelected(0, True)
                                                    Form.TPNameTextBox.Text = "Short"
                                                    Press(Form, "Ok")
                                                End Sub)
        ' The only entry is the form itself, so removing the columns and selecting Section raised
        ' no message box.
        Assert.Single(Said)
        ' The new 'Short' sheet gets only the two remaining header cells, and D3 stays empty.
        Assert.Equal("Section|Title|", Cell("Short", 3, 2) & "|" & Cell("Short", 3, 3) & "|" & Cell("Short", 3, 4))
    End Sub

    <Fact>
    Sub InsertSectionGoesAfterTheSubsectionsAndRenumbersLaterTabs()
        Dim App As Excel.Application = NewPlan()
        PressButton("AddTabButton", NameAndOk("More"))
        ' The added tab continues the numbering after Testplan's last top-level section 2.
        Assert.Equal("3", Cell("More", 4, 2))
        App.Sheets("Testplan").Activate()
        ' C4 is in section 1's row but not in the number column, so any cell of the row chooses
        ' the section.
        App.ActiveSheet.Range("C4").Select()
        PressButton("InsertSectionButton")
        Assert.Equal("1|1.1|2|3", Column("Testplan", 2))
        ' The new section goes below section 1's subsection 1.1, at row 6. The old Section 2
        ' slides to row 7 and becomes 3.
        Assert.Equal("New Section 2", Cell("Testplan", 6, 3))
        Assert.Equal("Section 2", Cell("Testplan", 7, 3))
        ' Renumbering crosses tabs: More's first section moves from 3 to 4.
        Assert.Equal("4", Cell("More", 4, 2))
    End Sub

    <Fact>
    Sub InsertSubsectionShiftsTheOthers()
        Dim App As Excel.Application = NewPlan()
        App.ActiveSheet.Range("B4").Select()
        PressButton("InsertSubSectionButton")
        ' The new subsection takes number 1.1 at row 5, and the old 1.1 becomes 1.2 on row 6.
        Assert.Equal("1|1.1|1.2|2", Column("Testplan", 2))
        Assert.Equal("New Section 1.1|SubSection 1.1", Cell("Testplan", 5, 3) & "|" & Cell("Testplan", 6, 3))
        App.ActiveSheet.Range("B3").Select()
        ' On the header row the button shows exactly one message and inserts nothing.
        Assert.Single(PressButton("InsertSubSectionButton"))
    End Sub

    <Fact>
    Sub DeleteSectionsTakesTheirSubsectionsAndClosesTheNumbers()
        Dim App As Excel.Application = NewPlan()
        App.ActiveSheet.Range("B4").Select()
        ' Section 1 owns 1.1, so the delete asks first. No leaves all three rows in place.
        Dim Said = PressButton("DeleteSectionButton", Click("No"))
        Assert.Contains("'1' has Sub Sections", Said.Single())
        Assert.Equal("1|1.1|2", Column("Testplan", 2))
        PressButton("DeleteSectionButton", Click("Yes"))
        ' Yes removes rows 4 and 5 together. The old Section 2 moves up to row 4 and is renumbered
        ' 1.
        Assert.Equal("1", Column("Testplan", 2))
        Assert.Equal("Section 2", Cell("Testplan", 4, 3))
        App.ActiveSheet.Range("B3").Select()
        ' Deleting from the header row gives a single message, and the header cell B3 is kept.
        Assert.Single(PressButton("DeleteSectionButton"))
        Assert.Equal("Section", Cell("Testplan", 3, 2))
    End Sub

    <Fact>
    Sub DeleteSectionsOfSeveralAreas()
        Dim App As Excel.Application = NewPlan()
        ' The two areas B5 and C6 pick rows 5 (1.1) and 6 (Section 2). Both go, leaving only
        ' Section 1.
        App.ActiveSheet.Range("B5,C6").Select()
        PressButton("DeleteSectionButton")
        Assert.Equal("1", Column("Testplan", 2))
        Assert.Equal("Section 1", Cell("Testplan", 4, 3))
    End Sub

    <Fact>
    Sub MoveSectionSwapsWithItsNeighbourAndStopsAtTheEnds()
        Dim App As Excel.Application = NewPlan()
        App.ActiveSheet.Range("B6").Select()
        ' Section 2 swaps with the whole block of Section 1, subsection included: 2 becomes 1, and
        ' 1 with its 1.1 becomes 2 with 2.1.
        PressButton("SectionUpButton")
        Assert.Equal("1|2|2.1", Column("Testplan", 2))
        Assert.Equal("Section 2|Section 1|SubSection 1.1", Column("Testplan", 3))
        App.ActiveSheet.Range("B4").Select()
        ' B4 now holds the first top-level section, so moving it up is refused with a message.
        Assert.Contains("first section", PressButton("SectionUpButton").Single())
        ' The selection is still B4, so Down moves the former Section 2 back below Section 1's
        ' block.
        PressButton("SectionDownButton")
        Assert.Equal("Section 1|SubSection 1.1|Section 2", Column("Testplan", 3))
        ' The moved section stays selected at its new place.
        App.ActiveSheet.Range("B4").Select()
        ' This time the block of Section 1 and its subsection moves below Section 2.
        PressButton("SectionDownButton")
        Assert.Equal("Section 2|Section 1|SubSection 1.1", Column("Testplan", 3))
        ' After the move the selection is C5, on the moved section's new first row.
        Assert.Equal("$C$5", App.ActiveSheet.Selection.Address())
        ' C5 is now in the last section, so Down is refused with a message.
        Assert.Contains("last section", PressButton("SectionDownButton").Single())
    End Sub

    <Fact>
    Sub InsertAndDeleteColumnsOnEveryTab()
        Dim App As Excel.Application = NewPlan()
        PressButton("AddTabButton", NameAndOk("More"))
        App.Sheets("Testplan").Activate()
        App.ActiveSheet.Range("D5").Select()
        ' D is the Description column. The new column goes in just after it, at column 5 (E), on
        ' every tab, so Link moves to F.
        PressButton("InsertColumnButton", NameAndOk("Owner"))
        Assert.Equal("Owner", Cell("Testplan", 3, 5))
        Assert.Equal("Owner", Cell("More", 3, 5))
        Assert.Equal("Link", Cell("More", 3, 6))
        ' A name already in the header is refused. Said(1) is the message after the name dialog,
        ' and no column is added, so Link stays at column 6.
        Dim Said = PressButton("InsertColumnButton", NameAndOk("Title"), Click("OK"))
        Assert.Contains("already a column named 'Title'", Said(1))
        Assert.Equal("Link", Cell("Testplan", 3, 6))
        ' Selecting D:E deletes Description and Owner on both tabs, so Title is again followed
        ' directly by Link.
        App.ActiveSheet.Range("D:E").Select()
        PressButton("DeleteColumnButton")
        Assert.Equal("Title|Link", Cell("Testplan", 3, 3) & "|" & Cell("Testplan", 3, 4))
        Assert.Equal("Title|Link", Cell("More", 3, 3) & "|" & Cell("More", 3, 4))
    End Sub

    ''' <summary>A plan wider than column Z: a column goes in, a section moves and Format reads two-letter columns.</summary>
    <Fact>
    Sub ColumnsBeyondZ()
        Dim App As Excel.Application = NewPlan()
        ' Enumerable.Range(9, 19) writes headers C9 to C27 into columns 9 to 27, so the header
        ' reaches column AA.
        TypeRows("Testplan", 3, 9, String.Join("|", Enumerable.Range(9, 19).Select(Function(C) "C" & C)))
        App.ActiveSheet.Range("Z5").Select()
        ' Inserting after Z puts Extra at column 27 and pushes C27 to column 28 (AB). The name
        ' dialog is the only thing shown.
        Assert.Single(PressButton("InsertColumnButton", NameAndOk("Extra")))
        Assert.Equal("Extra|C27", Cell("Testplan", 3, 27) & "|" & Cell("Testplan", 3, 28))
        App.ActiveSheet.Range("B6").Select()
        Assert.Empty(PressButton("SectionUpButton"))
        Assert.Equal("Section 2|Section 1|SubSection 1.1", Column("Testplan", 3))

        PressButton("FormatTestplanButton")
        Dim Shown As FormatTPForm = Application.OpenForms.OfType(Of FormatTPForm)().Single()
        ' The form proposes AB, the last header column after the insert.
        Assert.Equal("AB", Shown.LastColumnTextBox.Text)
        App.ActiveSheet.Range("AC5").Select()
        Shown.LastColumnPickUpButton.PerformClick()
        Assert.Equal("AC", Shown.LastColumnTextBox.Text)
        Assert.Empty(Answer(Sub() Press(Shown, "Ok")))
        ' AC3 is an empty header cell inside the chosen range, so Format fills it with '-'.
        Assert.Equal("-", Cell("Testplan", 3, 29))
    End Sub

    <Fact>
    Sub AddTabContinuesTheNumberingAndRecordsTheTab()
        Dim App As Excel.Application = NewPlan()
        PressButton("AddTabButton", NameAndOk("More"))
        ' The new tab becomes the active sheet.
        Assert.Equal("More", App.ActiveSheet.Name)
        Assert.Equal("Section|Title", Cell("More", 3, 2) & "|" & Cell("More", 3, 3))
        Assert.Equal("3", Column("More", 2))
        ' The tab records kept for More and Testplan have consecutive TabNum values.
        Assert.Equal(1, TestplanSupport.GetTabDetails("More").TabNum - TestplanSupport.GetTabDetails("Testplan").TabNum)
        ' The hidden _LINK_DETAILS sheet is very hidden, so the user cannot unhide it from Excel.
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, App.Sheets("_LINK_DETAILS").Visible)
        PressButton("AddTabButton", Click("Cancel"))
        ' Cancel adds no tab. The three sheets are Testplan, More and the very hidden
        ' _LINK_DETAILS, which Sheets also counts.
        Assert.Equal(3, App.ActiveWorkbook.Sheets.Count)
    End Sub

    <Fact>
    Sub FormatTestplanMarksEmptyCellsAndFillsDefaults()
        Dim App As Excel.Application = NewPlan()
        ' This empties header cell D3 and then blanks B5 and D5 to H5 of row 5, leaving only the
        ' note in C5.
        TypeRows("Testplan", 3, 4, "")
        TypeRows("Testplan", 5, 2, "|note||||||")
        PressButton("FormatTestplanButton")
        Dim Shown As FormatTPForm = Application.OpenForms.OfType(Of FormatTPForm)().Single()
        Assert.Equal("B|3", Shown.StartColumnTextBox.Text & "|" & Shown.StartRowTextBox.Text)
        ' Row 6 is the last plan row, so the edited range covers rows 3 to 6.
        Shown.LastRowTextBox.Text = "6"
        Assert.Empty(Answer(Sub() Press(Shown, "Ok")))
        Assert.Equal("-", Cell("Testplan", 3, 4))
        ' The empty section number in B5 is marked '!', and its empty Weight and Goal get the
        ' defaults 1 and 100.
        Assert.Equal("1|!|2", Column("Testplan", 2))
        Assert.Equal("1|1|1", Column("Testplan", 7))
        Assert.Equal("100|100|100", Column("Testplan", 8))
    End Sub

    <Fact>
    Sub SectionNumberRules()
        ' A level count of 3 for '2.3.4' means one level per dot-separated part. A non-numeric
        ' part such as 'a' makes the result -1.
        Assert.Equal(3, TestplanSupport.GetNumberLevels("2.3.4"))
        Assert.Equal(-1, TestplanSupport.GetNumberLevels("2.a"))
        Assert.False(TestplanSupport.IsSectionNumber("!"))
        ' The parent drops the last part. A top-level number has no parent, so the result is
        ' Nothing.
        Assert.Equal("2.3", TestplanSupport.GetParentSection("2.3.4"))
        Assert.Null(TestplanSupport.GetParentSection("2"))
        Assert.Equal("4|2", TestplanSupport.GetChildSection("2.3.4") & "|" & TestplanSupport.GetChildSection("2"))
        ' GetLevelValue counts levels from 1, so level 2 of '2.3.4' is '3'.
        Assert.Equal("3", TestplanSupport.GetLevelValue("2.3.4", 2))
    End Sub

    ''' <summary>Deeper levels: only the siblings that follow are renumbered, with their own subsections.</summary>
    <Fact>
    Sub DeeperSectionsRenumberTheirFollowingSiblings()
        Dim App As Excel.Application = NewPlan()
        App.ActiveSheet.Range("B6").Select()
        ' Section 2 has no subsections, so the new section 3 goes straight after it at row 7.
        PressButton("InsertSectionButton")
        App.ActiveSheet.Range("B5").Select()
        PressButton("InsertSubSectionButton")
        Assert.Equal("1|1.1|1.1.1|2|3", Column("Testplan", 2))
        App.ActiveSheet.Range("B5").Select()
        ' Inserting at 1.1 adds a sibling, 1.2, after 1.1's own subsection 1.1.1. Later top-level
        ' sections are untouched.
        PressButton("InsertSectionButton")
        Assert.Equal("1|1.1|1.1.1|1.2|2|3", Column("Testplan", 2))
        App.ActiveSheet.Range("B5").Select()
        ' 1.1 moves down with its child 1.1.1. Titles keep their old text while numbers follow the
        ' new places, as the next assertion shows.
        PressButton("SectionDownButton")
        Assert.Equal("1|1.1|1.2|1.2.1|2|3", Column("Testplan", 2))
        Assert.Equal("New Section 1.2|SubSection 1.1|New Section 1.1.1", Cell("Testplan", 5, 3) & "|" & Cell("Testplan", 6, 3) & "|" & Cell("Testplan", 7, 3))
        App.ActiveSheet.Range("B6:B7").Select()
        ' Deleting 1.2 and 1.2.1 leaves 1.1 as the last subsection under 1.
        PressButton("DeleteSectionButton")
        Assert.Equal("1|1.1|2|3", Column("Testplan", 2))
        TypeRows("Testplan", 5, 2, "!")
        App.ActiveSheet.Range("B5").Select()
        PressButton("InsertSectionButton")
        ' On a comment row ('!') Insert Section changes nothing, and the numbering stays as it
        ' was.
        Assert.Equal("1|!|2|3", Column("Testplan", 2))
    End Sub
End Class
