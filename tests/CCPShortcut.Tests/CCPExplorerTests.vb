Imports System.IO
Imports QuareVel.CCP

''' <summary>
''' The CCP explorers as the main window's Load*_CCPExplorer opens them: DisplayCRNumber,
''' DisplayUserID, Bind_Controls, then shown.
''' </summary>
Public Class CCPExplorerTests

    Private Shared Function Open(Of T As {Form, New})(ByVal strUser As String) As T
        Dim frm As New T
        CallByName(frm, "DisplayCRNumber", CallType.Let, "CR1")
        CallByName(frm, "DisplayUserID", CallType.Let, strUser)
        CallByName(frm, "Bind_Controls", CallType.Method)
        frm.Show()
        Pump()
        Return frm
    End Function

    <Fact>
    Public Sub InPaymentExplorerListsTheUsersPermitsOfEachFolder()
        Dim strUser As String = NewJob()
        Dim strPermit As String = NewJob(), strAmendment As String = NewJob(), strRefund As String = NewJob()
        Dim strOld As String = NewJob(), strOther As String = NewJob()
        Received(strPermit, strUser, "IPTPMT", Now)
        Received(strAmendment, strUser, "IPTUPT", Now.AddDays(-1), "AME")
        Received(strRefund, strUser, "IPTUPT", Now, "FRF")
        Received(strOld, strUser, "IPTPMT", Now.AddDays(-10))
        Received(strOther, strUser, "INPPMT", Now)

        Using frm As frmIPT_CCPExplorer = Open(Of frmIPT_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            Assert.Equal({strPermit, strAmendment, strRefund}.OrderBy(Function(s) s), Jobs(dgv).OrderBy(Function(s) s))

            ClickNode(Find(Of TreeView)(frm, "tviewCCP"), "IPTPMT - In Payment Permit")
            Assert.Equal({strPermit}, Jobs(dgv))
            ClickNode(Find(Of TreeView)(frm, "tviewCCP"), "IPTUPT - FRF Full Refund")
            Assert.Equal({strRefund}, Jobs(dgv))
            Assert.Equal("There were 1 record(s) found.", Find(Of Label)(frm, "lblTotalCount").Text)
        End Using
    End Sub

    <Fact>
    Public Sub MarkingPermitsPrintedAndUnprintedStoresTheirPrintIndicator()
        Dim strUser As String = NewJob()
        Dim strFirst As String = NewJob(), strSecond As String = NewJob()
        Received(strFirst, strUser, "OUTPMT", Now)
        Received(strSecond, strUser, "OUTPMT", Now)

        Using frm As frmOUT_CCPExplorer = Open(Of frmOUT_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            SelectJobs(dgv, strFirst)
            Item(frm, "MarkAsPrintToolStripMenuItem").PerformClick()
            Assert.False(PrintIndicator(strFirst))
            Assert.True(PrintIndicator(strSecond))

            Item(frm, "MarkAsUnPrintToolStripMenuItem").PerformClick()
            Assert.True(PrintIndicator(strFirst))
        End Using
    End Sub

    <Fact>
    Public Sub InPaymentReceivedPrintPicksEachRowsReportAgainOnTheNextPrint()
        Dim strUser As String = NewJob(), strPermit As String = NewJob(), strAmendment As String = NewJob()
        Received(strPermit, strUser, "IPTPMT", Now)
        Received(strAmendment, strUser, "IPTUPT", Now)
        Exec("INSERT INTO TTEC_TED_UPDATE (Job_Number, CR_Number, User_ID, Update_Indicator_Code, Update_Request_Number) VALUES (@p0, 'CR1', @p1, 'AME', 1)", strAmendment, strUser)
        Dim strReport As String = Path.Combine(DatabaseFolder, "AmendmentData.xml")

        Using frm As frmIPT_CCPExplorer = Open(Of frmIPT_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            ' Each print dialog is answered OK; with no printer here the print itself fails.
            For Each strJob As String In {strPermit, strAmendment}
                SelectJobs(dgv, strJob)
                File.Delete(strReport)
                WithDialogs(Sub() Item(frm, "PrintToolStripMenuItem").PerformClick(), Sub(frmDialog) frmDialog.AcceptButton.PerformClick())
            Next
        End Using

        Assert.Contains(strAmendment, File.ReadAllText(strReport))
    End Sub

    <Fact>
    Public Sub EmailingWithNoPermitSelectedShowsTheError()
        Dim strUser As String = NewJob()
        Received(NewJob(), strUser, "OUTPMT", Now)
        Received(NewJob(), strUser, "TNPPMT", Now)

        Using frmOUT As frmOUT_CCPExplorer = Open(Of frmOUT_CCPExplorer)(strUser), frmTNP As frmTNP_CCPExplorer = Open(Of frmTNP_CCPExplorer)(strUser)
            For Each frm As Form In {frmOUT, frmTNP}
                Find(Of DataGridView)(frm, "dgvCCPList").ClearSelection()
                Dim lstMessages As List(Of String) = WithDialogs(Sub() Item(frm, "EmailToolStripMenuItem").PerformClick(), Nothing)
                Assert.Contains(lstMessages, Function(strText) strText.Contains("E-mail"))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StatusExplorerPreviewWritesTheRejectionReport()
        Dim strUser As String = NewJob(), strJob As String = NewJob()
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Document_Status, Date_Received, Permit_Print_Indicator) VALUES (@p0, 'CR1', @p1, 'STATUS', 'R', 'R', @p2, 1)", strJob, strUser, Now)
        Exec("INSERT INTO TTEC_TED_STATUS_MESSAGE (Job_Number, CR_Number, User_ID, Sequence_Number, Status_Type, Error_ID, Message_Description_1, Error_Sequence) VALUES (@p0, 'CR1', @p1, 1, 'R', 701, 'Invalid HS code in item 1', 1)", strJob, strUser)
        Dim strReport As String = Path.Combine(DatabaseFolder, "RejectionMessageData.xml")
        File.Delete(strReport)

        Using frm As frmSTATUS_CCPExplorer = Open(Of frmSTATUS_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            ClickNode(Find(Of TreeView)(frm, "tviewCCP"), "STATUSR - Rejection Message")
            Assert.Equal({strJob}, Jobs(dgv))
            SelectJobs(dgv, strJob)
            Raise(dgv, "DoubleClick")
            CloseViewers()
        End Using

        Dim strXml As String = File.ReadAllText(strReport)
        Assert.Contains(strJob, strXml)
        Assert.Contains("Invalid HS code in item 1", strXml)
    End Sub

    <Fact>
    Public Sub StatusExplorerPreviewOfAnErrorMessageReportsItsStatusTypeAndDeclarant()
        Dim strUser As String = NewJob(), strJob As String = NewJob()
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Document_Status, Date_Received, Permit_Print_Indicator) VALUES (@p0, 'CR1', @p1, 'ERRORM', 'E', 'E', @p2, 1)", strJob, strUser, Now)
        Exec("INSERT INTO TTEC_TED_STATUS_MESSAGE (Job_Number, CR_Number, User_ID, Sequence_Number, Status_Type, Error_ID, Message_Description_1, Error_Sequence) VALUES (@p0, 'CR1', @p1, 1, 'E', 702, 'Message could not be read', 1)", strJob, strUser)
        Exec("INSERT INTO TTEC_TED_HEADER (Job_Number, CR_Number, User_ID, Message_Type, Declarant_ID, Declaration_Indicator, Strategic_Goods_Indicator, Seastore_Goods_Indicator, With_CO_Indicator, Complete_Indicator, Duty_Exemption_Indicator) VALUES (@p0, 'CR1', @p1, 'ERRORM', 'S1234567D', 0, 0, 0, 0, 0, 0)", strJob, strUser)
        Dim strReport As String = Path.Combine(DatabaseFolder, "ErrorMessageData.xml")
        File.Delete(strReport)

        Using frm As frmSTATUS_CCPExplorer = Open(Of frmSTATUS_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            ClickNode(Find(Of TreeView)(frm, "tviewCCP"), "ERRORM - SollaVio Error Status Message")
            SelectJobs(dgv, strJob)
            Raise(dgv, "DoubleClick")
            CloseViewers()
        End Using

        Dim strXml As String = File.ReadAllText(strReport)
        Assert.Contains("<StatusType>E</StatusType>", strXml)
        Assert.Contains("<DeclarantID>S1234567D</DeclarantID>", strXml)
    End Sub

    ''' <summary>The INP explorer's saved column layout, in the CCP part's user settings.</summary>
    Private Shared Function InNonPaymentColumnLayout() As Specialized.StringCollection
        Dim objSettings As Object = GetType(frmINP_CCPExplorer).Assembly.GetType("QuareVel.CCP.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Return CType(objSettings.GetType.GetProperty("INPDataGridViewFormColumnName").GetValue(objSettings), Specialized.StringCollection)
    End Function

    <Fact>
    Public Sub InNonPaymentExplorerRefusesAPreviewWithNoRowSelected()
        Dim strUser As String = NewJob()
        Received(NewJob(), strUser, "INPPMT", Now)

        Using frm As frmINP_CCPExplorer = Open(Of frmINP_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            dgv.ClearSelection()
            Assert.Equal({"Please select only 1 record."}, WithDialogs(Sub() Raise(dgv, "DoubleClick"), Sub(frmDialog) frmDialog.Close()))
        End Using
    End Sub

    <Fact>
    Public Sub InNonPaymentExplorerKeepsRestoredDefaultsWhenClosed()
        Dim strUser As String = NewJob()
        Received(NewJob(), strUser, "INPPMT", Now)

        Using frm As frmINP_CCPExplorer = Open(Of frmINP_CCPExplorer)(strUser)
            Find(Of DataGridView)(frm, "dgvCCPList").Columns(0).Visible = False
            Item(frm, "RetoreDefaultsToolStripMenuItem").PerformClick()
            frm.Close()
        End Using
        Assert.Equal("00,Job_Number,100,True,0", InNonPaymentColumnLayout()(0))
    End Sub

    <Fact>
    Public Sub StatusExplorerFindNextGoesToEachFoundRow()
        Dim strUser As String = NewJob(), strKey As String = NewJob().Substring(0, 8)
        Received("Z" & NewJob().Substring(1), strUser, "STATUS", Now)
        Received(strKey & "0002", strUser, "STATUS", Now)
        Received(strKey & "0001", strUser, "STATUS", Now)

        Using frm As frmSTATUS_CCPExplorer = Open(Of frmSTATUS_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            Item(frm, "tspFind").Text = strKey
            Item(frm, "btnSearch").PerformClick()
            Item(frm, "btnFindNext").PerformClick()
            Assert.Equal(strKey & "0002", CStr(dgv.CurrentRow.Cells("Job_Number").Value))
            Item(frm, "btnFindNext").PerformClick()
            Assert.Equal(strKey & "0001", CStr(dgv.CurrentRow.Cells("Job_Number").Value))
        End Using
    End Sub

    <Fact>
    Public Sub StatusExplorerPreviewInReceivedCCPsKeepsEveryFolderListedOnADateChange()
        Dim strUser As String = NewJob(), strApproval As String = NewJob(), strFee As String = NewJob()
        Received(strApproval, strUser, "STATUS", Now)
        Received(strFee, strUser, "FEEMSG", Now)

        Using frm As frmSTATUS_CCPExplorer = Open(Of frmSTATUS_CCPExplorer)(strUser)
            Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
            SelectJobs(dgv, strApproval)
            Raise(dgv, "DoubleClick")
            CloseViewers()
            Find(Of CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)(frm, "dtpDateFrom").Value = Today.AddDays(-5)
            Assert.Equal({strApproval, strFee}.OrderBy(Function(s) s), Jobs(dgv).OrderBy(Function(s) s))
        End Using
    End Sub

    ''' <summary>
    ''' Sort Ascending and Sort Descending on the column menu of a right-clicked header sort the
    ''' list by that column in their direction, also when it is already sorted ascending.
    ''' </summary>
    <Fact>
    Public Sub SortMenuSortsTheRightClickedColumnInItsDirection()
        For Each objCase In {New With {.Form = GetType(frmCOO_CCPExplorer), .Type = "COODCI"}, New With {.Form = GetType(frmINP_CCPExplorer), .Type = "INPPMT"},
                             New With {.Form = GetType(frmIPT_CCPExplorer), .Type = "IPTPMT"}, New With {.Form = GetType(frmOUT_CCPExplorer), .Type = "OUTPMT"},
                             New With {.Form = GetType(frmSTATUS_CCPExplorer), .Type = "STATUS"}, New With {.Form = GetType(frmTNP_CCPExplorer), .Type = "TNPPMT"}}
            Dim strUser As String = NewJob(), strKey As String = NewJob().Substring(0, 8)
            For Each strSuffix As String In {"0002", "0003", "0001"}
                Received(strKey & strSuffix, strUser, objCase.Type, Now)
            Next
            Dim astrAscending() As String = {strKey & "0001", strKey & "0002", strKey & "0003"}

            Using frm As Form = CType(GetType(CCPExplorerTests).GetMethod("Open", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).MakeGenericMethod(objCase.Form).Invoke(Nothing, {strUser}), Form)
                Dim dgv As DataGridView = Find(Of DataGridView)(frm, "dgvCCPList")
                Dim objSortBy As Action(Of String) =
                    Sub(strItem)
                        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv,
                            {New DataGridViewCellMouseEventArgs(dgv.Columns("Job_Number").Index, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))})
                        Item(frm, strItem).PerformClick()
                        CType(Item(frm, strItem).Owner, ContextMenuStrip).Close()
                    End Sub
                dgv.Sort(dgv.Columns("Job_Number"), System.ComponentModel.ListSortDirection.Descending)
                objSortBy("tsbSortAsc")
                Assert.Equal(astrAscending, Jobs(dgv))
                objSortBy("tsbSortDesc")
                Assert.Equal(astrAscending.Reverse(), Jobs(dgv))
                dgv.Sort(dgv.Columns("Job_Number"), System.ComponentModel.ListSortDirection.Ascending)
                objSortBy("tsbSortAsc")
                Assert.Equal(astrAscending, Jobs(dgv))
            End Using
        Next
    End Sub

End Class
