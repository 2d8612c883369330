Imports QuareVel.OutwardUpdate

Public Class PartyListTests

    ''' <summary>Runs objOpen, which opens an OUTUPD, and objAction on its in-carrier and importer page; the OUTUPD is then closed.</summary>
    Private Shared Sub OnInCarrierPage(ByVal objOpen As Action, ByVal objAction As Action(Of Form))
        Dim exFailed As Exception = Nothing
        WithDialogs(objOpen, Sub(frmUpdate)
                                 Try
                                     Find(Of TabControl)(frmUpdate, "tabOutwardUpdate").SelectedTab = Find(Of TabPage)(frmUpdate, "tpgParty")
                                     Find(Of TabControl)(frmUpdate, "tabParty").SelectedTab = Find(Of TabPage)(frmUpdate, "tpgInCarrierParties")
                                     objAction(frmUpdate)
                                 Catch ex As Exception
                                     exFailed = ex
                                 Finally
                                     If Not frmUpdate.IsDisposed Then frmUpdate.Close()
                                 End Try
                             End Sub)
        If exFailed IsNot Nothing Then Throw exFailed
    End Sub

    ''' <summary>
    ''' On an OUTUPD made from a permit with an in-carrier and an importer (the main window's
    ''' LoadAmendmentOUTUPD), other parties chosen from their CR number lists (opened while they
    ''' show the permit's) are saved under the account's CR number and shown when the OUTUPD
    ''' explorer opens it again.
    ''' </summary>
    <Fact>
    Public Sub PartiesChosenFromTheListsAreSavedAndShownOnReopening()
        EnsureAccount()
        For Each strCode As String In {"OUOLD", "OUNEW"}
            Field("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", strCode, strCode & "CR", strCode & " PARTY")
        Next
        Dim strPermitJob As String = NewJobNumber()
        Dim strPermitNumber As String = ReceivedPermit(strPermitJob)
        For Each strType As String In {"CG", "IM"}
            Field("INSERT INTO TTEC_TED_PARTY (Job_Number, CR_Number, User_ID, Type, Short_Code, Party_CR_Number, Party_Name_1) VALUES (@p0, @p1, @p2, @p3, 'OUOLD', 'OUOLDCR', 'OUOLD PARTY')", strPermitJob, CRNumber, UserID, strType)
        Next
        Using frmReference As frmOutwardUpdateReference = ReferenceAt(strPermitJob)
            OnInCarrierPage(Sub() Find(Of DataGridView)(frmReference, "dgvOutwardList").ContextMenuStrip.Items(0).PerformClick(),
                            Sub(frmUpdate)
                                For Each strBox As String In {"cmbInCarrierCRNumber", "cmbImporterCRNumber"}
                                    Dim cmbCRNumber As ComboBox = Find(Of ComboBox)(frmUpdate, strBox)
                                    Assert.Equal("OUOLDCR", cmbCRNumber.Text)
                                    GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, {EventArgs.Empty})
                                    cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("OUNEWCR")
                                    Fill(frmUpdate, strBox, cmbCRNumber.Text)
                                Next
                                Find(Of ToolStrip)(frmUpdate, "tsInPayment").Items("tsbtnExit").PerformClick()
                            End Sub)
        End Using
        Dim strNewJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE CR_Number = @p0 AND Update_Permit_Number = @p1", CRNumber, strPermitNumber))
        Assert.Equal(CObj("CG/" & CRNumber & "/OUNEWCR/OUNEW PARTY,IM/" & CRNumber & "/OUNEWCR/OUNEW PARTY"),
                     Field("SELECT group_concat(Type || '/' || CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1) FROM (SELECT * FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type IN ('CG', 'IM') ORDER BY Type)", strNewJob))

        Dim strShown As String = Nothing
        Using frmExplorer As frmOutwardUpdateExplorer = ExplorerAt(strNewJob)
            OnInCarrierPage(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of DataGridView)(frmExplorer, "dgvOutwardList"), {EventArgs.Empty}),
                            Sub(frmUpdate) strShown = String.Join(",", {"InCarrier", "Importer"}.Select(Function(s) Find(Of Control)(frmUpdate, "cmb" & s & "CRNumber").Text & "/" & Find(Of Control)(frmUpdate, "cmb" & s & "Name1").Text)))
        End Using
        Assert.Equal("OUNEWCR/OUNEW PARTY,OUNEWCR/OUNEW PARTY", strShown)
    End Sub

End Class
