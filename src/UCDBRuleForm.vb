' Provides a dialog that builds a colon-separated rule string from up to seven labelled combo
' boxes and attaches it to the active worksheet through GUISupport.AddLinkToCell. The rule-type
' box drives the layout: its change handler relabels, shows, hides and refills the parameter
' boxes. The first-item selection made by each fill routine then raises further change handlers,
' which lay out the boxes that depend on it. Parallel token arrays map a box's selected position
' to the word written into the rule, and free-text boxes contribute their text as typed. On
' activation the form loads link data for the active sheet's test plan, and that data names the
' files that fill the test, attribute, DU and instance lists.
Imports System.IO

<System.Runtime.InteropServices.ComVisible(False)> _
Partial Class UCDBRuleForm
    Inherits CustomizedForm

    ''' <summary>
    ''' Name of the sheet whose link record is currently loaded. Activation compares it with the
    ''' active sheet, so the record and file lists are reloaded only when the sheet changes;
    ''' AddButton_Click writes the rule to this sheet.
    ''' </summary>
    Private SheetName As String
    ''' <summary>
    ''' Path of the test-list file inside the link directory, set on activation. FillTestNumComboBox
    ''' counts its lines, and the specific-test branch lists them as test names.
    ''' </summary>
    Private TestFile As String
    ''' <summary>
    ''' Link record for the current test plan. Its LinkDirectory is the folder holding the
    ''' GlobalAttr, AllTestAttr, Du, Instance, Test and Test_&lt;name&gt; list files read by
    ''' FillComboBoxFromFile.
    ''' </summary>
    Private UCDBLinkData As New UCDBLinkRecord
    ''' <summary>
    ''' ComboBoxValuesN holds the token array for ComboBoxN, matched by item position. Nothing means
    ''' AddToRule writes the box text verbatim, which is how free-text and file-filled boxes are
    ''' handled.
    ''' </summary>
    Private ComboBoxValues1() As String = Nothing
    Private ComboBoxValues2() As String = Nothing
    Private ComboBoxValues3() As String = Nothing
    Private ComboBoxValues4() As String = Nothing
    Private ComboBoxValues5() As String = Nothing
    Private ComboBoxValues6() As String = Nothing
    Private ComboBoxValues7() As String = Nothing
    ''' <summary>
    ''' ObjectPath, TestName, DUName and InstanceName are preset through the public setters.
    ''' UCDBRuleForm_Load uses them to pick the starting rule type, and the layout handlers copy
    ''' them into the matching box as a default.
    ''' </summary>
    Private ObjectPath As String = Nothing
    Private TestName As String = Nothing
    Private DUName As String = Nothing
    Private InstanceName As String = Nothing

    Private CustomCovTypesIndex As Integer = 9
    Private Rules1() As String = {"OBJ_COVERED_BY_NUMTESTS", "TEST_HAS_ATTR", "TESTS_HAVE_ATTR", "RECR_COV_DU_REACHED_GOAL", _
                                    "RECR_COV_INST_REACHED_GOAL", "RECR_COV_DU", "RECR_COV_INST", "GLOBAL_ATTR_HAS_VALUE", "TEST_ATTR_VALUE", _
                                    "GLOBAL_ATTR_VALUE", "RECR_COV_DU_PERCENT_GOAL", "RECR_COV_INST_PERCENT_GOAL"}
    ''' <summary>
    ''' Tokens are matched to TypeComboBox items by position and start every rule, so index 3 yields
    ''' OBJECT_COVERED.
    ''' </summary>
    Private RuleTypes() As String = {"TEST_ATTRIBUTE", "GLOBAL_ATTRIBUTE", "OBJECT_ATTRIBUTE", "OBJECT_COVERED", "COVERAGE"}
    Private TestAttrRules() As String = {"IN_NUM_TESTS", "SPECIFIC_TESTS"}
    ''' <summary>
    ''' Op is matched to FillOpComboBox by position, so "Less Than or Equal" at index 3 becomes LE.
    ''' OpFunc extends the same six with PERCENTOF and ENUMERATE to match FillOpFuncComboBox.
    ''' </summary>
    Private Op() As String = {"LT", "GT", "EQ", "LE", "GE", "NE"}
    Private OpFunc() As String = {"LT", "GT", "EQ", "LE", "GE", "NE", "PERCENTOF", "ENUMERATE"}
    ''' <summary>
    ''' Matched to FillCovTypeComboBox by position, so "Toggle Coverage" at index 5 is written as t.
    ''' Adding a coverage type needs an entry at the same index in both places.
    ''' </summary>
    Private CovType() As String = {"s", "b", "c", "e", "f", "t", "a", "d", "g"}
    ''' <summary>
    ''' CovCalcType, DuInst and CovSpecialType follow the item order of FillCovCalcTypeComboBox,
    ''' FillDuInstComboBox and FillCovSpecialTypeComboBox in the same way.
    ''' </summary>
    Private CovCalcType() As String = {"RECURSIVE", "LOCAL"}
    Private DuInst() As String = {"DU", "INSTANCE"}
    Private CovSpecialType() As String = {"TOTAL", "REACHED_GOAL", "PERCENT_OF_GOAL"}

    Sub New() 'must stay!!!
        InitializeComponent()

    End Sub

    Private Delegate Sub CustomizeCovTypeDelegate(ByRef Box As ComboBox)

    ''' <summary>
    ''' Each Fill*ComboBox routine clears the box and then selects item 0. Selecting after the clear
    ''' raises that box's SelectedIndexChanged handler, and the handler lays out the boxes that
    ''' depend on it.
    ''' </summary>
    Private Sub FillCovCalcTypeComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Recursive")
        Box.Items.Add("Local")
        Box.SelectedIndex = 0

    End Sub

    Private Sub FillDuInstComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("DU")
        Box.Items.Add("Instance")
        Box.SelectedIndex = 0

    End Sub

    Private Sub FillCovSpecialTypeComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Total")
        Box.Items.Add("Reached Goal")
        Box.Items.Add("Percent of Goal")
        Box.SelectedIndex = 0

    End Sub

    Private Sub FillTestAttrRulesComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Number of Tests")
        Box.Items.Add("Specific Test")
        Box.SelectedIndex = 0

    End Sub

    Private Sub FillOpFuncComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Less Than")
        Box.Items.Add("Greater Than")
        Box.Items.Add("Equal")
        Box.Items.Add("Less Than or Equal")
        Box.Items.Add("Greater Than or Equal")
        Box.Items.Add("Not Equal")
        Box.Items.Add("Percent Of")
        Box.Items.Add("Enumerate")
        Box.SelectedIndex = 0
        
    End Sub

    Private Sub FillOpComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Less Than")
        Box.Items.Add("Greater Than")
        Box.Items.Add("Equal")
        Box.Items.Add("Less Than or Equal")
        Box.Items.Add("Greater Than or Equal")
        Box.Items.Add("Not Equal")
        Box.SelectedIndex = 0

    End Sub

    Private Sub FillCovTypeComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Statement Coverage")
        Box.Items.Add("Branch Coverage")
        Box.Items.Add("Condition Coverage")
        Box.Items.Add("Expression Coverage")
        Box.Items.Add("FSM Coverage")
        Box.Items.Add("Toggle Coverage")
        Box.Items.Add("Assertion Coverage")
        Box.Items.Add("Directive Coverage")
        Box.Items.Add("Covergroup Coverage")
        Box.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Adds one item per non-empty line of the file and selects the first item, which raises the
    ''' change handler. A missing file leaves the box empty and clears its text, so AddToRule will
    ''' ask the user to fill it. A file with no non-empty lines leaves nothing selected.
    ''' </summary>
    Private Sub FillComboBoxFromFile(ByRef Box As ComboBox, ByVal FilePath As String)
        Box.Items.Clear()
        If (File.Exists(FilePath)) Then
            Dim File As New StreamReader(FilePath)
            While (Not File.EndOfStream)
                Dim FileLine As String = File.ReadLine()
                If Not (String.IsNullOrEmpty(FileLine)) Then
                    Box.Items.Add(FileLine)
                End If
            End While
            File.Close()
            If (Box.Items.Count > 0) Then
                Box.SelectedIndex = 0
            End If
        Else
            Box.Text = Nothing
        End If
        
    End Sub

    ''' <summary>
    ''' Lists 0 through N, where N is the number of non-empty lines in TestFile. For example, three
    ''' test names give the items 0, 1, 2, 3. The items are integers with no token array, so the
    ''' rule takes the box text, such as "2".
    ''' </summary>
    Private Sub FillTestNumComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        If (File.Exists(TestFile)) Then
            Dim File As StreamReader
            Dim TestNum As Integer = 0
            File = New StreamReader(TestFile)
            Box.Items.Add(0)
            While (Not File.EndOfStream)
                If Not (String.IsNullOrEmpty(File.ReadLine())) Then
                    TestNum += 1
                    Box.Items.Add(TestNum)
                End If
            End While
            File.Close()
            Box.SelectedIndex = 0
        Else
            Box.Text = Nothing
        End If
        
    End Sub

    Private Sub FillDivEnumComboBox(ByRef Box As ComboBox)
        Box.Items.Clear()
        Box.Items.Add("Divide")
        Box.Items.Add("Enumerate")
        Box.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' An empty or Nothing name hides the box, so AddToRule skips it when building the rule. A
    ''' non-empty name clears the box's items and text so the caller can refill it; Para2 through
    ''' Para7 repeat this for their own box.
    ''' </summary>
    Private Sub Para1(ByRef ParaName As String)
        ParaLabel1.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox1.Visible = False
        Else
            ComboBox1.Items.Clear()
            ComboBox1.Text = Nothing
            ComboBox1.Visible = True
        End If

    End Sub

    Private Sub Para2(ByRef ParaName As String)
        ParaLabel2.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox2.Visible = False
        Else
            ComboBox2.Items.Clear()
            ComboBox2.Text = Nothing
            ComboBox2.Visible = True
        End If

    End Sub

    Private Sub Para3(ByRef ParaName As String)
        ParaLabel3.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox3.Visible = False
        Else
            ComboBox3.Items.Clear()
            ComboBox3.Text = Nothing
            ComboBox3.Visible = True
        End If

    End Sub

    Private Sub Para4(ByRef ParaName As String)
        ParaLabel4.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox4.Visible = False
        Else
            ComboBox4.Items.Clear()
            ComboBox4.Text = Nothing
            ComboBox4.Visible = True
        End If

    End Sub

    Private Sub Para5(ByRef ParaName As String)
        ParaLabel5.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox5.Visible = False
        Else
            ComboBox5.Items.Clear()
            ComboBox5.Text = Nothing
            ComboBox5.Visible = True
        End If

    End Sub

    Private Sub Para6(ByRef ParaName As String)
        ParaLabel6.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox6.Visible = False
        Else
            ComboBox6.Items.Clear()
            ComboBox6.Text = Nothing
            ComboBox6.Visible = True
        End If

    End Sub

    Private Sub Para7(ByRef ParaName As String)
        ParaLabel7.Text = ParaName
        If (String.IsNullOrEmpty(ParaName)) Then
            ComboBox7.Visible = False
        Else
            ComboBox7.Items.Clear()
            ComboBox7.Text = Nothing
            ComboBox7.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' RuleTypes is indexed by item position in TypeComboBox, so the two must stay in the same order.
    ''' </summary>
    Private Function GetRuleType() As String
        Return RuleTypes(TypeComboBox.SelectedIndex)

    End Function

    ''' <summary>
    ''' Rule is ByRef, so chained calls append to the same string. A hidden box adds nothing and
    ''' succeeds. A visible empty box shows an error naming the parameter and returns False, which
    ''' stops an AndAlso chain at that field. A selection inside the token array's bounds writes the
    ''' token, and anything else writes the text. For example, "Greater Than" at index 1 with OpFunc
    ''' appends ":GT", while a typed path with SelectedIndex -1 appends the path itself.
    ''' </summary>
    Private Function AddToRule(ByRef Rule As String, ByRef Box As ComboBox, ByRef Parameter As String, ByRef Values() As String) As Boolean
        If (Box.Visible) Then
            If (String.IsNullOrEmpty(Box.Text)) Then
                MsgBox("Fill in the value of " + Chr(34) + Parameter + Chr(34), MsgBoxStyle.Critical, "Rule Error")
                Return False
            Else
                If (Values IsNot Nothing AndAlso ((Box.SelectedIndex >= LBound(Values)) AndAlso (Box.SelectedIndex <= UBound(Values)))) Then
                    Rule = Rule + ":" + Values(Box.SelectedIndex)
                Else
                    Rule = Rule + ":" + Box.Text
                End If
            End If
        End If

        Return True
    End Function

    Private Sub DoneButton_Click(sender As Object, e As EventArgs) Handles DoneButton.Click
        Try
            Me.Close()

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.rule_dialog_exception))
        End Try

    End Sub

    ''' <summary>
    ''' Each branch sets every parameter box either directly or through the change handler it
    ''' triggers. For test attributes, filling ComboBox1 raises ComboBox1_SelectedIndexChanged,
    ''' which lays out boxes 2 to 7.
    ''' </summary>
    Private Sub TypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TypeComboBox.SelectedIndexChanged
        Try
            If (TypeComboBox.SelectedIndex = 0) Then 'Test attribute
                Para1("Test Rule Type")
                FillTestAttrRulesComboBox(ComboBox1)
                ComboBoxValues1 = TestAttrRules
            ElseIf (TypeComboBox.SelectedIndex = 1) Then 'Global attribute
                Para1("Attribute Name")
                FillComboBoxFromFile(ComboBox1, UCDBLinkData.LinkDirectory + "\GlobalAttr")
                ComboBoxValues1 = Nothing
                Para2("Op/Func")
                FillOpFuncComboBox(ComboBox2)
                ComboBoxValues2 = OpFunc
                Para3("Attribute Value")
                ComboBoxValues3 = Nothing
                Para4(Nothing)
                ComboBoxValues4 = Nothing
                Para5(Nothing)
                ComboBoxValues5 = Nothing
                Para6(Nothing)
                ComboBoxValues6 = Nothing
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            ElseIf (TypeComboBox.SelectedIndex = 2) Then 'Object attribute
                ' The object path and attribute name boxes get no items, so the user types the
                ' values; ComboBox1 starts with the preset path if one was given.
                Para1("Object Path")
                ComboBoxValues1 = Nothing
                If Not (String.IsNullOrEmpty(ObjectPath)) Then
                    ComboBox1.Text = ObjectPath
                End If
                Para2("Attribute Name")
                ComboBoxValues2 = Nothing
                Para3("Op/Func")
                FillOpFuncComboBox(ComboBox3)
                ComboBoxValues3 = OpFunc
                Para4("Attribute Value")
                ComboBoxValues4 = Nothing
                Para5(Nothing)
                ComboBoxValues5 = Nothing
                Para6(Nothing)
                ComboBoxValues6 = Nothing
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            ElseIf (TypeComboBox.SelectedIndex = 3) Then 'Object covered
                Para1("Object Path")
                ComboBoxValues1 = Nothing
                If Not (String.IsNullOrEmpty(ObjectPath)) Then
                    ComboBox1.Text = ObjectPath
                End If
                Para2("Operator")
                FillOpComboBox(ComboBox2)
                ComboBoxValues2 = Op
                Para3("Num of Tests")
                ' The count list comes from TestFile, which is Nothing until the form has been
                ' activated.
                FillTestNumComboBox(ComboBox3)
                ComboBoxValues3 = Nothing
                Para4(Nothing)
                ComboBoxValues4 = Nothing
                Para5(Nothing)
                ComboBoxValues5 = Nothing
                Para6(Nothing)
                ComboBoxValues6 = Nothing
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            ElseIf (TypeComboBox.SelectedIndex = 4) Then 'Coverage
                Para1("Type")
                FillCovCalcTypeComboBox(ComboBox1)
                ComboBoxValues1 = CovCalcType
                Para2("DU/Instance")
                FillDuInstComboBox(ComboBox2)
                ComboBoxValues2 = DuInst
                Para3("Measurement")
                ' This branch never calls Para5 to Para7 itself. Selecting the first measurement
                ' raises ComboBox3_SelectedIndexChanged, which lays out boxes 5 to 7. Filling
                ' ComboBox2 has already raised ComboBox2_SelectedIndexChanged, and Para4 then
                ' clears and reloads the DU list.
                FillCovSpecialTypeComboBox(ComboBox3)
                ComboBoxValues3 = CovSpecialType
                Para4("DU Name")
                FillComboBoxFromFile(ComboBox4, UCDBLinkData.LinkDirectory + "\Du")
                ComboBoxValues4 = Nothing
                If Not (String.IsNullOrEmpty(DUName)) Then
                    ComboBox4.Text = DUName
                End If
            End If

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.rule_dialog_exception))
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Number of Tests lays out count, operator, attribute name, operator and value, with box 7
        ' hidden. Specific Test lays out test name, attribute name, op/func and value, with boxes
        ' 6 and 7 hidden.
        If (TypeComboBox.SelectedIndex = 0) Then 'Test attribute
            If (ComboBox1.SelectedIndex = 0) Then
                Para2("Num of Tests")
                FillTestNumComboBox(ComboBox2)
                ComboBoxValues2 = Nothing
                Para3("Operator")
                FillOpComboBox(ComboBox3)
                ComboBoxValues3 = Op
                Para4("Attribute Name")
                FillComboBoxFromFile(ComboBox4, UCDBLinkData.LinkDirectory + "\AllTestAttr")
                ComboBoxValues4 = Nothing
                Para5("Operator")
                FillOpComboBox(ComboBox5)
                ComboBoxValues5 = Op
                Para6("Attribute Value")
                ComboBoxValues6 = Nothing
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            ElseIf (ComboBox1.SelectedIndex = 1) Then
                Para2("Test Name")
                ' Selecting the first test raises ComboBox2_SelectedIndexChanged, which fills box
                ' 3. Para3 below clears box 3 again, so the refill after it is needed to show the
                ' chosen test's attributes.
                FillComboBoxFromFile(ComboBox2, TestFile)
                ComboBoxValues2 = Nothing
                If Not (String.IsNullOrEmpty(TestName)) Then
                    ComboBox2.Text = TestName
                End If
                Para3("Attribute Name")
                If Not (String.IsNullOrEmpty(ComboBox2.Text)) Then
                    ' The attribute list for a test is read from the file Test_<test name> in the
                    ' link directory.
                    FillComboBoxFromFile(ComboBox3, UCDBLinkData.LinkDirectory + "\Test_" + ComboBox2.Text)
                End If
                ComboBoxValues3 = Nothing
                Para4("Op/Func")
                FillOpFuncComboBox(ComboBox4)
                ComboBoxValues4 = OpFunc
                Para5("Attribute Value")
                ComboBoxValues5 = Nothing
                Para6(Nothing)
                ComboBoxValues6 = Nothing
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps dependent lists in step with box 2. For a specific test it reloads that test's
    ''' attribute names. For coverage it relabels box 4 and switches between the Du and Instance
    ''' files; it sets the label directly rather than calling Para4, because FillComboBoxFromFile
    ''' already clears the box.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If (TypeComboBox.SelectedIndex = 0) Then 'Test attribute
            If (ComboBox1.SelectedIndex = 1) Then
                If Not (String.IsNullOrEmpty(ComboBox2.Text)) Then
                    FillComboBoxFromFile(ComboBox3, UCDBLinkData.LinkDirectory + "\Test_" + ComboBox2.Text)
                End If
            End If
        ElseIf (TypeComboBox.SelectedIndex = 4) Then
            If (ComboBox2.SelectedIndex = 0) Then
                ParaLabel4.Text = "DU Name"
                FillComboBoxFromFile(ComboBox4, UCDBLinkData.LinkDirectory + "\Du")
                ComboBoxValues4 = Nothing
                If Not (String.IsNullOrEmpty(DUName)) Then
                    ComboBox4.Text = DUName
                End If
            ElseIf (ComboBox2.SelectedIndex = 1) Then
                ParaLabel4.Text = "Instance Path"
                FillComboBoxFromFile(ComboBox4, UCDBLinkData.LinkDirectory + "\Instance")
                ComboBoxValues4 = Nothing
                If Not (String.IsNullOrEmpty(InstanceName)) Then
                    ComboBox4.Text = InstanceName
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the coverage layout uses this. Total needs just a coverage type. Reached Goal adds a
    ''' typed goal, an operator and a type. Percent of Goal adds a goal and a type. Boxes left over
    ''' are hidden so AddToRule skips them.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        If (TypeComboBox.SelectedIndex = 4) Then 'Coverage
            If (ComboBox3.SelectedIndex = 0) Then
                Para5("Coverage Type")
                FillCovTypeComboBox(ComboBox5)
                ComboBoxValues5 = CovType
                Para6(Nothing)
                ComboBoxValues6 = Nothing
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            ElseIf (ComboBox3.SelectedIndex = 1) Then
                Para5("Coverage Goal")
                ComboBoxValues5 = Nothing
                Para6("Operator")
                FillOpComboBox(ComboBox6)
                ComboBoxValues6 = Op
                Para7("Coverage Type")
                FillCovTypeComboBox(ComboBox7)
                ComboBoxValues7 = CovType
            ElseIf (ComboBox3.SelectedIndex = 2) Then
                Para5("Goal")
                ComboBoxValues5 = Nothing
                Para6("Coverage Type")
                FillCovTypeComboBox(ComboBox6)
                ComboBoxValues6 = CovType
                Para7(Nothing)
                ComboBoxValues7 = Nothing
            End If
        End If
    End Sub

    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        Try
            ' Each branch fixes the order in which fields are written, and that order can differ
            ' from the on-screen order. If no rule type is selected the index is -1, and the
            ' exception is reported by the Catch below.
            Dim NewRule As String = GetRuleType()
            Dim AddLink As Boolean = False

            If (TypeComboBox.SelectedIndex = 0) Then 'Test attribute

                If (ComboBox1.SelectedIndex = 0) Then
                    ' Hidden boxes add nothing, so the same six-box chain fits both test layouts.
                    ' For example, Number of Tests, 2, Greater or Equal, attribute x, Equal, value
                    ' y gives TEST_ATTRIBUTE:IN_NUM_TESTS:2:GE:x:EQ:y.
                    AddLink = _
                        AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1) AndAlso _
                        AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                        AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                        AddToRule(NewRule, ComboBox4, ParaLabel4.Text, ComboBoxValues4) AndAlso _
                        AddToRule(NewRule, ComboBox5, ParaLabel5.Text, ComboBoxValues5) AndAlso _
                        AddToRule(NewRule, ComboBox6, ParaLabel6.Text, ComboBoxValues6)
                Else
                    AddLink = _
                        AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1) AndAlso _
                        AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                        AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                        AddToRule(NewRule, ComboBox4, ParaLabel4.Text, ComboBoxValues4) AndAlso _
                        AddToRule(NewRule, ComboBox5, ParaLabel5.Text, ComboBoxValues5) AndAlso _
                        AddToRule(NewRule, ComboBox6, ParaLabel6.Text, ComboBoxValues6)
                End If

            ElseIf (TypeComboBox.SelectedIndex = 1) Then 'Global attribute

                ' For example, attribute a, Percent Of, value 5 gives
                ' GLOBAL_ATTRIBUTE:a:PERCENTOF:5.
                AddLink = _
                    AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1) AndAlso _
                    AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                    AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3)


            ElseIf (TypeComboBox.SelectedIndex = 2) Then 'Object attribute

                ' The object path from box 1 is written last, after the attribute name, op/func
                ' and value.
                AddLink = _
                    AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                    AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                    AddToRule(NewRule, ComboBox4, ParaLabel4.Text, ComboBoxValues4) AndAlso _
                    AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1)

            ElseIf (TypeComboBox.SelectedIndex = 3) Then 'Object covered

                ' Written as count, operator, then object path: 3, Greater Than and path p give
                ' OBJECT_COVERED:3:GT:p.
                AddLink = _
                    AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                    AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                    AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1)
        
            ElseIf (TypeComboBox.SelectedIndex = 4) Then 'Coverage

                ' In every coverage form the DU name or instance path from box 4 comes last. For
                ' example, Recursive, DU, Total, Statement and DU top give
                ' COVERAGE:RECURSIVE:DU:TOTAL:s:top.
                If (ComboBox3.SelectedIndex = 0) Then
                    AddLink = _
                        AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1) AndAlso _
                        AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                        AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                        AddToRule(NewRule, ComboBox5, ParaLabel5.Text, ComboBoxValues5) AndAlso _
                        AddToRule(NewRule, ComboBox4, ParaLabel4.Text, ComboBoxValues4)

                ElseIf (ComboBox3.SelectedIndex = 1) Then
                    ' For example, Local, Instance, Reached Goal, goal 90, Greater or Equal,
                    ' Branch and path p give COVERAGE:LOCAL:INSTANCE:REACHED_GOAL:90:GE:b:p.
                    AddLink = _
                        AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1) AndAlso _
                        AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                        AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                        AddToRule(NewRule, ComboBox5, ParaLabel5.Text, ComboBoxValues5) AndAlso _
                        AddToRule(NewRule, ComboBox6, ParaLabel6.Text, ComboBoxValues6) AndAlso _
                        AddToRule(NewRule, ComboBox7, ParaLabel7.Text, ComboBoxValues7) AndAlso _
                        AddToRule(NewRule, ComboBox4, ParaLabel4.Text, ComboBoxValues4)

                ElseIf (ComboBox3.SelectedIndex = 2) Then
                    AddLink = _
                        AddToRule(NewRule, ComboBox1, ParaLabel1.Text, ComboBoxValues1) AndAlso _
                        AddToRule(NewRule, ComboBox2, ParaLabel2.Text, ComboBoxValues2) AndAlso _
                        AddToRule(NewRule, ComboBox3, ParaLabel3.Text, ComboBoxValues3) AndAlso _
                        AddToRule(NewRule, ComboBox5, ParaLabel5.Text, ComboBoxValues5) AndAlso _
                        AddToRule(NewRule, ComboBox6, ParaLabel6.Text, ComboBoxValues6) AndAlso _
                        AddToRule(NewRule, ComboBox4, ParaLabel4.Text, ComboBoxValues4)

                End If
            End If

            ' AddLink is True only if every visited field was filled. TempStrArr starts as Nothing
            ' and receives NewRule through AddToStrDynamicArray before being handed to
            ' AddLinkToCell with the sheet captured at activation.
            If (AddLink) Then
                Dim TempStrArr() As String = Nothing
                GeneralSupportFunctions.AddToStrDynamicArray(NewRule, TempStrArr)
                GUISupport.AddLinkToCell(SheetName, TempStrArr, "Rule")
            End If

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.rule_dialog_exception))
        End Try

    End Sub

    ''' <summary>
    ''' The link record depends on the active sheet's test plan, so a sheet change reloads it: an
    ''' existing record is fetched, or one is added when the lookup returns False. TestFile is then
    ''' re-pointed at that record's directory.
    ''' </summary>
    Private Sub UCDBRuleForm_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Try
            If Not (SheetName = ExcelObjectsHandlers.GetActiveSheetName()) Then
                SheetName = ExcelObjectsHandlers.GetActiveSheetName()
                Dim TPName As String = TestplanSupport.GetTabDetails(SheetName).TPName
                If Not (UCDBLinkData.GetUCDBLinkRecord(TPName)) Then
                    UCDBLinkData.AddUCDBLinkRecord(TPName)
                End If
                TestFile = UCDBLinkData.LinkDirectory + "\Test"
                ' Refills the file-backed lists of the current test-attribute or object-covered
                ' layout from the new link directory, and restores the preset test name where it
                ' applies.
                If (TypeComboBox.SelectedIndex = 0) Then 'Customized for test attribute
                    If (ComboBox1.SelectedIndex = 0) Then
                        FillTestNumComboBox(ComboBox2)
                        FillComboBoxFromFile(ComboBox4, UCDBLinkData.LinkDirectory + "\AllTestAttr")
                    ElseIf (ComboBox1.SelectedIndex = 1) Then
                        FillComboBoxFromFile(ComboBox2, TestFile)
                        If Not (String.IsNullOrEmpty(TestName)) Then
                            ComboBox2.Text = TestName
                        End If
                        If Not (String.IsNullOrEmpty(ComboBox2.Text)) Then
                            FillComboBoxFromFile(ComboBox3, UCDBLinkData.LinkDirectory + "\Test_" + ComboBox2.Text)
                        End If
                    End If
                ElseIf (TypeComboBox.SelectedIndex = 3) Then 'Customized for Object Covered 
                    FillTestNumComboBox(ComboBox3)
                End If
            End If

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.rule_dialog_exception))
        End Try
        
    End Sub

    ''' <summary>
    ''' Chooses the starting layout from the presets in a fixed priority: DU name, instance name,
    ''' test name, object path, then the test-attribute count layout. The setters must therefore be
    ''' called before the form loads.
    ''' </summary>
    Private Sub UCDBRuleForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If Not (String.IsNullOrEmpty(DUName)) Then
                TypeComboBox.SelectedIndex = 4
                ' FillDuInstComboBox has already selected index 0, so this line raises no further
                ' change. Index 1 in the instance case does raise ComboBox2_SelectedIndexChanged
                ' and switches box 4 to the instance list.
                ComboBox2.SelectedIndex = 0
            ElseIf Not (String.IsNullOrEmpty(InstanceName)) Then
                TypeComboBox.SelectedIndex = 4
                ComboBox2.SelectedIndex = 1
            ElseIf Not (String.IsNullOrEmpty(TestName)) Then
                TypeComboBox.SelectedIndex = 0
                ComboBox1.SelectedIndex = 1
            ElseIf Not (String.IsNullOrEmpty(ObjectPath)) Then
                TypeComboBox.SelectedIndex = 2
            Else
                TypeComboBox.SelectedIndex = 0
                ComboBox1.SelectedIndex = 0
            End If

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.rule_dialog_exception))
        End Try
    End Sub

    ''' <summary>
    ''' SetObjectPath, SetTestName, SetDUName and SetInstanceName only store a value. It takes
    ''' effect at Load, or when a later layout change copies it into a box.
    ''' </summary>
    Public Sub SetObjectPath(ByVal NewLink As String)
        ObjectPath = NewLink
    End Sub

    Public Sub SetTestName(ByVal NewLink As String)
        TestName = NewLink
    End Sub

    Public Sub SetDUName(ByVal NewLink As String)
        DUName = NewLink
    End Sub

    Public Sub SetInstanceName(ByVal NewLink As String)
        InstanceName = NewLink
    End Sub

End Class
