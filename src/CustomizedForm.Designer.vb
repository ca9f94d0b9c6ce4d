Option Explicit On
Option Infer Off
Partial Public Class CustomizedForm
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CustomizedForm
        '
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Name = "CustomizedForm"
        Me.ResumeLayout(False)

    End Sub

End Class
