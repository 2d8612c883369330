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

End Class
