Imports QuareVel.InPayment

''' <summary>
''' The In Payment declaration (IPTDEC) and its explorer, opened as frmMain.LoadIPTDEC,
''' LoadIPTDecExplorer and LoadDuplicateIPTDECPMTExplorer open them.
''' </summary>
Public Class DeclarationTests

    Private Shared mintJob As Integer

    Friend Shared Function NewJobNumber() As String
        mintJob += 1
        Return Date.Now.ToString("MMddHHmmss") & mintJob.ToString("00")
    End Function

    Friend Shared Function OpenNewDeclaration(ByVal strJobNumber As String) As frmInPaymentDeclaration
        Dim objInPayment As New QuareVel.UC.InPayment(strJobNumber, CRNumber, UserID)
        objInPayment.TradeNetMessage.MessageType = "IPTDEC"
        objInPayment.Header.MessageType = "IPTDEC"
        Dim frm As New frmInPaymentDeclaration(objInPayment)
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = "IPTMBX"
        frm.Bind_Controls()
        Return frm
    End Function

    Friend Shared Sub PressSave(ByVal frm As Form)
        CType(frm.Controls.Find("tsInPayment", True)(0), ToolStrip).Items("tsbtnSave").PerformClick()
    End Sub

    ''' <summary>
    ''' Fills every tab as a declarant would for a road import of one beer item, leaving out the
    ''' control named strLeaveOut, and ticks the confirmation.
    ''' </summary>
    Friend Shared Sub FillDeclaration(ByVal frm As frmInPaymentDeclaration, Optional ByVal strLeaveOut As String = "")
        Dim tabMain As TabControl = CType(frm.Controls.Find("tabInPayment", True)(0), TabControl)
        Dim objFill = Sub(strControl As String, strText As String)
                          If strControl <> strLeaveOut Then Fill(frm, strControl, strText)
                      End Sub
        objFill("cmbDeclarationType", "ORD")
        tabMain.SelectedIndex = 1
        objFill("cmbReleaseLocationCode", "KZ")
        objFill("cmbReceiptLocationCode", "KZ")
        objFill("cmbCargoPackingType", "1")
        tabMain.SelectedIndex = 2
        objFill("cmbTransportMode", "3")
        objFill("cmbPortOfLoadingCode", "MYJHB")
        SetDate(frm, "dtpArrivalDate")
        tabMain.SelectedIndex = 3
        CType(frm.Controls.Find("tabParty", True)(0), TabControl).SelectedIndex = 1
        objFill("cmbImporterCRNumber", "200012345B")
        objFill("cmbImporterName1", "IMPORTER PTE LTD")
        tabMain.SelectedIndex = 5
        CType(frm.Controls.Find("bnInvoiceList", True)(0), BindingNavigator).AddNewItem.PerformClick()
        objFill("txtInvoiceNumber", "INV001")
        SetDate(frm, "dtpInvoiceDate")
        objFill("cmbSupplierManufacturerName1", "SUPPLIER CO")
        tabMain.SelectedIndex = 6
        CType(frm.Controls.Find("bnItemList", True)(0), BindingNavigator).AddNewItem.PerformClick()
        objFill("cmbHSShortCode", "IPTBEER")
        objFill("cmbHSCode", "22030000")
        objFill("cmbCountryOfOrigin", "MY")
        Dim tabItem As TabControl = CType(frm.Controls.Find("tabItem", True)(0), TabControl)
        tabItem.SelectedIndex = 3
        objFill("txtItemQuantity", "24")
        objFill("cmbItemQuantity", "LTR")
        objFill("txtBrandName", "TIGER")
        tabItem.SelectedIndex = 4
        objFill("txtCIFFOB", "1000")
        tabItem.SelectedIndex = 0
        tabMain.SelectedIndex = 7
        objFill("txtTotalGrossWeight", "1.5")
        objFill("cmbTotalGrossWeight", "KGM")
        objFill("txtTotalOuterPack", "2")
        objFill("cmbTotalOuterPack", "PK")
        ClickDeclarationBox(frm)
        tabMain.SelectedIndex = 0
    End Sub

    ''' <summary>Clicks the Summary's "I/We declare" box, which ticks or unticks it (its Click handler reads the new state).</summary>
    Private Shared Sub ClickDeclarationBox(ByVal frm As Form)
        Dim cbxConfirm As CheckBox = CType(frm.Controls.Find("cbxConfirmDeclaration", True)(0), CheckBox)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbxConfirm, {EventArgs.Empty})
    End Sub

    Private Shared Sub SetDate(ByVal frm As Form, ByVal strControl As String)
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(frm.Controls.Find(strControl, True)(0), CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        dtp.Value = Date.Now
        Leave(dtp)
    End Sub

    ''' <summary>A declaration filled and saved through the screen; its job number.</summary>
    Friend Shared Function SaveDeclaration(ByVal strLeaveOut As String) As String
        Dim strJob As String = NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenNewDeclaration(strJob)
                        frm.Show()
                        FillDeclaration(frm, strLeaveOut)
                        PressSave(frm)
                    End Sub)
        Return strJob
    End Function

    Friend Shared Function OpenExplorer(ByVal strTaskName As String) As frmInPaymentExplorer
        Dim frm As New frmInPaymentExplorer
        frm.DisplayCRNumber = CRNumber
        frm.DisplayUserID = UserID
        frm.DisplayMailboxID = "IPTMBX"
        frm.TaskName = strTaskName
        frm.Bind_Controls()
        frm.Show()
        Return frm
    End Function

    Friend Shared Sub SelectJob(ByVal frm As Form, ByVal strGrid As String, ByVal strJobNumber As String)
        Dim dgv As DataGridView = CType(frm.Controls.Find(strGrid, True)(0), DataGridView)
        Dim objRow As DataGridViewRow = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Job_Number").Value) = strJobNumber)
        dgv.CurrentCell = objRow.Cells(0)
        objRow.Selected = True
    End Sub

    Friend Shared Function ListedJobs(ByVal frm As Form, ByVal strGrid As String) As List(Of String)
        Dim dgv As DataGridView = CType(frm.Controls.Find(strGrid, True)(0), DataGridView)
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Job_Number").Value)).ToList()
    End Function

    <Fact>
    Public Sub FilledDeclarationIsSavedCompletedAndOneMissingAMandatoryFieldPartlyCompleted()
        EnsureAccount()
        EnsureCodes()
        Dim strComplete As String = SaveDeclaration("")
        Dim strNoBrand As String = SaveDeclaration("txtBrandName")

        Assert.Equal("C", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'IPTDEC'", strComplete))
        Assert.Equal("I", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'IPTDEC'", strNoBrand))
        Assert.Equal("22030000", Field("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strComplete))
        Assert.Equal("INV001", Field("SELECT Invoice_Number FROM TTEC_TED_INVOICE WHERE Job_Number = @p0", strComplete))

        ' The explorer shows each under its folder.
        Dim frm As frmInPaymentExplorer = OpenExplorer("Edit")
        frm.tviewInPayment_Select("Completed")
        Assert.Contains(strComplete, ListedJobs(frm, "dgvInPaymentList"))
        Assert.DoesNotContain(strNoBrand, ListedJobs(frm, "dgvInPaymentList"))
        frm.tviewInPayment_Select("Partly Completed")
        Assert.Contains(strNoBrand, ListedJobs(frm, "dgvInPaymentList"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub FileSaveFollowsTheDeclarationBox()
        EnsureAccount()
        Dim frm As frmInPaymentDeclaration = OpenNewDeclaration(NewJobNumber())
        frm.Show()
        Dim mnuSave As ToolStripItem = Item(frm, "SaveToolStripMenuItem")
        Dim lstStates As New List(Of Boolean) From {mnuSave.Enabled}
        CType(frm.Controls.Find("tabInPayment", True)(0), TabControl).SelectedIndex = 7
        lstStates.Add(mnuSave.Enabled)
        ClickDeclarationBox(frm)
        lstStates.Add(mnuSave.Enabled)
        ClickDeclarationBox(frm)
        lstStates.Add(mnuSave.Enabled)

        Assert.Equal({False, False, True, False}, lstStates.ToArray())
    End Sub

    <Fact>
    Public Sub TransportTypedOnThePageOpenAtSaveIsStored()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenNewDeclaration(strJob)
                        frm.Show()
                        CType(frm.Controls.Find("tabInPayment", True)(0), TabControl).SelectedIndex = 2
                        Fill(frm, "cmbTransportMode", "3")
                        Fill(frm, "txtTransportID", "TRUCK9")
                        PressSave(frm)
                    End Sub)

        Assert.Equal("IN:3:TRUCK9", Field("SELECT Direction || ':' || Transport_Mode_Code || ':' || Transport_ID FROM TTEC_TED_TRANSPORT WHERE Job_Number = @p0", strJob))
    End Sub

    <Fact>
    Public Sub ContainersAddedThroughTheNavigatorAreStored()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenNewDeclaration(strJob)
                        frm.Show()
                        CType(frm.Controls.Find("tabInPayment", True)(0), TabControl).SelectedIndex = 1
                        Fill(frm, "cmbCargoPackingType", "1")
                        Application.DoEvents()
                        Dim bnContainer As BindingNavigator = CType(frm.Controls.Find("bnContainer", True)(0), BindingNavigator)
                        Dim dgvContainer As DataGridView = CType(frm.Controls.Find("dgvContainer", True)(0), DataGridView)
                        ' The grid shows its own five columns, and the Add button stands clear of the caption.
                        Assert.Equal(5, dgvContainer.Columns.Count)
                        Assert.False(frm.Controls.Find("lblContainerInformation", True)(0).Bounds.IntersectsWith(bnContainer.AddNewItem.Bounds))
                        For Each strID As String In {"ABCU1234560", "ABCU1234561"}
                            bnContainer.AddNewItem.PerformClick()
                            ' Painting the new row stamps it with the declaration's job (RowPostPaint).
                            Application.DoEvents()
                            dgvContainer.Rows(dgvContainer.Rows.Count - 1).Cells("EquipmentID").Value = strID
                        Next
                        PressSave(frm)
                    End Sub)

        Assert.Equal("1:ABCU1234560,2:ABCU1234561", Field("SELECT group_concat(Sequence_Number || ':' || Equipment_ID) FROM (SELECT * FROM TTEC_TED_CARGO_TRANSPORT_EQUIPMENT WHERE Job_Number = @p0 ORDER BY Sequence_Number)", strJob))
    End Sub

    <Fact>
    Public Sub DuplicateOpensACopyUnderANewJobNumber()
        EnsureAccount()
        EnsureCodes()
        Dim strJob As String = SaveDeclaration("")
        Dim frm As frmInPaymentExplorer = OpenExplorer("Duplicate")

        ' A new declaration under the next job number of the account's range opens, referring
        ' to the one it was copied from.
        frm.tviewInPayment_Select("Completed")
        SelectJob(frm, "dgvInPaymentList", strJob)
        WithDialogs(Sub() Item(frm, "mnuDuplicate").PerformClick(), Sub(frmDeclaration) PressSave(frmDeclaration))
        frm.Close()

        Dim strCopy As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_HEADER WHERE Message_Reference = @p0 AND Job_Number <> @p0", strJob))
        Assert.NotNull(strCopy)
        Assert.Equal(Date.Now.ToString("yyyyMMdd"), strCopy.Substring(0, 8))
        Assert.Equal("ORD", Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strCopy))
    End Sub

    <Fact>
    Public Sub DeleteRemovesADeclarationButRefusesASentOne()
        EnsureAccount()
        Dim strDraft As String = SaveDeclaration("txtBrandName")
        Dim strSent As String = SaveDeclaration("txtBrandName")
        ' Sending is the communication screens' job: the declaration is marked as sent.
        Field("UPDATE TTEC_TED_TRADENET_MESSAGE SET Message_Status = 'S' WHERE Job_Number = @p0", strSent)
        Dim frm As frmInPaymentExplorer = OpenExplorer("Edit")

        frm.tviewInPayment_Select("Sent")
        SelectJob(frm, "dgvInPaymentList", strSent)
        Dim lstMessages As List(Of String) = WithDialogs(Sub() Item(frm, "DeleteToolStripMenuItem").PerformClick())
        Assert.True(lstMessages.Any(Function(m) m.Contains("Delete not permitted")), String.Join(" | ", lstMessages))
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strSent))

        frm.tviewInPayment_Select("Partly Completed")
        SelectJob(frm, "dgvInPaymentList", strDraft)
        lstMessages = WithDialogs(Sub() Item(frm, "DeleteToolStripMenuItem").PerformClick())
        Assert.DoesNotContain(lstMessages, Function(m) m.Contains("Delete not permitted"))
        Assert.Equal(0L, Field("SELECT COUNT(*) FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strDraft))
        frm.Close()
    End Sub

    ''' <summary>Sort Ascending and Descending on a date range with nothing listed (no current cell) sort nothing.</summary>
    <Fact>
    Public Sub SortWithNothingListedLeavesTheEmptyList()
        EnsureAccount()
        Dim frm As frmInPaymentExplorer = OpenExplorer("Edit")
        For Each strPicker As String In {"dtpDateFrom", "dtpDateTo"}
            CType(frm.Controls.Find(strPicker, True)(0), CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Value = New Date(2001, 1, 1)
        Next
        Dim dgv As DataGridView = CType(frm.Controls.Find("dgvInPaymentList", True)(0), DataGridView)
        Assert.Equal(0, dgv.Rows.Count)
        Item(frm, "tsbSortAsc").PerformClick()
        Item(frm, "tsbSortDesc").PerformClick()
        Assert.Equal(0, dgv.Rows.Count)
        frm.Close()
    End Sub

End Class
