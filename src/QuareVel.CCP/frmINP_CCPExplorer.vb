Imports CalnoRix.Utilities
Imports CalnoRix.Windows

Partial Public Class frmINP_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PnlINPDecColumns1 As QuareVel.CCP.pnlINPDecColumns

#Region " Declaration "
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    Private mstrCRNumber As String ' software user cr number
    Private mstrUserID As String ' software user login id
    Private mobjReportSearch As INPDecColumns = New INPDecColumns() ' set the search criteria
    ''' <summary>
    ''' MinDate stands for "no date chosen" and is tested for in tviewCCP_Select. Until
    ''' Bind_Controls sets both dates, any tree selection is refused.
    ''' </summary>
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRixConstant.MinDate
    ''' <summary>
    ''' Holds the one report viewer opened from the grid. It is replaced and disposed on each
    ''' double-click.
    ''' </summary>
    Private WithEvents mfrmCCP As CalnoRix.Windows.Control.Base.frmReportViewer   ' CCP is more report viewer than a form
    Private WithEvents mbsCCP As BindingSource
    Private mvarFilePath As String
    ''' <summary>
    ''' Set by a tree click and cleared by whichever handler loads the clicked node first.
    ''' </summary>
    Private mboltvCCPClicked As Boolean = False
    Private strOldValue As String = ""
    ''' <summary>
    ''' The bounds 0 To 2000 give 2001 slots.
    ''' </summary>
    Protected FoundIndex(0 To 2000) As Integer
    Protected IntCounter As Integer = 0
    Private mstrErrorMessage As String = ""
    Private mstrSelectedMessage As String = ""
    Private mbolLoaded As Boolean = False

#End Region

#Region " Constructor "
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The form keeps the search object it is given and uses it as the search criteria.
    ''' MyReportSearch reads and replaces this same field.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As INPDecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub
#End Region

#Region " Property "
    ''' <summary>
    ''' get/set the incoming/outgoing BindingSource
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PermitBindingSourceInPaymentPermits() As BindingSource
        Get
            Return mbsCCP
        End Get
        Set(ByVal value As BindingSource)
            mbsCCP = value
        End Set
    End Property
    ''' <summary>
    ''' display the CR number of the current user
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set

    End Property
    ''' <summary>
    ''' display the username of the current user
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set

    End Property
    ''' <summary>
    ''' get/set search condition
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MyReportSearch() As INPDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As INPDecColumns)
            mobjReportSearch = value
        End Set

    End Property

#End Region

#Region " Optional Methods "
    ''' <summary>
    ''' Load List view Choices
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New_Load_List_Choices()
        Try
            ' The grid and navigator are bound only on first use. After that, the fixed column set
            ' below is rebuilt on every call.
            If Me.dgvCCPList.DataSource Is Nothing Then
                Me.dgvCCPList.DataSource = Me.mbsCCP
                Me.bnCCPList.BindingSource = Me.mbsCCP
            End If
            Me.dgvCCPList.Columns.Clear()
            Me.mcolJobNumber = New DataGridViewTextBoxColumn()
            Me.mcolJobNumber.Width = 100
            Me.mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            Me.mcolJobNumber.HeaderText = "Job Number"
            Me.mcolJobNumber.Name = "JobNumber"
            Me.mcolJobNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolJobNumber)
            Me.mcolUserID = New DataGridViewTextBoxColumn()
            Me.mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.mcolUserID.DataPropertyName = "HeaderUserID"
            Me.mcolUserID.HeaderText = "User ID"
            Me.mcolUserID.Name = "UserID"
            Me.mcolUserID.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolUserID)
            Me.mcolMessageType = New DataGridViewTextBoxColumn()
            Me.mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.mcolMessageType.DataPropertyName = "HeaderMessageType"
            Me.mcolMessageType.HeaderText = "Message Type"
            Me.mcolMessageType.Name = "MessageType"
            Me.mcolMessageType.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolMessageType)
            Me.mcolDeclarationType = New DataGridViewTextBoxColumn()
            Me.mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            Me.mcolDeclarationType.HeaderText = "Declaration Type"
            Me.mcolDeclarationType.Name = "DeclarationType"
            Me.mcolDeclarationType.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolDeclarationType)
            Me.mcolPreviousPermitNumber = New DataGridViewTextBoxColumn()
            Me.mcolPreviousPermitNumber.Width = 100
            Me.mcolPreviousPermitNumber.DataPropertyName = "HeaderPermitNumber"
            Me.mcolPreviousPermitNumber.HeaderText = "Permit Number"
            Me.mcolPreviousPermitNumber.Name = "PermitNumber"
            Me.mcolPreviousPermitNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolPreviousPermitNumber)
            Me.mcolSupplierManufacturerName = New DataGridViewTextBoxColumn()
            Me.mcolSupplierManufacturerName.Width = 250
            Me.mcolSupplierManufacturerName.DataPropertyName = "HeaderSupplierManufacturerName"
            Me.mcolSupplierManufacturerName.HeaderText = "Supplier ManufacturerName"
            Me.mcolSupplierManufacturerName.Name = "SupplierManufacturerName"
            Me.mcolSupplierManufacturerName.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolSupplierManufacturerName)
            Me.mcolImporter = New DataGridViewTextBoxColumn()
            Me.mcolImporter.DataPropertyName = "HeaderImporterName"
            Me.mcolImporter.Width = 250
            Me.mcolImporter.HeaderText = "Importer"
            Me.mcolImporter.Name = "Importer"
            Me.mcolImporter.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolImporter)
            Me.mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn()
            Me.mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            Me.mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            Me.mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            Me.mcolInMAWBOUCROBLNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolInMAWBOUCROBLNumber)
            Me.mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn()
            Me.mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            Me.mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            Me.mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            Me.mcolInHAWBHUCRHBLNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolInHAWBHUCRHBLNumber)
            Me.mcolInVesselFlight = New DataGridViewTextBoxColumn()
            Me.mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            Me.mcolInVesselFlight.Width = 200
            Me.mcolInVesselFlight.HeaderText = "In Vessel / Flight"
            Me.mcolInVesselFlight.Name = "In Vessel/Flight"
            Me.mcolInVesselFlight.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolInVesselFlight)
            Me.mcolExporter = New DataGridViewTextBoxColumn()
            Me.mcolExporter.Width = 250
            Me.mcolExporter.DataPropertyName = "HeaderExporterName"
            Me.mcolExporter.HeaderText = "Exporter"
            Me.mcolExporter.Name = "Exporter"
            Me.mcolExporter.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolExporter)
            Me.mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn()
            Me.mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            Me.mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            Me.mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            Me.mcolOutMAWBOUCROBLNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolOutMAWBOUCROBLNumber)
            Me.mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn()
            Me.mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            Me.mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            Me.mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            Me.mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolOutHAWBHUCRHBLNumber)
            Me.mcolOutVesselFlight = New DataGridViewTextBoxColumn()
            Me.mcolOutVesselFlight.Width = 200
            Me.mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            Me.mcolOutVesselFlight.HeaderText = "Out Vessel/ Flight"
            Me.mcolOutVesselFlight.Name = "Out Vessel/Flight"
            Me.mcolOutVesselFlight.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolOutVesselFlight)
            ' The field is reassigned here. The Permit Number column added earlier stays in the
            ' grid, and the field now refers to this Previous Permit Number column.
            Me.mcolPreviousPermitNumber = New DataGridViewTextBoxColumn()
            Me.mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolPreviousPermitNumber.DataPropertyName = "HeaderPreviousPermitNumber"
            Me.mcolPreviousPermitNumber.HeaderText = "Previous Permit Number"
            Me.mcolPreviousPermitNumber.Name = "PreviousPermitNumber"
            Me.mcolPreviousPermitNumber.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolPreviousPermitNumber)
            Me.mcolMessageStatus = New DataGridViewTextBoxColumn()
            Me.mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            Me.mcolMessageStatus.HeaderText = "Message Status"
            Me.mcolMessageStatus.Name = "MessageStatus"
            Me.mcolMessageStatus.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolMessageStatus)
            Me.mcolMessageReference = New DataGridViewTextBoxColumn()
            Me.mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolMessageReference.DataPropertyName = "HeaderMessageReference"
            Me.mcolMessageReference.HeaderText = "Message Reference"
            Me.mcolMessageReference.Name = "MessageReference"
            Me.mcolMessageReference.ReadOnly = True
            Me.dgvCCPList.Columns.Add(Me.mcolMessageReference)

            ' The list is flagged as loaded before the saved layout is applied. With an empty or
            ' missing binding source, the grid keeps the column set built above.
            Me.mbolListLoaded = True
            If Not Me.mbsCCP Is Nothing AndAlso Me.mbsCCP.Count <> 0 Then
                Call LoadLastSavedColumns()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Load List view Choices
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub All_Load_List_Choices()
        Try
            ' Clearing the columns and setting DataSource to Nothing makes the next check always
            ' pass. The grid and navigator are then rebound to the current mbsCCP and the columns
            ' are regenerated from it.
            Me.dgvCCPList.Columns.Clear()
            Me.dgvCCPList.DataSource = Nothing

            If Me.dgvCCPList.DataSource Is Nothing Then
                Me.dgvCCPList.DataSource = Me.mbsCCP
                Me.bnCCPList.BindingSource = Me.mbsCCP
            End If
            ' The saved column layout is applied only when the binding source exists and holds at
            ' least one row.
            If Not Me.mbsCCP Is Nothing AndAlso Me.mbsCCP.Count <> 0 Then
                Call LoadLastSavedColumns()
            End If
            dgvCCPList.Refresh()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & ex.Message & ". Error has been logged")
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' populate a binding source with data
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Bind_Controls()

        Try
            ' The grid is rebound before the date fields are set, so the dates stored here apply
            ' to the next tree selection, not to the binding itself.
            Call All_Load_List_Choices()
            ToolStripProgressBar1.Visible = False
            dtpDateTo.Value = DateTime.Now
            ' The default range is the last three days including time of day. Opening at 09:00
            ' gives From = three days earlier at 09:00 and To = now.
            dtpDateFrom.Value = DateTime.Now.AddDays(-3)
            mdteDateTo = CDate(dtpDateTo.Value)
            mdteDateFrom = CDate(dtpDateFrom.Value)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region


#Region " Forms  "

    Private Sub frmINP_CCPExplorer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' On first display the root node is loaded, so the grid opens already filled. mbolLoaded
        ' becomes True only after that first load.
        mstrItemMenuSelect = "Received CCPs"
        Call Me.tviewCCP_Select(mstrItemMenuSelect)
        mbolLoaded = True
    End Sub


    Private Sub frmCCPExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tsStatusCRNumber.Text = mstrCRNumber
        Me.tsStatusUserID.Text = mstrUserID
        Call LoadTree()
        Me.tviewCCP.ExpandAll()

    End Sub

#End Region

#Region " Declaration Tree  "


    ''' <summary>
    ''' The node texts here are the keys matched in tviewCCP_Select, so changing them here needs the
    ''' same change there.
    ''' </summary>
    Private Sub LoadTree()
        Dim nodeRootNode As TreeNode = Me.tviewCCP.Nodes.Add("Received CCPs")

        Dim nodeDeclaration As TreeNode = nodeRootNode.Nodes.Add("INPPMT - In Non Payment Permit")

        nodeDeclaration = nodeRootNode.Nodes.Add("INPUPT - In Non Payment Update Permit")

    End Sub

#End Region


#Region " Menus "

#Region "File"

    ''' <summary>
    ''' This ends the whole application, not only this form.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

#End Region

#Region "View"

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        Me.ToolBarToolStripMenuItem.Checked = Not Me.ToolBarToolStripMenuItem.Checked
        Me.ToolStrip.Visible = Me.ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        Me.StatusBarToolStripMenuItem.Checked = Not Me.StatusBarToolStripMenuItem.Checked
        Me.statStripCCP.Visible = Me.StatusBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' The menu item and the toolbar button share one checked state. The folder panel is collapsed
    ''' whenever it is unchecked.
    ''' </summary>
    Private Sub ToggleFoldersVisible()
        Me.FoldersToolStripMenuItem.Checked = Not Me.FoldersToolStripMenuItem.Checked
        Me.FoldersToolStripButton.Checked = Me.FoldersToolStripMenuItem.Checked
        Me.SplitContainer.Panel1Collapsed = Not Me.FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        Call ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripButton.Click
        Call ToggleFoldersVisible()
    End Sub

    ''' <summary>
    ''' Only the check marks change. Exactly one drop-down item ends up checked, and Details is used
    ''' for any other View value. Every item in the drop-down must be a ToolStripMenuItem, or the
    ''' For Each conversion throws.
    ''' </summary>
    Private Sub SetView(ByVal View As System.Windows.Forms.View)
        Dim result As ToolStripMenuItem = Nothing

        Select Case View
            Case System.Windows.Forms.View.Details
                result = Me.DetailsToolStripMenuItem
            Case System.Windows.Forms.View.LargeIcon
                result = Me.LargeIconsToolStripMenuItem
            Case System.Windows.Forms.View.List
                result = Me.ListToolStripMenuItem
            Case System.Windows.Forms.View.SmallIcon
                result = Me.SmallIconsToolStripMenuItem
            Case System.Windows.Forms.View.Tile
                result = Me.TileToolStripMenuItem
            Case Else
                View = System.Windows.Forms.View.Details
                result = Me.DetailsToolStripMenuItem
        End Select

        For Each item As ToolStripMenuItem In Me.ListViewToolStripButton.DropDownItems
            If item Is result Then
                item.Checked = True
            Else
                item.Checked = False
            End If
        Next
    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetView(System.Windows.Forms.View.List)
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetView(System.Windows.Forms.View.Details)
    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetView(System.Windows.Forms.View.LargeIcon)
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetView(System.Windows.Forms.View.SmallIcon)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SetView(System.Windows.Forms.View.Tile)
    End Sub

#End Region

#Region "Tools"

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim openFileDialog As New OpenFileDialog()
        Dim fileName As String
        openFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileDialog.Filter = "Text Files (*.txt)|*.txt"
        openFileDialog.ShowDialog(Me)
        fileName = openFileDialog.FileName

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim openFileDialog As New SaveFileDialog()
        Dim fileName As String
        openFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileDialog.Filter = "Text Files (*.txt)|*.txt"
        openFileDialog.ShowDialog(Me)
        fileName = openFileDialog.FileName
    End Sub

#End Region

#End Region

#Region " Treeview  "


    Private Sub tviewCCP_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewCCP.AfterSelect
        If mboltvCCPClicked Then
            mboltvCCPClicked = False
            tviewCCP_Select(e.Node.Text)
        End If

    End Sub

    ''' <summary>
    ''' A click only raises a flag and starts the timer. Whichever of AfterSelect or the timer tick
    ''' runs first clears the flag and loads the node, so one click loads data once. A selection
    ''' change made without a click loads nothing.
    ''' </summary>
    Private Sub tviewCCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewCCP.Click
        mboltvCCPClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is turned off on every tick, so it acts as a one-shot delay after each click.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.mboltvCCPClicked Then
            Me.mboltvCCPClicked = False
            ' Clicking empty space can leave no node selected, so nothing is loaded in that case.
            If Not Me.tviewCCP.SelectedNode Is Nothing Then
                Call Me.tviewCCP_Select(Me.tviewCCP.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' MinDate marks a date as not chosen. The one-sided cases are checked first so the user is
    ''' told which date is missing. When both dates are MinDate they are equal and pass the range
    ''' check, then the last check rejects them.
    ''' </summary>
    Private Sub tviewCCP_Select(ByVal tvSelectedText As String)
        mstrItemMenuSelect = tvSelectedText
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' These cases must match the node texts added in LoadTree exactly. A renamed node would
        ' fall through and load nothing.
        Select Case tvSelectedText
            Case "INPPMT - In Non Payment Permit"
                ' For the two permit types the menu selection is reduced to the short message
                ' code. For the root node it keeps the full node text.
                mstrItemMenuSelect = "INPPMT"
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                Call LoadINPPermitData()
                MarkasUnPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

            Case "INPUPT - In Non Payment Update Permit"
                mstrItemMenuSelect = "INPUPT"
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                Call LoadINPPermitData()
                MarkasUnPrintUpdateDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

            ' The root node loads the same data but marks documents differently, and it does not
            ' show the progress bar.
            Case "Received CCPs"
                Call LoadINPPermitData()
                MarkasALLPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
        End Select
        ' The cursor and progress bar are reset only after a load. The validation exits above
        ' leave them as they were.
        Me.Cursor = Cursors.Default
        ToolStripProgressBar1.Visible = False
    End Sub
#End Region

#Region "    Data grid report list control events   "
    Private Sub dgvCCPList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCCPList.DoubleClick
        Try
            ' Only one report viewer is kept per explorer. Any viewer left from an earlier
            ' double-click is disposed before a new one is built, so the mfrmCCP field always
            ' refers to the latest report.
            If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then
                mfrmCCP.Dispose()
            End If
            ' Anything but one selected row is refused here, because row 0 is read below.
            If Me.dgvCCPList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print INPPMT/INPUPT", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                ' The row's own message type, not the tree selection, decides which permit class
                ' and which report writer are used.
                Me.mstrItemMenuSelect = Me.dgvCCPList.SelectedRows(0).Cells.Item("Message_Type").Value.ToString()
                If Not IsNothing(Me.mbsCCP) AndAlso Not (Me.mbsCCP.Current Is Nothing) Then
                    Select Case Me.mstrItemMenuSelect
                        Case "INPPMT"
                            Dim permit As New QuareVel.UC.InNonPaymentPermit
                            ' The first cell of the selected row is handed to LoadRecord together
                            ' with the current user's CR number and login id.
                            permit.LoadRecord(Me.dgvCCPList.SelectedRows(0).Cells(0).Value, Me.mstrCRNumber, Me.mstrUserID, "INPPMT")
                            ' A new, empty Certificate object is passed in the certificate
                            ' position, not one taken from the permit.
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(permit.InNonPayment.Header, permit.InNonPayment.HeaderRemarks, permit.InNonPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, permit.InNonPayment.Cargo, permit.InNonPayment.CargoTransportEquipments, permit.InNonPayment.Transports, permit.InNonPayment.Parties, permit.InNonPayment.Licences, permit.InNonPayment.SupportingDocRefs, permit.InNonPayment.Invoices, permit.InNonPayment.Items, permit.InNonPayment.Summary, permit.Permit)
                            ' The report data is written before the viewer is created and shown
                            ' with the same message type.
                            Me.mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("INPPMT")
                            Me.mfrmCCP.WindowState = FormWindowState.Maximized
                            Me.mfrmCCP.Show()
                            permit = Nothing
                        Case "INPUPT"
                            Dim permit As New QuareVel.UC.InNonPaymentUpdatePermit
                            permit.LoadRecord(Me.dgvCCPList.SelectedRows(0).Cells(0).Value, Me.mstrCRNumber, Me.mstrUserID, "INPUPT")
                            ' The update report also takes the amendment section, which the plain
                            ' permit report does not.
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(permit.InNonPayment.Header, permit.InNonPayment.HeaderRemarks, permit.InNonPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, permit.InNonPayment.Cargo, permit.InNonPayment.CargoTransportEquipments, permit.InNonPayment.Transports, permit.InNonPayment.Parties, permit.InNonPayment.Licences, permit.InNonPayment.SupportingDocRefs, permit.InNonPayment.Invoices, permit.InNonPayment.Items, permit.InNonPayment.Summary, permit.Permit, permit.UpdateInNonPayment.Amendment)
                            Me.mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("INPUPT")
                            Me.mfrmCCP.WindowState = FormWindowState.Maximized
                            Me.mfrmCCP.Show()
                            permit = Nothing


                    End Select

                End If
            End If

        Catch ex As Exception
            ' The user sees the message first. The local exception log is written only when the
            ' Windows user is in the Administrators role, while the database log below is written
            ' for every user.
            MessageBox.Show("TradEConnect Error at INP_CCP: " & ex.Message & ". Error has been logged")
            'ILOG
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'TRADEDBLOG
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' This runs in Finally, so it also runs after the early Exit Sub for a multi-row
            ' selection and after a logged error.
            Call FlushMemory()
        End Try

    End Sub


#End Region

#Region " Permit list "

    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolUserID As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolDeclarationType As DataGridViewTextBoxColumn
    Private mcolPreviousPermitNumber As DataGridViewTextBoxColumn
    Private mcolSupplierManufacturerName As DataGridViewTextBoxColumn
    Private mcolImporter As DataGridViewTextBoxColumn
    Private mcolInMAWBOUCROBLNumber As DataGridViewTextBoxColumn
    Private mcolInHAWBHUCRHBLNumber As DataGridViewTextBoxColumn
    Private mcolInVesselFlight As DataGridViewTextBoxColumn
    Private mcolExporter As DataGridViewTextBoxColumn
    Private mcolOutMAWBOUCROBLNumber As DataGridViewTextBoxColumn
    Private mcolOutHAWBHUCRHBLNumber As DataGridViewTextBoxColumn
    Private mcolOutVesselFlight As DataGridViewTextBoxColumn
    Private mcolMessageStatus As DataGridViewTextBoxColumn
    Private mcolMessageReference As DataGridViewTextBoxColumn
    Private mbolListLoaded As Boolean

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Lists the received INPPMT and INPUPT permits by permit approval date, through CCPPermitList.LoadFolders.
    ''' </summary>
    Private Sub LoadINPPermitData()
        Dim dtPermits As DataTable = CCPPermitList.LoadFolders(mstrCRNumber, mstrUserID, {"INPPMT", "INPUPT"}, _
                                                               {"INPPMT - In Non Payment Permit", "INPUPT - In Non Payment Update Permit (Amendment/CNL)"}, _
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
