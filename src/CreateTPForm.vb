Imports System.Runtime.InteropServices
Imports System.Drawing.Color

Partial Friend Class CreateTPForm
    Inherits CustomizedForm

    Private _ColumnsNames() As String

    Private _TestPlanSheetName As String

    ' Did the user press the okay button?
    Private _OkPressed As Boolean

    Private _ColorOne As Color

    Private _ColorTwo As Color

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property ColumnsNames() As String()
        Get
            ' Results are exposed only after OK. On cancel or a plain close this returns Nothing.
            If _OkPressed Then
                Return _ColumnsNames
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ColorOne() As Color
        Get
            ' Color is a structure, so Nothing here yields its default value rather than a null
            ' reference. Callers should check OkPressed instead.
            If _OkPressed Then
                Return _ColorOne
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property ColorTwo() As Color
        Get
            If _OkPressed Then
                Return _ColorTwo
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property TestPlanSheetName() As String
        Get
            If _OkPressed Then
                Return _TestPlanSheetName
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property OkPressed() As Boolean
        Get
            Return _OkPressed
        End Get
    End Property

    ''' <summary>
    ''' Moves the selected items from RemoveFromList to AddToList
    ''' </summary>
    ''' <param name="AddToList">The list the items are being added \ moved to </param>
    ''' <param name="RemoveFromList">The list the items are being removed from</param>
    ''' <param name="StartIndex">The index to start searching for selected items in the RemoveFromList</param>
    ''' <remarks></remarks>
    Private Sub AdjustLists(ByRef AddToList As ListBox, ByRef RemoveFromList As ListBox, Optional StartIndex As Integer = 0)
        Dim i As Integer
        Dim j As Integer
        Dim NumberOfElementsAddedToAddToList As Integer

        j = RemoveFromList.Items.Count - 1
        i = StartIndex
        NumberOfElementsAddedToAddToList = 0
        ' Removing at i shifts the later items down, so i stays put and only the upper bound j
        ' shrinks. i advances only past unselected items, so every selected item from StartIndex
        ' on leaves this list.
        While i <= j
            If RemoveFromList.GetSelected(i) Then
                ' Items whose text is "-" are removed from the source but never copied to the
                ' target, so they vanish rather than move.
                If Not RemoveFromList.Items(i).ToString() = "-" Then
                    AddToList.Items.Add(RemoveFromList.Items(i).ToString())
                    NumberOfElementsAddedToAddToList = NumberOfElementsAddedToAddToList + 1
                End If
                RemoveFromList.Items.RemoveAt(i)
                j = j - 1
            Else
                i = i + 1
            End If
        End While

        ' In order to make it easier for the user to select multiple
        ' adjacent items we make all the newly added items in 
        ' AddToList as selected  (the feature in the
        ' multi-select listboxes that allows you to hold down the
        ' left mouse and drag to select multiple adjacent items
        ' doesn't seem to work in these list boxes probably
        ' I'm missing a property but I didn't find it yet).

        For i = 1 To NumberOfElementsAddedToAddToList
            ' The moved items were appended, so they fill the last N slots. For example, 3 items
            ' added to a list that now holds 10 select indices 9, 8 and 7. This adds to any
            ' selection the list already has.
            AddToList.SetSelected(AddToList.Items.Count - i, True)
        Next

    End Sub

    ''' <summary>
    ''' Updates the text in the Error label, starts the error label times
    ''' </summary>
    ''' <param name="ErrorMsg">text to place in error label </param>
    ''' <remarks>Starts a timer that will clear the text in the error label after some set 
    ''' interval</remarks>
    Private Sub ReportError(ErrorMsg As String)
        ErrorLabel.Text = ErrorMsg
        ' The label is cleared by ErrorLabelTimer_Elapsed once the interval passes. Messages set
        ' without this call are not cleared by the timer.
        ErrorLabelTimer.Start()
    End Sub

    ''' <summary>
    ''' Updates the state of the buttons controlling the Testplan Columns
    ''' </summary>
    ''' <param name="Enabled">State change value</param>
    ''' <remarks></remarks>
    Private Sub UpdateTPColumnsButtons(Enabled As Boolean)
        RemoveColumnButton.Enabled = Enabled
        UpColumnOrderButton.Enabled = Enabled
        DownColumnOrderButton.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Updates the state of the buttons controlling the Excluded Columns
    ''' </summary>
    ''' <param name="Enabled">State change value</param>
    ''' <remarks></remarks>
    Private Sub UpdateExColumnsButtons(Enabled As Boolean)
        AddColumnButton.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Finds a string in a list box and returns the index of the list of -1 if not found
    ''' </summary>
    ''' <param name="SearchList">List box to search</param>
    ''' <param name="Item">Item to search for</param>
    ''' <returns>index of the item to be found or -1</returns>
    ''' <remarks></remarks>
    Private Function InList(ByRef SearchList As ListBox, Item As String) As Integer
        For i = 0 To SearchList.Items.Count - 1
            ' Returns the first exact text match, so later duplicates are never found.
            If SearchList.Items(i).ToString() = Item Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Moves an item in a given list from index CurrentIndex to index TargetIndex
    ''' </summary>
    ''' <param name="List">List to be modified</param>
    ''' <param name="CurrentIndex">Index of the item to move</param>
    ''' <param name="TargetIndex">Index to move the selected item to</param>
    ''' <remarks></remarks>
    Private Sub MoveItemInList(ByRef List As ListBox, CurrentIndex As Integer, TargetIndex As Integer)
        Dim Item As String
        ' TargetIndex is applied after the removal. For the one-step moves used here, that is the
        ' slot the neighbour held.
        Item = List.Items(CurrentIndex).ToString()
        List.Items.RemoveAt(CurrentIndex)
        List.Items.Insert(TargetIndex, Item)
        ' Re-selects the item, because removing it dropped its selection.
        List.SetSelected(TargetIndex, True)

    End Sub

    ''' <summary>
    ''' Fills the form's testplan columns list box with initial values
    ''' </summary>
    ''' <param name="CreateTPFormInst"></param>
    ''' <remarks></remarks>
    Private Sub CreateTP_TPColumnListBoxFill(ByRef CreateTPFormInst As CreateTPForm)

        CreateTPFormInst.TPColumnsListBox.Items.Clear()

        With CreateTPFormInst.TPColumnsListBox
            ' Section and Title must stay the first two rows. The move, reorder and removal logic
            ' protects indices 0 and 1 by position, not by name.
            .Items.Add("Section")
            .Items.Add("Title")
            .Items.Add("Description")
            .Items.Add("Link")
            .Items.Add("Type")
            .Items.Add("Weight")
            .Items.Add("Goal")
        End With

    End Sub

    ''' <summary>
    ''' Fills the form's excludes column names list box with initial values
    ''' </summary>
    ''' <param name="CreateTPFormInst">create testplan form instance</param>
    ''' <remarks></remarks>
    Private Sub CreateTP_ExColumnNamesListBoxFill(ByRef CreateTPFormInst As CreateTPForm)

        CreateTPFormInst.ExColumnsListBox.Items.Clear()

        With CreateTPFormInst.ExColumnsListBox
            .Items.Add("Path")
            .Items.Add("Engineer")
            .Items.Add("Method")
            .Items.Add("Priority")
            .Items.Add("AtLeast")
            .Items.Add("Unimplemented")
            .Items.Add("LinkWeight")
            .Items.Add("LinkExclusion")
            .Items.Add("LinkExclusionComment")
            .Items.Add("Coverage")
            .Items.Add("Objects")
        End With

    End Sub

    ''' <summary>
    ''' Updates the order of the items in the list by moving the selected items to new indices.
    ''' </summary>
    ''' <param name="List">List to be modified</param>
    ''' <param name="Increment">Amount to increase or decrease the items index</param>
    ''' <remarks>If Increment is positive then the indices increase, indicating that the item is moving down the
    ''' list of elements.  If Increment is negative, this indicates the item is being moved up the list. </remarks>
    Private Sub UpdateColumnsOrder(ByRef List As ListBox, Increment As Integer)

        Dim Index As Integer
        Dim i As Integer

        ' Moving up walks the selection from the top, and moving down walks it from the bottom.
        ' Each item therefore steps into a slot that holds no still-unmoved selected item. For
        ' example, selected rows 4 and 5 going up become rows 3 and 4 and keep their order. An
        ' Increment of zero changes nothing.
        If Increment < 0 Then
            For i = 0 To List.SelectedIndices.Count - 1
                Index = List.SelectedIndices(i)
                MoveItemInList(List, Index, Index + Increment)
            Next
        ElseIf Increment > 0 Then
            For i = List.SelectedIndices.Count - 1 To 0 Step -1
                Index = List.SelectedIndices(i)
                MoveItemInList(List, Index, Index + Increment)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Initializes the form variables, initializes its running textboxes, etc...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CreateTPForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' Initialize form's variables.
            _ColumnsNames = Nothing
            _TestPlanSheetName = NewTPName()
            _ColorOne = ColorOneDefault
            _ColorTwo = ColorTwoDefault
            ' Reset on Load so results stay hidden until OK is pressed.
            _OkPressed = False

            ' Initialize Test Plan Name.
            TPNameTextBox.Text = _TestPlanSheetName

            ' Initialize "Test Plan Columns" listbox.
            CreateTP_TPColumnListBoxFill(Me)

            ' Initialize "Excluded Columns" listbox.
            CreateTP_ExColumnNamesListBoxFill(Me)

            ' Initialize the color fields.
            Me.ColorOneTextBox.BackColor = ColorOneDefault
            Me.ColorTwoTextBox.BackColor = ColorTwoDefault

            ' Initialize the error message text box.
            Me.ErrorLabel.Text = ""
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Sets the error message whenever the keys are pressed in one of the two color text boxes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ColorOneTextBox_KeyPressed(sender As Object, e As KeyPressEventArgs) Handles ColorOneTextBox.KeyPress

        Try
            ' Can't change the text in these controls via the keyboard directly.
            ReportError(GetErrorMsg(ErrorMsgEnum.enter_text_into_color_box, Nothing, Nothing, Nothing))
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    Private Sub ColorTwoTextBox_KeyPressed(sender As Object, e As KeyPressEventArgs) Handles ColorTwoTextBox.KeyPress

        Try
            ' Can't change the text in these controls via the keyboard directly.
            ReportError(GetErrorMsg(ErrorMsgEnum.enter_text_into_color_box, Nothing, Nothing, Nothing))
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Activates a color selection dialog changing the color of the color one text box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ColorOneButton_Click(sender As Object, e As EventArgs) Handles ColorOneButton.Click

        Try
            ' The swatch's BackColor is the only place the chosen colour is kept until OK copies
            ' it. It is also passed in as the dialog's starting colour.
            Me.ColorOneTextBox.BackColor = SelectColor(Me.ColorOneTextBox.BackColor)
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Activates the Color 2 dialog box allowing user to change the color of the Color Two textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"> </param>
    ''' <remarks></remarks>
    Private Sub ColorTwoButton_Click(sender As Object, e As EventArgs) Handles ColorTwoButton.Click

        Try
            Me.ColorTwoTextBox.BackColor = SelectColor(Me.ColorTwoTextBox.BackColor)
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Fired when the add column button is pressed.  This moves Excluded Columns to the Testplan Columns list.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AddColumnButton_Click(sender As Object, e As EventArgs) Handles AddColumnButton.Click

        Try
            AdjustLists(TPColumnsListBox, ExColumnsListBox)
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Remove Column button pressed.  This moves Testplan Columns to the Excluded Columns list.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RemoveColumnButton_Click(sender As Object, e As EventArgs) Handles RemoveColumnButton.Click

        Try
            ' Remove the Title & Section headers from the delete as we don't want
            ' to delete them.
            AdjustLists(ExColumnsListBox, TPColumnsListBox, 2)
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected testplan column up one index
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpColumnOrderButton_Click(sender As Object, e As EventArgs) Handles UpColumnOrderButton.Click
        Try
            If TPColumnsListBox.SelectedItems Is Nothing Then
                ReportError(GetErrorMsg(ErrorMsgEnum.no_item_selected_list_box, Nothing, Nothing, Nothing))
            ElseIf TPColumnsListBox.GetSelected(0) Or TPColumnsListBox.GetSelected(1) Then
                ReportError(GetErrorMsg(ErrorMsgEnum.can_not_move_title_section_up_down, Nothing, Nothing, Nothing))
            ElseIf TPColumnsListBox.GetSelected(2) Then
                ReportError(GetErrorMsg(ErrorMsgEnum.can_not_replace_section_column, Nothing, Nothing, Nothing))
            Else
                UpdateColumnsOrder(TPColumnsListBox, -1)
            End If
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected testplan column down one index
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DownColumnOrderButton_Click(sender As Object, e As EventArgs) Handles DownColumnOrderButton.Click
        Try
            If TPColumnsListBox.SelectedItems Is Nothing Then
                ReportError(GetErrorMsg(ErrorMsgEnum.no_item_selected_list_box, Nothing, Nothing, Nothing))
            ElseIf TPColumnsListBox.GetSelected(TPColumnsListBox.Items.Count - 1) Then
                ReportError(GetErrorMsg(ErrorMsgEnum.can_not_move_last_list_element_down, Nothing, Nothing, Nothing))
            ElseIf TPColumnsListBox.GetSelected(0) Or TPColumnsListBox.GetSelected(1) Then
                ReportError(GetErrorMsg(ErrorMsgEnum.can_not_move_title_section_up_down, Nothing, Nothing, Nothing))
            Else
                UpdateColumnsOrder(TPColumnsListBox, +1)
            End If
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Adds a new column to the testplan item list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CreateNewColumnButton_Click(sender As Object, e As EventArgs) Handles CreateNewColumnButton.Click

        Try
            Dim NewItemPos As Integer
            Dim Item As String

            ' Clear any selection in the Test Plan columns window.
            Me.TPColumnsListBox.ClearSelected()

            ' Get New Column Name
            Item = NewColumnNameFunction()
            ' A Nothing or empty name from the prompt means nothing is added.
            If String.IsNullOrEmpty(Item) Then Exit Sub

            ' The "-" entry skips the duplicate check, so it can be added more than once.
            If Not Item = "-" Then
                NewItemPos = InList(TPColumnsListBox, Item)
                If NewItemPos <> -1 Then
                    ' Column name already exists in the column name list box,
                    ' simply select it and change the column name list box visible area 
                    ' so the item will be visible to the user.
                    TPColumnsListBox.SetSelected(NewItemPos, True)
                    TPColumnsListBox.SelectedIndex = NewItemPos
                    Exit Sub
                End If
            End If

            ' Checks to see if the new item is in the Excluded Columns list
            ' If it is then remove it for the ExColumnsListBox
            NewItemPos = InList(ExColumnsListBox, Item)
            If NewItemPos <> -1 Then
                ExColumnsListBox.Items.RemoveAt(NewItemPos)
            End If


            ' Add new item to the Testplan columns list box.
            Call TPColumnsListBox.Items.Add(Item)

            ' Highlight and select the new column in the testsplan columns.
            NewItemPos = TPColumnsListBox.Items.Count - 1
            TPColumnsListBox.SetSelected(NewItemPos, True)
            TPColumnsListBox.SelectedIndex = NewItemPos

        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Handles when the cancel button is pressed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CancelTPButton_Click(sender As Object, e As EventArgs) Handles CancelOpButton.Click

        Try
            Me.Close()
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))

        End Try
    End Sub

    ''' <summary>
    ''' Handles when the ok button is pressed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click

        Try
            Dim i As Integer

            ' Only an empty name is refused here, and a name of spaces passes. An over-long name
            ' is blocked earlier by disabling this button.
            If TPNameTextBox.Text = "" Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.invalid_test_plan_name, Nothing, Nothing, Nothing), MsgBoxStyle.Critical, GetErrorTitle(ErrorMsgTitleEnum.Invalid_Value))
                Exit Sub
            End If

            ' We are going to generate the testplan table.

            ' Generation of columns names.
            ReDim _ColumnsNames(0 To TPColumnsListBox.Items.Count - 1)
            ' The list order becomes the column order handed back, with the two fixed rows first.
            For i = 0 To TPColumnsListBox.Items.Count - 1
                _ColumnsNames(i) = TPColumnsListBox.Items(i).ToString()
            Next

            _TestPlanSheetName = TPNameTextBox.Text
            _ColorOne = ColorOneTextBox.BackColor
            _ColorTwo = ColorTwoTextBox.BackColor
            ' Set last, after every result field is filled, so an exception above leaves the
            ' properties returning Nothing.
            _OkPressed = True

            Me.Close()

        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Handles dieing of the error label timer.  This clears out the text in the error label box
    ''' when the timer has elapsed.    
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ErrorLabelTimer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles ErrorLabelTimer.Elapsed

        Try
            ' The timer repeats by default, so it stops itself here to make each ReportError clear
            ' the label once. The interval is 20000 ms, i.e. 20 seconds. Its SynchronizingObject
            ' is the form, so this runs on the UI thread and may touch ErrorLabel.
            Me.ErrorLabelTimer.Stop()
            Me.ErrorLabel.Text = ""
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    ''' <summary>
    ''' Handles when selection has changed in testplan column listbox, this updates the state of the buttons
    ''' that control the column list box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TPColumnsListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPColumnsListBox.SelectedIndexChanged
        Dim IsTitleSelected As Boolean

        Try
            ' This branch only disables buttons and never clears the other list. That keeps the
            ' two SelectedIndexChanged handlers from clearing each other in turn.
            If TPColumnsListBox.SelectedIndex = -1 Then
                UpdateTPColumnsButtons(False)
            Else
                ' A different listbox was selected...
                ' making it the default and hence we have to clear any selection in the
                ' other listbox.
                Call Me.ExColumnsListBox.ClearSelected()  ' deselect all elements.

                ' Now fix the buttons state for this listbox.
                UpdateExColumnsButtons(False)
                Me.AddColumnButton.Enabled = False

                IsTitleSelected = TPColumnsListBox.GetSelected(0) Or TPColumnsListBox.GetSelected(1)

                ' This enables all three buttons first. The two checks below may then switch Up or
                ' Down back off, so this call must come before them.
                UpdateTPColumnsButtons(Not IsTitleSelected)

                ' With only Section and Title left there is no third row to look at.
                If TPColumnsListBox.Items.Count > 2 AndAlso TPColumnsListBox.GetSelected(2) Then
                    UpColumnOrderButton.Enabled = False
                End If

                If TPColumnsListBox.GetSelected(TPColumnsListBox.Items.Count - 1) Then
                    DownColumnOrderButton.Enabled = False
                End If

                If IsTitleSelected Then
                    ' Set directly rather than through ReportError, so the timer does not clear
                    ' it. It stays until the selection changes again.
                    ErrorLabel.Text = "Section and Title Columns can't be removed or re-ordered."
                Else
                    ErrorLabel.Text = ""
                End If
            End If
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try


    End Sub

    ''' <summary>
    ''' Handles exlcuded column list box selection changed.  Updates the state of the corresponding buttons
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExColumnsListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ExColumnsListBox.SelectedIndexChanged
        Try
            If ExColumnsListBox.SelectedIndex = -1 Then
                UpdateExColumnsButtons(False)
            Else
                ' A different listbox was selected...
                ' making it the default and hence we have to clear any selection in the
                ' other listbox.

                ' Now fix the buttons state for this listbox.
                UpdateExColumnsButtons(True)

                ' Mirrors the other handler. Clearing fires the TPColumnsListBox handler with no
                ' selection, and that handler only disables its buttons.
                Call Me.TPColumnsListBox.ClearSelected()  ' deselect all elements.
                UpdateTPColumnsButtons(False)
            End If
        Catch ex As Exception
            HandleException(ex, GetErrorMsg(ErrorMsgEnum.create_TP_Dialog_exception, Nothing, Nothing, Nothing))
        End Try

    End Sub

    Private Sub TPNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles TPNameTextBox.TextChanged

        ' This also runs when Load fills in the default name, so an over-long default disables OK
        ' from the start.
        If Me.TPNameTextBox.Text.Length > MaximumSheetNameLen Then
            ReportError(GetErrorMsg(ErrorMsgEnum.testplan_name_exceeds_MximumSheetNameLen_characters, Nothing, Nothing, Nothing))
            Me.OkButton.Enabled = False
        Else
            ' Note that it is ok to have it here nothing gets removed and later re-enabled
            Me.OkButton.Enabled = True
            ' This also wipes any other message currently shown, including one from ReportError.
            Me.ErrorLabel.Text = ""
        End If

    End Sub

End Class
