' Lists the link values stored in one file per bin type and adds the user's selected values as
' links in the active worksheet cell. SetValues fills the bin type list, and choosing a type sets
' _LinkFilePath. When the form becomes visible, a background worker starts and compares
' _LinkFilePath and _SearchText with its own copies on every pass. It reads the file one line per
' pass into the values list, and narrows or rebuilds the list when the search text changes. The
' worker changes controls through Invoke, and hiding the form aborts and joins the worker, then
' resets the search and the list.
Imports System.IO
Imports System.Threading

<Global.System.Runtime.InteropServices.ComVisibleAttribute(False)> _
Partial Public Class UCDBBinLinkForm
    Inherits CustomizedForm

    ''' <summary>
    ''' Directory holding one link file per bin type, as given to SetValues.
    ''' </summary>
    Private _BinLinkDirPath As String
    Private _UCDBFilePath As String
    Private _SheetName As String
    ''' <summary>
    ''' Test plan name of the sheet passed to SetValues; Activated closes the form when the user
    ''' moves to a sheet of another test plan.
    ''' </summary>
    Private _TPName As String
    ''' <summary>
    ''' Written on the form's thread when a type is selected and read by the worker on each pass;
    ''' Nothing means no type has been chosen yet.
    ''' </summary>
    Private _LinkFilePath As String = Nothing

    ''' <summary>
    ''' Nothing while the form is hidden, so VisibleChanged starts at most one worker per show.
    ''' </summary>
    Private _AddBinLinksThread As Thread = Nothing
    ''' <summary>
    ''' The search text, kept on the form's thread for the worker: reading the text box there while
    ''' the user types into it fails under Mono, as changing controls does (see
    ''' ClearLinkValuesListBox).
    ''' </summary>
    Private _SearchText As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Calls itself through the form's thread when the worker calls it. Turning the timer off and
    ''' on restarts its count, so the message stays for a full interval before the elapsed handler
    ''' replaces it with the UCDB path; False leaves the message until the next update.
    ''' </summary>
    Private Sub UpdateStatusStripLabel(ByVal StatusString As String, _
                                       Optional ByVal StartTimer As Boolean = True)
        If InvokeRequired Then
            Invoke(New Action(Sub() UpdateStatusStripLabel(StatusString, StartTimer)))
            Exit Sub
        End If
        StripStatusLabel.Text = StatusString
        StatusBarLabelTimer.Enabled = False
        If StartTimer Then StatusBarLabelTimer.Enabled = True

    End Sub


    ''' <summary>
    ''' Does nothing when no value is selected; otherwise the selected values are passed as one
    ''' array, tagged "Bin", to the cell of the active sheet.
    ''' </summary>
    Private Sub AddBinLinkToCell()
        If BinLinkValuesListBox.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim Links() As String = Nothing
        GUISupport.SelectedItemsToStrArray(BinLinkValuesListBox.SelectedItems, _
                                           Links)

        Dim SheetName As String = ExcelObjectsHandlers.GetActiveSheetName()
        GUISupport.AddLinkToCell(SheetName, Links, "Bin")
        BinLinkValuesListBox.ClearSelected()

    End Sub

    Private Sub AddUCDBPathToStatusLabel()
        StripStatusLabel.Text = "UCDB File: " & _UCDBFilePath
    End Sub

    Private Sub ClearFormBoxes()
        BinTypeListBox.Items.Clear()
        ClearLinkValuesListBox()
    End Sub

    ''' <summary>
    ''' Files are only added here, never removed, so the type list relies on DoneButton's
    ''' ClearFormBoxes to start empty.
    ''' </summary>
    Private Sub FillFormBoxes()
        Dim FileEntries() As String
        Dim FileEntry As String

        StripStatusLabel.Text = ""
        ' Each file in the bin link directory stands for one bin type and is listed by its file
        ' name, which the selected type's path is built from.
        FileEntries = Directory.GetFiles(_BinLinkDirPath, "*")

        For Each FileEntry In FileEntries
            BinTypeListBox.Items.Add(Path.GetFileName(FileEntry))
        Next

        ' Selecting the first type raises SelectedIndexChanged, which sets _LinkFilePath; the
        ' worker picks up that path on its next pass and loads the links.
        If BinTypeListBox.Items.Count > 0 Then
            BinTypeListBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub ClearLinkValuesListBox()
        If InvokeRequired Then
            ' The worker changes the form's controls through the form's thread: under Mono,
            ' changing them from another thread fails while the form paints.
            Invoke(New Action(AddressOf ClearLinkValuesListBox))
            Exit Sub
        End If
        BinLinkValuesListBox.Items.Clear()
        BinLinkValuesListBox.HorizontalExtent = 0
    End Sub

    ''' <summary>
    ''' Endless loop that does at most one unit of work per pass: it reopens the file on a path
    ''' change, reacts to a search change, then either checks one listed item or reads one line. It
    ''' only ends when aborted, and Finally closes the reader.
    ''' </summary>
    Private Sub RefreshBinLinksThread()
        ' The worker's copies of the path and search text it last acted on; comparing them with
        ' the fields detects changes made on the form's thread.
        Dim LastSearchString As String = Nothing
        Dim LinkFilePath As String = Nothing
        Dim LinkLine As String = Nothing
        Dim LinkIndex As Integer = 0
        Dim LinkFileReader As StreamReader = Nothing
        Dim UpdateExistingLinks As Boolean = False
        Dim UpdateNewLinks As Boolean = False

        Try
            While True
                ' In Visual Basic, Nothing compares equal to "", so nothing happens here until a
                ' type has been chosen.
                If LinkFilePath <> _LinkFilePath Then
                    ClearLinkValuesListBox()
                    If LinkFileReader IsNot Nothing Then
                        LinkFileReader.Close()
                        LinkFileReader = Nothing
                    End If

                    If (Not String.IsNullOrEmpty(_LinkFilePath)) AndAlso _
                        File.Exists(_LinkFilePath) Then
                        LinkFilePath = _LinkFilePath
                        LinkFileReader = New StreamReader(LinkFilePath)
                        UpdateStatusStripLabel("Updating links in progress ...", _
                                               False)
                        ' A fresh file is read from its top, and the completion message is due
                        ' once the end is reached.
                        UpdateExistingLinks = False
                        UpdateNewLinks = True
                    Else
                        UpdateStatusStripLabel("Couldn't find cache link files. " & _
                                               "Try to remove coverage link and relink your testplan.", _
                                               False)
                    End If
                End If

                ' When the new text contains the old one, for example "ab" becoming "abc", each
                ' kept item already contains "ab" and only has to be rechecked for "abc". Any
                ' other change, such as "abc" becoming "ab" or the text being cleared, empties the
                ' list and rereads the file from the start.
                If LastSearchString <> _SearchText Then
                    If (Not String.IsNullOrEmpty(LastSearchString)) AndAlso _
                        _SearchText.Contains(LastSearchString) Then
                        UpdateExistingLinks = True
                        LinkIndex = 0
                    Else
                        ClearLinkValuesListBox()
                        If LinkFileReader IsNot Nothing Then
                            ' Rewinding only the stream would leave the reader returning text it
                            ' had already buffered, so the buffer is discarded as well.
                            LinkFileReader.BaseStream.Position = 0
                            LinkFileReader.DiscardBufferedData()
                        End If
                    End If

                    LastSearchString = _SearchText

                    If String.IsNullOrEmpty(LastSearchString) Then
                        UpdateStatusStripLabel("Updating links in progress ...", _
                                               False)
                    Else
                        UpdateStatusStripLabel("Searching in progress ...", _
                                               False)
                    End If

                    ' Causes the completion message to be shown again once this search has
                    ' finished.
                    UpdateNewLinks = True
                End If

                ' Checks one item per pass. After a removal the index stays the same, because the
                ' next item moves into that slot; a kept item advances it. Invoke runs
                ' synchronously, so the lambda sees the current LinkIndex.
                If UpdateExistingLinks Then
                    If LinkIndex < BinLinkValuesListBox.Items.Count Then
                        If Not BinLinkValuesListBox.Items.Item(LinkIndex).ToString().Contains(LastSearchString) Then
                            Invoke(New Action(Sub() BinLinkValuesListBox.Items.RemoveAt(LinkIndex)))
                        Else
                            LinkIndex = LinkIndex + 1
                        End If
                    Else
                        UpdateExistingLinks = False
                    End If
                Else
                    If LinkFileReader IsNot Nothing Then
                        ' The completion message is reported once per load or search; after that,
                        ' passes at the end of the file find nothing to do.
                        If LinkFileReader.EndOfStream Then
                            If UpdateNewLinks Then
                                If BinLinkValuesListBox.Items.Count > 0 Then
                                    UpdateStatusStripLabel("Links Updated.", _
                                                           True)
                                Else
                                    UpdateStatusStripLabel("No Links Available for selected Type.", _
                                                           True)
                                End If
                                UpdateNewLinks = False
                            End If
                        Else
                            LinkLine = LinkFileReader.ReadLine()
                            ' Empty lines are skipped. String.Contains is ordinal and
                            ' case-sensitive, so "Bin" does not match "bin". Continue While goes
                            ' back to the change checks before the next line is read.
                            If Not String.IsNullOrEmpty(LinkLine) Then
                                If Not String.IsNullOrEmpty(LastSearchString) Then
                                    If Not LinkLine.Contains(LastSearchString) Then
                                        Continue While
                                    End If
                                End If
                                Invoke(New Action(Sub() BinLinkValuesListBox.Items.Add(LinkLine)))
                            End If
                        End If
                    End If
                End If
            End While
        Finally
            ' Also runs when the thread is aborted, so hiding the form releases the file.
            If LinkFileReader IsNot Nothing Then
                LinkFileReader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when the active sheet has not changed. A different sheet of the same test plan
    ''' is only remembered; a sheet of another plan closes the dialog.
    ''' </summary>
    Private Sub UCDBBinLinkForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim ThisSheetName As String = ExcelObjectsHandlers.GetActiveSheetName()

        If _SheetName = ThisSheetName Then Exit Sub
        Dim TabDetails As TestplanSupport.TabDataT = TestplanSupport.GetTabDetails(ThisSheetName)

        If _TPName <> TabDetails.TPName Then
            Me.Close()
            Exit Sub
        End If

        _SheetName = ThisSheetName
    End Sub

    Private Sub BinTypeListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BinTypeListBox.SelectedIndexChanged
        Try
            ' If no item is selected, SelectedItem is Nothing and ToString throws; the Catch below
            ' reports the exception.
            _LinkFilePath = _BinLinkDirPath & "\" & BinTypeListBox.SelectedItem.ToString()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.binlinking_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub DoneButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DoneButton.Click
        Try
            ' Setting Visible raises VisibleChanged synchronously, so the worker has been joined
            ' before the lists are cleared.
            Visible = False
            ClearFormBoxes()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.binlinking_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    Private Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Try
            AddBinLinkToCell()
            BinLinkValuesListBox.ClearSelected()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.binlinking_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub

    ''' <summary>
    ''' Replaces any progress or result message with the UCDB file path once the timer interval
    ''' passes.
    ''' </summary>
    Private Sub StatusBarLabelTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles StatusBarLabelTimer.Elapsed
        Try
            AddUCDBPathToStatusLabel()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.link_dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Records the sheet and its test plan name, which the Activated handler compares against
    ''' later.
    ''' </summary>
    Public Sub SetValues(ByVal SheetName As String, ByVal BinLinkDirPath As String, ByVal UCDBFilePath As String)
        _BinLinkDirPath = BinLinkDirPath
        _UCDBFilePath = UCDBFilePath
        _SheetName = SheetName
        _TPName = TestplanSupport.GetTabDetails(SheetName).TPName
        FillFormBoxes()  ' This also updates the links
    End Sub

    Private Sub UCDBBinLinkForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Try
            If Visible Then
                If _AddBinLinksThread Is Nothing Then
                    ' A worker is created only when none exists, so showing the form again after
                    ' hiding it starts a fresh worker with empty state.
                    _AddBinLinksThread = New Thread(AddressOf RefreshBinLinksThread)
                    Control.CheckForIllegalCrossThreadCalls = False
                    _AddBinLinksThread.Start()
                    _AddBinLinksThread.IsBackground = True
                End If
            Else
                If _AddBinLinksThread IsNot Nothing Then
                    ' The search text and list are reset so the next show starts empty, once the
                    ' worker has stopped.
                    _AddBinLinksThread.Abort()
                    _AddBinLinksThread.Join()
                    _AddBinLinksThread = Nothing
                    SearchTextBox.Text = ""
                    ClearLinkValuesListBox()
                End If
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.link_dialog_exception, Nothing, Nothing, Nothing))
        End Try
    End Sub


    Private Sub UCDBBinLinkForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        e.Cancel = False
        ' Hiding first stops the worker through VisibleChanged; the form then closes and is
        ' disposed, and the link form makes a new one at the next Show Bins.
        Me.Visible = False
    End Sub

    Private Sub SearchTextBox_TextChanged(sender As Object, e As EventArgs) Handles SearchTextBox.TextChanged
        ' Copies the text on the form's thread; the worker only reads this field.
        _SearchText = SearchTextBox.Text
    End Sub
End Class
