Imports QuareVel.InNonPayment

Public Class DeclarationTests

    Private Shared mintJob As Integer

    Friend Shared Function NewJobNumber() As String
        mintJob += 1
        Return Date.Now.ToString("MMddHHmmss") & mintJob.ToString("00")
    End Function

    ''' <summary>The declaration screen, made and bound the way frmMain.LoadINPDEC opens it.</summary>
    Friend Shared Function OpenNewDeclaration(ByVal strJobNumber As String) As frmInNonPaymentDeclaration
        Dim objInNonPayment As New QuareVel.UC.InNonPayment(strJobNumber, CRNumber, UserID)
        objInNonPayment.TradeNetMessage.MessageType = "INPDEC"
        objInNonPayment.Header.MessageType = "INPDEC"
        Dim frm As New frmInNonPaymentDeclaration(objInNonPayment)
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.Bind_Controls()
        Return frm
    End Function

    <Fact>
    Public Sub DiagnoseSave()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim frm As frmInNonPaymentDeclaration = Nothing
        Dim strWhere As String = ""
        AddHandler Application.ThreadException, Sub(o, e) strWhere &= e.Exception.ToString()
        Dim lstMessages = WithDialogs(Sub()
                                          frm = OpenNewDeclaration(strJob)
                                          frm.Show()
                                          
                                          Dim tab As TabControl = Find(Of TabControl)(frm, "tabInNonPayment")
                                          For i As Integer = 1 To 7
                                              tab.SelectedIndex = i
                                              If strWhere <> "" Then Throw New Exception("at " & i & strWhere)
                                          Next
                                          If frm.IsDisposed Then Throw New Exception("disposed after")
                                          Find(Of ToolStrip)(frm, "tsInNonPayment").Items("tsbtnSave").PerformClick()
                                      End Sub)
        Throw New Exception(String.Join(" | ", lstMessages) & " status=" & CStr(Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob)))
    End Sub

End Class
