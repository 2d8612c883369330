Public Class DebugHook
    Shared Sub New()
    End Sub
    Public Shared Sub Hook()
        AddHandler AppDomain.CurrentDomain.FirstChanceException, Sub(s, e) IO.File.AppendAllText("/tmp/tnp_fce.txt", e.Exception.GetType().Name & ": " & e.Exception.Message & vbLf & e.Exception.StackTrace & vbLf & "----" & vbLf)
    End Sub
End Class
