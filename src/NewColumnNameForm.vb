''' <summary>
''' Small dialog that asks for a new column name. Load clears the text box and both result fields;
''' OK stores the text and sets the pressed flag before closing, while Cancel only closes. After the
''' form closes, the caller reads OkPressed and NewColumnName, which returns Nothing unless OK was
''' pressed.
''' </summary>
Friend Class NewColumnNameForm
    Inherits CustomizedForm

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub ColumnNameForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ColumnNameTextBox.Text = Nothing
        _NewColumnName = Nothing
        _OkPressed = False
    End Sub

    Private Sub CancelOpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelOpButton.Click
        Me.Close()
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Try
            If String.IsNullOrEmpty(ColumnNameTextBox.Text) Then
                ' An empty box still counts as a valid answer, so pressing OK with no text yields
                ' the name "-".
                _NewColumnName = "-"
            Else
                _NewColumnName = ColumnNameTextBox.Text
            End If
            _OkPressed = True
            Me.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private _NewColumnName As String
    Public ReadOnly Property NewColumnName() As String
        Get
            If (_OkPressed = True) Then
                Return _NewColumnName
            Else
                Return Nothing
            End If
        End Get
    End Property
    Private _OkPressed As Boolean
    Public ReadOnly Property OkPressed() As Boolean
        Get
            Return _OkPressed
        End Get
    End Property
End Class
