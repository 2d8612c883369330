#Region " Imports "

Imports CalnoRix.Utilities.Control
Imports CalnoRix.Utilities.Database

#End Region
Imports System
Imports System.IO
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
Imports CalnoRix.Utilities.NavigatorEvents

Partial Public Class frmTNP_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PnlTNPDecColumns1 As QuareVel.CCP.pnlTNPDecColumns

#Region " Data Members "

    Dim mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    Dim mstrItemMenuSelect As String
    Private WithEvents mfrmCCP As CalnoRix.Windows.Control.Base.frmReportViewer
    Private mobjReportSearch As New TNPDecColumns

    Private mdteDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRixConstant.MinDate
    Private mbolListLoaded As Boolean
    Private mbolApplyChange As Boolean
    Private mbolRebuild As Boolean

    Private mstrCRNumber As String
    Private mstrUserID As String
    Dim mboltvCCPClicked As Boolean = False
    Dim mstrErrorMessage As String = ""

    Private WithEvents mbsCCP As BindingSource

#End Region

#Region " Constructors "

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objReportSearch As TNPDecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

#End Region

#Region " Properties "

    Public Property PermitBindingSourceInPaymentPermits() As BindingSource
        Get
            Return mbsCCP
        End Get
        Set(ByVal value As BindingSource)
            mbsCCP = value
        End Set
    End Property

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public Property MyReportSearch() As TNPDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As TNPDecColumns)
            mobjReportSearch = Value
        End Set
    End Property

#End Region

#Region " Methods "
    Dim mcolJobNumber As DataGridViewTextBoxColumn
    Dim mcolUserID As DataGridViewTextBoxColumn
    Dim mcolMessageType As DataGridViewTextBoxColumn
    Dim mcolDeclarationType As DataGridViewTextBoxColumn
    Dim mcolPreviousPermitNumber As DataGridViewTextBoxColumn
    Dim mcolImporter As DataGridViewTextBoxColumn
    Dim mcolInMAWBOUCROBLNumber As DataGridViewTextBoxColumn
    Dim mcolInHAWBHUCRHBLNumber As DataGridViewTextBoxColumn
    Dim mcolInVesselFlight As DataGridViewTextBoxColumn
    Dim mcolExporter As DataGridViewTextBoxColumn
    Dim mcolOutMAWBOUCROBLNumber As DataGridViewTextBoxColumn
    Dim mcolOutHAWBHUCRHBLNumber As DataGridViewTextBoxColumn
    Dim mcolOutVesselFlight As DataGridViewTextBoxColumn
    Dim mcolMessageStatus As DataGridViewTextBoxColumn
    Dim mcolMessageReference As DataGridViewTextBoxColumn
    Dim strOldValue As String = ""
    Dim FoundIndex(2000) As Integer
    Dim IntCounter As Integer = 0
    Dim mbolLoaded As Boolean = False
    ''' <summary>
    ''' Builds the fixed column set for the grid and binds it to mbsCCP. Saved column choices are
    ''' applied only when there is at least one row.
    ''' </summary>
    Private Sub New_Load_List_Choices()

        Try
            ' Binds only while the grid has no source, so calling this again keeps the current
            ' binding.
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP
                bnCCPList.BindingSource = mbsCCP
            End If
            ' Clearing first keeps repeated calls from adding a second copy of every column.
            dgvCCPList.Columns.Clear()
            'mcolJobNumber
            mcolJobNumber = New DataGridViewTextBoxColumn
            mcolJobNumber.Width = 100
            mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            mcolJobNumber.HeaderText = "Job Number"
            mcolJobNumber.Name = "JobNumber"
            mcolJobNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolJobNumber)
            'mcolUserID
            mcolUserID = New DataGridViewTextBoxColumn
            mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolUserID.DataPropertyName = "HeaderUserID"
            mcolUserID.HeaderText = "User ID"
            mcolUserID.Name = "UserID"
            mcolUserID.ReadOnly = True
            dgvCCPList.Columns.Add(mcolUserID)
            'mcolMessageType
            mcolMessageType = New DataGridViewTextBoxColumn
            mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolMessageType.DataPropertyName = "HeaderMessageType"
            mcolMessageType.HeaderText = "Message Type"
            mcolMessageType.Name = "MessageType"
            mcolMessageType.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageType)
            'mcolDeclarationType
            mcolDeclarationType = New DataGridViewTextBoxColumn
            mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            mcolDeclarationType.HeaderText = "Declaration Type"
            mcolDeclarationType.Name = "DeclarationType"
            mcolDeclarationType.ReadOnly = True
            dgvCCPList.Columns.Add(mcolDeclarationType)
            'mcolPreviousPermitNumber
            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.Width = 100
            ' This field is reused further down, so in the end it holds the Previous Permit Number
            ' column, not this one.
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Permit Number"
            mcolPreviousPermitNumber.Name = "PermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolPreviousPermitNumber)
            'mcolImporter
            mcolImporter = New DataGridViewTextBoxColumn
            mcolImporter.DataPropertyName = "HeaderImporterName"
            mcolImporter.Width = 250
            mcolImporter.HeaderText = "Importer"
            mcolImporter.Name = "Importer"
            mcolImporter.ReadOnly = True
            dgvCCPList.Columns.Add(mcolImporter)
            'mcolInMAWBOUCROBLNumber
            mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolInMAWBOUCROBLNumber)
            'mcolInHAWBHUCRHBLNumber
            mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolInHAWBHUCRHBLNumber)
            'mcolInVesselFlight
            mcolInVesselFlight = New DataGridViewTextBoxColumn
            mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            mcolInVesselFlight.Width = 200
            mcolInVesselFlight.HeaderText = "In Vessel / Flight"
            mcolInVesselFlight.Name = "In Vessel/Flight"
            mcolInVesselFlight.ReadOnly = True
            dgvCCPList.Columns.Add(mcolInVesselFlight)
            'mcolExporter
            mcolExporter = New DataGridViewTextBoxColumn
            mcolExporter.Width = 250
            mcolExporter.DataPropertyName = "HeaderExporterName"
            mcolExporter.HeaderText = "Exporter"
            mcolExporter.Name = "Exporter"
            mcolExporter.ReadOnly = True
            dgvCCPList.Columns.Add(mcolExporter)
            'mcolOutMAWBOUCROBLNumber
            mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutMAWBOUCROBLNumber)
            'mcolOutHAWBHUCRHBLNumber
            mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutHAWBHUCRHBLNumber)
            'mcolOutVesselFlight
            mcolOutVesselFlight = New DataGridViewTextBoxColumn
            mcolOutVesselFlight.Width = 200
            mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            mcolOutVesselFlight.HeaderText = "Out Vessel/ Flight"
            mcolOutVesselFlight.Name = "Out Vessel/Flight"
            mcolOutVesselFlight.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutVesselFlight)
            'mcolPreviousPermitNumber
            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPreviousPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Previous Permit Number"
            mcolPreviousPermitNumber.Name = "PreviousPermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolPreviousPermitNumber)
            'mcolMessageStatus
            mcolMessageStatus = New DataGridViewTextBoxColumn
            mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            mcolMessageStatus.HeaderText = "Message Status"
            mcolMessageStatus.Name = "MessageStatus"
            mcolMessageStatus.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageStatus)

            'mcolMessageReference
            mcolMessageReference = New DataGridViewTextBoxColumn
            mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageReference.DataPropertyName = "HeaderMessageReference"
            mcolMessageReference.HeaderText = "Message Reference"
            mcolMessageReference.Name = "MessageReference"
            mcolMessageReference.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageReference)

            ' Set before the saved columns are applied, whether or not any rows exist.
            mbolListLoaded = True
            'make sure there's data before load new attribute choices from xml file
            If mbsCCP Is Nothing OrElse mbsCCP.Count = 0 Then
                'Do nothing
            Else
                LoadLastSavedColumns()
            End If
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the grid to mbsCCP without adding fixed columns. Errors raised here are caught and
    ''' go no further.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        Try
            dgvCCPList.Columns.Clear()
            ' Setting DataSource to Nothing first makes the grid rebind to mbsCCP even if it was
            ' already bound to it. Because of this, the If below is always true.
            dgvCCPList.DataSource = Nothing
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP
                bnCCPList.BindingSource = mbsCCP
            End If
            ' With no source or no rows, the saved column layout is not applied.
            If mbsCCP Is Nothing OrElse mbsCCP.Count = 0 Then
                'Do nothing
            Else
                LoadLastSavedColumns()
            End If
            dgvCCPList.Refresh()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & ex.Message & ". Error has been logged")
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Public Sub Bind_Controls()
        Try
            All_Load_List_Choices()
            ToolStripProgressBar1.Visible = False
            ' The default filter covers the last three days. For example, if today is the 10th,
            ' From is the 7th and To is the 10th.
            dtpDateTo.Value = System.DateTime.Now
            dtpDateFrom.Value = System.DateTime.Now.AddDays(-3)

            ' The fields copy the pickers here, so the date checks in tviewCCP_Select see this
            ' window.
            mdteDateTo = dtpDateTo.Value
            mdteDateFrom = dtpDateFrom.Value

        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    Private Sub frmCCPExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID

        LoadTree()

        tviewCCP.ExpandAll()

    End Sub

    Private Sub frmTNP_CCPExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Runs on Shown, not Load, so the grid is loaded only once the form is on screen. If
        ' Bind_Controls has not run, both dates are still MinDate and the first selection stops
        ' with the date message.
        mstrItemMenuSelect = "Received CCPs" 'Default selection
        tviewCCP_Select(mstrItemMenuSelect)
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' The node texts must match the Case labels in tviewCCP_Select exactly, or selecting a node
    ''' loads nothing.
    ''' </summary>
    Private Sub LoadTree()
        Dim otvNode As TreeNode
        Dim otvChildNode As TreeNode

        otvNode = tviewCCP.Nodes.Add("Received CCPs")
        otvChildNode = otvNode.Nodes.Add("TNPPMT - Transhipment/Movement Permit")
        otvChildNode = otvNode.Nodes.Add("TNPUPT - Transhipment/Movement Update Permit")
    End Sub


    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' This ends the whole application, not only this form.
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click

        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked

    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click

        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripCCP.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Keeps the menu check and the toolbar button in step, and collapses the folder panel when
    ''' they are unchecked.
    ''' </summary>
    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub
    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        Me.ToggleFoldersVisible()
    End Sub
    Private Sub FoldersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripButton.Click
        Me.ToggleFoldersVisible()
    End Sub

    ''' <summary>
    ''' Only the check marks in the view drop-down change. Any other View value falls back to
    ''' Details.
    ''' </summary>
    Private Sub SetView(ByVal View As View)
        Dim oActiveView As ToolStripMenuItem = Nothing
        Select Case View
            Case System.Windows.Forms.View.Details
                oActiveView = DetailsToolStripMenuItem
            Case System.Windows.Forms.View.LargeIcon
                oActiveView = LargeIconsToolStripMenuItem
            Case System.Windows.Forms.View.List
                oActiveView = ListToolStripMenuItem
            Case System.Windows.Forms.View.SmallIcon
                oActiveView = SmallIconsToolStripMenuItem
            Case System.Windows.Forms.View.Tile
                oActiveView = TileToolStripMenuItem
            Case Else
                View = System.Windows.Forms.View.Details
                oActiveView = DetailsToolStripMenuItem
        End Select
        ' Every drop-down item must be a ToolStripMenuItem. A separator in this list makes the For
        ' Each cast throw.
        For Each oItem As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If oItem Is oActiveView Then
                oItem.Checked = True
            Else
                oItem.Checked = False
            End If
        Next

    End Sub
    Private Sub ListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SetView(System.Windows.Forms.View.List)
    End Sub
    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SetView(System.Windows.Forms.View.Details)
    End Sub
    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LargeIconsToolStripMenuItem.Click
        Me.SetView(System.Windows.Forms.View.LargeIcon)
    End Sub
    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallIconsToolStripMenuItem.Click
        Me.SetView(System.Windows.Forms.View.SmallIcon)
    End Sub
    Private Sub TileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileToolStripMenuItem.Click
        Me.SetView(System.Windows.Forms.View.Tile)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim dlg As New OpenFileDialog
        Dim strFileName As String

        dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dlg.Filter = "Text Files (*.txt)|*.txt"
        dlg.ShowDialog(Me)
        strFileName = dlg.FileName

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim dlg As New SaveFileDialog
        Dim strFileName As String

        dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dlg.Filter = "Text Files (*.txt)|*.txt"
        dlg.ShowDialog(Me)
        strFileName = dlg.FileName
    End Sub

    Private Sub tviewCCP_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewCCP.AfterSelect
        ' A click that changes the selection is handled here. Clearing the flag stops Timer1_Tick
        ' from loading the same node again.
        If mboltvCCPClicked Then
            mboltvCCPClicked = False
            ' A selection made in code, without a click, leaves the flag False and loads nothing.
            tviewCCP_Select(e.Node.Text)
        End If
    End Sub
    Private Sub tviewCCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tviewCCP.Click
        ' AfterSelect does not fire when the clicked node is already selected. The timer covers
        ' that case, and the shared flag makes sure only one of the two handlers loads.
        mboltvCCPClicked = True
        Timer1.Enabled = True
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mboltvCCPClicked Then
            mboltvCCPClicked = False
            If tviewCCP.SelectedNode IsNot Nothing Then
                tviewCCP_Select(tviewCCP.SelectedNode.Text)
            End If
        End If
        ' One-shot: the timer turns itself off after each tick.
        Timer1.Enabled = False
    End Sub
    ''' <summary>
    ''' Checks the date range, then loads the permits for the chosen tree node and updates the count
    ''' labels. MinDate in either field means that date has not been chosen.
    ''' </summary>
    Private Sub tviewCCP_Select(ByVal tvSelectedText As String)
        mstrItemMenuSelect = tvSelectedText
        ' The checks for a single missing date come first so the message names the date that is
        ' missing. When both are MinDate, the order check below passes and the last check catches
        ' it.
        If mdteDateTo = CalnoRixConstant.MinDate And Not mdteDateFrom = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If mdteDateFrom = CalnoRixConstant.MinDate And Not mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' Equal dates are allowed, so a range of a single day is valid.
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' A text that matches no Case loads nothing but still hides the progress bar and resets
        ' the cursor below.
        Select Case tvSelectedText
            Case "TNPPMT - Transhipment/Movement Permit"
                ' The field is changed from the node text to the short message code before
                ' loading.
                mstrItemMenuSelect = "TNPPMT"
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                LoadTNPPermitData()

                MarkasUnPrintDocuments()

                ' mbsCCP must not be Nothing after LoadTNPPermitData, because Count is read here.
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

            Case "TNPUPT - Transhipment/Movement Update Permit"
                mstrItemMenuSelect = "TNPUPT"
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                LoadTNPPermitData()

                MarkasUnPrintUpdateDocuments()

                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

            ' This case keeps the node text in mstrItemMenuSelect and does not show the progress
            ' bar.
            Case "Received CCPs"
                LoadTNPPermitData()
                MarkasALLPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
        End Select

        ToolStripProgressBar1.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shared by Print Preview and grid double-click. It builds the report for one selected permit
    ''' and opens it in a new viewer.
    ''' </summary>
    Private Sub dgvCCPList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click, dgvCCPList.DoubleClick
        Try
            ' Only one report viewer is kept open: the previous one is disposed before a new one
            ' is made.
            If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then
                mfrmCCP.Dispose()
            End If

            ' Only a single selected row is accepted. Row 0 below is that row.
            If dgvCCPList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print TNPPMT/TNPUPT", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
            ' The message type comes from the grid's "Message_Type" column and decides which
            ' permit class loads the record. Types other than TNPPMT and TNPUPT open nothing.
            mstrItemMenuSelect = dgvCCPList.SelectedRows(0).Cells("Message_Type").Value.ToString()

            If Not mbsCCP Is Nothing AndAlso Not mbsCCP.Current Is Nothing Then
                Select Case mstrItemMenuSelect
                    Case "TNPPMT"
                        Dim objTNPPMT As New UC.TranshipmentMovementPermit
                        ' The first grid cell is passed as the record key, so the key column must
                        ' stay first.
                        objTNPPMT.LoadRecord(dgvCCPList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "TNPPMT")

                        ' The report data is written before the viewer is created. Keep this order
                        ' so the viewer has the new data.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(objTNPPMT.TranshipmentMovement.Header, objTNPPMT.TranshipmentMovement.HeaderRemarks, _
                                                                                                   objTNPPMT.TranshipmentMovement.HeaderCustomsProcedureCodes, New UC.Certificate, objTNPPMT.TranshipmentMovement.Cargo, _
                                                                                                   objTNPPMT.TranshipmentMovement.CargoTransportEquipments, objTNPPMT.TranshipmentMovement.Transports, objTNPPMT.TranshipmentMovement.Parties, _
                                                                                                   objTNPPMT.TranshipmentMovement.Licences, objTNPPMT.TranshipmentMovement.SupportingDocRefs, New UC.Invoices, _
                                                                                                   objTNPPMT.TranshipmentMovement.Items, objTNPPMT.TranshipmentMovement.Summary, objTNPPMT.Permit)

                        mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("TNPPMT")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()
                        objTNPPMT = Nothing

                    Case "TNPUPT"
                        Dim objTNPUPT As New UC.TranshipmentMovementUpdatePermit
                        objTNPUPT.LoadRecord(dgvCCPList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "TNPUPT")

                        ' The update report takes the same sections as the permit report, plus the
                        ' amendment.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(objTNPUPT.TranshipmentMovement.Header, objTNPUPT.TranshipmentMovement.HeaderRemarks, _
                                                                                                         objTNPUPT.TranshipmentMovement.HeaderCustomsProcedureCodes, New UC.Certificate, objTNPUPT.TranshipmentMovement.Cargo, _
                                                                                                         objTNPUPT.TranshipmentMovement.CargoTransportEquipments, objTNPUPT.TranshipmentMovement.Transports, objTNPUPT.TranshipmentMovement.Parties, _
                                                                                                         objTNPUPT.TranshipmentMovement.Licences, objTNPUPT.TranshipmentMovement.SupportingDocRefs, New UC.Invoices, _
                                                                                                         objTNPUPT.TranshipmentMovement.Items, objTNPUPT.TranshipmentMovement.Summary, objTNPUPT.Permit, objTNPUPT.UpdateTranshipmentMovement.Amendment)

                        mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("TNPUPT")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()
                        objTNPUPT = Nothing

                End Select
            End If

        Catch ex As Exception
            ' The message box always shows. The LogNoPrompt entry is written only for
            ' administrators, and the entry in the error database is always written.
            MessageBox.Show("TradEConnect Error at TNP_CCP: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Finally also runs after the early Return for more than one selected row.
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Permit list "


    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Lists the received TNPPMT and TNPUPT permits by permit approval date, through CCPPermitList.LoadFolders.
    ''' </summary>
    Private Sub LoadTNPPermitData()
        Dim dtPermits As DataTable = CCPPermitList.LoadFolders(mstrCRNumber, mstrUserID, {"TNPPMT", "TNPUPT"}, _
                                                               {"TNPPMT - Transhipment/Movement Permit", "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"}, _
                                                               mstrItemMenuSelect, "Permit Approval Date From", mdteDateFrom, mdteDateTo)
        mbsCCP = New BindingSource(dtPermits, "")
        If dtPermits.Columns.Contains("Job_Number") Then mbsCCP.Sort = "Job_Number DESC"
        Call All_Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Shows the listed permits that are not yet printed in bold, from each row's stored print
    ''' indicator.
    ''' </summary>
    Private Sub MarkasUnPrintDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

    Private Sub MarkasUnPrintUpdateDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

    Private Sub MarkasALLPrintDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

#End Region

End Class
