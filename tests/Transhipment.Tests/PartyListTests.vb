Imports QuareVel.TranshipmentMovement

Public Class PartyListTests

    ''' <summary>Opens strJobNumber from the TNPDEC explorer (the main window's LoadTNPDecExplorer) on its importer page and runs objAction in it.</summary>
    Private Shared Sub OnImporterPage(ByVal strJobNumber As String, ByVal objAction As Action(Of Form))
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
                                Find(Of TabControl)(frmDetail, "tabParty").SelectedTab = Find(Of TabPage)(frmDetail, "tpgInCarrierParties")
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
    ''' On a reopened TNPDEC with an importer, another importer chosen from the CR number list
    ''' (opened while it shows the first) is saved under the account's CR number and shown when the
    ''' declaration is opened again.
    ''' </summary>
    <Fact>
    Public Sub ImporterChosenFromTheListIsSavedAndShownOnReopening()
        For Each strCode As String In {"TDOLD", "TDNEW"}
            Field("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", strCode, strCode & "CR", strCode & " IMPORTER")
        Next
        Dim strJobNumber As String = NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "TNPDEC"
        objDeclaration.TradeNetMessage.MessageStatus = "I"
        objDeclaration.TradeNetMessage.DateCreated = Date.Now
        objDeclaration.Header.MessageType = "TNPDEC"
        ' The importer is open to TNP declarations of type REM, BRE and IGM only.
        objDeclaration.Header.DeclarationType = "REM"
        objDeclaration.Parties.Add(New QuareVel.UC.Party With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .Type = "IM", .ShortCode = "TDOLD", .PartyCRNumber = "TDOLDCR", .PartyName1 = "TDOLD IMPORTER"})
        objDeclaration.Save()

        OnImporterPage(strJobNumber, Sub(frmDetail)
                                         Dim cmbCRNumber As ComboBox = Find(Of ComboBox)(frmDetail, "cmbImporterCRNumber")
                                         Assert.Equal("TDOLDCR", cmbCRNumber.Text)
                                         GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, {EventArgs.Empty})
                                         cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("TDNEWCR")
                                         Fill(frmDetail, "cmbImporterCRNumber", cmbCRNumber.Text)
                                         Find(Of ToolStrip)(frmDetail, "tsInPayment").Items("tsbtnExit").PerformClick()
                                     End Sub)
        Assert.Equal(CObj(CRNumber & "/TDNEWCR/TDNEW IMPORTER"), Field("SELECT CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'IM'", strJobNumber))

        Dim strShown As String = Nothing
        OnImporterPage(strJobNumber, Sub(frmDetail) strShown = Find(Of Control)(frmDetail, "cmbImporterCRNumber").Text & "/" & Find(Of Control)(frmDetail, "cmbImporterName1").Text)
        Assert.Equal("TDNEWCR/TDNEW IMPORTER", strShown)
    End Sub

End Class
