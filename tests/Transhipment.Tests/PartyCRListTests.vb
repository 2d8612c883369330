Imports QuareVel.TranshipmentMovement

Public Class PartyCRListTests

    ''' <summary>Opens strJobNumber from the TNPDEC explorer (the main window's LoadTNPDecExplorer) on its party page strPage and runs objAction in it.</summary>
    Private Shared Sub OnPartyPage(ByVal strJobNumber As String, ByVal strPage As String, ByVal objAction As Action(Of Form))
        Dim exFailed As Exception = Nothing
        Using frmExplorer As New frmTranshipmentMovementExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = "MBX01"
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.Show()
            Application.DoEvents()
            frmExplorer.tviewTranshipmentDec_Select("Partly Completed")
            Choose(frmExplorer, strJobNumber)
            WithDialogs(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList"), {EventArgs.Empty}),
                        Sub(frmDetail)
                            Try
                                Find(Of TabControl)(frmDetail, "tabTranshipmentMovement").SelectedTab = Find(Of TabPage)(frmDetail, "tpgParty")
                                Find(Of TabControl)(frmDetail, "tabParty").SelectedTab = Find(Of TabPage)(frmDetail, strPage)
                                objAction(frmDetail)
                            Catch ex As Exception
                                exFailed = ex
                            Finally
                                If Not frmDetail.IsDisposed Then frmDetail.Close()
                            End Try
                        End Sub)
        End Using
        If exFailed IsNot Nothing Then Throw exFailed
    End Sub

    ''' <summary>
    ''' On a reopened TNPDEC of type strDeclarationType whose party strType (boxes
    ''' cmb &lt;strBox&gt;CRNumber and Name1 on strPage) holds an old party, another party is chosen from the CR number list opened while
    ''' the box shows the old number and the declaration is closed with a save; returns the party
    ''' row saved (CR number/party CR number/name) and, after "|", what the boxes show on reopening.
    ''' </summary>
    Private Shared Function ChosenFromTheList(ByVal strType As String, ByVal strPage As String, ByVal strBox As String, ByVal strDeclarationType As String) As String
        For Each strCode As String In {"OLD", "NEW"}
            Field("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", "T" & strType & strCode, "T" & strType & strCode & "CR", "T" & strType & strCode & " PARTY")
        Next
        Dim strJobNumber As String = NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "TNPDEC"
        objDeclaration.TradeNetMessage.MessageStatus = "I"
        objDeclaration.TradeNetMessage.DateCreated = Date.Now
        objDeclaration.Header.MessageType = "TNPDEC"
        objDeclaration.Header.DeclarationType = strDeclarationType
        objDeclaration.Parties.Add(New QuareVel.UC.Party With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .Type = strType, .ShortCode = "T" & strType & "OLD", .PartyCRNumber = "T" & strType & "OLDCR", .PartyName1 = "T" & strType & "OLD PARTY"})
        objDeclaration.Save()

        OnPartyPage(strJobNumber, strPage, Sub(frmDetail)
                                               Dim cmbCRNumber As ComboBox = Find(Of ComboBox)(frmDetail, "cmb" & strBox & "CRNumber")
                                               Assert.Equal("T" & strType & "OLDCR", cmbCRNumber.Text)
                                               GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, {EventArgs.Empty})
                                               cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("T" & strType & "NEWCR")
                                               Fill(frmDetail, cmbCRNumber.Name, cmbCRNumber.Text)
                                               Find(Of ToolStrip)(frmDetail, "tsInPayment").Items("tsbtnExit").PerformClick()
                                           End Sub)
        Dim strShown As String = Field("SELECT CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = @p1", strJobNumber, strType) & "|"
        OnPartyPage(strJobNumber, strPage, Sub(frmDetail) strShown &= Find(Of Control)(frmDetail, "cmb" & strBox & "CRNumber").Text & "/" & Find(Of Control)(frmDetail, "cmb" & strBox & "Name1").Text)
        Return strShown
    End Function

    ''' <summary>Party03A: the importer, open to TNP declarations of type REM, BRE and IGM only.</summary>
    <Fact>
    Public Sub ImporterChosenFromTheListIsSavedAndShownOnReopening()
        Assert.Equal(CRNumber & "/TIMNEWCR/TIMNEW PARTY|TIMNEWCR/TIMNEW PARTY", ChosenFromTheList("IM", "tpgInCarrierParties", "Importer", "REM"))
    End Sub

    ''' <summary>Party02B: the out carrier (TTF leaves it open).</summary>
    <Fact>
    Public Sub OutCarrierChosenFromTheListIsSavedAndShownOnReopening()
        Assert.Equal(CRNumber & "/TCANEWCR/TCANEW PARTY|TCANEWCR/TCANEW PARTY", ChosenFromTheList("CA", "tpgOutwardCarrierParties", "OutCarrier", "TTF"))
    End Sub

    ''' <summary>Party05: the handling agent (TTF leaves it open).</summary>
    <Fact>
    Public Sub HandlingAgentChosenFromTheListIsSavedAndShownOnReopening()
        Assert.Equal(CRNumber & "/TAHNEWCR/TAHNEW PARTY|TAHNEWCR/TAHNEW PARTY", ChosenFromTheList("AH", "tpgHandlingAgentParties", "HandlingAgent", "TTF"))
    End Sub

End Class
