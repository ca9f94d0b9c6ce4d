Module ExceptionHandler
    ''' <summary>
    ''' AdditionalMsg defaults to Nothing, so callers may pass only the exception.
    ''' </summary>
    Sub HandleException(ByRef ex As Exception, Optional ByVal AdditionalMsg As String = Nothing)
    End Sub
End Module
