' Shows in-tray permit records for one CR number and user in a grid, chosen from a two-node folder
' tree and a date range. The caller sets the CR number and user ID through the write-only
' properties, then calls Bind_Controls to set default dates and the first grid binding. Load fills
' the status bar and tree, and Shown runs the first search for the root node. Each later tree
' click goes through tviewCCP_Select, which checks the dates, rebuilds mbsCCP through
' LoadCOOPermitData, rebinds the grid and marks rows. The menu and toolbar handlers only toggle
' panes and check marks.
Option Strict Off
Imports QuareVel.UC
Imports System.ComponentModel
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base

Partial Public Class frmCOO_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PnlCOODecColumns1 As QuareVel.CCP.pnlCOODecColumns

    Private mstrCRNumber As String
    Private mstrUserID As String
    ''' <summary>
    ''' Kept from the collection constructor; the other constructors leave it Nothing.
    ''' </summary>
    Private mobjCertificateOfOriginApprovals As QuareVel.UC.CertificateOfOriginApprovals
    ''' <summary>
    ''' Evaluated once per form instance, when the field initializers run before any constructor
    ''' body.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()

    ''' <summary>
    ''' Field initializer runs before each constructor body, so the COODecColumns constructor
    ''' overload replaces this default instance with the caller's.
    ''' </summary>
    Private mobjReportSearch As New COODecColumns
    ''' <summary>
    ''' MinDate serves as the "not chosen" marker that tviewCCP_Select tests; Bind_Controls replaces
    ''' both values with real dates.
    ''' </summary>
    Private mdteDateFrom As DateTime = CalnoRix.Utilities.CalnoRixConstant.MinDate ' Date
    Private mdteDateTo As DateTime = CalnoRix.Utilities.CalnoRixConstant.MinDate ' Date

    'Choice Item
    Private mstrItemMenuSelect As String

    ''' <summary>
    ''' Set by a tree click and cleared by whichever of AfterSelect or the timer tick handles it
    ''' first, so one click loads the list once.
    ''' </summary>
    Private mboltvCCPClicked As Boolean = False
    Private strOldValue As String = ""

    Private WithEvents mfrmCCP As CalnoRix.Windows.Control.Base.frmReportViewer
    Private WithEvents mbsCCP As BindingSource

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' ByRef lets the caller pass its own variable, but only the reference is stored; the caller's
    ''' variable is never reassigned here.
    ''' </summary>
    Public Sub New(ByRef coll As QuareVel.UC.CertificateOfOriginApprovals)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjCertificateOfOriginApprovals = coll
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef objReportSearch As COODecColumns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjReportSearch = objReportSearch
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Exposes the same field the grid binds to, but LoadCOOPermitData assigns a new BindingSource
    ''' on each load, so a source set here is replaced at the next search, and one read earlier
    ''' stops matching the grid.
    ''' </summary>
    Public Property PermitBindingSourceInPaymentPermits() As BindingSource
        Get
            Return mbsCCP
        End Get
        Set(value As BindingSource)
            mbsCCP = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form loads, because the Load handler copies it into the status bar
    ''' and every search passes it to the data layer.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(value As String)
            mstrUserID = value
        End Set
    End Property

    Public Property MyReportSearch() As COODecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As COODecColumns)
            mobjReportSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Built by New_Load_List_Choices; each holds a column added to dgvCCPList by that method.
    ''' </summary>
    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolUserID As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolDeclarationType As DataGridViewTextBoxColumn
    Private mcolPreviousPermitNumber As DataGridViewTextBoxColumn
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

    ''' <summary>
    ''' Set to True once New_Load_List_Choices has added all its columns.
    ''' </summary>
    Private mbolListLoaded As Boolean

    ''' <summary>
    ''' Binds the grid only when it has no source yet, then clears and re-adds 16 fixed read-only
    ''' columns whose DataPropertyName values must match column names in the bound data. Saved
    ''' layout is restored only when the source has rows; exceptions go back to the caller.
    ''' </summary>
    Private Sub New_Load_List_Choices()
        Try
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP
                bnCCPList.BindingSource = mbsCCP
            End If

            ' Clearing first keeps a repeated call from adding a second copy of every column.
            dgvCCPList.Columns.Clear()

            mcolJobNumber = New DataGridViewTextBoxColumn
            mcolJobNumber.Width = 100
            mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            mcolJobNumber.HeaderText = "Job Number"
            mcolJobNumber.Name = "JobNumber"
            mcolJobNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolJobNumber)

            mcolUserID = New DataGridViewTextBoxColumn
            mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolUserID.DataPropertyName = "HeaderUserID"
            mcolUserID.HeaderText = "User ID"
            mcolUserID.Name = "UserID"
            mcolUserID.ReadOnly = True
            dgvCCPList.Columns.Add(mcolUserID)

            mcolMessageType = New DataGridViewTextBoxColumn
            mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolMessageType.DataPropertyName = "HeaderMessageType"
            mcolMessageType.HeaderText = "Message Type"
            mcolMessageType.Name = "MessageType"
            mcolMessageType.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageType)

            mcolDeclarationType = New DataGridViewTextBoxColumn
            mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            mcolDeclarationType.HeaderText = "Declaration Type"
            mcolDeclarationType.Name = "DeclarationType"
            mcolDeclarationType.ReadOnly = True
            dgvCCPList.Columns.Add(mcolDeclarationType)


            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.Width = 100
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Permit Number"
            mcolPreviousPermitNumber.Name = "PermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolPreviousPermitNumber)

            mcolImporter = New DataGridViewTextBoxColumn
            mcolImporter.DataPropertyName = "HeaderImporterName"
            mcolImporter.Width = 250
            mcolImporter.HeaderText = "Importer"
            mcolImporter.Name = "Importer"
            mcolImporter.ReadOnly = True
            dgvCCPList.Columns.Add(mcolImporter)

            mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolInMAWBOUCROBLNumber)

            mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolInHAWBHUCRHBLNumber)

            mcolInVesselFlight = New DataGridViewTextBoxColumn
            mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            mcolInVesselFlight.Width = 200
            mcolInVesselFlight.HeaderText = "In Vessel / Flight"
            mcolInVesselFlight.Name = "In Vessel/Flight"
            mcolInVesselFlight.ReadOnly = True
            dgvCCPList.Columns.Add(mcolInVesselFlight)

            mcolExporter = New DataGridViewTextBoxColumn
            mcolExporter.Width = 250
            mcolExporter.DataPropertyName = "HeaderExporterName"
            mcolExporter.HeaderText = "Exporter"
            mcolExporter.Name = "Exporter"
            mcolExporter.ReadOnly = True
            dgvCCPList.Columns.Add(mcolExporter)

            mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutMAWBOUCROBLNumber)

            mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutHAWBHUCRHBLNumber)

            mcolOutVesselFlight = New DataGridViewTextBoxColumn
            mcolOutVesselFlight.Width = 200
            mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            mcolOutVesselFlight.HeaderText = "Out Vessel/ Flight"
            mcolOutVesselFlight.Name = "Out Vessel/Flight"
            mcolOutVesselFlight.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutVesselFlight)


            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPreviousPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Previous Permit Number"
            mcolPreviousPermitNumber.Name = "PreviousPermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolPreviousPermitNumber)

            mcolMessageStatus = New DataGridViewTextBoxColumn
            mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            mcolMessageStatus.HeaderText = "Message Status"
            mcolMessageStatus.Name = "MessageStatus"
            mcolMessageStatus.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageStatus)

            mcolMessageReference = New DataGridViewTextBoxColumn
            mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageReference.DataPropertyName = "HeaderMessageReference"
            mcolMessageReference.HeaderText = "Message Reference"
            mcolMessageReference.Name = "MessageReference"
            mcolMessageReference.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageReference)

            ' Set before LoadLastSavedColumns runs, so that call already sees the list as loaded.
            mbolListLoaded = True

            If Not mbsCCP Is Nothing AndAlso mbsCCP.Count <> 0 Then
                LoadLastSavedColumns()
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rebinds the grid to whatever mbsCCP now holds, with no fixed column set. Unlike
    ''' New_Load_List_Choices, it catches every error, shows it and passes it to LogException, so a
    ''' failed rebind does not stop the search that called it.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        Try
            ' Columns are cleared before the source is dropped, so no old column stays bound to a
            ' property that the new table may lack.
            dgvCCPList.Columns.Clear()
            dgvCCPList.DataSource = Nothing
            'set the datasource
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP
                bnCCPList.BindingSource = mbsCCP
            End If

            ' Saved column layout is applied only when there is at least one row; an empty or
            ' missing source keeps the grid's own columns.
            If Not mbsCCP Is Nothing AndAlso mbsCCP.Count <> 0 Then
                LoadLastSavedColumns()
            End If
            dgvCCPList.Refresh()

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & ex.Message & ". Error has been logged")
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs to run before the form is shown. Otherwise both date fields stay MinDate, and the
    ''' first search from Shown stops at the message asking for both dates.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            All_Load_List_Choices()
            ToolStripProgressBar1.Visible = False
            dtpDateTo.Value = DateTime.Now
            ' From becomes the same time of day three days before To, so the default search spans
            ' 72 hours, ending now.
            dtpDateFrom.Value = DateTime.Now.AddDays(-3)

            ' The search reads these fields, not the pickers, so the pickers' values are copied
            ' here once.
            mdteDateTo = dtpDateTo.Value
            mdteDateFrom = dtpDateFrom.Value

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub frmCCPExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        ' The tree must exist before Shown runs, because Shown searches by the root node's text.
        Call LoadTree()
        tviewCCP.ExpandAll()


    End Sub

    Private mbolLoaded As Boolean = False
    Private Sub frmCOO_CCPExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Searching by "Received CCPs" text, which is not a folder code, makes LoadCOOPermitData
        ' keep rows from every folder.
        mstrItemMenuSelect = "Received CCPs"
        tviewCCP_Select(mstrItemMenuSelect)
        mbolLoaded = True
    End Sub

    Private Sub LoadTree()
        ' Node texts are the keys tviewCCP_Select switches on, so renaming a node here means
        ' changing the matching Case as well.
        Dim objNode As TreeNode = tviewCCP.Nodes.Add("Received CCPs")
        Dim objItemNode As TreeNode = objNode.Nodes.Add("COODCI - Permit")
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        ' Application.Exit closes every open form of the application, not just this explorer.
        Application.Exit()

    End Sub

#Region "ToolBar / StatusBar"

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click

        ' The menu check is the only stored state; visibility is copied from it, so the two cannot
        ' drift apart.
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked

    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click

        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripCCP.Visible = StatusBarToolStripMenuItem.Checked

    End Sub

#End Region

    ''' <summary>
    ''' Both the menu item and the toolbar button call this method; the menu check drives the button
    ''' check and the folder pane, so they stay in step whichever is clicked.
    ''' </summary>
    Private Sub ToggleFoldersVisible()

        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked

    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click

        ToggleFoldersVisible()

    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripButton.Click

        ToggleFoldersVisible()

    End Sub

    ''' <summary>
    ''' Only moves the check mark among the view items in the ListViewToolStripButton drop-down; an
    ''' unknown View value falls back to Details.
    ''' </summary>
    Private Sub SetView(ByVal View As View)
        Dim objView As ToolStripMenuItem = Nothing

        Select Case View
            Case View.Details
                objView = DetailsToolStripMenuItem
            Case View.LargeIcon
                objView = LargeIconsToolStripMenuItem
            Case View.List
                objView = ListToolStripMenuItem
            Case View.SmallIcon
                objView = SmallIconsToolStripMenuItem
            Case View.Tile
                objView = TileToolStripMenuItem
            Case Else
                View = View.Details
                objView = DetailsToolStripMenuItem
        End Select

        ' Exactly one item ends up checked: the one matching objView, with every other item
        ' unchecked.
        For Each item As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If item Is objView Then
                item.Checked = True
            Else
                item.Checked = False
            End If
        Next

    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetView(View.List)

    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetView(View.Details)

    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetView(View.LargeIcon)

    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetView(View.SmallIcon)

    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SetView(View.Tile)

    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim fdg As New OpenFileDialog
        fdg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        fdg.Filter = "Text Files (*.txt)|*.txt"
        fdg.ShowDialog(Me)

        Dim doc As String = fdg.FileName

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim sdg As New SaveFileDialog
        sdg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        sdg.Filter = "Text Files (*.txt)|*.txt"
        sdg.ShowDialog(Me)

        Dim doc As String = sdg.FileName

    End Sub

    ''' <summary>
    ''' Selection changes from the keyboard or from code leave the flag False and load nothing; only
    ''' a change that follows a click triggers a search.
    ''' </summary>
    Private Sub tviewCCP_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewCCP.AfterSelect
        If mboltvCCPClicked Then

            mboltvCCPClicked = False

            Call tviewCCP_Select(e.Node.Text)

        End If
    End Sub

    ''' <summary>
    ''' Clicking the node that is already selected raises no AfterSelect, so the timer gives that
    ''' click a later chance to load.
    ''' </summary>
    Private Sub tviewCCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tviewCCP.Click

        mboltvCCPClicked = True
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Fires at most once per click, since it disables itself; if AfterSelect has already cleared
    ''' the flag, the tick does nothing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If mboltvCCPClicked = True Then
            mboltvCCPClicked = False

            If Not tviewCCP.SelectedNode Is Nothing Then
                tviewCCP_Select(tviewCCP.SelectedNode.Text)
            End If
        End If

        Timer1.Enabled = False

    End Sub

    ''' <summary>
    ''' Checks the date fields first, then maps the node text to a filter and reloads. Every failed
    ''' check returns before loading, so the old list and count stay on screen.
    ''' </summary>
    Private Sub tviewCCP_Select(ByVal tvSelectedText As String)

        'Choice Item
        mstrItemMenuSelect = tvSelectedText

        ' The checks run in order: To only missing, From only missing, From after To, both
        ' missing. With both at MinDate, the first three fail (the third compares equal values),
        ' so the fourth reports it.
        If mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate And mdteDateTo <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate And mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'. and Date To", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Select Case tvSelectedText

            Case "COODCI - Permit"

                ' Narrows the filter to the folder code, so LoadCOOPermitData keeps only rows from
                ' the folder paired with "COODCI".
                mstrItemMenuSelect = "COODCI"

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                Call LoadCOOPermitData()
                ' Runs after loading, because LoadCOOPermitData rebinds the grid and a rebind
                ' recreates the rows that this marking formats.
                Call MarkasUnPrintDocuments()

                ' Reads the count of the new BindingSource, so the count matches the list just
                ' loaded.
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If


            Case "Received CCPs"

                ' The text stays "Received CCPs", which matches no folder code, so rows from every
                ' folder are listed.
                Call LoadCOOPermitData()
                Call MarkasUnPrintDocuments()

                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If


        End Select

        ' Reached only when the date checks pass, and also when the node text matches no Case.
        Cursor = Cursors.Default
        ToolStripProgressBar1.Visible = False
    End Sub

#Region " Permit list "

    Private mobjAccount As TradEConnectUC.Account
    Private rowIndex As Integer
    Private mTotRowCount As Integer
    ''' <summary>
    ''' Upper bound 2000 gives 2001 slots, indexes 0 through 2000.
    ''' </summary>
    Private FoundIndex(2000) As Integer
    Private IntCounter As Integer = 0

    ''' <summary>
    ''' Win32 declaration taking a process handle and minimum and maximum working-set sizes.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Lists the received COODCI permits of the CR number and user whose permit approval date lies
    ''' in the chosen range: the selected folder's, or every folder's for "Received CCPs". Every
    ''' folder is read, so that each list has the same columns in the same order, as the column
    ''' layout is saved and restored by position.
    ''' </summary>
    Private Sub LoadCOOPermitData()
        Dim objMessageDC As New QuareVel.DC.TradeNetMessageDC
        Dim dtPermits As New DataTable
        ' strCodes and strFolders are parallel: index i pairs a filter code with its folder name,
        ' so both arrays must keep the same length and order.
        Dim strCodes() As String = {"COODCI"}
        Dim strFolders() As String = {"COODCI - Stand-alone Certificate of Origin Permit"}
        For intFolder As Integer = 0 To strFolders.Length - 1
            ' Each folder is fetched for the same CR number, user and date range, whether or not
            ' its rows will be kept.
            Dim dtFolder As DataTable = objMessageDC.LoadInTrayPermitRecords(mstrCRNumber, mstrUserID, strFolders(intFolder), "Permit Approval Date From", mdteDateFrom, mdteDateTo)
            For Each dcFolder As DataColumn In dtFolder.Columns
                ' Columns are merged by name as Object type, so folders returning the same column
                ' with different types do not conflict, and a later folder can add columns.
                If Not dtPermits.Columns.Contains(dcFolder.ColumnName) Then dtPermits.Columns.Add(dcFolder.ColumnName, GetType(Object))
            Next
            ' Rows are kept when the filter equals this folder's code, or when the filter is no
            ' code at all. For example, "COODCI" keeps folder 0 only, and "Received CCPs" keeps
            ' every folder.
            If mstrItemMenuSelect = strCodes(intFolder) OrElse Not strCodes.Contains(mstrItemMenuSelect) Then
                For Each drFolder As DataRow In dtFolder.Rows
                    Dim drPermit As DataRow = dtPermits.NewRow()
                    For Each dcFolder As DataColumn In dtFolder.Columns
                        ' Copied by column name, so columns this folder lacks stay DBNull in the
                        ' merged row.
                        drPermit(dcFolder.ColumnName) = drFolder(dcFolder)
                    Next
                    dtPermits.Rows.Add(drPermit)
                Next
            End If
        Next
        ' A new BindingSource replaces the old one on every load; the empty data member binds it
        ' directly to the merged table.
        mbsCCP = New BindingSource(dtPermits, "")
        ' Sorting is applied only when the merged table has a Job_Number column, newest job number
        ' first.
        If dtPermits.Columns.Contains("Job_Number") Then mbsCCP.Sort = "Job_Number DESC"
        ' Rebinds the grid and navigator to the new source, since they still point at the previous
        ' one.
        Call All_Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Shows the listed permits that are not yet printed in bold, from each row's stored print
    ''' indicator.
    ''' </summary>
    Private Sub MarkasUnPrintDocuments()
        ' Works on the grid rows as they stand, so it must follow the rebind in LoadCOOPermitData.
        Call Change_DataGridView_RowFont()
    End Sub

#End Region

End Class
