Imports QuareVel.Shared.Structures

''' <summary>
''' In payment permits through QuareVel.DC's InPaymentPermitDC, which opens a connection and a
''' transaction of its own for each call.
''' </summary>
Public Class InPaymentPermitDataTests

    Private Const UserID As String = "TESTER"

    ''' <summary>Where the connection can't be opened (no MySQL server here), each call rethrows the database error.</summary>
    <Fact>
    Public Sub CallsWhoseConnectionFailsRethrowTheDatabaseError()
        UnderDatabaseType("MySQL",
            Sub()
                Dim objDC As New QuareVel.DC.InPaymentPermitDC
                Dim sPermit As New structInPaymentPermit
                Dim lstErrors As New List(Of Exception)
                MessagesShown(Sub()
                                  lstErrors.Add(Record.Exception(Sub() objDC.Delete("J1", "CR1", UserID)))
                                  lstErrors.Add(Record.Exception(Sub() objDC.Load("J1", "CR1", UserID)))
                                  lstErrors.Add(Record.Exception(Sub() objDC.Save(sPermit)))
                                  lstErrors.Add(Record.Exception(Sub() objDC.Update(sPermit, "J1", "CR1", UserID, "IPTDEC")))
                              End Sub)
                Assert.All(lstErrors, Sub(ex) Assert.IsType(Of MySql.Data.MySqlClient.MySqlException)(ex))
            End Sub)
    End Sub

End Class
