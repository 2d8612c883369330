''' <summary>
''' Writes an exception to the Windows event log (Application log, source "TradEConnect").
''' Creating the source needs administrator rights, which is why the callers log here only
''' for administrators. Under Mono the entries go where MONO_EVENTLOG_TYPE points.
''' </summary>
Public Class CalnoRixExceptionEvent

    Private Const mstrSource As String = "TradEConnect"

    ''' <summary>Creating the object writes the entry.</summary>
    Public Sub New(ByVal objException As Exception)
        WriteEntry(objException)
    End Sub

    ''' <summary>Shows the message to the user, then writes the entry.</summary>
    Public Shared Sub Log(ByVal objException As Exception)
        MessageBox.Show(objException.Message, mstrSource, MessageBoxButtons.OK, MessageBoxIcon.Error)
        WriteEntry(objException)
    End Sub

    ''' <summary>Writes the entry without showing anything.</summary>
    Public Shared Sub LogNoPrompt(ByVal objException As Exception)
        WriteEntry(objException)
    End Sub

    ''' <summary>
    ''' Callers log from inside their own Catch blocks, so a log that cannot be written is
    ''' dropped rather than thrown over the error being handled.
    ''' </summary>
    Private Shared Sub WriteEntry(ByVal objException As Exception)
        Try
            If Not EventLog.SourceExists(mstrSource) Then EventLog.CreateEventSource(mstrSource, "Application")
            EventLog.WriteEntry(mstrSource, objException.ToString(), EventLogEntryType.Error)
        Catch ex As Exception
        End Try
    End Sub

End Class
