Imports QuareVel.InPaymentUpdate

''' <summary>
''' A refund reopened from the IPTUPD explorer (frmMain.LoadIPTUpdExplorer) opens in the refund
''' screen for editing, and once completed goes out through the Out-Tray.
''' </summary>
Public Class RefundEditTests

    ''' <summary>
    ''' An Add New Refund saved Partial for want of its permit number (PRS, reason, two items with
    ''' their amounts) is reopened from its folder: the refund screen shows its indicator, reason,
    ''' items and amounts; with the permit number filled it is saved Completed under the same job,
    ''' and the Out-Tray sends it.
    ''' </summary>
    <Fact>
    Public Sub PartialRefundReopenedFromTheExplorerIsCompletedAndSent()
        EnsureAccount()
        EnsureSequence()
        Dim strJob As String = RefundTests.SaveRefund("")
        Dim lstShown As New List(Of String)
        Using frmExplorer As New frmInPaymentUpdateExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = MailboxID
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            WithDialogs(
                Sub()
                    frmExplorer.Show()
                    Application.DoEvents()
                    frmExplorer.tviewInpaymentUpdate_Select("PRS - Partly Completed")
                    Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvInPaymentUpdateList")
                    dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Job_Number").Value) = strJob).Cells(0)
                    DoubleClick(dgvList)
                End Sub,
                Sub(frmRefund As Form)
                    lstShown.Add(frmRefund.GetType.Name)
                    If TypeOf frmRefund IsNot QuareVel.Refund.frmRefund Then
                        frmRefund.Close()
                        Exit Sub
                    End If
                    lstShown.Add(Find(Of Control)(frmRefund, "cmbRefundIndicator").Text)
                    lstShown.Add(Find(Of Control)(frmRefund, "cmbReason").Text)
                    Dim tabRefund As TabControl = Find(Of TabControl)(frmRefund, "tabRefund")
                    tabRefund.SelectedIndex = 1
                    lstShown.Add(Find(Of DataGridView)(frmRefund, "dgvItemList").Rows.Count & " items")
                    tabRefund.SelectedIndex = 2
                    lstShown.Add(Find(Of Control)(frmRefund, "txtTotalGSTRefundAmount").Text)
                    tabRefund.SelectedIndex = 0
                    Fill(frmRefund, "txtPermitNumber", "AB12345678C")
                    Find(Of ToolStrip)(frmRefund, "tsRefund").Items("tsbtnSave").PerformClick()
                End Sub, {"Do you want to"})
        End Using

        Assert.Equal({"frmRefund", "PRS", "RF04", "2 items", "140.00"}, lstShown)
        Assert.Equal("AB12345678C", Rows("SELECT Update_Permit_Number FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJob).Rows.Cast(Of DataRow).Single()(0))
        Assert.Equal("C", Rows("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob).Rows(0)(0))
        Assert.Equal(2, Rows("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJob).Rows.Count)

        ' The Out-Tray sends it through the mail-exchange client.
        Dim strSent As String = SendThroughOutTray(strJob)
        Assert.Contains(strJob, strSent)
        Assert.Contains("AB12345678C", strSent)
        Assert.Contains("RF04", strSent)
        Assert.Equal("S", Rows("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob).Rows(0)(0))
    End Sub

End Class
