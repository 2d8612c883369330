Imports QuareVel.CCP

''' <summary>The INP CCP explorer's Mark as Printed / Unprinted, on a job that holds its declaration too.</summary>
Public Class InNonPaymentMarkPrintedTests

    Private Shared Function PermitPrintIndicator(ByVal strJob As String) As Boolean
        Return Convert.ToBoolean(Scalar("SELECT Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'INPPMT'", strJob))
    End Function

    <Fact>
    Public Sub MarkingAPermitPrintedKeepsTheJobsDeclaration()
        Dim strUser As String = NewJob(), strJob As String = NewJob()
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Permit_Print_Indicator) VALUES (@p0, 'CR1', @p1, 'INPDEC', 'S', 0)", strJob, strUser)
        Received(strJob, strUser, "INPPMT", Now)

        Using frm As New frmINP_CCPExplorer
            frm.DisplayCRNumber = "CR1"
            frm.DisplayUserID = strUser
            frm.Bind_Controls()
            frm.Show()
            Pump()
            SelectJobs(Find(Of DataGridView)(frm, "dgvCCPList"), strJob)
            Item(frm, "MarkAsPrintToolStripMenuItem").PerformClick()
            Assert.False(PermitPrintIndicator(strJob))
            Item(frm, "MarkAsUnPrintToolStripMenuItem").PerformClick()
        End Using

        Assert.True(PermitPrintIndicator(strJob))
        Assert.Equal("S", Scalar("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'INPDEC'", strJob))
    End Sub

End Class
