Imports CalnoRix.Windows.Control.Base
Imports QuareVel.CertificateOfOrigin

Public Class CertificateTypeTests

    ''' <summary>
    ''' A certificate type chosen from the list that a new COODEC (frmMain's LoadCOODEC) shows is
    ''' stored with the declaration.
    ''' </summary>
    <Fact>
    Public Sub TypeChosenFromTheListIsStored()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("T")
        Dim objCertificate As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objCertificate.TradeNetMessage.MessageType = "COODEC"
        objCertificate.Header.MessageType = "COODEC"
        Dim strChosen As String = Nothing
        Using frm As New frmCertificateOfOriginDeclaration(objCertificate)
            frm.RecordType = "New"
            frm.CRNumber = CRNumber
            frm.UserID = UserID
            frm.MailboxID = MailboxID
            frm.Bind_Controls()
            WithDialogs(Sub()
                            frm.Show()
                            Fill(frm, "cmbDeclarationType", "ORG")
                            Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 1
                            Dim cmbType As CalnoRixComboBox = Find(Of CalnoRixComboBox)(frm, "cmbCertificateType1")
                            cmbType.SelectedIndex = 0
                            strChosen = cmbType.Text
                            Leave(cmbType)
                            Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                        End Sub)
        End Using

        Assert.False(String.IsNullOrEmpty(strChosen))
        Assert.Equal(strChosen, Rows("SELECT Certificate_Type FROM TTEC_TED_CERTIFICATE_DETAILS WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
    End Sub

End Class
