''' <summary>
''' Lets the data classes name getDatabaseType, getConnString and LogNoPrompt bare where the
''' file imports only CalnoRix.Utilities. Each hands on to its class.
''' </summary>
Public Module CalnoRixCommon

    Public Function getDatabaseType() As String
        Return CalnoRixRegReader.getDatabaseType()
    End Function

    Public Function getConnString(ByVal strDatabaseType As String, Optional ByVal strDatabase As String = "") As String
        Return CalnoRixRegReader.getConnString(strDatabaseType, strDatabase)
    End Function

    Public Sub LogNoPrompt(ByVal objException As Exception)
        CalnoRixExceptionEvent.LogNoPrompt(objException)
    End Sub

End Module
