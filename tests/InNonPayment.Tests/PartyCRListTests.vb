Imports QuareVel.InNonPayment

Public Class PartyCRListTests

    ''' <summary>Opens strJob from the INPDEC explorer (frmMain.LoadINPDecExplorer) on its party page strPage and runs objAction in it.</summary>
    Private Shared Sub OnPartyPage(ByVal strJob As String, ByVal strPage As String, ByVal objAction As Action(Of Form))
        WithDialogs(Sub()
                        Using frmExplorer As New frmInNonPaymentExplorer
                            frmExplorer.DisplayCRNumber = CRNumber
                            frmExplorer.DisplayUserID = UserID
                            frmExplorer.DisplayMailboxID = MailboxID
                            frmExplorer.TaskName = "Edit"
                            frmExplorer.Bind_Controls()
                            frmExplorer.Show()
                            Application.DoEvents()
                            frmExplorer.tviewInNonPayment_Select("Partly Completed")
                            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvInNonPaymentList")
                            Dim rowJob As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Job_Number").Value) = strJob)
                            dgvList.CurrentCell = rowJob.Cells(0)
                            rowJob.Selected = True
                            DoubleClick(dgvList)
                        End Using
                    End Sub, Sub(frmDetail)
                                 Find(Of TabControl)(frmDetail, "tabInNonPayment").SelectedTab = Find(Of TabPage)(frmDetail, "tpgParty")
                                 Find(Of TabControl)(frmDetail, "tabParty").SelectedTab = Find(Of TabPage)(frmDetail, strPage)
                                 objAction(frmDetail)
                                 If frmDetail.Visible Then frmDetail.Close()
                             End Sub)
    End Sub

    ''' <summary>
    ''' On a reopened INPDEC of type strDeclarationType going out by road, whose parties of the types
    ''' astrTypes (boxes cmb &lt;box&gt;CRNumber on strPage) hold old parties, other parties are
    ''' chosen from the CR number lists opened while the boxes show the old numbers and the
    ''' declaration is saved; returns, per party, the row saved (CR number/party CR number/name)
    ''' and, after "|", what its CR number box shows on reopening.
    ''' </summary>
    Private Shared Function ChosenFromTheLists(ByVal strDeclarationType As String, ByVal strPage As String, ByVal astrTypes() As String, ByVal astrBoxes() As String) As String
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.InNonPayment(strJob, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "INPDEC"
        objDeclaration.TradeNetMessage.MessageStatus = "I"
        objDeclaration.TradeNetMessage.DateCreated = Date.Now
        objDeclaration.Header.MessageType = "INPDEC"
        objDeclaration.Header.DeclarationType = strDeclarationType
        objDeclaration.Transports.Add(New QuareVel.UC.Transport With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Direction = "OU", .SequenceNumber = 2, .TransportModeCode = "3"})
        For Each strType As String In astrTypes
            For Each strCode As String In {"OLD", "NEW"}
                Field("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", "N" & strType & strCode, "N" & strType & strCode & "CR", "N" & strType & strCode & " PARTY")
            Next
            objDeclaration.Parties.Add(New QuareVel.UC.Party With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Type = strType, .ShortCode = "N" & strType & "OLD", .PartyCRNumber = "N" & strType & "OLDCR", .PartyName1 = "N" & strType & "OLD PARTY"})
        Next
        objDeclaration.Save()

        OnPartyPage(strJob, strPage, Sub(frmDetail)
                                         For intParty As Integer = 0 To astrTypes.Length - 1
                                             Dim cmbCRNumber As ComboBox = Find(Of ComboBox)(frmDetail, "cmb" & astrBoxes(intParty) & "CRNumber")
                                             Assert.Equal("N" & astrTypes(intParty) & "OLDCR", cmbCRNumber.Text)
                                             GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, {EventArgs.Empty})
                                             cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("N" & astrTypes(intParty) & "NEWCR")
                                             GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, {EventArgs.Empty})
                                         Next
                                         Find(Of ToolStrip)(frmDetail, "tsInNonPayment").Items("tsbtnSave").PerformClick()
                                     End Sub)
        Dim strShown As String = String.Join(",", astrTypes.Select(Function(s) Field("SELECT CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = @p1", strJob, s))) & "|"
        OnPartyPage(strJob, strPage, Sub(frmDetail) strShown &= String.Join(",", astrBoxes.Select(Function(s) Find(Of Control)(frmDetail, "cmb" & s & "CRNumber").Text)))
        Return strShown
    End Function

    ''' <summary>Party03: the in-carrier, the importer and the claimant.</summary>
    <Fact>
    Public Sub InCarrierImporterAndClaimantChosenFromTheListsAreSavedAndShownOnReopening()
        Assert.Equal(CRNumber & "/NCGNEWCR/NCGNEW PARTY," & CRNumber & "/NIMNEWCR/NIMNEW PARTY," & CRNumber & "/NCCNEWCR/NCCNEW PARTY|NCGNEWCR,NIMNEWCR,NCCNEWCR",
                     ChosenFromTheLists("GTR", "tpgInCarrierParties", {"CG", "IM", "CC"}, {"InCarrier", "Importer", "Claimant"}))
    End Sub

    ''' <summary>Party02A: the out carrier and the exporter.</summary>
    <Fact>
    Public Sub OutCarrierAndExporterChosenFromTheListsAreSavedAndShownOnReopening()
        Assert.Equal(CRNumber & "/NCANEWCR/NCANEW PARTY," & CRNumber & "/NEXNEWCR/NEXNEW PARTY|NCANEWCR,NEXNEWCR",
                     ChosenFromTheLists("REX", "tpgOutwardCarrierParties", {"CA", "EX"}, {"OutCarrier", "Exporter"}))
    End Sub

End Class
