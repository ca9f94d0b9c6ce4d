' A dialog collects a test plan name, the path of an existing UCDB file and two colors, and passes
' them to its caller only after OK passes validation. Load seeds the fields and controls from
' global defaults and a generated name. The color buttons set each color box's BackColor, which is
' the value OK captures. OkButton_Click validates, copies control values into the private fields,
' sets the flag and closes. The read-only properties return those fields only while that flag is
' set, and every handler sends exceptions to the shared handler with the same dialog message.
Imports System.Diagnostics.CodeAnalysis
Imports System.IO
Imports System.Runtime.InteropServices

<ComVisibleAttribute(False)>
Partial Friend Class ImportTPForm
    ''' <summary>
    ''' These hold the values captured when OK succeeds; before that they hold only load-time
    ''' defaults, and the properties hide them.
    ''' </summary>
    Private _TestPlanSheetName As String
    Private _UCDBFilePath As String
    ''' <summary>
    ''' Gates every property below, so it must be set only after all fields have been copied.
    ''' </summary>
    Private _OkPressed As Boolean
    Private _ColorOne As System.Drawing.Color
    Private _ColorTwo As System.Drawing.Color

    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode", Justification:="Called from InitializeComponent")>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The message stays on the label until TPNameTextBox_TextChanged sees a valid length and
    ''' clears it.
    ''' </summary>
    Private Sub ReportError(ByVal ErrorMsg As String)
        ErrorStatusLabel.Text = ErrorMsg
    End Sub

    ''' <summary>
    ''' Clears any typed text, because the chosen color lives in BackColor, not in Text.
    ''' </summary>
    Private Sub ColorOneTextBox_KeyPressed(sender As Object, e As KeyPressEventArgs) Handles ColorOneTextBox.KeyPress
        Try
            ColorOneTextBox.Text = ""
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    Private Sub ColorTwoTextBox_KeyPressed(sender As Object, e As KeyPressEventArgs) Handles ColorTwoTextBox.KeyPress
        Try
            ColorTwoTextBox.Text = ""
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    ''' <summary>
    ''' The current BackColor is passed as the starting choice, and the result becomes the color OK
    ''' will capture.
    ''' </summary>
    Private Sub ColorOneButton_Click(sender As Object, e As EventArgs) Handles ColorOneButton.Click
        Try
            ColorOneTextBox.BackColor = GUISupport.SelectColor(ColorOneTextBox.BackColor)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    Private Sub ColorTwoButton_Click(sender As Object, e As EventArgs) Handles ColorTwoButton.Click
        Try
            ColorTwoTextBox.BackColor = GUISupport.SelectColor(ColorTwoTextBox.BackColor)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    ''' <summary>
    ''' Resetting _OkPressed makes every property return Nothing until OK succeeds again.
    ''' </summary>
    Private Sub ImportTPForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            _OkPressed = False
            _ColorOne = AddInGlobalVariables.ColorOneDefault
            _ColorTwo = AddInGlobalVariables.ColorTwoDefault
            ' Setting the textbox text raises TextChanged, so the generated name is length-checked
            ' at once.
            _TestPlanSheetName = GUISupport.NewTPName()
            TPNameTextBox.Text = _TestPlanSheetName
            UCDBFilePathTextBox.Text = ""
            ColorOneTextBox.BackColor = AddInGlobalVariables.ColorOneDefault
            ColorTwoTextBox.BackColor = AddInGlobalVariables.ColorTwoDefault
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Try
            ' Checks run in order (name, then path, then existence); the first failure shows a
            ' message box and leaves the dialog open with _OkPressed still False.
            If TPNameTextBox.Text = "" Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.invalid_test_plan_name), MsgBoxStyle.Critical, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Value))
                Exit Sub
            End If

            If UCDBFilePathTextBox.Text = "" Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.invalid_ucdb_file_path), MsgBoxStyle.Critical, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_Value))
                Exit Sub
            End If

            If Not File.Exists(UCDBFilePathTextBox.Text) Then
                MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.file_does_not_exist, UCDBFilePathTextBox.Text), MsgBoxStyle.Critical, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Invalid_File))
                Exit Sub
            End If

            ' Values are copied only after all checks pass, and the flag is set before Close so
            ' the caller reads True.
            _TestPlanSheetName = TPNameTextBox.Text
            _UCDBFilePath = UCDBFilePathTextBox.Text
            _ColorOne = ColorOneTextBox.BackColor
            _ColorTwo = ColorTwoTextBox.BackColor
            _OkPressed = True
            Me.Close()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    ''' <summary>
    ''' Closes without setting _OkPressed, so the caller sees Ok as False and the properties return
    ''' Nothing.
    ''' </summary>
    Private Sub CancelOpButton_Click(sender As Object, e As EventArgs) Handles CancelOpButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        Try
            UCDBFilePathTextBox.Text = GeneralSupportFunctions.OpenFile("UCDB files (*.ucdb)|*.ucdb|All files (*.*)|*.*")
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.import_TP_dialog_exception))
        End Try

    End Sub

    ''' <summary>
    ''' If MaximumSheetNameLen were 31, typing a 32nd character disables OK and shows the error;
    ''' deleting one character re-enables OK and clears the label.
    ''' </summary>
    Private Sub TPNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles TPNameTextBox.TextChanged
        If TPNameTextBox.Text.Length > AddInGlobalVariables.MaximumSheetNameLen Then
            ReportError(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.testplan_name_exceeds_MximumSheetNameLen_characters))
            OkButton.Enabled = False
        Else
            OkButton.Enabled = True
            ErrorStatusLabel.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing until OK succeeds, so a cancelled dialog yields no path.
    ''' </summary>
    ReadOnly Property UCDBFileFullPath As String
        Get
            If _OkPressed Then
                Return _UCDBFilePath
            Else
                Return Nothing
            End If
        End Get
    End Property

    ReadOnly Property TestPlanName As String
        Get
            If _OkPressed Then
                Return _TestPlanSheetName
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Color is a value type, so Return Nothing gives the default empty Color rather than a null
    ''' reference.
    ''' </summary>
    ReadOnly Property Color1 As System.Drawing.Color
        Get
            If _OkPressed Then
                Return _ColorOne
            Else
                Return Nothing
            End If
        End Get
    End Property

    ReadOnly Property Color2 As System.Drawing.Color
        Get
            If _OkPressed Then
                Return _ColorTwo
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Callers should check this first, since the other properties return Nothing or an empty Color
    ''' when the dialog was not confirmed.
    ''' </summary>
    ReadOnly Property Ok As Boolean
        Get
            Return _OkPressed
        End Get
    End Property
End Class
