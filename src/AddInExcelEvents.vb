Module AddInExcelEvents
    Public Sub AddExcelEventsHandler()
    End Sub

    Public Sub AddInButtonClicked(ButtonID As String)
    End Sub
End Module
