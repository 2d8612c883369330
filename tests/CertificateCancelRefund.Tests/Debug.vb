Public Class DebugFce
    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.FirstChanceException, Sub(s, e) IO.File.AppendAllText("/tmp/fce.txt", e.Exception.GetType().Name & ": " & e.Exception.Message & vbLf & e.Exception.StackTrace & vbLf & New StackTrace(True).ToString() & vbLf & "----" & vbLf)
    End Sub
    Public Shared Sub Init()
    End Sub
End Class
