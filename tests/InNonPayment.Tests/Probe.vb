Imports QuareVel.InNonPayment
Public Class Probe
    <Fact>
    Public Sub FormSaveProbe()
        EnsureAccount()
        Dim o As New QuareVel.UC.InNonPayment(DeclarationTests.NewJobNumber(), CRNumber, UserID)
        o.TradeNetMessage.MessageType = "INPDEC" : o.Header.MessageType = "INPDEC"
        DeclarationTests.FillComplete(o)
        Dim res As New List(Of String)
        Dim msgs = WithDialogs(Sub()
                        Dim frm As New frmInNonPaymentDeclaration(o)
                        frm.RecordType = "New" : frm.CRNumber = CRNumber : frm.UserID = UserID : frm.MailboxID = MailboxID
                        frm.Bind_Controls()
                        frm.Show()
                        Dim tab As TabControl = Find(Of TabControl)(frm, "tabInNonPayment")
                        For i As Integer = 1 To 7
                            tab.SelectedIndex = i
                        Next
                        tab.SelectedIndex = 0
                        res.Add("inv=" & (o.Invoices Is Nothing))
                        For Each p In o.Parties : res.Add("party " & If(p Is Nothing, "null", p.Type & "/" & (p.JobNumber Is Nothing) & (p.PartyName1 Is Nothing))) : Next
                        For Each t In o.Transports : res.Add("tr " & If(t Is Nothing, "null", t.Direction & "/" & (t.JobNumber Is Nothing) & (t.TransportID Is Nothing))) : Next
                        Try
                            o.Save()
                            res.Add("save ok")
                        Catch ex As Exception
                            res.Add("save " & ex.Message)
                        End Try
                        frm.Dispose()
                    End Sub)
        Throw New Exception(String.Join(" | ", res) & " || " & String.Join(" | ", msgs))
    End Sub
End Class
