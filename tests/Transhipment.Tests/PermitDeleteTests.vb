Imports System.IO
Imports QuareVel.TranshipmentMovement

Public Class PermitDeleteTests

    ''' <summary>
    ''' A TNPDEC declaration sent, then its permit stored as Communication > Receive stores the
    ''' reply (message, header and permit rows of the job); returns the job number.
    ''' </summary>
    Private Shared Function SentAndPermitted() As String
        Dim strJob As String = NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJob, CRNumber, UserID, "TNPDEC")
        objDeclaration.TradeNetMessage.MessageType = "TNPDEC"
        objDeclaration.Header.MessageType = "TNPDEC"
        objDeclaration.TradeNetMessage.MessageStatus = "S"
        objDeclaration.Save()
        Dim dsReply As New DataSet("NewTradeNetResponse")
        dsReply.Tables.Add("TTEC_TED_TRADENET_MESSAGE").Columns.AddRange({New DataColumn("Job_Number"), New DataColumn("Message_Type")})
        dsReply.Tables.Add("TTEC_TED_HEADER").Columns.AddRange({New DataColumn("Job_Number"), New DataColumn("Message_Type")})
        dsReply.Tables.Add("TTEC_TED_PERMIT").Columns.AddRange({New DataColumn("Job_Number"), New DataColumn("Permit_Number"), New DataColumn("Permit_Approval_Date", GetType(Date))})
        dsReply.Tables(0).Rows.Add(strJob, "TNPPMT")
        dsReply.Tables(1).Rows.Add(strJob, "TNPPMT")
        dsReply.Tables(2).Rows.Add(strJob, "TP" & strJob.Substring(3), Date.Now)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), strJob & ".xml")
        dsReply.WriteXml(strFile, XmlWriteMode.WriteSchema)
        CreateXML.NewTradeNetResponseXML.saveOutboundMessage(CRNumber, UserID, strFile)
        File.Delete(strFile)
        Threading.Thread.Sleep(20)
        Return strJob
    End Function

    ''' <summary>
    ''' Delete in the TNPPMT explorer (the main window's LoadTNPPmtExplorer), on two permits: the
    ''' permit chosen goes from the database and from the list shown with no folder selected, and
    ''' its job's TNPDEC declaration stays.
    ''' </summary>
    <Fact>
    Public Sub DeleteRemovesThePermitOnlyAndReadsTheListAgain()
        Dim astrJobs() As String = {SentAndPermitted(), SentAndPermitted()}
        Using frmExplorer As frmTranshipmentMovementPermitExplorer = OpenPermitExplorer()
            Choose(frmExplorer, astrJobs(1))
            WithDialogs(Sub()
                            Find(Of BindingNavigator)(frmExplorer, "bnTranshipmentMovementList").Items("BindingNavigatorDeleteItem").PerformClick()
                            For intTick As Integer = 1 To 5
                                Threading.Thread.Sleep(50)
                                Application.DoEvents()
                            Next
                        End Sub)
            Dim lstListed As List(Of String) = Listed(frmExplorer)
            Assert.DoesNotContain(astrJobs(1), lstListed)
            Assert.Contains(astrJobs(0), lstListed)
        End Using
        Assert.Equal(0L, Field("SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'TNPPMT'", astrJobs(1)))
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'TNPDEC'", astrJobs(1)))
    End Sub

End Class
