Imports QuareVel.Refund

''' <summary>
''' The refund job of the main window (LoadRefundIPTUPD, pnlMain's Refund link): the reference list
''' of In Payment permits and the refund built from one of them.
''' </summary>
Public Class RefundTests

    ''' <summary>An approved In Payment permit with two items, as the receiving of a permit stores it.</summary>
    Private Shared Function ReceivePermit() As String
        Dim strJobNumber As String = NewJobNumber("P")
        Dim objPermit As New QuareVel.UC.InPaymentPermit(strJobNumber, CRNumber, UserID, "IPTPMT")
        objPermit.InPayment.TradeNetMessage.MessageType = "IPTPMT"
        objPermit.InPayment.TradeNetMessage.MessageStatus = "R"
        objPermit.InPayment.Header.MessageType = "IPTPMT"
        objPermit.InPayment.Header.DeclarationType = "ORD"
        Dim objDescriptions As New QuareVel.UC.ItemDescriptions(strJobNumber, CRNumber, UserID, 1, "GDS", False)
        objDescriptions.Add(New QuareVel.UC.ItemDescription With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .ItemNumber = 1, .DescriptionType = "GDS", .SequenceNumber = 1, .Description1 = "PASSENGER CARS"})
        objPermit.InPayment.Items.Add(New QuareVel.UC.Item With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .HSCode = "87033314", .ShortCode = "CARS",
                                                                .ItemQuantity = 2, .ItemUOM = "NMB", .CIFFOBAmount = 1000, .ItemDescriptions = objDescriptions})
        objPermit.InPayment.Items.Add(New QuareVel.UC.Item With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 2, .HSCode = "87033315", .ShortCode = "VANS",
                                                                .ItemQuantity = 1, .ItemUOM = "NMB", .CIFFOBAmount = 800, .ItemDescriptions = objDescriptions})
        objPermit.Permit.PermitNumber = "AB" & strJobNumber.Substring(3)
        objPermit.Permit.PermitApprovalDate = Date.Now
        objPermit.Save()
        Return objPermit.Permit.PermitNumber
    End Function

    ''' <summary>Opens the reference list as frmMain's LoadRefundIPTUPD does.</summary>
    Private Shared Function OpenReference() As frmRefundReference
        Dim frm As New frmRefundReference
        frm.DisplayCRNumber = CRNumber
        frm.DisplayUserID = UserID
        frm.DisplayMailboxID = MailboxID
        frm.Bind_Controls()
        Return frm
    End Function

    <Fact>
    Public Sub RefundOfAnIptPermitIsSavedWithItsRefundAmountsTotalled()
        EnsureAccount()
        EnsureSequence()
        Dim strPermitNumber As String = ReceivePermit()
        Dim frm As frmRefundReference = OpenReference()
        Dim lstMessages As List(Of String) = WithDialogs(
            Sub()
                frm.Show()
                Application.DoEvents()
                Dim dgvList As DataGridView = Find(Of DataGridView)(frm, "dgvRefundPermitList")
                Dim bsPermits As BindingSource = dgvList.DataSource
                bsPermits.Position = bsPermits.Find("Permit_Number", strPermitNumber)
                DoubleClick(dgvList)
            End Sub,
            Sub(frmRefund As Form)
                Fill(frmRefund, "cmbRefundIndicator", "PRS")
                Fill(frmRefund, "cmbReason", "RF04")
                Dim tabRefund As TabControl = Find(Of TabControl)(frmRefund, "tabRefund")
                tabRefund.SelectedIndex = 1
                Find(Of BindingNavigator)(frmRefund, "bnItemList").AddNewItem.PerformClick()
                Fill(frmRefund, "cmbHSCode", "87033314")
                Fill(frmRefund, "txtGSTRefundAmount", "70.00")
                Fill(frmRefund, "txtCustomsDutyRefundAmount", "30.00")
                tabRefund.SelectedIndex = 2
                Click(frmRefund, "cbxConfirmDeclaration")
                Find(Of ToolStrip)(frmRefund, "tsRefund").Items("tsbtnSave").PerformClick()
            End Sub)
        WithDialogs(Sub() frm.Close())

        Dim tblUpdate As DataTable = Rows("SELECT Job_Number, Update_Indicator_Code FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber)
        Assert.True(tblUpdate.Rows.Count = 1, String.Join(" | ", lstMessages))
        Assert.Equal("PRS", tblUpdate.Rows(0)("Update_Indicator_Code"))
        Dim strJobNumber As String = CStr(tblUpdate.Rows(0)("Job_Number"))
        Dim tblSummary As DataTable = Rows("SELECT Total_Goods_Services_Tax_Refund_Amount, Total_Customs_Duty_Refund_Amount FROM TTEC_TED_SUMMARY WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal(70.0, CDbl(tblSummary.Rows(0)(0)))
        Assert.Equal(30.0, CDbl(tblSummary.Rows(0)(1)))
        Dim tblRefund As DataTable = Rows("SELECT Reason_Code, Task_ID FROM TTEC_TED_REFUND WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal("RF04", tblRefund.Rows(0)("Reason_Code"))
        Assert.Equal("IPTPMT", tblRefund.Rows(0)("Task_ID"))
        Assert.Equal("87033314", Rows("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
    End Sub

    ''' <summary>
    ''' A complete refund (PRS, reason, two items with their refund amounts, confirmed) is saved
    ''' Completed, ready for the Out-Tray, whether it refunds a permit chosen from the list
    ''' (strPermitNumber Nothing) or is added new with the permit number typed in; with that box
    ''' left empty it stays partial. Both save their two items.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, "C")>
    <InlineData("AB12345678C", "C")>
    <InlineData("", "I")>
    Public Sub CompleteRefundIsSavedCompletedAndOneWithAnEmptyBoxPartial(ByVal strPermitNumber As String, ByVal strStatus As String)
        EnsureAccount()
        EnsureSequence()
        Dim lstMessages As New List(Of String)
        Dim strJobNumber As String = SaveRefund(strPermitNumber, lstMessages)
        Assert.True(strStatus = CStr(Rows("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber).Rows(0)(0)), String.Join(" | ", lstMessages))
        Assert.Equal(2, Rows("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJobNumber).Rows.Count)
    End Sub

    ''' <summary>
    ''' Saves a PRS refund (reason, two items with their refund amounts, confirmed) through the
    ''' reference list, of a permit chosen from the list (strPermitNumber Nothing) or added new with
    ''' strPermitNumber typed in; returns its job, named by the save message.
    ''' </summary>
    Friend Shared Function SaveRefund(ByVal strPermitNumber As String, Optional ByVal lstMessages As List(Of String) = Nothing) As String
        Dim strPermitChosen As String = If(strPermitNumber Is Nothing, ReceivePermit(), Nothing)
        Dim frm As frmRefundReference = OpenReference()
        Dim lstShown As List(Of String) = WithDialogs(
            Sub()
                frm.Show()
                Application.DoEvents()
                If strPermitChosen IsNot Nothing Then
                    Dim dgvList As DataGridView = Find(Of DataGridView)(frm, "dgvRefundPermitList")
                    Dim bsPermits As BindingSource = dgvList.DataSource
                    bsPermits.Position = bsPermits.Find("Permit_Number", strPermitChosen)
                    DoubleClick(dgvList)
                Else
                    Find(Of BindingNavigator)(frm, "bnRefundPermitList").Items("BindingNavigatorAddNewRefund").PerformClick()
                End If
            End Sub,
            Sub(frmRefund As Form)
                If strPermitNumber IsNot Nothing Then Fill(frmRefund, "txtPermitNumber", strPermitNumber)
                Fill(frmRefund, "cmbRefundIndicator", "PRS")
                Fill(frmRefund, "cmbReason", "RF04")
                Dim tabRefund As TabControl = Find(Of TabControl)(frmRefund, "tabRefund")
                tabRefund.SelectedIndex = 1
                For Each strHSCode As String In {"87033314", "87033315"}
                    Find(Of BindingNavigator)(frmRefund, "bnItemList").AddNewItem.PerformClick()
                    Fill(frmRefund, "cmbHSCode", strHSCode)
                    Fill(frmRefund, "txtGSTRefundAmount", "70.00")
                    Fill(frmRefund, "txtCustomsDutyRefundAmount", "30.00")
                Next
                tabRefund.SelectedIndex = 2
                Click(frmRefund, "cbxConfirmDeclaration")
                Find(Of ToolStrip)(frmRefund, "tsRefund").Items("tsbtnSave").PerformClick()
            End Sub)
        WithDialogs(Sub() frm.Close())
        If lstMessages IsNot Nothing Then lstMessages.AddRange(lstShown)
        Return lstShown.Single(Function(m) m.Contains("Saved Successful")).Split(" "c).Last.TrimEnd("."c)
    End Function

    ''' <summary>
    ''' An Add New Refund saved with its refund indicator, its item's HS code (mandatory) and any
    ''' refund amount left empty is refused and warns of the amount; its item list shows that item
    ''' incomplete. With the amount and indicator filled, the next save is not warned again.
    ''' </summary>
    <Fact>
    Public Sub RefundItemLeftEmptyIsShownIncompleteAndAFilledAmountIsNotWarnedAgain()
        EnsureAccount()
        EnsureSequence()
        Dim frm As frmRefundReference = OpenReference()
        Dim objComplete As Object = Nothing
        Dim lstShown As List(Of String) = WithDialogs(
            Sub()
                frm.Show()
                Application.DoEvents()
                Find(Of BindingNavigator)(frm, "bnRefundPermitList").Items("BindingNavigatorAddNewRefund").PerformClick()
            End Sub,
            Sub(frmRefund As Form)
                Fill(frmRefund, "txtPermitNumber", "AB12345678C")
                Fill(frmRefund, "cmbReason", "RF04")
                Dim tabRefund As TabControl = Find(Of TabControl)(frmRefund, "tabRefund")
                tabRefund.SelectedIndex = 1
                Find(Of BindingNavigator)(frmRefund, "bnItemList").AddNewItem.PerformClick()
                tabRefund.SelectedIndex = 2
                Click(frmRefund, "cbxConfirmDeclaration")
                Find(Of ToolStrip)(frmRefund, "tsRefund").Items("tsbtnSave").PerformClick()
                objComplete = Find(Of DataGridView)(frmRefund, "dgvItemList").Rows(0).Cells("CompleteIndicator").Value
                tabRefund.SelectedIndex = 1
                Fill(frmRefund, "txtGSTRefundAmount", "70.00")
                Fill(frmRefund, "cmbRefundIndicator", "PRS")
                tabRefund.SelectedIndex = 2
                Find(Of ToolStrip)(frmRefund, "tsRefund").Items("tsbtnSave").PerformClick()
            End Sub)
        WithDialogs(Sub() frm.Close())
        Assert.True(1 = lstShown.Where(Function(m) m.Contains("Refund Amount(If Any) has to be specified")).Count(), String.Join(" | ", lstShown))
        Assert.Contains(lstShown, Function(m) m.Contains("Saved Successful"))
        Assert.False(CBool(objComplete))
    End Sub

    <Fact>
    Public Sub RefundReferenceRefusesAFromDateAfterTheToDate()
        EnsureAccount()
        Dim frm As frmRefundReference = OpenReference()
        Dim intListed As Integer = -1
        Dim intAfter As Integer = -1
        Dim lstMessages As List(Of String) = WithDialogs(
            Sub()
                frm.Show()
                Application.DoEvents()
                Dim dgvList As DataGridView = Find(Of DataGridView)(frm, "dgvRefundPermitList")
                intListed = dgvList.Rows.Count
                Dim dtpFrom As Control = Find(Of Control)(frm, "dtpDateFrom")
                Dim dtpTo As Control = Find(Of Control)(frm, "dtpDateTo")
                CallByName(dtpFrom, "Value", CallType.Let, Date.Today)
                Leave(dtpFrom)
                CallByName(dtpTo, "Value", CallType.Let, Date.Today.AddDays(-5))
                Leave(dtpTo)
                intAfter = dgvList.Rows.Count
                frm.Close()
            End Sub)
        Assert.True(lstMessages.Any(Function(s) s.Contains("'Date FROM' should be earlier or equal 'Date TO'")), String.Join(" | ", lstMessages))
        Assert.Equal(intListed, intAfter)
    End Sub

    ''' <summary>A search for the first listed permit's number counts that row.</summary>
    <Fact>
    Public Sub RefundReferenceSearchCountsAMatchInTheFirstRow()
        EnsureAccount()
        ReceivePermit()
        Dim frm As frmRefundReference = OpenReference()
        Dim strFound As String = ""
        Dim lstMessages As List(Of String) = WithDialogs(
            Sub()
                frm.Show()
                Application.DoEvents()
                Dim dgvList As DataGridView = Find(Of DataGridView)(frm, "dgvRefundPermitList")
                Dim tsFind As ToolStrip = Find(Of ToolStrip)(frm, "tsRefundReference")
                tsFind.Items("tspFind").Text = CStr(CType(dgvList.Rows(0).DataBoundItem, DataRowView)("Permit_Number")).Trim
                tsFind.Items("btnSearch").PerformClick()
                strFound = Find(Of Label)(frm, "lblTotalMatch").Text
                frm.Close()
            End Sub)
        Assert.True(strFound = "There were 1 record(s) found.", strFound & ": " & String.Join(" | ", lstMessages))
    End Sub

    ''' <summary>Sort Ascending and Sort Descending on the column menu sort the list in their direction.</summary>
    <Fact>
    Public Sub RefundReferenceSortMenuSortsTheListInItsDirection()
        EnsureAccount()
        ReceivePermit()
        ReceivePermit()
        Dim frm As frmRefundReference = OpenReference()
        Dim lstAscending As List(Of String) = Nothing, lstAfterAscending As List(Of String) = Nothing, lstAfterDescending As List(Of String) = Nothing
        WithDialogs(
            Sub()
                frm.Show()
                Application.DoEvents()
                Dim dgvList As DataGridView = Find(Of DataGridView)(frm, "dgvRefundPermitList")
                Dim objPermits As Func(Of List(Of String)) = Function() dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(CType(r.DataBoundItem, DataRowView)("Permit_Number"))).ToList()
                Dim objSortBy As Action(Of String) =
                    Sub(strItem)
                        ' The sort acts on the current cell's column.
                        dgvList.CurrentCell = dgvList.Rows(0).Cells("Permit_Number")
                        CType(GetType(frmRefundReference).GetProperty("CmnuColumns", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ContextMenuStrip).Items(strItem).PerformClick()
                    End Sub
                lstAscending = objPermits().OrderBy(Function(s) s, StringComparer.Ordinal).ToList()
                dgvList.Sort(dgvList.Columns("Permit_Number"), System.ComponentModel.ListSortDirection.Descending)
                objSortBy("tsbSortAsc")
                lstAfterAscending = objPermits()
                objSortBy("tsbSortDesc")
                lstAfterDescending = objPermits()
                frm.Close()
            End Sub)
        Assert.Equal(lstAscending, lstAfterAscending)
        Assert.Equal(Enumerable.Reverse(lstAscending), lstAfterDescending)
    End Sub

End Class
