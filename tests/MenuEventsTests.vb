Imports System.IO
Imports System.Linq
Imports System.Xml.Linq
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Validate, Export to XML, Settings and Help, each through its ribbon button.</summary>
Public Class MenuEventsTests
    ''' <summary>A plan on two tabs with a section repeated out of order, a wrong weight and a link with no type.</summary>
    Private Function FaultyPlan() As Excel.Application
        Dim App As Excel.Application = NewPlan()
        PressButton("AddTabButton", NameAndOk("More"))
        App.Sheets("Testplan").Activate()
        ' Row 5 gets the link /top/cov in E, an empty type in F and the weight 'x' in G.
        TypeRows("Testplan", 5, 5, "/top/cov||x")
        ' B6 turns Section 2's number into a second '1' below section 1's subsection.
        TypeRows("Testplan", 6, 2, "1")
        Return App
    End Function

    <Fact>
    Sub ValidateInteractiveListsFiltersJumpsAndRevalidates()
        Dim App As Excel.Application = FaultyPlan()
        PressButton("ValidateButton")
        Dim Report As ValidationReportForm = Application.OpenForms.OfType(Of ValidationReportForm)().Single()
        Dim Rows = Report.ErrWarnDataGridView.Rows.Cast(Of DataGridViewRow)().Where(Function(R) Not R.IsNewRow).ToList()
        Assert.Equal("4 Errors", Report.ErrorLabel.Text)
        ' The four errors are sorted by row and column. The '--' column marks an error reported
        ' for the whole row rather than for one cell.
        Assert.Equal({"5|--", "5|G", "6|B", "6|B"}, Rows.Select(Function(R) R.Cells("Row").Value & "|" & R.Cells("Column").Value).OrderBy(Function(T) T).ToArray())
        ' Clicking the Errors label hides the error rows. Since all four rows are errors, none
        ' stays visible.
        Raise(Report, "ErrorLabel_Click", Report.ErrorLabel)
        Assert.True(Rows.All(Function(R) Not R.Visible))
        Raise(Report, "InfoLabel_Click", Report.InfoLabel)
        Assert.True(Report.DisplayInfoTextBox.Visible)
        Assert.Contains("Total Number of Errors:   4", Report.DisplayInfoTextBox.Text)

        ' More is activated first, so the double-click has to switch the workbook back to
        ' Testplan.
        App.Sheets("More").Activate()
        Dim Weight As DataGridViewRow = Rows.Single(Function(R) CStr(R.Cells("Description").Value).StartsWith("Invalid Weight"))
        Report.ErrWarnDataGridView.ClearSelection()
        Weight.Selected = True
        ' Row and column come from the selected grid row. The double-click jumps to the cell of
        ' the weight error, G5 on Testplan.
        Raise(Report, "ErrWarnDataGridView_CellDoubleClick", Report.ErrWarnDataGridView, New DataGridViewCellEventArgs(0, Weight.Index))
        Assert.Equal("Testplan", App.ActiveSheet.Name)
        Assert.Equal("$G$5", App.ActiveSheet.Selection.Address())

        ' Emptying E5 and F5 removes the untyped link, and G5 gets a valid weight. B6 is given
        ' back its number 2.
        TypeRows("Testplan", 5, 5, "||1")
        TypeRows("Testplan", 6, 2, "2")
        ' Re-validate runs on the edited sheet. Success ends in a single message instead of a new
        ' report.
        Dim Said = Answer(Sub() Press(Report, "Re-validate Testplan"))
        Assert.Equal("Validation Succeeded: All validation tests passed.", Said.Single())
        Report.Close()
    End Sub

    <Fact>
    Sub ValidateNonInteractiveSavesTheReportAndOpensIt()
        Dim App As Excel.Application = FaultyPlan()
        ' With the interactive flag cleared (And Not keeps the other bits), validation saves a
        ' text report instead of opening the report form.
        Settings = Settings And Not SettingsFlag.INTERACTIVE_VALIDATE
        Dim Saved As String = TestFile("report.txt")
        ' The save dialog takes the file name, and a single dialog is shown in all.
        Dim Said = PressButton("ValidateButton", FileName(Saved))
        Assert.Single(Said)
        Dim Text As String = File.ReadAllText(Saved)
        Assert.Contains("Total Number of Errors:   4", Text)
        ' Each error in the text report lists its row number, then a tab-indented column letter on
        ' the next line.
        Assert.Contains("Row Number:    5" & vbNewLine & vbTab & "Column Number: G", Text)
    End Sub

    <Fact>
    Sub ValidationRulesOnOneSheet()
        NewPlan()
        ' Row 4 has a negative weight and no goal. Row 5 has no title and three links against two
        ' types. Row 6 has '*' in its title and the unknown type Foo. Row 7's number is not valid,
        ' and row 8 is a comment row.
        TypeRows("Testplan", 4, 2, "1|Section 1||a|Assertion|-1|", "1.1|||a" & vbLf & "b" & vbLf & "c|Assertion" & vbLf & "Branch|1|100",
                 "1.2|Star*||c|Foo|1|100", "1.x|Bad|||||", "!|Comment|||||")
        Dim Log As ValidationLog = TPValidate.Validate("Testplan")
        ' The log is indexed from 1, hence Range(1, NumOfErrors). Errors come from the default
        ' indexer and warnings from Warnings.
        Dim Errors = Enumerable.Range(1, Log.NumOfErrors).Select(Function(i) Log(i).RowNumber & " " & Log(i).Msg).ToList()
        Dim Warnings = Enumerable.Range(1, Log.NumOfWarnings).Select(Function(i) Log.Warnings(i).RowNumber & " " & Log.Warnings(i).Msg).ToList()
        Assert.Contains("4 Negative Weight value. Only positive double value is allowed as a valid Weight", Errors)
        Assert.Contains(Warnings, Function(W) W.StartsWith("4 Missing Goal value for this section.Default Goal value '100' assumed"))
        Assert.Contains("5 Section doesn't have a title.", Errors)
        Assert.Contains(Warnings, Function(W) W.StartsWith("6 'Star*' contains invalid characters"))
        Assert.Contains("6 Type 'Foo' is not a valid type.", Errors)
        Assert.Contains("5 Links and Types don't match.", Errors)
        Assert.Contains("7 Invalid Section Number.", Errors)
        ' The comment row '!' is skipped by validation, so no error mentions row 8.
        Assert.DoesNotContain(Errors, Function(E) E.StartsWith("8 "))
    End Sub

    <Fact>
    Sub ValidationRulesAcrossTabs()
        Dim App As Excel.Application = NewPlan()
        PressButton("AddTabButton", NameAndOk("More"))
        ' D3 on More now differs from Testplan's Description header.
        TypeRows("More", 3, 4, "Notes")
        TypeRows("More", 4, 3, "Section 1")
        Dim Log As ValidationLog = TPValidate.Validate("Testplan")
        Dim Errors = Enumerable.Range(1, Log.NumOfErrors).Select(Function(i) Log(i).SheetName & " " & Log(i).Msg).ToList()
        ' Cross-tab errors carry the sheet name of the later tab, here More.
        Assert.Contains("More Column 'Notes' does not match columns in the first Tabs.", Errors)
        Assert.Contains(Errors, Function(E) E.StartsWith("More Section Name 'Section 1' in sheet 'Testplan'is repeated"))
    End Sub

    <Fact>
    Sub ExportToXmlAsksOnErrorsThenWritesEveryTab()
        Dim App As Excel.Application = NewPlan()
        PressButton("AddTabButton", NameAndOk("More"))
        App.Sheets("Testplan").Activate()
        ' The title holds &, <, > and quotes to check XML escaping. Row 7 becomes a comment row,
        ' and G4 gets the invalid weight 'x'.
        TypeRows("Testplan", 5, 3, "A & <b> ""c""||||")
        TypeRows("Testplan", 7, 2, "!|note|||||")
        TypeRows("Testplan", 4, 7, "x")
        Dim Xml As String = TestFile("plan.xml")
        ' The invalid weight makes Export ask before writing. Cancel stops at once, and No opens
        ' the validation report instead; neither writes the file.
        PressButton("ExportXMLButton", Click("Cancel"))
        Assert.False(File.Exists(Xml))
        PressButton("ExportXMLButton", Click("No"))
        Assert.Single(Application.OpenForms.OfType(Of ValidationReportForm)()).Close()
        Assert.False(File.Exists(Xml))
        PressButton("ExportXMLButton", Click("Yes"), FileName(Xml))
        Dim Rows = XDocument.Load(Xml).Descendants("Row").Select(Function(R) String.Join("|", R.Elements("Cell").Select(Function(C) C.Value))).ToList()
        ' Rows come in tab order, with the comment row left out and the invalid weight written as
        ' typed. Row 3 comes from More.
        Assert.Equal({"1|Section 1||||x|100", "1.1|A & <b> ""c""||||1|100", "2|Section 2||||1|100", "3|New Section 3||||1|100"}, Rows)
        Assert.Contains("A &amp; &lt;b&gt;", File.ReadAllText(Xml))
        ' The column names go with the first row written on each tab, also after a commented-out one.
        TypeRows("Testplan", 4, 2, "!")
        Xml = TestFile("commented.xml")
        PressButton("ExportXMLButton", Click("Yes"), FileName(Xml))
        ' One title column comment per tab: Testplan writes it with row 5, since row 4 is
        ' commented out, and More with its own first row.
        Assert.Equal(2, Regex.Matches(File.ReadAllText(Xml), "<!-- Title -->").Count)
    End Sub

    <Fact>
    Sub SettingsAreSavedTakeEffectAndCancelKeepsThem()
        Dim App As Excel.Application = NewPlan()
        PressButton("SettingsButton", Sub(Shown)
                                          Dim Form As SettingsEditorForm = DirectCast(Shown, SettingsEditorForm)
                                          Form.NonInterActiveRadioButton.Checked = True
                                          Form.AssertionCoverageCheckBox.Checked = False
                                          Press(Form, "Ok")
                                      End Sub)
        ' Both changes must produce exactly this combined Settings value.
        Assert.Equal(156, Settings)
        ' CoverageTypesEnable is indexed by the position of the type's name in CoverageTypes.
        Assert.False(CoverageTypesEnable(Array.IndexOf(CoverageTypes, "Assertion")))
        PressButton("SettingsButton", Sub(Shown)
                                          DirectCast(Shown, SettingsEditorForm).CodeCoverageCheckBox.Checked = False
                                          Press(Shown, "Cancel")
                                      End Sub)
        ' Cancel discards the unchecked code coverage box, so the value is unchanged.
        Assert.Equal(156, Settings)
        ' Zeroing the variable and reloading it from the registry shows that Ok stored the
        ' settings there, not just in memory.
        Settings = 0
        AddInManagment.GetRegistryDataToVar()
        Assert.Equal(156, Settings)
    End Sub

    <Fact>
    Sub HelpOpensTheFileOrSaysItIsMissing()
        NewPlan()
        ' The default help path opens without any message.
        Assert.Empty(PressButton("HelpButton"))
        ' With the path set to a file that does not exist, the button only reports the error.
        HelpFilePath = TestFile("missing.pdf")
        Assert.Equal("Error: Could not locate help files.", PressButton("HelpButton").Single())
    End Sub

    ''' <summary>Runs a form's event handler as a click or double-click on its control would.</summary>
    Private Shared Sub Raise(Shown As Form, Handler As String, Sender As Object, Optional Args As EventArgs = Nothing)
        ' Private handlers are found by reflection on the form's own type. Nothing for Args
        ' becomes EventArgs.Empty, as a plain click would pass.
        Shown.GetType().GetMethod(Handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Shown, {Sender, If(Args, EventArgs.Empty)})
    End Sub
End Class
