' Lets the user view and edit the add-in settings: a bitmask of option flags plus three text
' values (the XML files path, the optional INI file path and extra xml2ucdb command-line options),
' all kept in AddInGlobalVariables. On load, the controls are filled from those shared values. OK
' rebuilds the values from the controls, writes them to the tool's registry key, calls
' AddInManagment.UpdateSettingsVar and closes the form. Cancel closes without touching the shared
' values. Every handler sends any exception to ExceptionHandler with the same settings-dialog
' message.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports Statements "

Imports System.Windows.Forms
Imports System.Runtime.InteropServices

#End Region

''' <summary>Implements form to edit the settings</summary>
<ComVisible(False)> _
Friend Class SettingsEditorForm
    Inherits CustomizedForm

#Region "        Class constructor. "


    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "         Form event handler. "

    ''' <summary>
    ''' Nothing is written here, so any edits are dropped; the shared values only change in
    ''' OkButton_Click.
    ''' </summary>
    Private Sub CancelOpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelOpButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.settings_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

#Region "  'Form load event hanlder  "

    Private Sub SettingsEditorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The two radio buttons share a single flag: the non-interactive choice is stored as
            ' INTERACTIVE_VALIDATE being absent, so exactly one of them is checked on load.
            If CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.INTERACTIVE_VALIDATE) Then
                Me.InteractiveValidationRadioButton.Checked = True
            Else
                Me.NonInterActiveRadioButton.Checked = True
            End If
            ' Each checkbox masks its own flag out of the bitmask; any nonzero result converts to
            ' True. For example, a value holding CODE_COVERAGE and AUTOSIZE_COLUMN checks only
            ' those two boxes.
            Me.AssertionCoverageCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.ASSERTION_COVERAGE)
            Me.FunctionalCoverageCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.FUNCTIONAL_COVERAGE)
            Me.CodeCoverageCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.CODE_COVERAGE)
            Me.AutoSizeColumnCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.AUTOSIZE_COLUMN)
            Me.AutoColorTPCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.AUTO_COLOR_TP)
            Me.CreateCoverageItemCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.CREATE_GENERIC_COVERAGEItem)
            Me.TpTitleCheckBox.Checked = CBool(AddInGlobalVariables.Settings And AddInGlobalVariables.SettingsFlag.USE_TP_TITLE)

            ' The text boxes show the stored strings as they are, including the quoted,
            ' comma-separated list built by XMLPathBrowseButton_Click.
            Me.XMLPathTextBox.Text = AddInGlobalVariables.ChildXMLFilesPath
            Me.INIPathTextBox.Text = AddInGlobalVariables.Customizedxml2ucdbIniFilePath
            Me.AddOptionsTextBox.Text = AddInGlobalVariables.xml2ucdbAddOptions
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.settings_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

#End Region

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Try

            ' The bitmask is rebuilt from NO_SETTING instead of being updated, so only the boxes
            ' checked now contribute and each flag is added at most once; a box unchecked since
            ' load simply drops its flag.
            AddInGlobalVariables.Settings = AddInGlobalVariables.SettingsFlag.NO_SETTING
            'Set the setting flag
            If Me.InteractiveValidationRadioButton.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.INTERACTIVE_VALIDATE
            End If
            If Me.AssertionCoverageCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.ASSERTION_COVERAGE
            End If
            If Me.FunctionalCoverageCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.FUNCTIONAL_COVERAGE
            End If
            If Me.CodeCoverageCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.CODE_COVERAGE
            End If
            If Me.AutoSizeColumnCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.AUTOSIZE_COLUMN
            End If
            If Me.AutoColorTPCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.AUTO_COLOR_TP
            End If
            If Me.CreateCoverageItemCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.CREATE_GENERIC_COVERAGEItem
            End If
            If Me.TpTitleCheckBox.Checked Then
                AddInGlobalVariables.Settings += AddInGlobalVariables.SettingsFlag.USE_TP_TITLE
            End If

            AddInGlobalVariables.ChildXMLFilesPath = Me.XMLPathTextBox.Text     'Set the path to the XML files
            AddInGlobalVariables.Customizedxml2ucdbIniFilePath = Me.INIPathTextBox.Text 'Set path to the optional INI file
            'Replace any CRLF with CR which will translate in space character in the batch file
            AddInGlobalVariables.xml2ucdbAddOptions = Me.AddOptionsTextBox.Text.Replace(vbLf, " ") 'Set additional options for the xml2ucdb command line

            ' The registry values are written from the shared variables just set above, so the
            ' registry and the in-memory settings hold the same data.
            Dim ExcelRegKey As Microsoft.Win32.RegistryKey = AddInManagment.OpenDalrefenAddInReg(True)   'Create or open the tool registry key 
            'Store the settings into the registry
            SetKeyValue(ExcelRegKey, "Settings", AddInGlobalVariables.Settings, Microsoft.Win32.RegistryValueKind.DWord) 'Store the settings flag
            SetKeyValue(ExcelRegKey, "ChildXMLFilesPath", AddInGlobalVariables.ChildXMLFilesPath, Microsoft.Win32.RegistryValueKind.String)   'Store the path to XML file location
            SetKeyValue(ExcelRegKey, "xml2ucdbIniFilePath", AddInGlobalVariables.Customizedxml2ucdbIniFilePath, Microsoft.Win32.RegistryValueKind.String) 'Store the path to optional xml2ucdb INI file
            SetKeyValue(ExcelRegKey, "AddOptions", AddInGlobalVariables.xml2ucdbAddOptions, Microsoft.Win32.RegistryValueKind.String) 'Store additional options for xml2ucdb command line
            ' The key is closed after all four writes and before UpdateSettingsVar runs. If any
            ' earlier step throws, Me.Close is skipped and the dialog stays open after the error
            ' is reported.
            CloseRegKey(ExcelRegKey)

            AddInManagment.UpdateSettingsVar()
            Me.Close()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.settings_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub XMLPathBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XMLPathBrowseButton.Click
        Try
            Dim SelectPathDialog As New FolderBrowserDialog
            SelectPathDialog.Description = "Select Path to XML files"
            If SelectPathDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then 'Browse for the path
                ' Each chosen folder is quoted and appended after a comma, never replacing earlier
                ' entries. For example, choosing C:\Data on an empty box gives "C:\Data", and then
                ' choosing C:\More gives "C:\Data","C:\More". If the dialog is cancelled, the text
                ' is left unchanged.
                Dim DirName As String = """" & SelectPathDialog.SelectedPath & """"

                If String.IsNullOrEmpty(XMLPathTextBox.Text) Then
                    XMLPathTextBox.Text = DirName
                Else
                    XMLPathTextBox.Text = XMLPathTextBox.Text & "," & DirName
                End If
            End If

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.settings_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub INIPathBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles INIPathBrowseButton.Click
        Try
            ' Unlike the XML path, the INI path holds a single entry, so whatever OpenFile returns
            ' replaces the whole box.
            Me.INIPathTextBox.Text = OpenFile("INI files (*.ini)|*.ini|All files (*.*)|*.*")
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.settings_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub
#End Region

End Class
