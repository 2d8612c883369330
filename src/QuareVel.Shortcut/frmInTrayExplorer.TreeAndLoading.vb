Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixCommon
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports CalnoRix.Utilities.EnDec
Imports CalnoRix.Utilities.CalnoRixConstant
Imports QuareVel.UC.pnlInTraySearch
Imports TradeNetMessageDC = QuareVel.DC.TradeNetMessageDC

Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

#Region " Member variables "
    Private mstrXMLPath As String = getXMLDirectory()
#End Region

#Region " Properties "

#Region " Report Support Functions "
    Private WithEvents mfrmCCP As CalnoRix.Windows.Control.Base.frmReportViewer
#End Region

    Private WithEvents mbsInPayments As BindingSource
#End Region

#Region "Instance Variables"

    Private mobjReportSearch As New InTrayReportSearch

    Private mintViewType As Integer = 0
    Private mstrCurrentNode As String = ""
    Dim mstrItemMenuSelect As String = ""

    Private mstrDateParam As String = ""

    Private mstrErrorMessage As String = ""
    Private mstrSelectedMessage As String = ""

    Private mdteDateFrom As DateTime = MinDate()
    Private mdteDateTo As DateTime = MinDate()
    Private mbolViewAllClicked As Boolean = False

    Private mbolLoaded As Boolean = False

    Private ITD_Table As New DataTable
#End Region

#Region "Property"

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayAccountType() As String
        Set(ByVal Value As String)
            mstrAccountType = Value
        End Set
    End Property

    Public WriteOnly Property ViewType() As Integer
        Set(ByVal Value As Integer)
            mintViewType = Value
        End Set
    End Property

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Functions for binding the Search Criteria retrieval 1 step back
    Public Sub New(ByRef objReportSearch As InTrayReportSearch)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mobjReportSearch = objReportSearch

    End Sub

    Public Property MyReportSearch() As InTrayReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As InTrayReportSearch)
            mobjReportSearch = Value
        End Set
    End Property

    Private Sub All_Load_List_Choices()

        Me.dgvInTrayList.Columns.Clear()
        Me.dgvInTrayList.DataSource = Nothing

        If dgvInTrayList.DataSource Is Nothing Then
            Me.dgvInTrayList.DataSource = mbsInPayments
            Me.bnInTrayList.BindingSource = mbsInPayments
        End If

        If Me.mbsInPayments IsNot Nothing Then
            If mbsInPayments.Count <> 0 Then
                LoadLastSavedColumns()
            End If
        End If

        Me.dgvInTrayList.Refresh()

    End Sub

    Public Sub Bind_Controls()
        LoadTree()
        tviewInTray.ExpandAll()
        ToolStripProgressBar1.Visible = False
        Me.CmbDateParam.Text = "Permit Received From"
        Me.dtpDateFrom.Value = DateTime.Now()
        Me.dtpDateTo.Value = DateTime.Now()
        mdteDateTo = Me.dtpDateTo.Value
        mdteDateFrom = Me.dtpDateFrom.Value

        Me.PnlInTraySearch1.MyReportSearch = Me.MyReportSearch
        Me.PnlInTraySearch1.CurrentUserID = mstrUserID
        Me.PnlInTraySearch1.Bind_Controls()

    End Sub

    Private Sub LoadTree()
        Dim tvnItsBranch As TreeNode
        Dim tvnViewAll As TreeNode

        Dim tvnRoot As TreeNode = tviewInTray.Nodes.Add("In Tray")

        tvnRoot.BackColor = Color.FromArgb(205, 225, 255)
        tvnViewAll = tvnRoot.Nodes.Add("View All Permits/Reply Status")

        Dim tvnItsBranchNode As TreeNode = tvnViewAll.Nodes.Add("Received CCPs (ALL - Permit)")
        tvnItsBranchNode.BackColor = Color.FromArgb(205, 225, 255)

        tvnItsBranch = tvnItsBranchNode.Nodes.Add("IPTPMT - In Payment Permit")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("IPTUPT - In Payment Update Permit (Amendment/CNL)")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("IPTUPT/FRF - In Payment Full Refund")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("IPTUPT/PRG - In Payment Partial Refund General")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("IPTUPT/PRS - In Payment Partial Refund Specific")

        tvnItsBranch = tvnItsBranchNode.Nodes.Add("INPPMT - In Non Payment Permit")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("INPUPT - In Non Payment Update Permit (Amendment/CNL)")

        tvnItsBranch = tvnItsBranchNode.Nodes.Add("OUTPMT - Outward Permit")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("OUTUPT - Outward Update Permit (Amendment/CNL)")

        tvnItsBranch = tvnItsBranchNode.Nodes.Add("TNPPMT - Transhipment/Movement Permit")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)")

        tvnItsBranch = tvnItsBranchNode.Nodes.Add("COODCI - Stand-alone Certificate of Origin Permit")

        tvnItsBranchNode = tvnViewAll.Nodes.Add("Reply Status")
        tvnItsBranchNode.BackColor = Color.FromArgb(205, 225, 255)

        tvnItsBranch = tvnItsBranchNode.Nodes.Add("ERRORM - SollaVio Error Status Message")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("STATUSR - Rejection Message")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("STATUSA - Cancellation Approval Message")
        tvnItsBranch = tvnItsBranchNode.Nodes.Add("FEEMSG - C.A Fee Collection Message")

    End Sub

    Private Sub CollaspeTreeView()

        Select Case mintViewType

            Case 0

                If tviewInTray.Nodes(0).FirstNode.FirstNode.Text = "Received CCPs (ALL - Permit)" And tviewInTray.Nodes(0).LastNode.LastNode.Text = "Reply Status" Then
                    tviewInTray.Nodes(0).FirstNode.FirstNode.Collapse()
                    tviewInTray.Nodes(0).LastNode.LastNode.Collapse()
                End If

            Case 6
                If tviewInTray.Nodes(0).FirstNode.FirstNode.Text = "Received CCPs (ALL - Permit)" And tviewInTray.Nodes(0).LastNode.LastNode.Text = "Reply Status" Then
                    tviewInTray.Nodes(0).FirstNode.FirstNode.Collapse()
                End If

            Case Else

                If tviewInTray.Nodes(0).FirstNode.FirstNode.Text = "Received CCPs (ALL - Permit)" And tviewInTray.Nodes(0).LastNode.LastNode.Text = "Reply Status" Then
                    tviewInTray.Nodes(0).LastNode.LastNode.Collapse()
                End If

        End Select

    End Sub

    Private Sub LoadCurrentNodeData()

        Try

            CmbDateParam_Validated(CmbDateParam, System.EventArgs.Empty)

            Select Case mintViewType

                Case 1
                    mstrCurrentNode = "IPTPMT - In Payment Permit"
                Case 2
                    mstrCurrentNode = "INPPMT - In Non Payment Permit"
                Case 3
                    mstrCurrentNode = "TNPPMT - Transhipment/Movement Permit"
                Case 4
                    mstrCurrentNode = "OUTPMT - Outward Permit"
                Case 5
                    mstrCurrentNode = "COODCI - Stand-alone Certificate of Origin Permit"
                Case 6
                    mstrCurrentNode = "ERRORM - SollaVio Error Status Message"
                Case Else
                    mstrCurrentNode = "View All Permits/Reply Status"

            End Select

            If mintViewType = 0 Then

                For Each tvnRoot As TreeNode In tviewInTray.Nodes(0).Nodes

                    If tvnRoot.Text = mstrCurrentNode Then
                        tviewInTray.SelectedNode = tvnRoot
                        Exit For
                    End If

                Next

            Else

                For Each tvnRoot As TreeNode In tviewInTray.Nodes(0).Nodes

                    If mintViewType = 6 Then

                        For Each tvnErrorM As TreeNode In tvnRoot.Nodes(1).Nodes

                            If tvnErrorM.Text = mstrCurrentNode Then
                                tviewInTray.SelectedNode = tvnErrorM
                            End If

                        Next

                    Else

                        For Each tvnPermit As TreeNode In tvnRoot.Nodes(0).Nodes

                            If tvnPermit.Text = mstrCurrentNode Then
                                tviewInTray.SelectedNode = tvnPermit
                            End If

                        Next

                    End If

                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmInPaymentExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID

        CollaspeTreeView()

        LoadCurrentNodeData()

    End Sub

    Private Sub frmInTrayExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If mintViewType = 0 Then
            If LoadLastReceivedPermits() = 0 Then
                tviewInTray_Select(mstrCurrentNode)
                mbolLoaded = True
            Else
                tviewInTray_Select(mstrCurrentNode)
                mbolLoaded = True
            End If
        Else
            tviewInTray_Select(mstrCurrentNode)
            mbolLoaded = True
        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

    Public Sub tviewInTray_Select(ByVal tvSelectedText As String)
        Dim MyCheckDeleteRights As MenuDC = New MenuDC()

        Dim bolIsDisabledForDelete As Boolean = False
        Dim bolIsEnabledForDelete As Boolean = True

        ITD_Table = New DataTable
        mstrItemMenuSelect = tvSelectedText
        Me.lbltViewSelected.Text = tvSelectedText
        mbolViewAllClicked = False

        If mdteDateTo = MinDate And Not mdteDateFrom = MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf mdteDateFrom = MinDate And Not mdteDateTo = MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf mdteDateFrom = MinDate And mdteDateTo = MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else

            Select Case tvSelectedText
                Case "View All Permits/Reply Status"
                    mbolViewAllClicked = True
                    GetDeleteRights()

                Case "IPTPMT - In Payment Permit"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")

                Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")

                Case "IPTUPT/FRF - In Payment Full Refund"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")

                Case "IPTUPT/PRG - In Payment Partial Refund General"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")

                Case "IPTUPT/PRS - In Payment Partial Refund Specific"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")

                Case "INPPMT - In Non Payment Permit"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Non Payment Permit/Update Permit")

                Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - In Non Payment Permit/Update Permit")

                Case "TNPPMT - Transhipment/Movement Permit"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - Transhipment Permit/Update Permit")
                Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - Transhipment Permit/Update Permit")

                Case "OUTPMT - Outward Permit"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - Outward Permit/Update Permit")
                Case "OUTUPT - Outward Update Permit (Amendment/CNL)"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - Outward Permit/Update Permit")
                Case "COODCI - Stand-alone Certificate of Origin Permit"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - Certificate of Origin Permit")
                Case "FEEMSG - C.A Fee Collection Message"

                    bolIsEnabledForDelete = MyCheckDeleteRights.GetRightForDelete(mstrAccountType, "Delete - FEEMSG")

                Case "ERRORM - SollaVio Error Status Message"

                Case "STATUSR - Rejection Message"
                Case "STATUSA - Cancellation Approval Message"
                Case Else
                    Exit Sub
            End Select

            If mbolViewAllClicked Then
                ' Delete rights already applied by GetDeleteRights
            ElseIf bolIsEnabledForDelete = False Then

                tsmDeletePermit.Enabled = False

                Me.BindingNavigatorDeleteItem.Visible = False
            Else

                tsmDeletePermit.Enabled = True
                Me.BindingNavigatorDeleteItem.Visible = True
            End If

            Dim MyPermitDC As TradeNetMessageDC = New TradeNetMessageDC()
            ITD_Table = MyPermitDC.LoadInTrayPermitRecords(tsStatusCRNumber.Text, tsStatusUserID.Text, tvSelectedText, mstrDateParam, dtpDateFrom.Value, dtpDateTo.Value, ITD_Table)
            MyPermitDC = Nothing

            ' Create the mbsInPayments BindingSource if it Is nothing
            If Me.mbsInPayments Is Nothing Then
                mbsInPayments = New BindingSource
            Else
                Me.mbsInPayments.DataSource = Nothing
            End If

            mbsInPayments.DataSource = ITD_Table

            If Me.mbsInPayments.Count = 0 Then
                lblSearchResultInfo.Visible = True
            Else
                lblSearchResultInfo.Visible = False
            End If

            All_Load_List_Choices()

        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub tviewInTray_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewInTray.AfterSelect
        If mbolInTrayClicked Then
            Me.mbolInTrayClicked = False
            If e.Action <> TreeViewAction.Expand Then
                Me.tviewInTray_Select(e.Node.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the day of the last permit received and, when it is earlier, moves 'Date From' back to
    ''' it, so that the first list shows every permit received since. Returns how many received
    ''' messages that range holds.
    ''' </summary>
    Private Function LoadLastReceivedPermits() As Integer
        Dim objMessageDC As New TradeNetMessageDC
        Dim dteLastReceived As Date = MinDate()
        Dim dtLastReceived As DataTable = objMessageDC.LoadInTrayLastReceivedRecords(mstrCRNumber, mstrUserID, mstrCurrentNode, mstrDateParam, mdteDateFrom, mdteDateTo, dteLastReceived, New DataTable)
        If dtLastReceived.Rows.Count <> 0 AndAlso dteLastReceived < mdteDateFrom Then
            Me.dtpDateFrom.Value = dteLastReceived
            mdteDateFrom = dteLastReceived
        End If
        Return dtLastReceived.Rows.Count
    End Function

End Class
