Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Windows.Forms

Partial Module MenuEvents


    ''' <summary>
    ''' Creates a new test plan based on user inputs
    ''' </summary>
    Public Sub CreateNewTestPlanEvent()
        ' Each menu handler catches every exception and hands it to ExceptionHandler, so a failure
        ' ends only that action and does not reach Excel.
        Try
            createTP.CreateNewTestPlan()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Creates a new test plan from an existing UCDB file,
    ''' based on user inputs
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateTPFromUCDBEvent()
        Try
            ImportTP.ImportTPFromUCDB()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the current test plan to a user specified XML file
    ''' </summary>
    Public Sub ExportToXMLEvent()
        Try
            Dim TP As String
            Dim TPName As String
            Dim XmlFile As String
            Dim TPValidateResult As Boolean

            TP = GetActiveSheetName()

            ''  Validate that current sheet is test plan sheet.
            ''  Validate that current sheet is the first tab.
            TPValidateResult = ValidateBeforeExport(TP, "XML")

            ''  Return from this sub if validation fails. Errors are reported
            ''  by validation sub.
            If (Not TPValidateResult) Then
                Exit Sub
            End If

            ''  Perform xml file save operation.
            XmlFile = SaveFile("XML File (*.xml)|*.xml", 1)

            ''  XmlFile equals no string if Cancel button in dialog box is selected 
            ''  or if text box in the dialog box is empty when OK button is selected.
            ''  Return from this sub because there is nothing to do 
            If (String.IsNullOrEmpty(XmlFile)) Then
                Exit Sub
            End If

            ''  Perform the export operation.
            TPName = GetTabDetails(TP).TPName
            ExportToXML(XmlFile, TPName, False)

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the current test plan to a ucdb file
    ''' </summary>
    Public Sub ExportToUCDBEvent()
        Dim TP As String
        Dim TPName As String
        Dim xml2ucdbFilePath As String
        Dim tmpTestplanXmlFilePath As String
        Dim TPValidateResult As Boolean
        ' SelectUCDBversion is a 1-based index into the dialog filters built by FilterStr, which
        ' follow the order of xml2ucdbVersions. After SaveFile, a changed value is taken as the
        ' filter the user picked.
        Dim SelectUCDBversion As Integer = DefaultUCDBVer
        Dim customizedXML2UCDBFilePath As String
        
        Try
            TP = GetActiveSheetName()

            ''  Validate that current sheet is test plan sheet.
            ''  Validate that current sheet is the first tab.
            If (Not LocateTestPlan(TP, True)) Then
                Exit Sub
            End If

            ''  Validate that current sheet is test plan sheet.
            ''  Validate that current sheet is the first tab.
            TPValidateResult = ValidateBeforeExport(TP, "UCDB")

            ''  Return from this sub if validation fails. Errors are reported
            ''  by validation sub.
            If (Not TPValidateResult) Then
                Exit Sub
            End If

            ' Display a file dialog to locate the ucdb file to export to.
            ' The user may change the default version of the ucdb file.
            xml2ucdbFilePath = SaveFile(FilterStr("UCDB File", ".ucdb", xml2ucdbVersions), SelectUCDBversion)

            ' If the user changed the version then we need to update the default version in
            ' the registry.
            If (SelectUCDBversion <> DefaultUCDBVer) Then
                DefaultUCDBVer = SelectUCDBversion
                Dim regKey As RegistryKey = OpenDalrefenAddInReg(True)
                SetKeyValue(regKey, "DefaultUCDBVer", DefaultUCDBVer, RegistryValueKind.DWord)
                CloseRegKey(regKey)
            End If

            ' xml2ucdbFilePath equals no string if cancel is pressed
            ' Return from this sub because there is nothing to do 
            If (String.IsNullOrEmpty(xml2ucdbFilePath)) Then
                Exit Sub
            End If

            TPName = GetTabDetails(TP).TPName

            ' FileNameAppendNum turns this into tmp1.xml, tmp2.xml and so on when earlier names
            ' exist, so a leftover file is not reused.
            tmpTestplanXmlFilePath = TmpPath & "\tmp.xml"

            FileNameAppendNum(tmpTestplanXmlFilePath)

            ' The xml2ucdb executable attempts to find data in the exported XML, using the specified testplan name as the key.
            ' The testplan names in both may differ in case.
            ' In order to avoid a silent conversion failure, the exported testplan name will always be set to the same name
            ' as the testplan name specified to xml2ucdb.
            ' This discrepancy was reported in pr 97812.
            ExportToXML(tmpTestplanXmlFilePath, TPName, True)

            ' The export's success is judged only by the file existing afterwards.
            If (IO.File.Exists(tmpTestplanXmlFilePath) = False) Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.can_not_export_testplan_xml, Nothing, Nothing, Nothing), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, GetErrorTitle(ErrorMsgTitleEnum.Export_Testplan_Failure))
                Exit Sub
            End If

            ' check if there is a customized xml2ucdb.ini file
            ' If so, we will pass it to the xml2ucdb executable
            ' Otherwise, the default xml2ucdb.ini will be used by the xml2ucdb executable
            If (String.IsNullOrEmpty(Customizedxml2ucdbIniFilePath)) Then
                customizedXML2UCDBFilePath = Nothing
            Else
                customizedXML2UCDBFilePath = Customizedxml2ucdbIniFilePath
            End If

            ' The -1 converts the 1-based filter index to the 0-based entries of xml2ucdbPaths and
            ' xml2ucdbVersions, so both arrays must stay in filter order. For example, filter 2
            ' uses xml2ucdbPaths(1).
            ExportToUCDB(xml2ucdbFilePath, xml2ucdbPaths(SelectUCDBversion - 1), customizedXML2UCDBFilePath, tmpTestplanXmlFilePath, TmpPath, xml2ucdbVersions(SelectUCDBversion - 1), TPName)

            If IO.File.Exists(tmpTestplanXmlFilePath) Then
                IO.File.Delete(tmpTestplanXmlFilePath)
            End If


        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try

    End Sub



    ''' <summary>
    ''' Removes coverage data from test plan
    ''' </summary>
    Public Sub RemoveCoverageEvent()
        Try
            ' Screen updating is restored in the Finally block, which also runs after Exit Sub and
            ' after GoTo Cleanup.
            SetExcelScreenUpdating(False)
            Dim tabData As New TestplanSupport.TabDataT
            Dim CurrentSheet As String
            Dim TPName As String
            Dim CoverageColumnPos, ObjectsColumnPos As Integer

            CurrentSheet = GetActiveSheetName()
            tabData = GetTabDetails(CurrentSheet)

            ''Move to first tab if necesary
            ''  Validate that current sheet is test plan sheet.
            ''  Validate that current sheet is the first tab.
            TPName = tabData.TPName
            ' TabNum 0 is the first tab. The loop below advances it one tab at a time.
            tabData.TabNum = 0
            If (Not LocateTestPlan(TPName, True)) Then
                GoTo Cleanup
            End If

            ' Columns are looked up once on the active sheet and reused for every tab, so all tabs
            ' must keep Coverage and Objects in the same columns. FindColumnNumber gives -1 when a
            ' header is absent.
            CoverageColumnPos = FindColumnNumber(CurrentSheet, "Coverage", TPStartRow)
            ObjectsColumnPos = FindColumnNumber(CurrentSheet, "Objects", TPStartRow)
            ' Only both columns missing is an error. A single missing column is skipped by the
            ' greater-than-zero checks below.
            If (CoverageColumnPos = -1 And _
                ObjectsColumnPos = -1) Then
                ' No Coverage/Objects columns, no information to remove.  
                MsgBox(GetErrorMsg(ErrorMsgEnum.can_not_locate_coverage_object_column, Nothing, Nothing, Nothing), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, GetErrorTitle(ErrorMsgTitleEnum.Coverage_Removal_Error))
                GoTo Cleanup
            End If

            Do While (TPName <> Nothing)
                Dim RowIndex As Long
                ' Only rows below the header are cleared. The header row and the rows above it are
                ' left untouched.
                For RowIndex = TPStartRow + 1 To TPLastRow
                    If CoverageColumnPos > 0 Then
                        SetCellValue(TPName, RowIndex, CoverageColumnPos, "")
                    End If
                    If ObjectsColumnPos > 0 Then
                        SetCellValue(TPName, RowIndex, ObjectsColumnPos, "")
                    End If
                Next

                'Move to next tab if exists, else exit
                tabData.TabNum += 1
                TPName = GetTabName(tabData)
                ' If there is no further tab, or one cannot be located, the loop ends through
                ' Cleanup.
                If (Not LocateTestPlan(TPName, False)) Then
                    GoTo Cleanup
                End If

            Loop

            Exit Sub
' The label sits inside the Try, so GoTo Cleanup leaves the block normally and the Finally block
' still runs.
Cleanup:
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        Finally
            SetExcelScreenUpdating(True)
        End Try
    End Sub

    ''' <summary>
    ''' Create new UCDB link on this testplan
    ''' If a link already exists, user will prompted to remove the link
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateUCDBLinkEvent()
        Dim UCDBLink As New UCDBLinkRecord
        Dim TP As String
        Dim TPName As String

        Try
            TP = GetActiveSheetName()

            ''  Validate that current sheet is test plan sheet.
            ''  Validate that current sheet is the first tab.
            If (Not LocateTestPlan(TP, True)) Then
                Exit Sub
            End If

            TPName = GetTabDetails(TP).TPName

            'Remove existing link if found, unless user decided otherwise 
            If (UCDBLink.GetUCDBLinkRecord(TPName)) Then
                Dim PromptMsg As String
                Dim RemoveUCDBLink As Boolean
                PromptMsg = "This Test Plan is already linked to: " & vbNewLine & UCDBLink.UCDBFilePath & vbNewLine & _
                    "Do you want to remove this link?"
                RemoveUCDBLink = (MsgBox(PromptMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Information, _
                                         "Remove Link Connection") = MsgBoxResult.Yes)
                If (RemoveUCDBLink = False) Then
                    ' Abort
                    Exit Sub
                End If
            End If
            UCDBLink.AddUCDBLinkRecord(TPName)

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the ucdb link from the current testplan
    ''' (if it exists)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveUCDBLinkEvent()
        Dim TP As String
        Dim TPName As String

        Try
            TP = GetActiveSheetName()
            TPName = GetTabDetails(TP).TPName
            UCDBLinkRecord.RemoverUCDBLinkData(TPName, True)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the current test plan
    ''' </summary>
    Public Sub ValidateTestPlanEvent()
        Try
            ' INTERACTIVE_VALIDATE selects the interactive validator. Every other bit is ignored
            ' here.
            If ((Settings And SettingsFlag.INTERACTIVE_VALIDATE) <> 0) Then
                TPValidate.ValidateInterActive(GetActiveSheetName())
            Else
                TPValidate.ValidateNonInterActive(GetActiveSheetName())
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Human readable help for the user
    ''' </summary>
    Public Sub HelpEvent()
        Try
            ' If the file exists, this starts the help viewer, if not, tell the user
            ' so he's not left wondering what just happened.
            If (IO.File.Exists(HelpFilePath) = True) Then
                ' Process.Start with a document path opens the file in the application associated
                ' with its type.
                System.Diagnostics.Process.Start(HelpFilePath)
            Else
                MsgBox("Could not locate help files.", MsgBoxStyle.Information, "Error")
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    Public Sub SettingsEvent()
        Try
            ' Opens customization form
            Dim formObj As SettingsEditorForm
            formObj = New SettingsEditorForm()
            ' ShowDialog is modal, so the handler returns only after the settings form is closed.
            formObj.ShowDialog()

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub



End Module
