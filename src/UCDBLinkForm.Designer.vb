Partial Class UCDBLinkForm
    Inherits CustomizedForm
    Private WithEvents CoverageTypeListBox As System.Windows.Forms.ListBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents FullPathCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents SearchTextBox As System.Windows.Forms.TextBox
    Private WithEvents LinkValuesListBox As System.Windows.Forms.ListBox
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents DoneButton As System.Windows.Forms.Button
    Private WithEvents AddButton As System.Windows.Forms.Button
    Private WithEvents UCDBLinkFormStatusStrip As System.Windows.Forms.StatusStrip
    Private WithEvents StripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents StatusBarLabelTimer As System.Timers.Timer
    Private WithEvents ShowBinsButton As System.Windows.Forms.Button
    Private WithEvents AddRuleButton As System.Windows.Forms.Button
    Private WithEvents XMLFileTextBox As System.Windows.Forms.TextBox
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents FormatComboBox As System.Windows.Forms.ComboBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents BrowseButton As System.Windows.Forms.Button

    '************************************************************************************************************************
    ' Procedure:
    '       InitializeComponent
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Procedure is used to dynamically set the properties of the dialog box elements
    ' 
    '************************************************************************************************************************
    Private Sub InitializeComponent()
        Me.CoverageTypeListBox = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.FullPathCheckBox = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SearchTextBox = New System.Windows.Forms.TextBox
        Me.LinkValuesListBox = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.DoneButton = New System.Windows.Forms.Button
        Me.AddButton = New System.Windows.Forms.Button
        Me.UCDBLinkFormStatusStrip = New System.Windows.Forms.StatusStrip
        Me.StripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBarLabelTimer = New System.Timers.Timer
        Me.ShowBinsButton = New System.Windows.Forms.Button
        Me.AddRuleButton = New System.Windows.Forms.Button
        Me.XMLFileTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.FormatComboBox = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.UCDBLinkFormStatusStrip.SuspendLayout()
        CType(Me.StatusBarLabelTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CoverageTypeListBox
        '
        Me.CoverageTypeListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoverageTypeListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CoverageTypeListBox.FormattingEnabled = True
        Me.CoverageTypeListBox.Location = New System.Drawing.Point(65, 10)
        Me.CoverageTypeListBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CoverageTypeListBox.Name = "CoverageTypeListBox"
        Me.CoverageTypeListBox.Size = New System.Drawing.Size(476, 69)
        Me.CoverageTypeListBox.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 27)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Coverage"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(30, 44)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Type"
        '
        'FullPathCheckBox
        '
        Me.FullPathCheckBox.AutoSize = True
        Me.FullPathCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FullPathCheckBox.Location = New System.Drawing.Point(65, 85)
        Me.FullPathCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.FullPathCheckBox.Name = "FullPathCheckBox"
        Me.FullPathCheckBox.Size = New System.Drawing.Size(105, 17)
        Me.FullPathCheckBox.TabIndex = 4
        Me.FullPathCheckBox.Text = "Include Full Path"
        Me.FullPathCheckBox.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(304, 86)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Contains"
        '
        'SearchTextBox
        '
        Me.SearchTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SearchTextBox.Location = New System.Drawing.Point(365, 83)
        Me.SearchTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.SearchTextBox.Name = "SearchTextBox"
        Me.SearchTextBox.Size = New System.Drawing.Size(176, 20)
        Me.SearchTextBox.TabIndex = 6
        '
        'LinkValuesListBox
        '
        Me.LinkValuesListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkValuesListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkValuesListBox.FormattingEnabled = True
        Me.LinkValuesListBox.HorizontalScrollbar = True
        Me.LinkValuesListBox.ItemHeight = 15
        Me.LinkValuesListBox.Location = New System.Drawing.Point(65, 107)
        Me.LinkValuesListBox.Margin = New System.Windows.Forms.Padding(2)
        Me.LinkValuesListBox.Name = "LinkValuesListBox"
        Me.LinkValuesListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LinkValuesListBox.Size = New System.Drawing.Size(476, 349)
        Me.LinkValuesListBox.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(29, 107)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Multi-"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 124)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Select"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(34, 141)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Link"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(27, 158)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Value"
        '
        'DoneButton
        '
        Me.DoneButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoneButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DoneButton.Location = New System.Drawing.Point(485, 460)
        Me.DoneButton.Margin = New System.Windows.Forms.Padding(2)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(56, 23)
        Me.DoneButton.TabIndex = 18
        Me.DoneButton.Text = "Done"
        Me.DoneButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddButton.Location = New System.Drawing.Point(425, 460)
        Me.AddButton.Margin = New System.Windows.Forms.Padding(2)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(56, 23)
        Me.AddButton.TabIndex = 17
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'UCDBLinkFormStatusStrip
        '
        Me.UCDBLinkFormStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripStatusLabel})
        Me.UCDBLinkFormStatusStrip.Location = New System.Drawing.Point(0, 490)
        Me.UCDBLinkFormStatusStrip.Name = "UCDBLinkFormStatusStrip"
        Me.UCDBLinkFormStatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Me.UCDBLinkFormStatusStrip.Size = New System.Drawing.Size(552, 22)
        Me.UCDBLinkFormStatusStrip.TabIndex = 15
        Me.UCDBLinkFormStatusStrip.Text = "StatusStrip1"
        '
        'StripStatusLabel
        '
        Me.StripStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StripStatusLabel.Name = "StripStatusLabel"
        Me.StripStatusLabel.Size = New System.Drawing.Size(128, 17)
        Me.StripStatusLabel.Text = "ToolStripStatusLabel1"
        '
        'StatusBarLabelTimer
        '
        Me.StatusBarLabelTimer.AutoReset = False
        Me.StatusBarLabelTimer.Interval = 30000
        Me.StatusBarLabelTimer.SynchronizingObject = Me
        '
        'ShowBinsButton
        '
        Me.ShowBinsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ShowBinsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowBinsButton.Location = New System.Drawing.Point(65, 460)
        Me.ShowBinsButton.Name = "ShowBinsButton"
        Me.ShowBinsButton.Size = New System.Drawing.Size(85, 23)
        Me.ShowBinsButton.TabIndex = 16
        Me.ShowBinsButton.Text = "Show Bins"
        Me.ShowBinsButton.UseVisualStyleBackColor = True
        '
        'AddRuleButton
        '
        Me.AddRuleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddRuleButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddRuleButton.Location = New System.Drawing.Point(156, 460)
        Me.AddRuleButton.Name = "AddRuleButton"
        Me.AddRuleButton.Size = New System.Drawing.Size(85, 23)
        Me.AddRuleButton.TabIndex = 16
        Me.AddRuleButton.Text = "Add Rule"
        Me.AddRuleButton.UseVisualStyleBackColor = True
        '
        'XMLFileTextBox
        '
        Me.XMLFileTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XMLFileTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XMLFileTextBox.Location = New System.Drawing.Point(65, 110)
        Me.XMLFileTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.XMLFileTextBox.Name = "XMLFileTextBox"
        Me.XMLFileTextBox.Size = New System.Drawing.Size(416, 20)
        Me.XMLFileTextBox.TabIndex = 14
        Me.XMLFileTextBox.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(21, 87)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Format"
        Me.Label9.Visible = False
        '
        'FormatComboBox
        '
        Me.FormatComboBox.FormattingEnabled = True
        Me.FormatComboBox.Items.AddRange(New Object() {"Excel", "Word", "DocBook", "Frame", "GamePlan", "MVCExcel"})
        Me.FormatComboBox.Location = New System.Drawing.Point(65, 84)
        Me.FormatComboBox.Name = "FormatComboBox"
        Me.FormatComboBox.Size = New System.Drawing.Size(176, 21)
        Me.FormatComboBox.TabIndex = 13
        Me.FormatComboBox.SelectedIndex = 0
        Me.FormatComboBox.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(13, 113)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "XML File"
        Me.Label10.Visible = False
        '
        'BrowseButton
        '
        Me.BrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseButton.Location = New System.Drawing.Point(485, 107)
        Me.BrowseButton.Margin = New System.Windows.Forms.Padding(2)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(56, 23)
        Me.BrowseButton.TabIndex = 18
        Me.BrowseButton.Text = "Browse"
        Me.BrowseButton.UseVisualStyleBackColor = True
        Me.BrowseButton.Visible = False
        '
        'UCDBLinkForm
        '
        Me.Icon = New System.Drawing.Icon(AddInGlobalVariables.DalrefenQIconPath)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 512)
        Me.Controls.Add(Me.ShowBinsButton)
        Me.Controls.Add(Me.AddRuleButton)
        Me.Controls.Add(Me.UCDBLinkFormStatusStrip)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.DoneButton)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LinkValuesListBox)
        Me.Controls.Add(Me.SearchTextBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.FullPathCheckBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CoverageTypeListBox)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.FormatComboBox)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.XMLFileTextBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(486, 485)
        Me.Name = "UCDBLinkForm"
        Me.Text = "Select Link"
        Me.UCDBLinkFormStatusStrip.ResumeLayout(False)
        Me.UCDBLinkFormStatusStrip.PerformLayout()
        CType(Me.StatusBarLabelTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
