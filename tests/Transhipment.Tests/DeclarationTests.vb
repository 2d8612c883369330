Imports CalnoRix.Windows.Control.Base
Imports QuareVel.TranshipmentMovement

Public Class DeclarationTests

    ''' <summary>
    ''' A new TNPDEC made as the main window's LoadTNPDEC makes it, declared on the Summary tab and
    ''' saved, is stored and listed by the explorer the main window opens.
    ''' </summary>
    <Fact>
    Public Sub NewDeclarationIsSavedAndListed()
        Dim strJobNumber As String = NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "TNPDEC"
        objDeclaration.Header.MessageType = "TNPDEC"

        Dim lstMessages As List(Of String) = Nothing
        Using frmDetail As New frmTranshipmentMovementDeclaration(objDeclaration)
            frmDetail.RecordType = "New"
            frmDetail.CRNumber = CRNumber
            frmDetail.UserID = UserID
            frmDetail.MailboxID = "MBX01"
            frmDetail.Bind_Controls()
            frmDetail.Show()
            Dim tabMain As TabControl = Find(Of TabControl)(frmDetail, "tabTranshipmentMovement")
            For intTab As Integer = 1 To tabMain.TabCount - 1
                tabMain.SelectedIndex = intTab
                Application.DoEvents()
            Next
            Dim cbxDeclare As CheckBox = Find(Of CheckBox)(frmDetail, "cbxConfirmDeclaration")
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbxDeclare, {EventArgs.Empty})
            Dim tsbSave As ToolStripButton = CType(Find(Of ToolStrip)(frmDetail, "tsInPayment").Items("tsbtnSave"), ToolStripButton)
            Assert.True(tsbSave.Enabled)
            lstMessages = WithDialogs(Sub() tsbSave.PerformClick())
        End Using

        Assert.Equal(CObj("TNPDEC"), Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber))
        Assert.Equal(CObj("I"), Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber))
        Assert.Contains("Transhipment Movement - Declaration", lstMessages)

        Using frmExplorer As New frmTranshipmentMovementExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = "MBX01"
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.Show()
            Application.DoEvents()
            frmExplorer.tviewTranshipmentDec_Select("Partly Completed")
            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList")
            Assert.Contains(dgvList.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("Job_Number").Value) = strJobNumber)
            frmExplorer.tviewTranshipmentDec_Select("Completed")
            Assert.DoesNotContain(dgvList.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("Job_Number").Value) = strJobNumber)
        End Using
    End Sub

    ''' <summary>
    ''' An inward transport typed on the transport page of a new TNPDEC is stored when the
    ''' declaration is saved from that page (Exit, Yes).
    ''' </summary>
    <Fact>
    Public Sub TransportTypedOnThePageOpenAtSaveIsStored()
        Dim strJobNumber As String = NewJobNumber()
        Dim frmDetail As frmTranshipmentMovementDeclaration = OpenNewDeclaration(strJobNumber)
        WithDialogs(Sub()
                        frmDetail.Show()
                        Find(Of TabControl)(frmDetail, "tabTranshipmentMovement").SelectedTab = Find(Of TabPage)(frmDetail, "tpgTransport")
                        Dim ctlInward As Control = Find(Of Control)(frmDetail, "InTransport011")
                        Fill(ctlInward, "cmbTransportMode", "3")
                        Fill(ctlInward, "txtTransportID", "TRUCK1")
                        Find(Of ToolStrip)(frmDetail, "tsInPayment").Items("tsbtnExit").PerformClick()
                    End Sub)

        Assert.Equal(CObj("IN:3:TRUCK1"), Field("SELECT Direction || ':' || Transport_Mode_Code || ':' || Transport_ID FROM TTEC_TED_TRANSPORT WHERE Job_Number = @p0", strJobNumber))
    End Sub

    ''' <summary>A completed TNPDEC of the user, created now, with a permit numbered strPermitNumber.</summary>
    Private Shared Function CompletedDeclaration(ByVal strPermitNumber As String) As String
        Dim strJobNumber As String = NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "TNPDEC"
        objDeclaration.Header.MessageType = "TNPDEC"
        objDeclaration.TradeNetMessage.MessageStatus = "C"
        objDeclaration.TradeNetMessage.DateCreated = DateTime.Now
        objDeclaration.Save()
        Field("INSERT INTO TTEC_TED_PERMIT (Job_Number, CR_Number, User_ID, Permit_Number, Permit_Approval_Date) VALUES (@p0, @p1, @p2, @p3, @p4)", strJobNumber, CRNumber, UserID, strPermitNumber, DateTime.Now)
        Return strJobNumber
    End Function

    ''' <summary>The TNPDEC explorer as the main window's LoadTNPDecExplorer opens it, shown.</summary>
    Private Shared Function OpenExplorer() As frmTranshipmentMovementExplorer
        Dim frmExplorer As New frmTranshipmentMovementExplorer
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = "MBX01"
        frmExplorer.TaskName = "Edit"
        frmExplorer.Bind_Controls()
        frmExplorer.Show()
        Application.DoEvents()
        Return frmExplorer
    End Function

    ''' <summary>Right-clicks a column header of the list, which opens its column menu.</summary>
    Private Shared Function RightClickHeader(ByVal frmExplorer As Form, ByVal strColumn As String) As ContextMenuStrip
        Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList")
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgvList, _
            {New DataGridViewCellMouseEventArgs(dgvList.Columns(strColumn).Index, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))})
        Return CType(frmExplorer.GetType().GetProperty("CmnuColumns", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmExplorer), ContextMenuStrip)
    End Function

    ''' <summary>
    ''' Sort Ascending on the menu of a right-clicked header sorts the list by that column
    ''' ascending, also when the list, sorted ascending by another column, has no current cell.
    ''' </summary>
    <Fact>
    Public Sub SortAscendingSortsTheRightClickedColumnAscending()
        Dim strFirst As String = CompletedDeclaration("TP9" & NewJobNumber())
        Threading.Thread.Sleep(20)
        Dim strSecond As String = CompletedDeclaration("TP1" & NewJobNumber())

        Using frmExplorer As frmTranshipmentMovementExplorer = OpenExplorer()
            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList")
            dgvList.Sort(dgvList.Columns("Permit_Number"), System.ComponentModel.ListSortDirection.Ascending)
            Assert.True(Listed(frmExplorer).IndexOf(strSecond) < Listed(frmExplorer).IndexOf(strFirst))
            dgvList.CurrentCell = Nothing

            Dim cmnColumns As ContextMenuStrip = RightClickHeader(frmExplorer, "Job_Number")
            cmnColumns.Items("tsbSortAsc").PerformClick()
            cmnColumns.Close()

            Dim lstListed As List(Of String) = Listed(frmExplorer)
            Assert.Equal(lstListed.OrderBy(Function(s) s, StringComparer.Ordinal).ToList(), lstListed)
            Assert.True(lstListed.IndexOf(strFirst) < lstListed.IndexOf(strSecond))
        End Using
    End Sub

    ''' <summary>Reset on the column chooser shows again the columns the chooser hid.</summary>
    <Fact>
    Public Sub ResetShowsTheHiddenColumnsAgain()
        CompletedDeclaration("TP" & NewJobNumber())

        Using frmExplorer As frmTranshipmentMovementExplorer = OpenExplorer()
            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList")
            Dim cmnColumns As ContextMenuStrip = RightClickHeader(frmExplorer, "Job_Number")
            cmnColumns.Items("tsbSelectColumns").PerformClick()
            cmnColumns.Close()
            Find(Of Button)(frmExplorer, "btnHide").PerformClick()
            Find(Of Button)(frmExplorer, "btnOK").PerformClick()
            Assert.False(dgvList.Columns("Importer").Visible)

            cmnColumns.Items("tsbSelectColumns").PerformClick()
            Find(Of Button)(frmExplorer, "btnReset").PerformClick()
            Assert.True(dgvList.Columns("Importer").Visible)
        End Using
    End Sub

End Class
