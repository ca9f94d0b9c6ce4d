''' <summary>
''' Shows an exception's message in a critical message box, with an optional extra line of context
''' placed above it.
''' </summary>
Module ExceptionHandler
    Sub HandleException(ByRef ex As Exception, Optional ByVal AdditionalMsg As String = Nothing)
        Dim Msg As String = ex.Message
        If AdditionalMsg <> Nothing Then Msg = AdditionalMsg & vbNewLine & Msg
        MsgBox(Msg, MsgBoxStyle.Critical, GetErrorTitle(ErrorMsgTitleEnum.Exception_Error))
    End Sub
End Module
