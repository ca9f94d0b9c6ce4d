Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Add Link on a plan linked to a hand-written .ucdb: the link form, Show Bins and Add Rule.</summary>
Public Class LinkFormsTests
    ''' <summary>Forms that a failed test left open would take the next test's answers.</summary>
    Public Sub New()
        For Each Shown In Application.OpenForms.Cast(Of Form)().ToList()
            Shown.Close()
        Next
    End Sub

    ''' <summary>A plan with a comment row, linked to coverage as a simulation would record it.</summary>
    Private Function LinkedPlan() As Excel.Application
        Dim App As Excel.Application = NewPlan()
        TypeRows("Testplan", 6, 2, "!|note|||||", "2|Section 2||||1|100")
        Dim Ucdb As String = TestFile("forms.ucdb")
        File.WriteAllText(Ucdb, "du alu" & vbLf & "instance /top/alu0|alu" & vbLf & "test smoke" & vbLf & "testattr SEED|7" & vbLf &
                          "test nightly" & vbLf & "testattr MODE|fast" & vbLf &
                          "item CoverGroup|/top/alu0/cg_ops|75|4" & vbLf & "bin bins|add|3" & vbLf & "bin illegal_bins|div0|0" & vbLf &
                          "item CoverGroup|/top/alu0/cg_mode|0|2" & vbLf & "item Assertion|/top/alu0/a_ovf|100|1")
        PressButton("CreateLinkButton", FileName(Ucdb))
        Return App
    End Function

    ''' <summary>Opens the link form as the Add Link button does and waits for the list of a type.</summary>
    Private Function LinkForm(Type As String, Expected As String) As UCDBLinkForm
        PressButton("AddLinkButton")
        Dim Form As UCDBLinkForm = Application.OpenForms.OfType(Of UCDBLinkForm)().Single()
        Part(Of ListBox)(Form, "CoverageTypeListBox").SelectedItem = Type
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = Expected)
        Return Form
    End Function

    Private Shared Function Part(Of T As Control)(Shown As Form, Name As String) As T
        Return DirectCast(Shown.Controls.Find(Name, True).Single(), T)
    End Function

    ''' <summary>The items of a list or combo box.</summary>
    Private Shared Function Listed(Shown As Form, Name As String) As String
        Dim Box As Object = Part(Of Control)(Shown, Name)
        Return String.Join("|", CType(Box.Items, Collections.IEnumerable).Cast(Of Object)())
    End Function

    ''' <summary>A private field of a form.</summary>
    Private Shared Function Field(Shown As Form, Name As String) As Object
        Return Shown.GetType().GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Shown)
    End Function

    ''' <summary>The sheet that a link or rule form read when it was last activated.</summary>
    Private Shared Function SheetOf(Shown As Form) As String
        Return CStr(Field(Shown, "SheetName"))
    End Function

    ''' <summary>The user comes back to a form from another sheet (a window manager does not activate a window that is already active).</summary>
    Private Shared Sub Activate(Shown As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Shown, {EventArgs.Empty})
    End Sub

    Private Shared Function Status(Shown As Form) As String
        Return Part(Of StatusStrip)(Shown, "UCDBLinkFormStatusStrip").Items(0).Text
    End Function

    ''' <summary>Lets the forms' message loop, threads and timers run until the condition holds.</summary>
    Private Shared Sub WaitFor(Condition As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(10)
        While Not Condition() AndAlso Now < Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(Condition())
    End Sub

    <Fact>
    Sub LinkFormAddsTheChosenItemsToTheLinkAndTypeCells()
        Dim App As Excel.Application = LinkedPlan()
        App.ActiveSheet.Range("E5").Select()
        Dim Form As UCDBLinkForm = LinkForm("CoverGroup", "cg_ops|cg_mode")
        Part(Of CheckBox)(Form, "FullPathCheckBox").Checked = True
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "/top/alu0/cg_ops|/top/alu0/cg_mode")
        Part(Of TextBox)(Form, "SearchTextBox").Text = "mode"
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "/top/alu0/cg_mode")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Assert.Empty(Answer(Sub() Press(Form, "Add")))
        Assert.Equal("/top/alu0/cg_mode|CoverGroup", Cell("Testplan", 5, 5) & "|" & Cell("Testplan", 5, 6))
        Assert.Equal("$E$7", App.ActiveSheet.Selection.Address())

        App.ActiveSheet.Range("C7").Select()
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Assert.Contains(GetErrorMsg(ErrorMsgEnum.link_column_not_selected), Answer(Sub() Press(Form, "Add")).Single())
        App.ActiveSheet.Range("E7").Select()
        Part(Of ListBox)(Form, "CoverageTypeListBox").SelectedItem = "Testplan"
        Part(Of TextBox)(Form, "XMLFileTextBox").Text = "sub.xml"
        Assert.Empty(Answer(Sub() Press(Form, "Add")))
        Assert.Equal("-format " & Part(Of ComboBox)(Form, "FormatComboBox").Text & " ""sub.xml""|XML", Cell("Testplan", 7, 5) & "|" & Cell("Testplan", 7, 6))
        ' Browse stays beside the XML file box when the form grows.
        Dim Browse As Button = Part(Of Button)(Form, "BrowseButton")
        Dim BrowseTop As Integer = Browse.Top
        Form.Height += 100
        Assert.Equal(BrowseTop, Browse.Top)
        ' Testplan has no cache file: that is said once, not over every later message.
        WaitFor(Function() Status(Form).StartsWith("Couldn't find cache link files"))
        App.ActiveWorkbook.Sheets.Add()
        Activate(Form)
        Assert.StartsWith("UCDB File: ", Status(Form))
        Dim Until As Date = Now.AddMilliseconds(500)
        While Now < Until
            Application.DoEvents()
        End While
        Assert.StartsWith("UCDB File: ", Status(Form))
        Form.Close()
        App.Sheets("Testplan").Activate()

        ' The coverage changed after the links were extracted: Yes to the question re-extracts them.
        Dim Record As New UCDBLinkRecord
        Record.GetUCDBLinkRecord("Testplan")
        File.AppendAllText(Record.UCDBFilePath, vbLf & "item CoverGroup|/top/alu0/cg_new|0|1")
        File.SetLastWriteTime(Record.UCDBFilePath, New Date(2020, 1, 1))
        PressButton("AddLinkButton")
        Form = Application.OpenForms.OfType(Of UCDBLinkForm)().Single()
        Part(Of ListBox)(Form, "CoverageTypeListBox").SelectedItem = "CoverGroup"
        Dim Said = Answer(Sub() WaitFor(Function() Listed(Form, "LinkValuesListBox") = "cg_ops|cg_mode|cg_new"), Click("Yes"), FileName(Record.UCDBFilePath))
        Assert.StartsWith("Links Data Out of Date", Said(0))
        Form.Close()
    End Sub

    <Fact>
    Sub ShowBinsListsTheBinKindsAndAddsTheChosenBins()
        Dim App As Excel.Application = LinkedPlan()
        App.ActiveSheet.Range("E4").Select()
        Dim Form As UCDBLinkForm = LinkForm("CoverGroup", "cg_ops|cg_mode")
        Part(Of CheckBox)(Form, "FullPathCheckBox").Checked = True
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "/top/alu0/cg_ops|/top/alu0/cg_mode")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Press(Form, "Show Bins")
        Dim Bins As UCDBBinLinkForm = Application.OpenForms.OfType(Of UCDBBinLinkForm)().Single()
        Assert.Equal("bins|illegal_bins", String.Join("|", Listed(Bins, "BinTypeListBox").Split("|"c).OrderBy(Function(K) K)))
        Part(Of ListBox)(Bins, "BinTypeListBox").SelectedItem = "bins"
        WaitFor(Function() Listed(Bins, "BinLinkValuesListBox") = "/top/alu0/cg_ops/add")
        Part(Of ListBox)(Bins, "BinLinkValuesListBox").SelectedIndex = 0
        Assert.Empty(Answer(Sub() Press(Bins, "Add")))
        Assert.Equal("/top/alu0/cg_ops/add|Bin", Cell("Testplan", 4, 5) & "|" & Cell("Testplan", 4, 6))
        Bins.Close()

        ' The closed bin form is made anew; a design unit needs no full path.
        Part(Of CheckBox)(Form, "FullPathCheckBox").Checked = False
        Part(Of ListBox)(Form, "CoverageTypeListBox").SelectedItem = "DU"
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "alu")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Assert.Empty(Answer(Sub() Press(Form, "Show Bins")))
        Bins = Application.OpenForms.OfType(Of UCDBBinLinkForm)().Single()
        Part(Of ListBox)(Bins, "BinTypeListBox").SelectedItem = "bins"
        WaitFor(Function() Listed(Bins, "BinLinkValuesListBox") = "/top/alu0/cg_ops/add")
        ' A dozen searches, typed letter by letter while the form paints and its list is filled.
        Dim Search As TextBox = Part(Of TextBox)(Bins, "SearchTextBox")
        For Each Typed In {"/top/alu0", "cg_ops/add", "alu0/cg", "/top/alu0/cg_ops/add", "ops/add", "/top", "alu0/cg_ops",
                           "cg_ops/a", "/top/alu0/cg_ops", "0/cg_ops/ad", "top/alu0/cg", "add"}
            Search.Text = ""
            For Each Letter In Typed
                Search.SelectedText = Letter
                Bins.Refresh()
                Application.DoEvents()
            Next
        Next
        WaitFor(Function() Listed(Bins, "BinLinkValuesListBox") = "/top/alu0/cg_ops/add")
        Bins.Close()
        Form.Close()
    End Sub

    <Fact>
    Sub ShowBinsOnADesignUnitWhenSettingsHideCodeCoverage()
        Dim App As Excel.Application = LinkedPlan()
        PressButton("SettingsButton", Sub(Shown)
                                          DirectCast(Shown, SettingsEditorForm).CodeCoverageCheckBox.Checked = False
                                          Press(Shown, "Ok")
                                      End Sub)
        App.ActiveSheet.Range("E4").Select()
        Dim Form As UCDBLinkForm = LinkForm("DU", "alu")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Press(Form, "Show Bins")
        Dim Bins As UCDBBinLinkForm = Application.OpenForms.OfType(Of UCDBBinLinkForm)().Single()
        Assert.Equal("bins|illegal_bins", String.Join("|", Listed(Bins, "BinTypeListBox").Split("|"c).OrderBy(Function(K) K)))
        Bins.Close()
        Form.Close()
    End Sub

    <Fact>
    Sub ShowBinsReadsTheCoverageOfTheActivePlanAndClosingEndsTheFormsWork()
        Dim App As Excel.Application = LinkedPlan()
        PressButton("NewTestplanButton", NameAndOk("Other"))
        Dim Other As String = TestFile("other.ucdb")
        File.WriteAllText(Other, "du fpu" & vbLf & "instance /top/fpu0|fpu" & vbLf & "item CoverGroup|/top/fpu0/cg_fp|50|2" & vbLf & "bin bins|mul|1")
        PressButton("CreateLinkButton", FileName(Other))
        App.Sheets("Testplan").Activate()
        App.ActiveSheet.Range("E4").Select()
        Dim Form As UCDBLinkForm = LinkForm("DU", "alu")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Press(Form, "Show Bins")
        Application.OpenForms.OfType(Of UCDBBinLinkForm)().Single().Close()

        ' On the other plan's sheet, Show Bins reads that plan's coverage.
        App.Sheets("Other").Activate()
        Activate(Form)
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "fpu")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedIndex = 0
        Assert.Empty(Answer(Sub() Press(Form, "Show Bins")))
        Dim Bins As UCDBBinLinkForm = Application.OpenForms.OfType(Of UCDBBinLinkForm)().Single()
        Part(Of ListBox)(Bins, "BinTypeListBox").SelectedItem = "bins"
        WaitFor(Function() Listed(Bins, "BinLinkValuesListBox") = "/top/fpu0/cg_fp/mul")

        ' The tool has already gone when the form closes: the form's own work still ends.
        Dim Tool As Diagnostics.Process = DirectCast(Field(Form, "_BinProcess"), Diagnostics.Process)
        Tool.Kill()
        Tool.WaitForExit()
        Dim Worker As Threading.Thread = DirectCast(Field(Form, "AddLinksThread"), Threading.Thread)
        Form.Close()
        Assert.True(Worker.Join(5000))
        Assert.True(Bins.IsDisposed)
    End Sub

    <Fact>
    Sub AddRuleBuildsTheRuleOfTheSelectedDesignUnit()
        Dim App As Excel.Application = LinkedPlan()
        App.ActiveSheet.Range("E4").Select()
        Dim Form As UCDBLinkForm = LinkForm("DU", "alu")
        ' With no design unit chosen the rule form opens empty.
        Assert.Empty(Answer(Sub() Press(Form, "Add Rule")))
        Application.OpenForms.OfType(Of UCDBRuleForm)().Single().Close()
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedItem = "alu"
        Press(Form, "Add Rule")
        Dim Rule As UCDBRuleForm = Application.OpenForms.OfType(Of UCDBRuleForm)().Single()
        ' The rule form reads the sheet and its link record when it is activated.
        WaitFor(Function() SheetOf(Rule) = "Testplan")
        Assert.Equal("Coverage", Part(Of ComboBox)(Rule, "TypeComboBox").Text)
        Assert.Empty(Answer(Sub() Press(Rule, "Add")))
        Assert.Equal("COVERAGE:RECURSIVE:DU:TOTAL:s:alu|Rule", Cell("Testplan", 4, 5) & "|" & Cell("Testplan", 4, 6))
        App.ActiveSheet.Range("E7").Select()
        Part(Of ComboBox)(Rule, "ComboBox5").SelectedItem = "Condition Coverage"
        Assert.Empty(Answer(Sub() Press(Rule, "Add")))
        Assert.Equal("COVERAGE:RECURSIVE:DU:TOTAL:c:alu", Cell("Testplan", 7, 5))

        App.ActiveSheet.Range("E5").Select()
        Part(Of ComboBox)(Rule, "TypeComboBox").Text = "Global Attribute"
        Dim Said = Answer(Sub() Press(Rule, "Add"))
        Assert.StartsWith("Rule Error: Fill in the value of", Said.Single())
        Assert.Null(Cell("Testplan", 5, 5))
        Rule.Close()

        ' A test chosen in the link form stays chosen once the rule form has read its sheet.
        Part(Of ListBox)(Form, "CoverageTypeListBox").SelectedItem = "Test"
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "smoke|nightly")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedItem = "nightly"
        Press(Form, "Add Rule")
        Rule = Application.OpenForms.OfType(Of UCDBRuleForm)().Single()
        WaitFor(Function() SheetOf(Rule) = "Testplan")
        Assert.Equal("nightly|MODE", Part(Of ComboBox)(Rule, "ComboBox2").Text & "|" & Listed(Rule, "ComboBox3"))
        ' The lists' files are let go once read, so the tool can write them again.
        Dim Record As New UCDBLinkRecord
        Record.GetUCDBLinkRecord("Testplan")
        Dim Folder As String = Record.LinkDirectory.Replace("\", "/")
        File.AppendAllText(Path.Combine(Folder, "Test_nightly"), "")
        ' The link form lets go of its list of tests too.
        Part(Of ListBox)(Form, "CoverageTypeListBox").SelectedItem = "DU"
        WaitFor(Function() Listed(Form, "LinkValuesListBox") = "alu")
        ' Object covered keeps its operators after a sheet change of the plan; the test count is refilled.
        Part(Of ComboBox)(Rule, "TypeComboBox").Text = "Object Covered"
        PressButton("AddTabButton", NameAndOk("Second"))
        Activate(Rule)
        Assert.Equal("Second", SheetOf(Rule))
        Assert.Equal("Less Than|0|1|2", Part(Of ComboBox)(Rule, "ComboBox2").Text & "|" & Listed(Rule, "ComboBox3"))
        File.AppendAllText(Path.Combine(Folder, "Test"), "")
        Rule.Close()
        Form.Close()
    End Sub

    <Fact>
    Sub AddLinkToCellKeepsOneTypeLineALinkOrOneForAll()
        NewPlan()
        ExcelApplication.ActiveSheet.Range("E4").Select()
        AddLinkToCell("Testplan", {"a", "b"}, "Assertion")
        Assert.Equal("a" & vbLf & "b|Assertion", Cell("Testplan", 4, 5) & "|" & Cell("Testplan", 4, 6))
        ExcelApplication.ActiveSheet.Range("E4").Select()
        AddLinkToCell("Testplan", {"c"}, "Assertion")
        Assert.Equal("Assertion", Cell("Testplan", 4, 6))
        ExcelApplication.ActiveSheet.Range("E4").Select()
        AddLinkToCell("Testplan", {"d", ""}, "Bin")
        Assert.Equal("a" & vbLf & "b" & vbLf & "c" & vbLf & "d", Cell("Testplan", 4, 5))
        Assert.Equal(String.Join(vbLf, {"Assertion", "Assertion", "Assertion", "Bin"}), Cell("Testplan", 4, 6))
        ExcelApplication.ActiveSheet.Range("E3").Select()
        Assert.Contains("Title Row", Answer(Sub() AddLinkToCell("Testplan", {"e"}, "Bin")).Single())
    End Sub
End Class
