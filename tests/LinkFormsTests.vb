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

    Private Shared Function Listed(Shown As Form, Name As String) As String
        Return String.Join("|", Part(Of ListBox)(Shown, Name).Items.Cast(Of Object)())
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
        Form.Close()
    End Sub

    <Fact>
    Sub AddRuleBuildsTheRuleOfTheSelectedDesignUnit()
        Dim App As Excel.Application = LinkedPlan()
        App.ActiveSheet.Range("E4").Select()
        Dim Form As UCDBLinkForm = LinkForm("DU", "alu")
        Part(Of ListBox)(Form, "LinkValuesListBox").SelectedItem = "alu"
        Press(Form, "Add Rule")
        Dim Rule As UCDBRuleForm = Application.OpenForms.OfType(Of UCDBRuleForm)().Single()
        ' The rule form reads the sheet and its link record when it is activated.
        Dim RuleSheet As Reflection.FieldInfo = GetType(UCDBRuleForm).GetField("SheetName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        WaitFor(Function() CStr(RuleSheet.GetValue(Rule)) = "Testplan")
        Assert.Equal("Coverage", Part(Of ComboBox)(Rule, "TypeComboBox").Text)
        Assert.Empty(Answer(Sub() Press(Rule, "Add")))
        Assert.Equal("COVERAGE:RECURSIVE:DU:TOTAL:s:alu|Rule", Cell("Testplan", 4, 5) & "|" & Cell("Testplan", 4, 6))

        App.ActiveSheet.Range("E5").Select()
        Part(Of ComboBox)(Rule, "TypeComboBox").Text = "Global Attribute"
        Dim Said = Answer(Sub() Press(Rule, "Add"))
        Assert.StartsWith("Rule Error: Fill in the value of", Said.Single())
        Assert.Null(Cell("Testplan", 5, 5))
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
