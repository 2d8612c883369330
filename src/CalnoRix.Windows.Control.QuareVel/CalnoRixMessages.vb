Public Class CalnoRixMessages
    Implements IDisposable
#Region " IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are held, so disposing only sets the flag, and repeated calls change
        ' nothing.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Sub New()
    End Sub

    Public Sub CriticalBox(ByVal strMessage As String, Optional ByVal strModule As String = "")
        MsgBox(strMessage, MsgBoxStyle.Critical, strModule)
    End Sub

    Public Function QuestionBox(ByRef strMessage As String, Optional ByRef strModule As String = "") As Integer
        ' Returns the MsgBoxResult as a number, 6 for Yes and 7 for No, so callers compare
        ' against those values.
        Return CInt(MsgBox(strMessage, MsgBoxStyle.YesNo, strModule))
    End Function
End Class
