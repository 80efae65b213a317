''' <summary>
''' Gets the error and stack trace for an exception and its inner exceptions.
''' </summary>
Public Module ExceptionUtils
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Recursively parses an exception's properties into a string, following all inner exceptions.
    ''' </summary>
    ''' <param name="ex">Specifies the exception.</param>
    ''' -----------------------------------------------------------------------------
    Public Function ParseException(ByVal ex As System.Exception) As String
        ' Only the innermost exception adds its stack trace. Outer exceptions add one message
        ' and source line each, outermost first.
        If ex.InnerException Is Nothing Then
            ParseException = ParseException & ex.Message & " (" & ex.Source & ")" + vbCrLf + vbCrLf + "Stack Trace:" + vbCrLf + ex.StackTrace
        Else
            ' The bare ParseException is the function's own return value, still empty here.
            ' The call with an argument recurses into the inner exception.
            ParseException = ParseException & ex.Message & " (" & ex.Source & ")" + vbCrLf & ParseException(ex.InnerException)
        End If
    End Function

End Module
