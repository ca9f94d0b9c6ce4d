''' <summary>
''' Joins the add-in to Excel: the ribbon buttons run their jobs here, and Excel's selection, sheet
''' and workbook events keep the buttons' enabled states up to date.
''' </summary>
Module AddInExcelEvents
    Public Sub AddExcelEventsHandler()
        AddHandler ExcelApplication.SheetSelectionChange, AddressOf ExcelEventHandler
        AddHandler ExcelApplication.SheetActivate, AddressOf ExcelEventHandler
        AddHandler ExcelApplication.WorkbookActivate, AddressOf ExcelEventHandler
        AddHandler ExcelApplication.NewWorkbook, AddressOf ExcelEventHandler
        AddHandler ExcelApplication.WorkbookBeforeClose, AddressOf WorkbookClosingHandler
    End Sub

    Private Sub ExcelEventHandler()
        Try
            If EnableExcelEventHandler Then UpdateAddInButtonsEnable()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    Private Sub WorkbookClosingHandler()
        Try
            If EnableExcelEventHandler Then UpdateAddInButtonsEnable(False, True)
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the job of the ribbon button ButtonID (the ids of markup.xml). Excel's events are not
    ''' followed while the job runs, nor while a form it opened stays shown; the button states are
    ''' brought up to date after that.
    ''' </summary>
    Public Sub AddInButtonClicked(ButtonID As String)
        SetEnableExcelEventHandlerValue(False)
        Select Case ButtonID
            Case "NewTestplanButton" : MenuEvents.CreateNewTestPlanEvent()
            Case "ImportTestplanButton" : MenuEvents.CreateTPFromUCDBEvent()
            Case "ExportXMLButton" : MenuEvents.ExportToXMLEvent()
            Case "ExportUCDBButton" : MenuEvents.ExportToUCDBEvent()
            Case "AnnotateButton" : MenuEvents.AnnotateCovereageEvent()
            Case "RemoveCoverageButton" : MenuEvents.RemoveCoverageEvent()
            Case "CreateLinkButton" : MenuEvents.CreateUCDBLinkEvent()
            Case "RemoveLinkButton" : MenuEvents.RemoveUCDBLinkEvent()
            Case "ValidateButton" : MenuEvents.ValidateTestPlanEvent()
            Case "InsertSectionButton" : EditorEvents.InsertSectionEvent()
            Case "InsertSubSectionButton" : EditorEvents.InsertSubSectionEvent()
            Case "DeleteSectionButton" : EditorEvents.DeleteSectionEvent()
            Case "SectionUpButton" : EditorEvents.MoveSectionUpEvent()
            Case "SectionDownButton" : EditorEvents.MoveSectionDownEvent()
            Case "InsertColumnButton" : EditorEvents.InsertColumnEvent()
            Case "DeleteColumnButton" : EditorEvents.DeleteColumnEvent()
            Case "AddTabButton" : EditorEvents.AddNewTabEvent()
            Case "AddLinkButton" : EditorEvents.AddLinkEntryEvent()
            Case "FormatTestplanButton" : EditorEvents.FormatTPEvent()
            Case "SettingsButton" : MenuEvents.SettingsEvent()
            Case "HelpButton" : MenuEvents.HelpEvent()
        End Select
        If CustomizedForm.IsThereShownForms() Then
            CustomizedForm.ExcuteOnClose(AddressOf EndButtonJob)
        Else
            EndButtonJob()
        End If
    End Sub

    Private Sub EndButtonJob()
        CustomizedForm.ExcuteOnClose(Nothing)
        SetEnableExcelEventHandlerValue(True)
        UpdateAddInButtonsEnable()
    End Sub
End Module
