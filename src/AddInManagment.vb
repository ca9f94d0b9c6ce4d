' Builds the add-in's runtime configuration from the Windows registry and the install folder.
' GetRegistryDataToVar picks a cache folder under the public profile, reads the add-in key through
' OpenDalrefenAddInReg, derives support file paths from InstallDir, and lists the xml2ucdb version
' folders. It ends by calling UpdateSettingsVar, which turns the Settings bit mask into one enable
' flag per coverage type through GetCoverageTypeMask. All results go into shared module-level
' variables that other code reads later.
Imports System.IO
Imports Microsoft.Win32

Module AddInManagment
    Private Function DoesCommandBarExist(ByVal CommandBarName As String) As Boolean
        'This function checks to see if the same command bar was already added

        For Each cmbar As Microsoft.Office.Core.CommandBar In ExcelApplication.CommandBars
            If cmbar.Name = CommandBarName Then
                ' The loop returns at the first command bar whose name matches, so later bars are
                ' never checked.
                DoesCommandBarExist = True
                Exit Function
            End If
        Next
        DoesCommandBarExist = False
    End Function

    Private Function GetCoverageTypeMask(CoverageType As String) As SettingsFlag
        ' Several coverage names share one category bit, so the mask only enables or disables a
        ' whole group, never a single type.
        Select Case CoverageType
            Case "Assertion"
                GetCoverageTypeMask = SettingsFlag.ASSERTION_COVERAGE
            Case "Branch", "Condition", "Expression", "FSM", "Toggle"
                GetCoverageTypeMask = SettingsFlag.CODE_COVERAGE
            Case "CoverGroup", "CoverPoint", "Cross", "Directive", "DU", "Instance", "Test"
                GetCoverageTypeMask = SettingsFlag.FUNCTIONAL_COVERAGE
            Case Else
                ' Any unknown name gets mask 0, so ANDing it with Settings is always 0 and that
                ' coverage type is disabled.
                GetCoverageTypeMask = 0
        End Select
    End Function

    Public Function OpenDalrefenAddInReg(Writeable As Boolean) As Microsoft.Win32.RegistryKey
        OpenDalrefenAddInReg = OpenCurrentUserReg("SOFTWARE\MiroTra\Dalrefen Testplan Tracking Excel AddIn\", Writeable)
        ' A key missing under the current user falls back to the same path under the local machine
        ' hive, so per-user values override machine-wide ones.
        If OpenDalrefenAddInReg Is Nothing Then
            OpenDalrefenAddInReg = OpenLocalMachineRegKey("SOFTWARE\MiroTra\Dalrefen Testplan Tracking Excel AddIn\", Writeable)
        End If
    End Function

    Public Sub GetRegistryDataToVar()
        Dim DalrefenAddInReg As RegistryKey
        Dim ProfList As RegistryKey

        'Updating tmp path to be based on the user profile and make is to the public folder by default
        ProfList = OpenLocalMachineRegKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion\ProfileList", False)
        Dim PublicDoc As String = GetKeyValue(ProfList, "Public")
        CloseRegKey(ProfList)
        ' If the profile list has no Public entry, the cache falls back to the root of the system
        ' drive.
        If String.IsNullOrEmpty(PublicDoc) Then
            TmpPath = GetEnvVariable("SystemDrive") + "\DrabeTraCache"
        Else
            TmpPath = PublicDoc + "\DrabeTraCache"
        End If
        If Not Directory.Exists(TmpPath) Then
            Directory.CreateDirectory(TmpPath)
        End If

        'Accessing the Registry to retrieve default values
        DalrefenAddInReg = OpenDalrefenAddInReg(False)
        ' A missing key still leaves the add-in usable: the paths are cleared and Settings and
        ' DefaultUCDBVer get built-in fallback numbers.
        If DalrefenAddInReg Is Nothing Then
            MsgBox("Could not open DrabeTra Registry key.", MsgBoxStyle.Critical, "Registry Error")
            InstallDir = Nothing
            ChildXMLFilesPath = Nothing
            Customizedxml2ucdbIniFilePath = Nothing
            Settings = 159
            DefaultUCDBVer = 5
        Else
            InstallDir = GetKeyValue(DalrefenAddInReg, "InstallDir")
            ChildXMLFilesPath = GetKeyValue(DalrefenAddInReg, "ChildXMLFilesPath")
            Customizedxml2ucdbIniFilePath = GetKeyValue(DalrefenAddInReg, "xml2ucdbIniFilePath")
            Settings = GetIntKeyValue(DalrefenAddInReg, "Settings")
            DefaultUCDBVer = GetIntKeyValue(DalrefenAddInReg, "DefaultUCDBVer")
            xml2ucdbAddOptions = GetKeyValue(DalrefenAddInReg, "AddOptions")
            CloseRegKey(DalrefenAddInReg)
        End If

        'Reading xml2ucdb versions
        xml2ucdbPaths = Nothing
        xml2ucdbVersions = Nothing
        ' An empty InstallDir or one that does not exist clears every derived path, so later code
        ' must check these for Nothing.
        If String.IsNullOrEmpty(InstallDir) Or Not Directory.Exists(InstallDir) Then
            ucdbDataPath = Nothing
            XMLMarkUpFilePath = Nothing
            DalrefenQImagePath = Nothing
            DalrefenQIconPath = Nothing
            HelpFilePath = Nothing
            xml2ucdbVersions = Nothing
        Else
            Dim supportfilesPath As String = InstallDir + "\supportfiles\"
            Dim xml2ucdbPath As String = supportfilesPath + "\xml2ucdb\"
            HelpFilePath = InstallDir + "dalrefen_vm_excel_addin.pdf"
            ucdbDataPath = supportfilesPath + "ucdbdata.exe"
            XMLMarkUpFilePath = supportfilesPath + "markup.xml"
            DalrefenQImagePath = supportfilesPath + "questaq.png"
            DalrefenQIconPath = supportfilesPath + "q.ico"

            ' Each subfolder is one xml2ucdb version, and the two arrays stay parallel: the folder
            ' name and its full path share an index. If the xml2ucdb folder is missing,
            ' GetDirectories throws, and the exception reaches the caller.
            For Each folder In Directory.GetDirectories(xml2ucdbPath)
                AddToStrDynamicArray(Path.GetFileName(folder), xml2ucdbVersions)
                AddToStrDynamicArray(folder, xml2ucdbPaths)
            Next
        End If
        ' This must run after Settings is assigned above, because the enable flags are derived
        ' from it.
        UpdateSettingsVar()
    End Sub

    Public Sub UpdateSettingsVar()
        Dim i As Integer
        'Updating the settings variables according to the options selected in the new testplan dialog box form

        'Enable the coverage types according to the coverage type settings
        ReDim CoverageTypesEnable(UBound(CoverageTypes))
        For i = 0 To UBound(CoverageTypesEnable)
            ' For example, if CoverageTypes(i) is "Toggle", the mask is CODE_COVERAGE, and the
            ' flag is True only when that bit is set in Settings.
            CoverageTypesEnable(i) = (Settings And GetCoverageTypeMask(CoverageTypes(i))) <> 0
        Next i

    End Sub

End Module
