Partial Class UCDBRuleForm
    Inherits CustomizedForm

    Private WithEvents TypeComboBox As ComboBox
    Private WithEvents Label1 As Label
    Private WithEvents DoneButton As Button
    Private WithEvents AddButton As Button
    Private WithEvents ParaLabel1 As Label
    Private WithEvents ParaLabel2 As Label
    Private WithEvents ParaLabel3 As Label
    Private WithEvents ParaLabel4 As Label
    Private WithEvents ParaLabel5 As Label
    Private WithEvents ParaLabel6 As Label
    Private WithEvents ParaLabel7 As Label
    Private WithEvents ComboBox1 As ComboBox
    Private WithEvents ComboBox2 As ComboBox
    Private WithEvents ComboBox3 As ComboBox
    Private WithEvents ComboBox4 As ComboBox
    Private WithEvents ComboBox5 As ComboBox
    Private WithEvents ComboBox6 As ComboBox
    Private WithEvents ComboBox7 As ComboBox


    Private Sub InitializeComponent()
        Me.TypeComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DoneButton = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.ParaLabel1 = New System.Windows.Forms.Label()
        Me.ParaLabel2 = New System.Windows.Forms.Label()
        Me.ParaLabel3 = New System.Windows.Forms.Label()
        Me.ParaLabel4 = New System.Windows.Forms.Label()
        Me.ParaLabel5 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ParaLabel6 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ParaLabel7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TypeComboBox
        '
        Me.TypeComboBox.FormattingEnabled = True
        Me.TypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeComboBox.Items.AddRange(New Object() {"Test Attribute", "Global Attribute", "Object Attribute", "Object Covered", "Coverage"})
        Me.TypeComboBox.Location = New System.Drawing.Point(97, 12)
        Me.TypeComboBox.Name = "TypeComboBox"
        Me.TypeComboBox.Size = New System.Drawing.Size(279, 21)
        Me.TypeComboBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Rule Category"
        '
        'DoneButton
        '
        Me.DoneButton.Location = New System.Drawing.Point(301, 277)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(75, 23)
        Me.DoneButton.TabIndex = 3
        Me.DoneButton.Text = "Done"
        Me.DoneButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(220, 277)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(75, 23)
        Me.AddButton.TabIndex = 4
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'ParaLabel1
        '
        Me.ParaLabel1.AutoSize = True
        Me.ParaLabel1.Location = New System.Drawing.Point(12, 48)
        Me.ParaLabel1.Name = "ParaLabel1"
        Me.ParaLabel1.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel1.TabIndex = 5
        Me.ParaLabel1.Text = "ParaLabel1"
        '
        'ParaLabel2
        '
        Me.ParaLabel2.AutoSize = True
        Me.ParaLabel2.Location = New System.Drawing.Point(12, 81)
        Me.ParaLabel2.Name = "ParaLabel2"
        Me.ParaLabel2.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel2.TabIndex = 6
        Me.ParaLabel2.Text = "ParaLabel2"
        '
        'ParaLabel3
        '
        Me.ParaLabel3.AutoSize = True
        Me.ParaLabel3.Location = New System.Drawing.Point(12, 114)
        Me.ParaLabel3.Name = "ParaLabel3"
        Me.ParaLabel3.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel3.TabIndex = 7
        Me.ParaLabel3.Text = "ParaLabel3"
        '
        'ParaLabel4
        '
        Me.ParaLabel4.AutoSize = True
        Me.ParaLabel4.Location = New System.Drawing.Point(12, 147)
        Me.ParaLabel4.Name = "ParaLabel4"
        Me.ParaLabel4.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel4.TabIndex = 8
        Me.ParaLabel4.Text = "ParaLabel4"
        '
        'ParaLabel5
        '
        Me.ParaLabel5.AutoSize = True
        Me.ParaLabel5.Location = New System.Drawing.Point(12, 180)
        Me.ParaLabel5.Name = "ParaLabel5"
        Me.ParaLabel5.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel5.TabIndex = 9
        Me.ParaLabel5.Text = "ParaLabel5"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(97, 45)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox1.TabIndex = 10
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(97, 78)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox2.TabIndex = 11
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(97, 111)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox3.TabIndex = 12
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(97, 144)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox4.TabIndex = 13
        '
        'ComboBox5
        '
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(97, 177)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox5.TabIndex = 14
        '
        'ParaLabel6
        '
        Me.ParaLabel6.AutoSize = True
        Me.ParaLabel6.Location = New System.Drawing.Point(12, 213)
        Me.ParaLabel6.Name = "ParaLabel6"
        Me.ParaLabel6.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel6.TabIndex = 15
        Me.ParaLabel6.Text = "ParaLabel6"
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Location = New System.Drawing.Point(97, 210)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox6.TabIndex = 16
        '
        'ComboBox7
        '
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Location = New System.Drawing.Point(97, 243)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(279, 21)
        Me.ComboBox7.TabIndex = 17
        '
        'ParaLabel7
        '
        Me.ParaLabel7.AutoSize = True
        Me.ParaLabel7.Location = New System.Drawing.Point(12, 246)
        Me.ParaLabel7.Name = "ParaLabel7"
        Me.ParaLabel7.Size = New System.Drawing.Size(61, 13)
        Me.ParaLabel7.TabIndex = 18
        Me.ParaLabel7.Text = "ParaLabel7"
        '
        'UCDBRuleForm
        '
        Me.Icon = New System.Drawing.Icon(AddInGlobalVariables.DalrefenQIconPath)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 312)
        Me.MaximizeBox = False
        Me.Controls.Add(Me.ParaLabel7)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.ComboBox6)
        Me.Controls.Add(Me.ParaLabel6)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ParaLabel5)
        Me.Controls.Add(Me.ParaLabel4)
        Me.Controls.Add(Me.ParaLabel3)
        Me.Controls.Add(Me.ParaLabel2)
        Me.Controls.Add(Me.ParaLabel1)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.DoneButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TypeComboBox)
        Me.Name = "UCDBRuleForm"
        Me.Text = "Add Rule"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
