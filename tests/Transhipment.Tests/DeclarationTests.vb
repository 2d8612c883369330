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

End Class
