''' <summary>
''' Collects a name for a new tab and reports whether the user confirmed it. OK checks the text
''' length against AddInGlobalVariables.MaximumSheetNameLen, then stores the name, sets the
''' confirmed flag and closes. Cancel clears both. Load resets them, so the form starts blank each
''' time it is shown. Callers read OkPressed and NewTabName after the form closes.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class NewTabForm

    Private _NewTabName As String
    Private _OkPressed As Boolean
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub CancelOpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelOpButton.Click
        Me._NewTabName = Nothing
        Me._OkPressed = False
        Me.Close()
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' A name that is too long shows an error and leaves the form open for editing, with
        ' nothing stored.
        If Me.TabNameTextBox.Text.Length > AddInGlobalVariables.MaximumSheetNameLen Then
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.testplan_name_exceeds_MximumSheetNameLen_characters, Nothing, Nothing, Nothing), MsgBoxStyle.Critical, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Operation_Failed))
            Exit Sub
        End If
        Me._NewTabName = Me.TabNameTextBox.Text
        Me._OkPressed = True
        Me.Close()
    End Sub

    Private Sub NewTabForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TabNameTextBox.Text = Nothing
        Me._NewTabName = Nothing
        Me._OkPressed = False
    End Sub

    Public ReadOnly Property NewTabName() As String
        Get
            ' Returns Nothing unless OK succeeded, so a cancelled or closed dialog never hands
            ' back a name.
            If Me._OkPressed Then Return Me._NewTabName
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property OkPressed As Boolean
        Get
            Return Me._OkPressed
        End Get
    End Property
End Class
