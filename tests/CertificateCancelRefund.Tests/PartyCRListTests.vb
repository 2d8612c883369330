Imports QuareVel.CertificateOfOrigin

Public Class PartyCRListTests

    ''' <summary>Opens strJobNumber from the COODEC explorer (LoadCOODecExplorer) on its out carrier and exporter page and runs objAction in it.</summary>
    Private Shared Sub OnOutCarrierPage(ByVal strJobNumber As String, ByVal objAction As Action(Of Form))
        Dim exFailed As Exception = Nothing
        Using frmExplorer As New frmCertificateOfOriginExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = MailboxID
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            WithDialogs(Sub()
                            frmExplorer.Show()
                            Application.DoEvents()
                            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvCertificateOfOriginList")
                            Dim bsList As BindingSource = dgvList.DataSource
                            bsList.Position = bsList.Find("Job_Number", strJobNumber)
                            DoubleClick(dgvList)
                        End Sub,
                        Sub(frmDetail)
                            Try
                                Find(Of TabControl)(frmDetail, "tabCertificateOfOrigin").SelectedTab = Find(Of TabPage)(frmDetail, "tpgParty")
                                Find(Of TabControl)(frmDetail, "tabParty").SelectedTab = Find(Of TabPage)(frmDetail, "tpgOutwardCarrierParties")
                                objAction(frmDetail)
                            Catch ex As Exception
                                exFailed = ex
                            Finally
                                If frmDetail.Visible Then frmDetail.Close()
                            End Try
                        End Sub)
        End Using
        If exFailed IsNot Nothing Then Throw exFailed
    End Sub

    ''' <summary>
    ''' Party02D: on a reopened COODEC going out by sea with an out carrier and an exporter, other
    ''' parties chosen from their CR number lists (opened while they show the first ones) are saved
    ''' under the account's CR number and shown when the declaration is opened again.
    ''' </summary>
    <Fact>
    Public Sub OutCarrierAndExporterChosenFromTheListsAreSavedAndShownOnReopening()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("P")
        Dim objDeclaration As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "COODEC"
        objDeclaration.TradeNetMessage.MessageStatus = "I"
        objDeclaration.TradeNetMessage.DateCreated = Date.Now
        objDeclaration.Header.MessageType = "COODEC"
        objDeclaration.Header.DeclarationType = "ORG"
        objDeclaration.Transports.Add(New QuareVel.UC.Transport With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .Direction = "OU", .SequenceNumber = 2, .TransportModeCode = "1"})
        For Each strType As String In {"CA", "EX"}
            For Each strCode As String In {"OLD", "NEW"}
                Rows("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", "C" & strType & strCode, "C" & strType & strCode & "CR", "C" & strType & strCode & " PARTY")
            Next
            objDeclaration.Parties.Add(New QuareVel.UC.Party With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .Type = strType, .ShortCode = "C" & strType & "OLD", .PartyCRNumber = "C" & strType & "OLDCR", .PartyName1 = "C" & strType & "OLD PARTY"})
        Next
        objDeclaration.Save()

        OnOutCarrierPage(strJobNumber, Sub(frmDetail)
                                           For Each strBox As String In {"OutCarrier", "Exporter"}
                                               Dim cmbCRNumber As ComboBox = Find(Of ComboBox)(frmDetail, "cmb" & strBox & "CRNumber")
                                               Dim strType As String = If(strBox = "Exporter", "EX", "CA")
                                               Assert.Equal("C" & strType & "OLDCR", cmbCRNumber.Text)
                                               GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, {EventArgs.Empty})
                                               cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("C" & strType & "NEWCR")
                                               Leave(cmbCRNumber)
                                           Next
                                           Find(Of ToolStrip)(frmDetail, "tsInPayment").Items("tsbtnSave").PerformClick()
                                       End Sub)
        Assert.Equal(CRNumber & "/CCANEWCR/CCANEW PARTY," & CRNumber & "/CEXNEWCR/CEXNEW PARTY", String.Join(",", {"CA", "EX"}.Select(Function(s) Rows("SELECT CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = @p1", strJobNumber, s).Rows(0)(0))))

        Dim strShown As String = Nothing
        OnOutCarrierPage(strJobNumber, Sub(frmDetail) strShown = Find(Of Control)(frmDetail, "cmbOutCarrierCRNumber").Text & "," & Find(Of Control)(frmDetail, "cmbExporterCRNumber").Text)
        Assert.Equal("CCANEWCR,CEXNEWCR", strShown)
    End Sub

End Class
