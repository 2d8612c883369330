Imports QuareVel.CertificateOfOrigin

''' <summary>
''' The certificate of origin jobs of the main window: a new declaration (LoadCOODEC) and the
''' declaration explorer (LoadCOODecExplorer) that lists, duplicates and edits them.
''' </summary>
Public Class CertificateOfOriginTests

    ''' <summary>Confirms the declaration on the summary tab and saves it, as a user finishes one.</summary>
    Friend Shared Sub ConfirmAndSave(ByVal frm As Form)
        Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 6
        Click(frm, "cbxConfirmDeclaration")
        Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
    End Sub

    Private Shared Function FileMenu(ByVal frm As Form, ByVal strItem As String) As ToolStripItem
        Return CType(Find(Of MenuStrip)(frm, "mnuCertificateOfOrigin").Items("FileToolStripMenuItem"), ToolStripMenuItem).DropDownItems(strItem)
    End Function

    <Fact>
    Public Sub DeclarationIsSavedListedDuplicatedAndEditedFromTheExplorer()
        EnsureAccount()
        EnsureSequence()

        ' -- New declaration, built as frmMain's LoadCOODEC builds it
        Dim strJobNumber As String = NewJobNumber("D")
        Dim objControl As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objControl.TradeNetMessage.MessageType = "COODEC"
        objControl.Header.MessageType = "COODEC"
        Dim frmNew As New frmCertificateOfOriginDeclaration(objControl)
        frmNew.RecordType = "New"
        frmNew.CRNumber = CRNumber
        frmNew.UserID = UserID
        frmNew.MailboxID = MailboxID
        frmNew.Bind_Controls()
        Dim lstMessages As List(Of String) = WithDialogs(Sub()
                                                             frmNew.Show()
                                                             Fill(frmNew, "cmbDeclarationType", "ORG")
                                                             Find(Of TabControl)(frmNew, "tabCertificateOfOrigin").SelectedIndex = 5
                                                             Find(Of BindingNavigator)(frmNew, "bnItemList").AddNewItem.PerformClick()
                                                             Fill(frmNew, "cmbHSCode", "87033314")
                                                             Fill(frmNew, "cmbCountryOfOrigin", "SG")
                                                             ConfirmAndSave(frmNew)
                                                         End Sub)
        Assert.True(frmNew.IsDisposed, String.Join(" | ", lstMessages))
        Assert.Equal("ORG", Rows("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0 AND Message_Type = 'COODEC'", strJobNumber).Rows(0)(0))
        Assert.Equal("DT", Rows("SELECT Type FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'DT'", strJobNumber).Rows(0)(0))
        Assert.Equal("87033314", Rows("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))

        ' -- The explorer, as LoadCOODecExplorer opens it, lists it
        Dim frmExplorer As New frmCertificateOfOriginExplorer
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = MailboxID
        frmExplorer.TaskName = "Edit"
        frmExplorer.Bind_Controls()
        Dim dgvList As DataGridView = Nothing
        Dim bsList As BindingSource = Nothing
        lstMessages = WithDialogs(Sub()
                                      frmExplorer.Show()
                                      Application.DoEvents()
                                      dgvList = Find(Of DataGridView)(frmExplorer, "dgvCertificateOfOriginList")
                                      bsList = dgvList.DataSource
                                      Assert.True(bsList.Find("Job_Number", strJobNumber) >= 0, "not listed")

                                      ' -- Duplicate it: the copy is saved under a new job number
                                      bsList.Position = bsList.Find("Job_Number", strJobNumber)
                                      FileMenu(frmExplorer, "DuplicateToolStripMenuItem").PerformClick()
                                  End Sub,
                                  Sub(frmCopy As Form) ConfirmAndSave(frmCopy))
        Dim tblCopies As DataTable = Rows("SELECT Job_Number FROM TTEC_TED_HEADER WHERE Message_Reference = @p0 AND Message_Type = 'COODEC' AND Job_Number <> @p0", strJobNumber)
        Assert.True(tblCopies.Rows.Count = 1, String.Join(" | ", lstMessages))
        Assert.DoesNotContain(lstMessages, Function(strMessage) strMessage.Contains("Error has been logged") OrElse strMessage.Contains("Reminder"))
        Dim strCopy As String = CStr(tblCopies.Rows(0)(0))
        Assert.Equal("ORG", Rows("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strCopy).Rows(0)(0))
        Assert.Equal("87033314", Rows("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strCopy).Rows(0)(0))
        Assert.True(bsList.Find("Job_Number", strCopy) < 0)
        bsList = dgvList.DataSource
        Assert.True(bsList.Find("Job_Number", strCopy) >= 0, "copy not listed")

        ' -- Edit the original: the change is stored on its own job number
        lstMessages = WithDialogs(Sub()
                                      bsList.Position = bsList.Find("Job_Number", strJobNumber)
                                      DoubleClick(dgvList)
                                      frmExplorer.Close()
                                  End Sub,
                                  Sub(frmEdit As Form)
                                      Fill(frmEdit, "cmbDeclarationType", "REP")
                                      ConfirmAndSave(frmEdit)
                                  End Sub)
        Assert.Equal("REP", Rows("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
        Assert.Equal("ORG", Rows("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strCopy).Rows(0)(0))
        Assert.Equal("87033314", Rows("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strCopy).Rows(0)(0))
        Assert.Equal(1, Rows("SELECT COUNT(*) FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub TransportChangedOnTheTransportTabAgainIsStored()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("T")
        Dim objNew As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objNew.TradeNetMessage.MessageType = "COODEC"
        objNew.Header.MessageType = "COODEC"
        WithDialogs(Sub()
                        Dim frm As frmCertificateOfOriginDeclaration = CertificateDetailLinesTests.OpenDeclaration(objNew, "New")
                        Dim tabMain As TabControl = Find(Of TabControl)(frm, "tabCertificateOfOrigin")
                        tabMain.SelectedIndex = 2
                        Fill(frm, "cmbTransportMode", "1")
                        Fill(frm, "txtTransportID", "SHIP1")
                        ' Back to the transport tab, where the vessel is corrected and saved.
                        tabMain.SelectedIndex = 0
                        tabMain.SelectedIndex = 2
                        Fill(frm, "txtTransportID", "SHIP2")
                        Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                    End Sub)

        Assert.Equal("OU:1:SHIP2", Rows("SELECT Direction || ':' || Transport_Mode_Code || ':' || Transport_ID FROM TTEC_TED_TRANSPORT WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
    End Sub

End Class
