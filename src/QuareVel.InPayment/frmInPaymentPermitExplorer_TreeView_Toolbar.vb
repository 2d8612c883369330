' Shows in-payment permit records in a grid bound to a shared BindingSource, with a tree of
' message folders, date-range checks and a Duplicate command that copies a selected record into a
' new declaration. A caller sets the display properties and PermitBindingSourceInPayments, then
' calls Bind_Controls, which builds the tree, binds the grid and navigator, and sets a default
' date window. When the form is shown, the IPTPMT node is selected through tviewInPayment_Select,
' which checks the dates, sets delete rights for the account type and calls LoadInPaymentPermit.
' Tree clicks, the AfterSelect event and Timer1 share mboltvCCPClicked to decide when to reload.
' Duplicate loads the record keyed by the first cell of the selected row, builds a new job number,
' opens frmInPaymentDeclaration and writes two audit-trail entries, repeating for as long as the
' user answers Yes.
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports CalnoRix.Reports
Imports CalnoRix.Windows.Control.Base


Partial Public Class frmInPaymentPermitExplorer
    Inherits System.Windows.Forms.Form

    Private WithEvents frmRptViewer As frmReportViewer
    ''' <summary>
    ''' Binding source shared by dgvInPaymentList and bnInPaymentList; Duplicate also reads its
    ''' Current and Position.
    ''' </summary>
    Private WithEvents mbsInPayments As BindingSource


#Region " Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the caller's search-column object so that MyReportSearch returns that same instance;
    ''' the parameter is only read, so ByRef does not change the caller's variable.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

#End Region


#Region " Exposed Property"

    ''' <summary>
    ''' Set this before Bind_Controls, because All_Load_List_Choices binds the grid and navigator to
    ''' whatever object the field holds at that moment; assigning a new source afterwards does not
    ''' rebind them until the list is loaded again.
    ''' </summary>
    Public Property PermitBindingSourceInPayments() As BindingSource
        Get
            Return mbsInPayments
        End Get
        Set(ByVal value As BindingSource)
            mbsInPayments = value
        End Set
    End Property

    ''' <summary>
    ''' Copied to the status bar in the Load handler and passed to LoadRecord and DuplicateRecord
    ''' when duplicating, so it must be set before the form is shown.
    ''' </summary>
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

    ''' <summary>
    ''' When the value is "Duplicate", Bind_Controls disables New and a double-click on the grid
    ''' starts a duplicate; any other value leaves both as they are.
    ''' </summary>
    Public WriteOnly Property TaskName() As String
        Set(ByVal Value As String)
            mstrTaskName = Value
        End Set
    End Property

    ''' <summary>
    ''' Read on every tree selection as the account type for the delete-right lookup.
    ''' </summary>
    Public WriteOnly Property DisplayAccountType() As String
        Set(ByVal Value As String)
            mstrAccountType = Value
        End Set
    End Property

    Public Property MyReportSearch() As DecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As DecColumns)
            mobjReportSearch = Value
        End Set
    End Property

#End Region


#Region " Variable Declaration "

    ''' <summary>
    ''' Used here only to ask whether the account type may delete.
    ''' </summary>
    Dim mobjDc As New MenuDC
    Dim mobjReportSearch As New DecColumns
    ''' <summary>
    ''' MinDate is the sentinel for "no date chosen"; tviewInPayment_Select refuses to load while
    ''' exactly one or both of these still hold it. Bind_Controls replaces both with real values.
    ''' </summary>
    Dim mdteDateFrom As Date = CalnoRixConstant.MinDate
    Dim mdteDateTo As Date = CalnoRixConstant.MinDate
    ''' <summary>
    ''' Set by a click on the tree and cleared by AfterSelect; if it is still set when Timer1 ticks,
    ''' the selected node is reloaded, which covers clicks that raise no AfterSelect, such as a
    ''' click on the node that is already selected.
    ''' </summary>
    Dim mboltvCCPClicked As Boolean = False
    Dim mstrSearchOldValue As String = ""
    Dim mSearchFoundIndex(1) As Integer      'Store Node index
    Dim mIntCounter As Integer = 0
    Dim mstrErrorMessage As String = ""

#End Region


#Region " List Choice "

    ''' <summary>
    ''' Builds a fixed column layout for the grid, binding it first only when it has no data source
    ''' yet; every column is read-only and most sort automatically.
    ''' </summary>
    Private Sub New_Load_List_Choices()

        Try
            If dgvInPaymentList.DataSource Is Nothing Then
                dgvInPaymentList.DataSource = mbsInPayments
                bnInPaymentList.BindingSource = mbsInPayments
            End If

            ' Runs after binding, so any columns already on the grid, including ones generated
            ' when the data source was assigned, are removed and only the columns added below
            ' remain.
            dgvInPaymentList.Columns.Clear()

            '--- Header JobNumber ----------------------------------------------------
            mcolJobNumber = New DataGridViewTextBoxColumn
            ' Added first, so it sits at cell index 0 under this layout; Duplicate reads Cells(0)
            ' of the selected row as the key passed to LoadRecord.
            mcolJobNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ' DataPropertyName must match a property name on the bound items; Name is the key used
            ' to find the column in Columns.
            mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            mcolJobNumber.HeaderText = "Job Number"
            mcolJobNumber.Name = "JobNumber"
            mcolJobNumber.ReadOnly = True
            mcolJobNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolJobNumber)

            '--- Header UserID -----------------------------------------------------
            mcolUserID = New DataGridViewTextBoxColumn
            mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolUserID.DataPropertyName = "HeaderUserID"
            mcolUserID.HeaderText = "User ID"
            mcolUserID.Name = "UserID"
            mcolUserID.ReadOnly = True
            mcolUserID.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolUserID)

            '--- Header Message Type ----------------------------------------------------
            mcolMessageType = New DataGridViewTextBoxColumn
            mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageType.DataPropertyName = "HeaderMessageType"
            mcolMessageType.HeaderText = "Message Type"
            mcolMessageType.Name = "MessageType"
            mcolMessageType.ReadOnly = True
            mcolMessageType.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolMessageType)

            '--- Header Declaration Type -----------------------------------------------------
            mcolDeclarationType = New DataGridViewTextBoxColumn
            mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            mcolDeclarationType.HeaderText = "Declaration Type"
            mcolDeclarationType.Name = "DeclarationType"
            mcolDeclarationType.ReadOnly = True
            mcolDeclarationType.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolDeclarationType)

            '--- Header Permit Number ----------------------------------------------------
            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Permit Number"
            mcolPreviousPermitNumber.Name = "PermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            mcolPreviousPermitNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolPreviousPermitNumber)

            '--- Header Supplier Manufacturer Name -------------------------------------------
            mcolSupplierManufacturerName = New DataGridViewTextBoxColumn
            ' Fixed at 250 pixels instead of sizing to the header; with no SortMode set it keeps
            ' the text-column default.
            mcolSupplierManufacturerName.Width = 250
            mcolSupplierManufacturerName.DataPropertyName = "HeaderSupplierManufacturerName"
            mcolSupplierManufacturerName.HeaderText = "Supplier ManufacturerName"
            mcolSupplierManufacturerName.Name = "SupplierManufacturerName"
            mcolSupplierManufacturerName.ReadOnly = True
            dgvInPaymentList.Columns.Add(mcolSupplierManufacturerName)

            '--- Header Importer -------------------------------------------------------------
            mcolImporter = New DataGridViewTextBoxColumn
            mcolImporter.DataPropertyName = "HeaderImporterName"
            mcolImporter.Width = 250
            mcolImporter.HeaderText = "Importer"
            mcolImporter.Name = "Importer"
            mcolImporter.ReadOnly = True
            mcolImporter.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolImporter)

            '--- Header In MAWBOUCROBL Number ----------------------------------------------------
            mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            ' The column Name contains a space, so any lookup by name must use the text exactly as
            ' written here.
            mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.ReadOnly = True
            mcolInMAWBOUCROBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolInMAWBOUCROBLNumber)

            '--- Header In HAWBHUCRHBL Number -----------------------------------------------------
            mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.ReadOnly = True
            mcolInHAWBHUCRHBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolInHAWBHUCRHBLNumber)

            '--- Header In Vessel Name/Flight No -----------------------------------------------------
            mcolInVesselFlight = New DataGridViewTextBoxColumn
            mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            mcolInVesselFlight.Width = 200
            mcolInVesselFlight.HeaderText = "In Vessel / Flight"
            mcolInVesselFlight.Name = "In Vessel/Flight"
            mcolInVesselFlight.ReadOnly = True
            mcolInVesselFlight.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolInVesselFlight)

            '--- Header Exporter --------------------------------------------------------------------
            mcolExporter = New DataGridViewTextBoxColumn
            mcolExporter.DataPropertyName = "HeaderExporterName"
            mcolExporter.Width = 250
            mcolExporter.HeaderText = "Exporter"
            mcolExporter.Name = "Exporter"
            mcolExporter.ReadOnly = True
            mcolExporter.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolExporter)

            '--- Header Out MAWBOUCROBL Number ----------------------------------------------------
            mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.ReadOnly = True
            mcolOutMAWBOUCROBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolOutMAWBOUCROBLNumber)

            '--- Header Out HAWBHUCRHBL Number -----------------------------------------------------
            mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            mcolOutHAWBHUCRHBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolOutHAWBHUCRHBLNumber)

            '--- Header Out Vessel Name/Flight No -----------------------------------------------------
            mcolOutVesselFlight = New DataGridViewTextBoxColumn
            mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            mcolOutVesselFlight.Width = 200
            mcolOutVesselFlight.HeaderText = "Out Vessel / Flight"
            mcolOutVesselFlight.Name = "Out Vessel/Flight"
            mcolOutVesselFlight.ReadOnly = True
            mcolOutVesselFlight.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolOutVesselFlight)

            '--- Header MessageStatus ----------------------------------------------------
            mcolMessageStatus = New DataGridViewTextBoxColumn
            mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ' Bound to TradeNetMessageStatus rather than to a Header-prefixed property like the
            ' columns above.
            mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            mcolMessageStatus.HeaderText = "Message Status"
            mcolMessageStatus.Name = "MessageStatus"
            mcolMessageStatus.ReadOnly = True
            mcolMessageStatus.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolMessageStatus)

            '--- Header MessageReference ----------------------------------------------------
            mcolMessageReference = New DataGridViewTextBoxColumn
            ' No DataPropertyName is set, so the grid does not fill this column from the bound
            ' items.
            mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageReference.HeaderText = "Message Reference"
            mcolMessageReference.Name = "MessageReference"
            mcolMessageReference.ReadOnly = True
            mcolMessageReference.SortMode = DataGridViewColumnSortMode.Automatic
            dgvInPaymentList.Columns.Add(mcolMessageReference)

            mbolListLoaded = True
        Catch ex As Exception
            ' Any error while building columns goes to the caller; mbolListLoaded is not set in
            ' that case.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Forces a fresh bind by clearing columns and the data source first, so a replaced
    ''' mbsInPayments is picked up; after that the Nothing check always passes. The saved column
    ''' layout is applied only when the source exists and holds at least one item: a source that is
    ''' Nothing or has Count 0 skips LoadLastSavedColumns.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        dgvInPaymentList.Columns.Clear()
        dgvInPaymentList.DataSource = Nothing

        If dgvInPaymentList.DataSource Is Nothing Then
            dgvInPaymentList.DataSource = mbsInPayments
            bnInPaymentList.BindingSource = mbsInPayments
        End If

        If (Not mbsInPayments Is Nothing AndAlso mbsInPayments.Count <> 0) Then LoadLastSavedColumns()
        dgvInPaymentList.Refresh()

    End Sub

    ''' <summary>
    ''' Load runs before Shown, so the status bar is filled from the Display properties before the
    ''' first tree selection reads tsStatusUserID during a duplicate.
    ''' </summary>
    Private Sub frmInPaymentExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
    End Sub

    ''' <summary>
    ''' Selects the IPTPMT folder by its text, which runs the date checks and loads the list;
    ''' Bind_Controls must already have set the dates, otherwise the MinDate checks stop the load
    ''' with a message.
    ''' </summary>
    Private Sub frmInPaymentPermitExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        mstrCurrentNode = "IPTPMT"
        tviewInPayment_Select(mstrCurrentNode)
        mbolListLoaded = True

    End Sub


    ''' <summary>
    ''' Call once per form instance: LoadTree adds nodes without clearing, so a second call adds
    ''' another IPTPMT root.
    ''' </summary>
    Public Sub Bind_Controls()
        LoadTree()
        All_Load_List_Choices()
        tviewInPayment.ExpandAll()

        DuplicateToolStripMenuItem.Enabled = True

        If mstrTaskName = "Duplicate" Then
            NewToolStripMenuItem.Enabled = False
        End If

        ToolStripProgressBar1.Visible = False
        ' Default Date
        dtpDateTo.Value = Date.Now
        ' Default window is the last three days up to now, e.g. a Now of 14:00 on day 10 gives
        ' 14:00 on day 7 to 14:00 on day 10; both values are copied to the fields because
        ' tviewInPayment_Select reads the fields, not the pickers.
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = dtpDateTo.Value
        mdteDateFrom = dtpDateFrom.Value

    End Sub

    ''' <summary>
    ''' Both branches build the same single root "IPTPMT" with one child "Received"; the node text
    ''' is what tviewInPayment_Select receives and stores in mstrCurrentNode, so renaming a node
    ''' changes that value.
    ''' </summary>
    Private Sub LoadTree()

        'If You add new main node, Change following 2 places in code.
        'First Place is : tviewInPayment_Select(ByVal tvSelectedText As String)

        Dim objMainTreeNode As Windows.Forms.TreeNode
        Dim objSubTreeNode As Windows.Forms.TreeNode

        If mstrTaskName = "Duplicate" Then
            objMainTreeNode = tviewInPayment.Nodes.Add("IPTPMT")
            objSubTreeNode = objMainTreeNode.Nodes.Add("Received")
        Else
            objMainTreeNode = tviewInPayment.Nodes.Add("IPTPMT")
            objSubTreeNode = objMainTreeNode.Nodes.Add("Received")
        End If

    End Sub

#End Region


#Region " Toolbar Click"
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Ends the whole application, not only this form.
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' Flips the check mark first, and visibility then follows the new checked state.
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripInPayment.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Keeps the menu item and toolbar button in the same checked state; collapsing Panel1 hides
    ''' the tree pane.
    ''' </summary>
    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FoldersToolStripMenuItem.Click
        ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FoldersToolStripButton.Click
        ToggleFoldersVisible()
    End Sub

    ''' <summary>
    ''' Only moves the check mark among the view menu items; an unrecognised View value falls back
    ''' to Details. Every drop-down entry must be a ToolStripMenuItem, because the loop variable has
    ''' that type and any other item type raises an InvalidCastException.
    ''' </summary>
    Private Sub SetView(ByVal View As View)
        Dim CurrntView As ToolStripMenuItem = Nothing
        Select Case View
            Case Windows.Forms.View.Details
                CurrntView = DetailsToolStripMenuItem
            Case Windows.Forms.View.LargeIcon
                CurrntView = LargeIconsToolStripMenuItem
            Case Windows.Forms.View.List
                CurrntView = ListToolStripMenuItem
            Case Windows.Forms.View.SmallIcon
                CurrntView = SmallIconsToolStripMenuItem
            Case Windows.Forms.View.Tile
                CurrntView = TileToolStripMenuItem
            Case Else
                View = Windows.Forms.View.Details
                CurrntView = DetailsToolStripMenuItem
        End Select

        For Each Item As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If Item Is CurrntView Then
                Item.Checked = True
            Else
                Item.Checked = False
            End If
        Next
    End Sub
    Private Sub ListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListToolStripMenuItem.Click
        SetView(Windows.Forms.View.List)
    End Sub
    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DetailsToolStripMenuItem.Click
        SetView(Windows.Forms.View.Details)
    End Sub
    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LargeIconsToolStripMenuItem.Click
        SetView(Windows.Forms.View.LargeIcon)
    End Sub
    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SmallIconsToolStripMenuItem.Click
        SetView(Windows.Forms.View.SmallIcon)
    End Sub
    Private Sub TileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileToolStripMenuItem.Click
        SetView(Windows.Forms.View.Tile)
    End Sub

    ''' <summary>
    ''' Opens in the user's Documents folder and lists only .txt files.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim ofd As New OpenFileDialog()
        ofd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        ofd.Filter = "Text Files (*.txt)|*.txt"
        ofd.ShowDialog(Me)
        Dim strFilename As String = ofd.FileName
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sfd As New SaveFileDialog()
        sfd.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        sfd.Filter = "Text Files (*.txt)|*.txt"
        sfd.ShowDialog(Me)
        Dim strFilename As String = sfd.FileName
    End Sub

#End Region

#Region " tviewInPayment Click "

    ''' <summary>
    ''' Clears the click flag so a pending Timer1 tick does not load again for this selection, then
    ''' loads using the new node's text.
    ''' </summary>
    Private Sub tviewInPayment_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewInPayment.AfterSelect
        mboltvCCPClicked = False
        tviewInPayment_Select(e.Node.Text)
    End Sub

    ''' <summary>
    ''' Defers the work to Timer1, whose interval decides how long the click waits before a reload.
    ''' </summary>
    Private Sub tviewInPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInPayment.Click
        mboltvCCPClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Works as a one-shot: the timer disables itself on every tick, and reloads only when the
    ''' click flag is still set and a node is selected.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mboltvCCPClicked = True Then
            mboltvCCPClicked = False
            If Not tviewInPayment.SelectedNode Is Nothing Then
                tviewInPayment_Select(tviewInPayment.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks run in this order: Date To missing, Date From missing, range reversed, both missing.
    ''' With both at MinDate the first two tests fail because each needs exactly one date set, the
    ''' reversed test fails because the dates are equal, and the fourth message shows; with From on
    ''' day 10 and To on day 7 the third message shows. mstrCurrentNode is updated before these
    ''' checks, so it changes even when loading is refused.
    ''' </summary>
    Private Sub tviewInPayment_Select(ByVal tvSelectedText As String)
        Dim mboltvDeleteAccess As Boolean = False

        'If you wants to add/remove node of a tree view,you have to change this two place as mentioned above.
        'First Place is : LoadTree()
        mstrCurrentNode = tvSelectedText

        If mdteDateTo = CalnoRixConstant.MinDate And Not mdteDateFrom = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = CalnoRixConstant.MinDate And Not mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date From' should be earlier or equal 'Date To'", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' Asked again on every selection, so the delete controls always follow the current
            ' account type: false disables the menu item and hides the navigator delete button,
            ' true restores both.
            mboltvDeleteAccess = mobjDc.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")

            If mboltvDeleteAccess = False Then
                DeleteToolStripMenuItem.Enabled = False
                BindingNavigatorDeleteItem.Visible = False
            Else
                DeleteToolStripMenuItem.Enabled = True
                BindingNavigatorDeleteItem.Visible = True
            End If

        Catch ex As Exception
            Throw ex
        End Try


        Me.DuplicateToolStripMenuItem.Enabled = True

        ' Runs only after all date checks pass and the delete rights are set.
        LoadInPaymentPermit()

    End Sub

#End Region

#Region " In Payment Permit Explorer "

    Private Sub dgvInPaymentList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInPaymentList.Click
        ' Any click on the grid disables the navigator's Add New button.
        bnInPaymentList.AddNewItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Acts only in the Duplicate task; errors are written to ErrorDatabase for every user and also
    ''' logged through LogNoPrompt for administrators.
    ''' </summary>
    Private Sub dgvInPaymentList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInPaymentList.DoubleClick
        Try
            If mstrTaskName = "Duplicate" Then
                DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
        Exit Sub
    End Sub

    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DuplicateToolStripMenuItem.Click, mnuDuplicate.Click
        Dim frmInPaymentDeclaration As QuareVel.InPayment.frmInPaymentDeclaration
        Dim objInPayment As UC.InPayment
        Dim objInPayment_New As UC.InPayment
        Dim aintCargoTransportEquipmentsIndex As Integer
        Dim strNewJobNumber As String = ""
        Dim strOldJobNumber As String = ""
        Dim strSaveJobNumber As String = ""
        Dim bolDuplicate As Boolean = False
        Dim intSavePosition As Integer = 0
        Dim objReports As CalnoRix.Reports.Reports

        Try
            ' Without a current item nothing happens; a current item with no selected row makes
            ' SelectedRows(0) throw, and the Catch below reports it.
            If Not Me.mbsInPayments.Current Is Nothing Then
                objInPayment = New UC.InPayment
                ' The key is the first cell of the first selected row, so it depends on the column
                ' order in use.
                objInPayment.LoadRecord(Me.dgvInPaymentList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "IPTPMT")
                mobjCurrentInPayment = objInPayment

                strOldJobNumber = mobjCurrentInPayment.Header.JobNumber

                ' Loaded on demand from the user ID shown in the status bar and kept until the end
                ' of this call.
                If mobjAccount Is Nothing Then
                    mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                    mobjAccount.LoadRecord()
                End If

                'saving first old job number so when duplicate all record for that party, we can start from here.
                If bolDuplicate = False Then
                    strSaveJobNumber = strOldJobNumber
                    intSavePosition = mbsInPayments.Position
                End If

                'Validate, if mobjaccout.MailboxTypeForSequence is Empty or nothing, quit, enter.
                If Not mobjAccount Is Nothing Then
                    ' An empty or whitespace-only sequence type stops the duplicate before any job
                    ' number is created; the Catch shows the message.
                    If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                        clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                        Throw clExc
                    End If
                End If

                ' Created only after the account check passes.
                strNewJobNumber = CreateNewJobNumber()

                objInPayment_New = mobjCurrentInPayment.DuplicateRecord(strNewJobNumber, mstrCRNumber, mstrUserID)

                'change the masterblnumber into messageref
                objInPayment_New.Header.MessageReference = strOldJobNumber

                'because user duplicate,trade net massage status must be blank.so set status to date recived blank
                objInPayment_New.TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate()

                ' Every equipment line loses its size/type code; the Count test only skips the
                ' loop when there are none.
                If objInPayment_New.CargoTransportEquipments.Count <> 0 Then
                    For aintCargoTransportEquipmentsIndex = 0 To objInPayment_New.CargoTransportEquipments.Count - 1
                        objInPayment_New.CargoTransportEquipments.Item(aintCargoTransportEquipmentsIndex).SizeTypeCode = String.Empty
                    Next
                End If

                ' Opened as a new record with the status-bar values; ShowDialog blocks until it
                ' closes and its result is not read, so the audit lines below are written however
                ' the dialog was closed.
                frmInPaymentDeclaration = New frmInPaymentDeclaration(objInPayment_New)
                frmInPaymentDeclaration.RecordType = "New"
                frmInPaymentDeclaration.CRNumber = tsStatusCRNumber.Text
                frmInPaymentDeclaration.UserID = tsStatusUserID.Text
                frmInPaymentDeclaration.MailboxID = tsStatusMailboxID.Text
                frmInPaymentDeclaration.Bind_Controls()
                frmInPaymentDeclaration.ShowDialog()

                objReports = New CalnoRix.Reports.Reports
                ' Two entries per duplicate: one naming the source job number and one naming the
                ' new job number.
                objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "IPTPMT", "Selected IPTPMT References : " & strOldJobNumber)
                objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "IPTPMT", "Duplicate IPTPMT Declaration : " & strNewJobNumber)
                objReports = Nothing

                ' Yes restores the saved binding position, releases this round's objects and calls
                ' the handler again, so each Yes adds one nested call; for example, three Yes
                ' answers then No produce four declarations and four nested calls that unwind in
                ' turn.
                If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strSaveJobNumber & "?", _
                    "Duplicate", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    bolDuplicate = True
                    mbsInPayments.Position = intSavePosition

                    objInPayment = Nothing
                    mobjCurrentInPayment = Nothing
                    objInPayment_New = Nothing
                    mobjAccount = Nothing
                    frmInPaymentDeclaration.Dispose()

                    FlushMemory()

                    DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Else

                    objInPayment = Nothing
                    mobjCurrentInPayment = Nothing
                    objInPayment_New = Nothing
                    mobjAccount = Nothing
                    frmInPaymentDeclaration.Dispose()

                    FlushMemory()

                End If
                strSaveJobNumber = ""
                intSavePosition = 0
                bolDuplicate = False
            End If
        Catch ex As Exception
            ' The message box shows for every user, LogNoPrompt runs only for administrators, and
            ' ErrorDatabase always receives the exception.
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click: " & ex.Message() & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Runs on every exit, including after each nested duplicate call returns.
            FlushMemory()
        End Try
    End Sub

#End Region

End Class
