''' <summary>An error of the program's own rules, with the message shown to the user.</summary>
Public Class CalnoRixException
    Inherits Exception

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

End Class
