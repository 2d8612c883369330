Imports QuareVel.Cancel

''' <summary>
''' The cancellation job of the main window (LoadCancellationIPTUPD/INPUPD/TNPUPD/OUTUPD with "CNL"):
''' one shared form over the four update types.
''' </summary>
Public Class CancellationTests

    ''' <summary>Builds the update object and the form exactly as frmMain.6's LoadCancellation* methods do.</summary>
    Friend Shared Function OpenCancellation(ByVal strMessageType As String, ByVal strJobNumber As String) As frmCancellation
        Dim frm As frmCancellation
        Select Case strMessageType
            Case "IPTUPD"
                Dim objControl As New QuareVel.UC.InPaymentUpdate(strJobNumber, CRNumber, UserID, "IPTUPD", "")
                objControl.InPayment.TradeNetMessage.MessageType = "IPTUPD"
                objControl.InPaymentUpdate.UpdateIndicatorCode = "CNL"
                objControl.InPayment.Header.MessageType = "IPTUPD"
                frm = New frmCancellation(objControl)
            Case "INPUPD"
                Dim objControl As New QuareVel.UC.InNonPaymentUpdate(strJobNumber, CRNumber, UserID)
                objControl.InNonPayment.TradeNetMessage.MessageType = "INPUPD"
                objControl.InNonPaymentUpdate.UpdateIndicatorCode = "CNL"
                objControl.InNonPayment.Header.MessageType = "INPUPD"
                frm = New frmCancellation(objControl)
            Case "TNPUPD"
                Dim objControl As New QuareVel.UC.TranshipmentMovementUpdate(strJobNumber, CRNumber, UserID)
                objControl.TranshipmentMovement.TradeNetMessage.MessageType = "TNPUPD"
                objControl.TranshipmentMovementUpdate.UpdateIndicatorCode = "CNL"
                objControl.TranshipmentMovement.Header.MessageType = "TNPUPD"
                frm = New frmCancellation(objControl)
            Case Else
                Dim objControl As New QuareVel.UC.OutwardUpdate(strJobNumber, CRNumber, UserID)
                objControl.Outward.TradeNetMessage.MessageType = "OUTUPD"
                objControl.OutwardUpdate.UpdateIndicatorCode = "CNL"
                objControl.Outward.Header.MessageType = "OUTUPD"
                frm = New frmCancellation(objControl)
        End Select
        frm.UpdateType = "Cancellation"
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.MessageType = strMessageType
        frm.Bind_Controls()
        Return frm
    End Function

    <Theory>
    <InlineData("IPTUPD")>
    <InlineData("INPUPD")>
    <InlineData("TNPUPD")>
    <InlineData("OUTUPD")>
    Public Sub CancellationIsSavedWithTheDeclarantAsTheOnlyParty(ByVal strMessageType As String)
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("C")
        Dim frm As frmCancellation = OpenCancellation(strMessageType, strJobNumber)
        Dim lstMessages As List(Of String) = WithDialogs(Sub()
                                                             frm.Show()
                                                             Fill(frm, "cmbPermitNumber", "AB12345678C")
                                                             Fill(frm, "cmbReason", "CN1")
                                                             Click(frm, "cbxConfirmDeclaration")
                                                             Find(Of ToolStrip)(frm, "tsCancellation").Items("tsbtnSave").PerformClick()
                                                         End Sub)
        Assert.True(frm.IsDisposed, String.Join(" | ", lstMessages))

        Dim tblUpdate As DataTable = Rows("SELECT Update_Indicator_Code, Update_Permit_Number, Update_Request_Number FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal(1, tblUpdate.Rows.Count)
        Assert.Equal("CNL", tblUpdate.Rows(0)("Update_Indicator_Code"))
        Assert.Equal("AB12345678C", tblUpdate.Rows(0)("Update_Permit_Number"))
        Dim tblParty As DataTable = Rows("SELECT Type, Name_1, IC_Number FROM TTEC_TED_PARTY WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal(1, tblParty.Rows.Count)
        Assert.Equal("DT", tblParty.Rows(0)("Type"))
        Assert.Equal("Tan Declarant", tblParty.Rows(0)("Name_1"))
        Assert.Equal("S1234567D", tblParty.Rows(0)("IC_Number"))
        Assert.Equal(strMessageType, Rows("SELECT Message_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
    End Sub

End Class
