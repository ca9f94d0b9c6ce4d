Partial Class NewTabForm
    Inherits CustomizedForm

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CancelOpButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabNameTextBox = New System.Windows.Forms.TextBox()
        Me.CancelOpButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "New Tab Name"
        '
        'TabNameTextBox
        '
        Me.TabNameTextBox.Location = New System.Drawing.Point(100, 6)
        Me.TabNameTextBox.Name = "TabNameTextBox"
        Me.TabNameTextBox.Size = New System.Drawing.Size(172, 20)
        Me.TabNameTextBox.TabIndex = 1
        '
        'CancelOpButton
        '
        Me.CancelOpButton.Location = New System.Drawing.Point(197, 32)
        Me.CancelOpButton.Name = "CancelOpButton"
        Me.CancelOpButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelOpButton.TabIndex = 2
        Me.CancelOpButton.Text = "Cancel"
        Me.CancelOpButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(116, 32)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'NewTabForm
        '
        Me.Icon = New System.Drawing.Icon(AddInGlobalVariables.DalrefenQIconPath)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 61)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelOpButton)
        Me.Controls.Add(Me.TabNameTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Name = "NewTabForm"
        Me.Text = "Add New Tab"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
