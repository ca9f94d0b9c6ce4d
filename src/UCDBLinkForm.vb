Imports System.IO

<Runtime.InteropServices.ComVisible(False)> _
Partial Friend Class UCDBLinkForm
    ''' <summary>
    ''' A single tool process is reused across Show Bins clicks and is fed commands on standard
    ''' input. It is created on first use, and dropped only after it has exited or when the dialog
    ''' closes.
    ''' </summary>
    Private WithEvents BinProcess As System.Diagnostics.Process = Nothing

    Dim SheetName As String = Nothing
    Dim LinkFilePath As String = Nothing
    Dim TabNumber As Integer
    Dim UCDBLinkData As New UCDBLinkRecord
    Dim BinDialog As UCDBBinLinkForm = Nothing
    Dim AddLinksThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' The search text, kept on the form's thread for the background thread: reading the text box
    ''' there while the user types into it fails under Mono, as changing controls does (see
    ''' ClearLinkValuesListBox).
    ''' </summary>
    Dim SearchText As String = ""
    ''' <summary>
    ''' Because this field is Shared, the list outlives this dialog. A test plan whose re-extraction
    ''' was declined is not asked about again when the dialog is reopened.
    ''' </summary>
    Shared OutOfDateUntabedSheetNames As String() = Nothing 'This is to store the name of testplans whose UCDB data are out of date.
    'IMPORTANT: If test plan name becomes a static variable, update his line to the new static variable

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       UpdateLinkFilePath
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Select the link cache based on link directory and selected item in CoverageTypeListBox. Set the LinkFilePath 
    '       to null is no UCDB link file path or selected type is not found.
    '   
    '************************************************************************************************************************
    Private Sub UpdateLinkFilePath()
        If String.IsNullOrEmpty(UCDBLinkData.LinkDirectory) Then 'Make sure the link directory has been set.
            LinkFilePath = Nothing
            Exit Sub
        End If

        ' The cache file name is the coverage type text, so directory D with type Assertion gives
        ' D\Assertion. SelectedItem must not be Nothing, or ToString throws.
        LinkFilePath = UCDBLinkData.LinkDirectory + "\" + CoverageTypeListBox.SelectedItem.ToString
    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       UpdateShowBinsEnable
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Enable the ShowBinsButton only when requirements are met.
    ' 
    '************************************************************************************************************************
    Private Sub UpdateShowBinsEnable()
        ' Show Bins needs an existing UCDB file, a selected link and a selected type other than
        ' CoverageTypes(11). Every type except CoverageTypes(7) also needs full path checked.
        If String.IsNullOrEmpty(UCDBLinkData.UCDBFilePath) OrElse File.Exists(UCDBLinkData.UCDBFilePath) = False OrElse LinkValuesListBox.SelectedIndex = -1 OrElse CoverageTypeListBox.SelectedIndex = -1 OrElse CoverageTypeListBox.SelectedItem.ToString = AddInGlobalVariables.CoverageTypes(11) OrElse (CoverageTypeListBox.SelectedItem.ToString <> AddInGlobalVariables.CoverageTypes(7) AndAlso Not FullPathCheckBox.Checked) Then
            ShowBinsButton.Enabled = False
        Else
            ShowBinsButton.Enabled = True
        End If
    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       ClearLinkValuesListBox
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Clear the link list content while resetting the horizontal extent of the listbox
    '
    '************************************************************************************************************************
    Private Sub ClearLinkValuesListBox()
        If InvokeRequired Then
            ' The background thread changes the form's controls through the form's thread: under
            ' Mono, changing them from another thread fails while the form paints.
            Invoke(New Action(AddressOf ClearLinkValuesListBox))
            Exit Sub
        End If
        LinkValuesListBox.Items.Clear()
        ' Clear does not reset HorizontalExtent, so it is set back to 0 to stop the scrollbar
        ' staying sized for removed entries.
        LinkValuesListBox.HorizontalExtent = 0
    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       RefreshLinksThread
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       This function is running in a separated threads to read the UCDB link cache file and add all links in to the 
    '       link list. The iteration for adding links to the link list can be done in two different way. One is going 
    '       through every line in the link cache file and another is through only those already in the list. The former 
    '       approach is more efficient when searching string is getting more and more deterministic, i.e. adding character 
    '       at the end of the searching string. However, the later approach is much more efficient when deleting character 
    '       from the search string or changing link full path option from true to false or false to true.
    '
    ' One exception to above iteration scheme is that when lager changes happen in the list, the current position in the 
    ' file is not important anymore, so the search would have to start from scratch (position is 0)
    '   
    '************************************************************************************************************************
    Private Sub RefreshLinksThread()
        ' The loop never exits on its own; it ends only through an exception, including the thread
        ' abort on closing. Each pass does at most one unit of work, either checking one list item
        ' or reading one file line. Changes to the path, search text or checkbox are therefore
        ' picked up between lines.
        Dim OldSearchText As String = Nothing
        Dim CurrentLinkFilePath As String = Nothing
        Dim ValueString As String
        Dim ValueStringSep As String()
        Dim CurrentListIndex As Integer = 0
        Dim LinkReader As StreamReader = Nothing
        Dim UseList As Boolean = False
        ' This starts from the current state so the first pass does not treat the checkbox as
        ' changed.
        Dim LastFullPathState As Boolean = FullPathCheckBox.Checked
        ' This marks that an end-of-scan status message is still owed. It is cleared after the
        ' message, so the message appears once per scan.
        Dim NeedsWork As Boolean = False

        Try
            Do
                'See if we need to reset the LinkReader in the LinkFilePath has changed from what we are currently reading.
                If CurrentLinkFilePath <> LinkFilePath Then
                    ClearLinkValuesListBox() 'If the link file path is different, the link values from the previous one will no longer be valid, so need to clear the list.
                    If LinkReader IsNot Nothing Then
                        LinkReader.Close()
                        LinkReader = Nothing
                    End If

                    'Hook link readers to new files, etc
                    If Not String.IsNullOrEmpty(LinkFilePath) AndAlso File.Exists(LinkFilePath) Then
                        'Set up names of the files
                        CurrentLinkFilePath = LinkFilePath

                        'Attach readers to the new files.
                        LinkReader = New StreamReader(CurrentLinkFilePath)

                        'Reset necessary values.
                        UpdateStatusStripLabel("Updating links in progress ...", False)
                        UseList = False
                        NeedsWork = True
                    Else
                        ' The missing file is taken as the current one, so this message is shown
                        ' once and not again on every pass over later messages.
                        CurrentLinkFilePath = LinkFilePath
                        UpdateStatusStripLabel("Couldn't find cache link files. Try to remove coverage link and relink your testplan.", False)
                    End If
                End If

                'See if the search text has changed.
                If OldSearchText <> SearchText Then
                    ' When the new text contains the old text, every item matching the new text
                    ' also matched the old one, so pruning the current list gives the same result
                    ' as rereading. For example, narrowing "top" to "top.u1" only drops items. The
                    ' file position is kept, so lines not yet read are later filtered with the new
                    ' text.
                    If Not String.IsNullOrEmpty(OldSearchText) AndAlso SearchText.Contains(OldSearchText) Then
                        'If the new text contains the old text, we can scroll through the list instead of the cache.
                        UseList = True
                        CurrentListIndex = 0
                    Else
                        'Otherwise, the searches are different, and we must scroll through the cache.
                        ClearLinkValuesListBox()
                        If LinkReader IsNot Nothing Then
                            LinkReader.BaseStream.Position = 0 'Reset what position we are at in the file, force us from the beginning.
                            ' After Position is moved, this discard is needed. Without it the
                            ' reader keeps returning lines buffered from the old position.
                            LinkReader.DiscardBufferedData()
                        End If
                    End If

                    OldSearchText = SearchText 'Update the search text we are searching by.
                    If String.IsNullOrEmpty(OldSearchText) Then
                        UpdateStatusStripLabel("Updating links in progress ...", False)
                    Else
                        UpdateStatusStripLabel("Searching in progress ...", False)
                    End If
                    NeedsWork = True
                End If

                'See if full path checkbox has changed.
                If LastFullPathState <> FullPathCheckBox.Checked Then
                    ClearLinkValuesListBox()
                    If LinkReader IsNot Nothing Then
                        LinkReader.BaseStream.Position = 0 'Reset what position we are at in the file, force us from the beginning.
                        LinkReader.DiscardBufferedData()
                    End If

                    LastFullPathState = FullPathCheckBox.Checked
                    UpdateStatusStripLabel("Updating links in progress ...", False)
                    NeedsWork = True
                End If

                'Use the current list to update the list.
                If UseList Then
                    'Go through the list checking to make sure items still match.
                    If CurrentListIndex < LinkValuesListBox.Items.Count Then
                        ' RemoveAt shifts the next item into the same index, so the index advances
                        ' only when the current item is kept.
                        If Not LinkValuesListBox.Items(CurrentListIndex).ToString.Contains(OldSearchText) Then
                            Invoke(New Action(Sub() LinkValuesListBox.Items.RemoveAt(CurrentListIndex)))
                        Else
                            CurrentListIndex += 1
                        End If
                    Else
                        ' Once pruning reaches the end of the list, reading resumes from the
                        ' reader's current file position.
                        UseList = False
                    End If

                    'Otherwise, use the cache to update more links.
                ElseIf LinkReader IsNot Nothing Then
                    ' At end of file the reader stays open. A later search or checkbox change
                    ' rewinds it instead of reopening the file.
                    If LinkReader.EndOfStream Then
                        If NeedsWork Then
                            If LinkValuesListBox.Items.Count > 0 Then
                                UpdateStatusStripLabel("Links Updated.")
                            Else
                                UpdateStatusStripLabel("No Links Available for selected Type.")
                            End If
                            NeedsWork = False
                        End If
                    Else
                        'Reset necessary variables
                        ValueString = Nothing
                        ValueStringSep = Nothing

                        'Read lines from the link file if reader is not at the end of steam
                        'ReadString needs to be initialized every time
                        ValueStringSep = GetValuesSepFromString(LinkReader.ReadLine(), ChrW(30))
                        ' Each cache line holds one or two fields separated by ChrW(30). A single
                        ' field is always shown. With two fields, the first is shown when full
                        ' path is checked and the second otherwise. For example, "a" ChrW(30) "b"
                        ' gives "a" checked and "b" unchecked. With three or more fields and full
                        ' path unchecked, ValueString stays Nothing and the line is skipped.
                        If ValueStringSep.Length = 1 OrElse FullPathCheckBox.Checked Then
                            ValueString = ValueStringSep(0)
                        ElseIf ValueStringSep.Length = 2 Then
                            ValueString = ValueStringSep(1)
                        End If

                        'When the LinkValuesListBox is enabled, add all approperiate links to it.
                        If Not String.IsNullOrEmpty(ValueString) Then
                            ' String.Contains is an ordinal, case-sensitive match. The same match
                            ' is used when pruning the list.
                            If Not String.IsNullOrEmpty(OldSearchText) Then 'only add link that contains search criteria to the link list
                                If Not ValueString.Contains(OldSearchText) Then
                                    ' Continue Do skips the add and goes straight to the change
                                    ' checks at the top of the loop.
                                    Continue Do
                                End If
                            End If
                            Invoke(New Action(Sub() LinkValuesListBox.Items.Add(ValueString)))
                        End If
                    End If
                End If
            Loop
        Finally
            'Make sure readers are disposed of.
            If LinkReader IsNot Nothing Then
                ' Finally also runs when the thread is aborted on closing, so the cache file
                ' handle is released then.
                LinkReader.Close()
            End If
        End Try
    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       AddUCDBPathToStatusLabel
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Update the text on the StripStatusLabel and its tooltip with warning/error/information statement based on the 
    '       state of the UCDB Link Data and active worksheet.
    '
    '************************************************************************************************************************
    Private Sub AddUCDBPathToStatusLabel()
        Dim LabelString As String

        ' For a String, "= Nothing" is True for both Nothing and "".
        If UCDBLinkData.UCDBFilePath = Nothing Then
            LabelString = GetErrorMsg(ErrorMsgEnum.no_UCDBfile_associated_with_test_plan)
        Else
            LabelString = "UCDB File: " + UCDBLinkData.UCDBFilePath()
            If File.Exists(UCDBLinkData.UCDBFilePath) Then
                ' Dates are compared as text, so the stored value must be in the same format that
                ' DateTime.ToString produces.
                If UCDBLinkData.LastModifiedDate <> File.GetLastWriteTime(UCDBLinkData.UCDBFilePath).ToString Then
                    LabelString = LabelString + " - Link Files out of Date"
                End If
            Else
                LabelString = LabelString + " - File Not Found"
            End If
        End If
        ' Passing False keeps this message in place. It is the text the timer restores after other
        ' messages.
        UpdateStatusStripLabel(LabelString, False)
    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       UpdateStatusStripLabel
    '
    ' Arguments:
    '       StatusString(input): string to be displayed in the label
    '       StartTimer(input, optional): true if we want to automatically remove the content in lable 30 seconds after it 
    '               gets displayed
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Procedure is used to set the properties of the status bar within the dialog box.
    '
    '************************************************************************************************************************
    Private Sub UpdateStatusStripLabel(ByVal StatusString As String, Optional ByVal StartTimer As Boolean = True)
        If InvokeRequired Then
            Invoke(New Action(Sub() UpdateStatusStripLabel(StatusString, StartTimer)))
            Exit Sub
        End If
        StripStatusLabel.Text = StatusString
        ' With AutoReset False and a 30000 ms interval, the timer fires once. Re-enabling restarts
        ' the interval, so each message gets a full 30 seconds.
        StatusBarLabelTimer.Enabled = False 'Setting enabled to false for a timer should remove any pending time activation before reset as true.
        If StartTimer = True Then
            StatusBarLabelTimer.Enabled = True
        End If
    End Sub

    '************************************************************************************************************************
    ' Procedure:
    '       AddScopeLinkToCell
    '
    ' Arguments:
    '       None
    '
    ' Returns:
    '       Nothing
    '
    ' Description:
    '       Procedure is used to set the scope link and add a note to a cell within the active worksheet.
    '
    '************************************************************************************************************************
    Private Sub AddScopeLinkToCell()
        Dim FormattedLinkValues() As String = Nothing
        If CoverageTypeListBox.SelectedItem.ToString = "Testplan" Then
            ' This builds one link value. For example, format Excel and file plan.xml give
            ' '-format Excel "plan.xml".
            AddToStrDynamicArray("'-format " + FormatComboBox.Text + " """ + XMLFileTextBox.Text + """", FormattedLinkValues)
            AddLinkToCell(SheetName, FormattedLinkValues, "XML")
        Else
            ' When nothing is selected, Add does nothing and shows no message.
            If LinkValuesListBox.SelectedIndex <> -1 Then
                'Convert the multi-select data within the link value listbox into a string array for AddLinkToCell
                SelectedItemsToStrArray(LinkValuesListBox.SelectedItems, FormattedLinkValues)
                AddLinkToCell(SheetName, FormattedLinkValues, CoverageTypeListBox.SelectedItem.ToString)
                ' Clearing the selection keeps a second click from adding the same items again.
                LinkValuesListBox.ClearSelected()
            End If
        End If
    End Sub

    Private Sub UpdateSheetNameAndUCDBLinkData()
        Dim TestPlanName As String
        Dim UCDBLastWriteDate As DateTime
        Dim TestPlanUpToDate As Boolean = False

        SheetName = GetActiveSheetName()
        'Locate the test plan on the active worksheet.  If the test plan can not be located, disable the add button.  In 
        'addtion, make sure that the TestPlan property values have been set within the TestPlanSupport class.
        If LocateTestPlan(SheetName, False) Then
            AddButton.Enabled = True
        Else
            UpdateStatusStripLabel(GetErrorMsg(ErrorMsgEnum.can_not_locate_test_plan))
            AddButton.Enabled = False
            ' SheetName is already updated at this point, so activation does not retry for this
            ' sheet until another sheet becomes active.
            Exit Sub
        End If

        TestPlanName = GetTabDetails(SheetName).TPName 'Get the testplan name that for the associated test_id
        If UCDBLinkData.GetUCDBLinkRecord(TestPlanName) = False Then 'Check the if the globaly stored values for UCDB Link File (location and data)
            UpdateStatusStripLabel("Reading UCDB File............", False)
            UCDBLinkData.AddUCDBLinkRecord(TestPlanName)
            UpdateStatusStripLabel("UCDB File Read.")
        Else
            ' A name found in the list means re-extraction was already declined for that plan, and
            ' the date prompt is skipped.
            If Not OutOfDateUntabedSheetNames Is Nothing Then 'Retrieve the name of testplans whose UCDB data are out of date. 
                For CheckNumber As Integer = 0 To UBound(OutOfDateUntabedSheetNames)
                    If OutOfDateUntabedSheetNames(CheckNumber) = TestPlanName Then
                        TestPlanUpToDate = True
                    End If
                Next CheckNumber
            End If
            If TestPlanUpToDate = False And File.Exists(UCDBLinkData.UCDBFilePath) Then
                UCDBLastWriteDate = File.GetLastWriteTime(UCDBLinkData.UCDBFilePath) 'Check the if changes have been made to the UCDB file since the last extraction.
                If String.Compare(UCDBLinkData.LastModifiedDate.ToString, UCDBLastWriteDate.ToString) <> 0 Then
                    Dim UserAnswer As MsgBoxResult
                    UserAnswer = MsgBox("UCDB File: " + UCDBLinkData.UCDBFilePath + vbCrLf + _
                                "Last Written Date (at Link Extraction): " + UCDBLinkData.LastModifiedDate.ToString + vbCrLf + "Last Written Date (Now):                " + CStr(UCDBLastWriteDate) + vbCrLf + _
                                "Do you want to re-extract link data?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Links Data Out of Date")
                    If UserAnswer = MsgBoxResult.No Then
                        ' Only a No answer is recorded. The list only grows, so a declined plan is
                        ' not asked about again while the add-in stays loaded.
                        AddToStrDynamicArray(TestPlanName, OutOfDateUntabedSheetNames)
                    Else
                        UCDBLinkData.AddUCDBLinkRecord(TestPlanName)
                    End If
                End If
            End If
        End If

        ' This runs last because the record loaded above may change the link directory. The
        ' background loop reacts when LinkFilePath changes.
        UpdateLinkFilePath()
    End Sub

    ''' <summary>
    ''' This handles FormClosing. It sends "exit" to the tool before disposing it, then closes the
    ''' bin dialog and stops the background thread. Exceptions are swallowed so closing is not
    ''' blocked.
    ''' </summary>
    Private Sub UCDBLinkForm_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FormClosing
        'Make sure the Background process ends when this dialog is closed.
        Try
            If Not BinProcess Is Nothing Then EndBinProcess()

            If Not BinDialog Is Nothing Then
                BinDialog.Close()
            End If

            If AddLinksThread.IsAlive Then
                AddLinksThread.Abort()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UCDBLinkForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SheetName = Nothing 'Set to null incase the person has added a tab to their spreadsheet before returning to dialog.
            LinkFilePath = Nothing

            'Update CoverageTypeListBox
            CoverageTypeListBox.Items.Clear()
            For i As Integer = 0 To UBound(AddInGlobalVariables.CoverageTypes)
                If AddInGlobalVariables.CoverageTypesEnable(i) = True Then
                    CoverageTypeListBox.Items.Add(AddInGlobalVariables.CoverageTypes(i))
                End If
            Next
            ' "Testplan" is always added last, whatever the enable flags say. Because disabled
            ' types are skipped, a list position equals the CoverageTypes index only when every
            ' earlier type is enabled, so the form compares the selected item's text instead.
            CoverageTypeListBox.Items.Add("Testplan")

            LinkValuesListBox.Items.Clear()
            ' Setting SelectedIndex raises SelectedIndexChanged, which sets LinkFilePath and
            ' control visibility before the background thread starts.
            CoverageTypeListBox.SelectedIndex = 0 'Select the first coverage type.
            SearchTextBox.Text = ""
            FullPathCheckBox.Checked = False

            StripStatusLabel.Text = ""

            'Start a new thread to update link in the background
            AddLinksThread = New System.Threading.Thread(AddressOf RefreshLinksThread)
            Control.CheckForIllegalCrossThreadCalls = False
            AddLinksThread.Start()

        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    Private Sub UCDBLinkForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            'This is bit is to disable the Link Form while the Bin Form is open
            If Not BinDialog Is Nothing Then
                ' This is re-evaluated on every activation, so the form stays disabled while the
                ' bin dialog is visible.
                Me.Enabled = Not BinDialog.Visible
            Else
                Me.Enabled = True
            End If

            'Since this is a modeless dialog box, capture the event when the active worksheet is changed.  
            If SheetName <> GetActiveSheetName() Then
                'Detects if the location of test plan has been changed and also update the UCDB link data accordingly
                UpdateSheetNameAndUCDBLinkData()
                ' These run after the record update because both read UCDBLinkData.
                UpdateShowBinsEnable()
                AddUCDBPathToStatusLabel()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    Private Sub CoverageTypeListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoverageTypeListBox.SelectedIndexChanged
        Dim SelectedType As String

        Try
            SelectedType = CoverageTypeListBox.SelectedItem.ToString
            UpdateLinkFilePath()

            If SelectedType = "Testplan" Then
                FullPathCheckBox.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                Label6.Visible = False
                Label7.Visible = False
                Label8.Visible = False
                FullPathCheckBox.Visible = False
                SearchTextBox.Visible = False
                LinkValuesListBox.Visible = False
                Label9.Visible = True
                Label10.Visible = True
                FormatComboBox.Visible = True
                XMLFileTextBox.Visible = True
                BrowseButton.Visible = True
            Else
                FullPathCheckBox.Visible = True
                Label4.Visible = True
                Label5.Visible = True
                Label6.Visible = True
                Label7.Visible = True
                Label8.Visible = True
                FullPathCheckBox.Visible = True
                SearchTextBox.Visible = True
                LinkValuesListBox.Visible = True
                Label9.Visible = False
                Label10.Visible = False
                FormatComboBox.Visible = False
                XMLFileTextBox.Visible = False
                BrowseButton.Visible = False

                'Allow bin path option to be selectable only when the selected coverage type support bin notation. 
                If SelectedType = "Assertion" OrElse SelectedType = "CoverGroup" OrElse SelectedType = "CoverPoint" OrElse SelectedType = "Cross" OrElse SelectedType = "Directive" Then
                    FullPathCheckBox.Enabled = True
                Else
                    FullPathCheckBox.Enabled = False
                End If
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    Private Sub DoneButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoneButton.Click
        Try
            Close()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    Private Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        Try
            AddScopeLinkToCell()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    ''' <summary>
    ''' Event handler tied to a timer.  Restores the UCDB file status in the status label when the timer elapses.
    ''' </summary>
    ''' <param name="sender">object</param>
    ''' <param name="e">System.Timers.ElapsedEventArgs</param>
    ''' <remarks></remarks>
    Private Sub StatusBarLabelTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles StatusBarLabelTimer.Elapsed
        Try
            ' SynchronizingObject is the form, so this runs on the UI thread.
            AddUCDBPathToStatusLabel()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    ''' <summary>
    ''' Procedure is used to close the bin link dialog box.  This procedure is triggered upon activation of the formclosed event.
    ''' </summary>
    ''' <param name="sender"> object</param>
    ''' <param name="e">FormClosedEventArgs</param>
    ''' <remarks></remarks>
    Private Sub UCDBLinkForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            If Not BinDialog Is Nothing Then BinDialog.Close()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    ''' <summary>
    ''' Tells a running tool to exit, then lets it go, so the next Show Bins starts a new one. A
    ''' tool that has already exited has no input left to write to.
    ''' </summary>
    Private Sub EndBinProcess()
        If Not BinProcess.HasExited Then BinProcess.StandardInput.WriteLine("exit")
        BinProcess.Dispose()
        BinProcess = Nothing
    End Sub

    Private Sub ShowBinsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowBinsButton.Click
        Dim SelectedType As String
        Dim BinPath As String
        Dim ReportPath As String = Nothing

        Try
            If String.IsNullOrEmpty(UCDBLinkData.UCDBFilePath) Or File.Exists(UCDBLinkData.UCDBFilePath) = False Then
                UpdateStatusStripLabel(GetErrorMsg(ErrorMsgEnum.show_bins_ignored_can_not_locate_ucdb_file))
                Exit Sub
            End If
            If LinkValuesListBox.SelectedItems.Count = 0 Then
                UpdateStatusStripLabel(GetErrorMsg(ErrorMsgEnum.show_bins_ignored_no_scope_selected))
                Exit Sub
            End If
            SelectedType = CoverageTypeListBox.SelectedItem.ToString
            If SelectedType <> AddInGlobalVariables.CoverageTypes(7) AndAlso Not FullPathCheckBox.Checked Then 'link path option must be selected for every type but du.
                UpdateStatusStripLabel(GetErrorMsg(ErrorMsgEnum.show_bins_ignored_full_path_must_be_selected))
                Exit Sub
            End If

            ' The bins folder is emptied and recreated so the file count checked afterwards
            ' reflects only this run.
            BinPath = AddInGlobalVariables.TmpPath + "\bins" 'BinPath is the path for accessing the .bin file
            ReportPath = AddInGlobalVariables.TmpPath + "\report.txt" 'path for storing the initial screen output of vcover getbinlinks
            ' The old report is deleted because the wait loop below treats the report's appearance
            ' as completion.
            If File.Exists(ReportPath) Then File.Delete(ReportPath)

            If Directory.Exists(BinPath) Then
                Directory.Delete(BinPath, True)
            End If
            Directory.CreateDirectory(BinPath)

            ' The UCDB path is passed only when the process starts. Later clicks reuse the running
            ' process while the plan's UCDB file stays the same; for another file it is told to
            ' exit and a new one is started.
            Dim BinArguments As String = "-bins" + " -output " + """" + BinPath + """" + " " + """" + UCDBLinkData.UCDBFilePath + """"
            If BinProcess IsNot Nothing AndAlso BinProcess.StartInfo.Arguments <> BinArguments Then EndBinProcess()
            If BinProcess Is Nothing Then
                BinProcess = New Process
                BinProcess.StartInfo.FileName = AddInGlobalVariables.ucdbDataPath
                BinProcess.StartInfo.Arguments = BinArguments
                BinProcess.StartInfo.UseShellExecute = False
                BinProcess.StartInfo.ErrorDialog = False
                ' Only standard input is redirected, so there is no output pipe that must be
                ' drained.
                BinProcess.StartInfo.RedirectStandardInput = True
                BinProcess.StartInfo.RedirectStandardOutput = False
                BinProcess.StartInfo.RedirectStandardError = False
                BinProcess.StartInfo.CreateNoWindow = True
                BinProcess.Start()
            End If

            UpdateStatusStripLabel("Extracting bin links from UCDB file...............", False)

            Dim ScopeString As String
            Dim BinCommand As String

            For SelectedScope As Integer = 0 To LinkValuesListBox.SelectedItems.Count - 1
                ScopeString = LinkValuesListBox.SelectedItems(SelectedScope).ToString

                ' For CoverGroup, CoverPoint and Cross, "," and ":" become "/". For example, "a,b:c"
                ' is sent as "a/b/c".
                If SelectedType = AddInGlobalVariables.CoverageTypes(3) OrElse SelectedType = AddInGlobalVariables.CoverageTypes(4) OrElse SelectedType = AddInGlobalVariables.CoverageTypes(5) Then
                    ScopeString = ScopeString.Replace(",", "/")
                    ScopeString = ScopeString.Replace(":", "/")
                End If

                If SelectedType = AddInGlobalVariables.CoverageTypes(7) Then
                    BinCommand = "getbinlinks -du " + """" + ScopeString + """"
                Else
                    BinCommand = "getbinlinks -path " + """" + ScopeString + """"
                End If
                BinProcess.StandardInput.WriteLine(BinCommand)
            Next

            BinProcess.StandardInput.WriteLine("closefiles") 'Close all file handle so the getbinlinks process can not be interrupted
            ' The report file is written by the tool after the getbinlinks commands, and polling
            ' for it marks completion.
            BinProcess.StandardInput.WriteLine("report """ + ReportPath + """")

            ' A tool that stays running without writing the report is waited for one minute at
            ' most, and the bins folder is then looked at as it is.
            Dim WaitedTenths As Integer = 0
            While BinProcess.HasExited = False AndAlso Not File.Exists(ReportPath) AndAlso WaitedTenths < 600
                System.Threading.Thread.Sleep(100) 'Wait for background processes to be complete before searching the bins
                WaitedTenths += 1
            End While

            ' Any file in the bins folder counts as a successful extraction.
            If Directory.GetFiles(BinPath, "*").Length Then
                UpdateStatusStripLabel("Loading Bin Links...............", False)
                If BinDialog Is Nothing OrElse BinDialog.IsDisposed Then 'closing the bin dialog, not Done, disposes it
                    BinDialog = New UCDBBinLinkForm
                End If
                BinDialog.SetValues(SheetName, AddInGlobalVariables.TmpPath + "\bins", UCDBLinkData.UCDBFilePath)
                BinDialog.Show()
                BinDialog.Activate()

                UpdateStatusStripLabel("Bin Dialog opened.")
            Else
                UpdateStatusStripLabel("Failed to extract bin links From UCDB file.")
                ' A process that is still running is kept for the next click. One that has exited
                ' is disposed and cleared so the next click starts a new one.
                If BinProcess.HasExited Then EndBinProcess()
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    Private Sub AddRuleButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddRuleButton.Click
        Dim SelectedType As String
        Dim RuleDialog As UCDBRuleForm

        Try
            SelectedType = CoverageTypeListBox.SelectedItem.ToString
            RuleDialog = New UCDBRuleForm
            ' For DU and Instance, the same value is passed as both name and object path. Test
            ' passes only the name.
            If LinkValuesListBox.SelectedIndex = -1 Then
                ' With no link selected the dialog opens with no preset.
            ElseIf SelectedType = "DU" Then
                RuleDialog.SetDUName(LinkValuesListBox.SelectedItem.ToString)
                RuleDialog.SetObjectPath(LinkValuesListBox.SelectedItem.ToString)
            ElseIf SelectedType = "Instance" Then
                RuleDialog.SetInstanceName(LinkValuesListBox.SelectedItem.ToString)
                RuleDialog.SetObjectPath(LinkValuesListBox.SelectedItem.ToString)
            ElseIf SelectedType = "Test" Then
                RuleDialog.SetTestName(LinkValuesListBox.SelectedItem.ToString)
            Else
                RuleDialog.SetObjectPath(LinkValuesListBox.SelectedItem.ToString)
            End If
            RuleDialog.Show()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.fatal_error, CStr(ErrorMsgEnum.link_dialog_exception)))
        End Try
    End Sub

    Private Sub SearchTextBox_TextChanged(sender As Object, e As EventArgs) Handles SearchTextBox.TextChanged
        SearchText = SearchTextBox.Text
    End Sub

    Private Sub LinkValuesListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkValuesListBox.SelectedIndexChanged
        Try
            UpdateShowBinsEnable()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

    Private Sub BrowseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        Dim XMLFileDialog As OpenFileDialog
        Try
            XMLFileDialog = New OpenFileDialog()
            XMLFileDialog.Filter = "XML Files (*.xml)|*.xml|All Files (*.*)|*.*"
            If (XMLFileDialog.ShowDialog() = DialogResult.OK) Then
                XMLFileTextBox.Text = XMLFileDialog.FileName
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, GetErrorMsg(ErrorMsgEnum.link_dialog_exception))
        End Try
    End Sub

End Class
