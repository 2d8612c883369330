' Sends an exception to the data-layer error logger's Save. The constructor that takes an
' exception logs it at once, and any failure while logging is rethrown to the caller.
Imports TradEConnectShared


Namespace ErrorLogging
Public Class LogError
  
    Public Sub New()

    End Sub

    Public Sub New(ByVal exc As Exception)
        LogException(exc)
    End Sub

    Public Sub LogException(ByVal exc As Exception)

        Try

            Dim LogErrorDC As Interfaces.ILogError = New TradEConnectDC.LogErrorDC
            LogErrorDC.Save(exc)
            LogErrorDC = Nothing


        Catch exce As Exception
            Throw (exce)
        End Try

    End Sub

End Class
End Namespace
