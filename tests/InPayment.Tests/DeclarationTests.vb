Imports QuareVel.InPayment

Public Class DeclarationTests

    Private Shared mintJob As Integer

    Friend Shared Function NewJobNumber() As String
        mintJob += 1
        Return Date.Now.ToString("MMddHHmmss") & mintJob.ToString("00")
    End Function

    ''' <summary>The declaration screen, made and bound the way frmMain.LoadIPTDEC opens it.</summary>
    Friend Shared Function OpenNewDeclaration(ByVal strJobNumber As String) As frmInPaymentDeclaration
        Dim objInPayment As New QuareVel.UC.InPayment(strJobNumber, CRNumber, UserID)
        objInPayment.TradeNetMessage.MessageType = "IPTDEC"
        objInPayment.Header.MessageType = "IPTDEC"
        Dim frm As New frmInPaymentDeclaration(objInPayment)
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = "IPTMBX"
        frm.Bind_Controls()
        Return frm
    End Function

    <Fact>
    Public Sub Diagnose()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim sb As New System.Text.StringBuilder
        Dim lstMessages = WithDialogs(Sub()
                                          Dim frm = OpenNewDeclaration(strJob)
                                          frm.Show()
                                          Dim tab As TabControl = CType(frm.Controls.Find("tabInPayment", True)(0), TabControl)
                                          For i As Integer = 0 To tab.TabPages.Count - 1
                                              tab.SelectedIndex = i
                                              Application.DoEvents()
                                          Next
                                          tab.SelectedIndex = 0
                                          GetType(frmInPaymentDeclaration).GetMethod("Check_InPayment_CompleteIndicator", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
                                          For Each tc As TabControl In {tab, CType(frm.Controls.Find("tabParty", True)(0), TabControl), CType(frm.Controls.Find("tabInvoice", True)(0), TabControl), CType(frm.Controls.Find("tabItem", True)(0), TabControl)}
                                              For Each tp As TabPage In tc.TabPages
                                                  sb.AppendLine(tc.Name & "/" & tp.Name & " img=" & tp.ImageIndex)
                                                  If tp.ImageIndex = 0 Then Dump(tp, sb, "  ")
                                              Next
                                          Next
                                          frm.Dispose()
                                      End Sub)
        IO.File.WriteAllText("/tmp/diag.txt", sb.ToString & vbLf & String.Join(" | ", lstMessages))
    End Sub

    Private Shared Sub Dump(ByVal ctl As Control, ByVal sb As System.Text.StringBuilder, ByVal ind As String)
        For Each c As Control In ctl.Controls
            Dim p = c.GetType().GetProperty("Mandatory")
            If p IsNot Nothing AndAlso CBool(p.GetValue(c, Nothing)) Then
                sb.AppendLine(ind & c.Name & " [" & c.GetType().Name & "] text='" & c.Text & "' enabled=" & c.Enabled & " parent=" & c.Parent.Name)
            End If
            If TypeOf c Is TabControl Then Continue For
            Dump(c, sb, ind)
        Next
    End Sub

    <Fact>
    Public Sub DiagnoseSave()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim frm As frmInPaymentDeclaration = Nothing
        Dim lstMessages = WithDialogs(Sub()
                                          frm = OpenNewDeclaration(strJob)
                                          frm.Show()
                                          CType(frm.Controls.Find("tsInPayment", True)(0), ToolStrip).Items("tsbtnSave").PerformClick()
                                      End Sub)
        Assert.Equal("", String.Join(" | ", lstMessages) & " status=" & CStr(Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob)))
    End Sub

End Class
