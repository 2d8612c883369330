Imports QuareVel.DataAccess
Imports QuareVel.UC
Imports System.IO
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Reports
Imports TradEConnectShared
Imports QuareVel.Business.Rules

Partial Public Class frmInPaymentExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPermitPrintPreview As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents frmRptViewer As frmReportViewer
    ''' <summary>
    ''' The XML directory is read once, when the form is constructed.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    Private WithEvents mbsInPayments As BindingSource
    ''' <summary>
    ''' This default instance is used unless a constructor argument or MyReportSearch replaces it.
    ''' </summary>
    Private mobjReportSearch As New DecColumns
    Private WithEvents mfrmCCP As frmReportViewer
    ''' <summary>
    ''' Both ends start at the MinDate() sentinel, so every selection is refused until Bind_Controls
    ''' or the user sets a range.
    ''' </summary>
    Private mdteDateFrom As Date = MinDate()
    Private mdteDateTo As Date = MinDate()
    Private mstrSearchOldValue As String = ""
    ''' <summary>
    ''' An upper bound of 1 gives two elements, indices 0 and 1.
    ''' </summary>
    Dim mSearchFoundIndex() As Integer = New Integer(1) {}
    Dim mIntCounter As Integer = 0
    Private mstrErrorMessage As String = ""

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The caller's DecColumns instance replaces the default one created at the field. The
    ''' parameterless constructor keeps that default.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DecColumns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        mobjReportSearch = objReportSearch

    End Sub

#Region "Property"

    ''' <summary>
    ''' Setting this only replaces the field. The grid picks up the new source the next time a
    ''' list-loading method runs.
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
    ''' These write-only values reach the status bar in the Load handler, so they must be set before
    ''' the form loads to be shown.
    ''' </summary>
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

    Public WriteOnly Property DisplayMailboxID() As String

        Set(ByVal value As String)
            mstrMailboxID = value
        End Set

    End Property

    Public WriteOnly Property TaskName() As String
        Set(ByVal value As String)
            mstrTaskName = value
        End Set
    End Property

    Public Property MyReportSearch() As DecColumns
        Get
            Return mobjReportSearch
        End Get

        Set(ByVal value As DecColumns)
            mobjReportSearch = value
        End Set
    End Property
#End Region

#Region "Windows Functions"

    Private Sub New_Load_List_Choices()

        Try
            ' The data source is bound only if none is set, so an existing binding is kept.
            If Me.dgvInPaymentList.DataSource Is Nothing Then
                Me.dgvInPaymentList.DataSource = mbsInPayments
                Me.bnInPaymentList.BindingSource = mbsInPayments
            End If
            ' Columns are rebuilt from scratch on each call, so they are cleared first to avoid
            ' duplicates.
            dgvInPaymentList.Columns.Clear()

            ' Job Number
            Me.mcolJobNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolJobNumber.Width = 100
            Me.mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            Me.mcolJobNumber.HeaderText = "Job Number"
            Me.mcolJobNumber.Name = "JobNumber"
            Me.mcolJobNumber.ReadOnly = True
            Me.dgvInPaymentList.Columns.Add(Me.mcolJobNumber)

            ' User ID
            Me.mcolUserID = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            Me.mcolUserID.DataPropertyName = "HeaderUserID"
            Me.mcolUserID.HeaderText = "User ID"
            Me.mcolUserID.Name = "UserID"
            Me.mcolUserID.ReadOnly = True
            Me.dgvInPaymentList.Columns.Add(Me.mcolUserID)

            ' Message Type
            Me.mcolMessageType = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolMessageType.DataPropertyName = "HeaderMessageType"
            Me.mcolMessageType.HeaderText = "Message Type"
            Me.mcolMessageType.Name = "MessageType"
            Me.mcolMessageType.ReadOnly = True
            Me.mcolMessageType.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolMessageType)

            ' Declaration Type
            Me.mcolDeclarationType = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            Me.mcolDeclarationType.HeaderText = "Declaration Type"
            Me.mcolDeclarationType.Name = "DeclarationType"
            Me.mcolDeclarationType.ReadOnly = True
            Me.mcolDeclarationType.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolDeclarationType)

            ' Previous Permit Number
            Me.mcolPreviousPermitNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolPreviousPermitNumber.HeaderText = "Permit Number"
            Me.mcolPreviousPermitNumber.Name = "PermitNumber"
            Me.mcolPreviousPermitNumber.ReadOnly = True
            Me.mcolPreviousPermitNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolPreviousPermitNumber)

            ' Supplier_ManufacturerName
            Me.mcolSupplierManufacturerName = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolSupplierManufacturerName.Width = 250
            Me.mcolSupplierManufacturerName.DataPropertyName = "HeaderSupplierManufacturerName"
            Me.mcolSupplierManufacturerName.HeaderText = "Supplier ManufacturerName"
            Me.mcolSupplierManufacturerName.Name = "SupplierManufacturerName"
            Me.mcolSupplierManufacturerName.ReadOnly = True
            Me.dgvInPaymentList.Columns.Add(Me.mcolSupplierManufacturerName)

            ' Importer
            Me.mcolImporter = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolImporter.DataPropertyName = "HeaderImporterName"
            Me.mcolImporter.Width = 250
            Me.mcolImporter.HeaderText = "Importer"
            Me.mcolImporter.Name = "Importer"
            Me.mcolImporter.ReadOnly = True
            Me.mcolImporter.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolImporter)

            ' In MAWBOUCROBL Number
            Me.mcolInMAWBOUCROBLNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            Me.mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            ' Some column names contain spaces. Anything that looks a column up by name must use
            ' these exact strings.
            Me.mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            Me.mcolInMAWBOUCROBLNumber.ReadOnly = True
            Me.mcolInMAWBOUCROBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolInMAWBOUCROBLNumber)

            ' In HAWBHUCRHBL Number
            Me.mcolInHAWBHUCRHBLNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            Me.mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            Me.mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            Me.mcolInHAWBHUCRHBLNumber.ReadOnly = True
            Me.mcolInHAWBHUCRHBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolInHAWBHUCRHBLNumber)

            ' Vessel / Flight
            Me.mcolInVesselFlight = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            Me.mcolInVesselFlight.Width = 200
            Me.mcolInVesselFlight.HeaderText = "In Vessel / Flight"
            Me.mcolInVesselFlight.Name = "In Vessel/Flight"
            Me.mcolInVesselFlight.ReadOnly = True
            Me.mcolInVesselFlight.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolInVesselFlight)

            ' Exporter
            Me.mcolExporter = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolExporter.DataPropertyName = "HeaderExporterName"
            Me.mcolExporter.Width = 250
            Me.mcolExporter.HeaderText = "Exporter"
            Me.mcolExporter.Name = "Exporter"
            Me.mcolExporter.ReadOnly = True
            Me.mcolExporter.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolExporter)

            ' Out MAWBOUCROBL Number
            Me.mcolOutMAWBOUCROBLNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            Me.mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            Me.mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            Me.mcolOutMAWBOUCROBLNumber.ReadOnly = True
            Me.mcolOutMAWBOUCROBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolOutMAWBOUCROBLNumber)

            ' Out HAWBHUCRHBL Number
            Me.mcolOutHAWBHUCRHBLNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            Me.mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            Me.mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            Me.mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            Me.mcolOutHAWBHUCRHBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolOutHAWBHUCRHBLNumber)

            ' Out Vessel / Flight
            Me.mcolOutVesselFlight = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            Me.mcolOutVesselFlight.Width = 200
            Me.mcolOutVesselFlight.HeaderText = "Out Vessel / Flight"
            Me.mcolOutVesselFlight.Name = "Out Vessel/Flight"
            Me.mcolOutVesselFlight.ReadOnly = True
            Me.mcolOutVesselFlight.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolOutVesselFlight)

            ' Message Status
            Me.mcolMessageStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            ' This column binds to TradeNetMessageStatus, not to a Header property like the
            ' others.
            Me.mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            Me.mcolMessageStatus.HeaderText = "Message Status"
            Me.mcolMessageStatus.Name = "MessageStatus"
            Me.mcolMessageStatus.ReadOnly = True
            Me.mcolMessageStatus.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolMessageStatus)

            ' Message Reference
            Me.mcolMessageReference = New System.Windows.Forms.DataGridViewTextBoxColumn
            Me.mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            Me.mcolMessageReference.HeaderText = "Message Reference"
            Me.mcolMessageReference.Name = "MessageReference"
            Me.mcolMessageReference.ReadOnly = True
            Me.mcolMessageReference.SortMode = DataGridViewColumnSortMode.Automatic
            Me.dgvInPaymentList.Columns.Add(Me.mcolMessageReference)


            ' The saved column layout is applied only when there are rows. With no binding source
            ' or an empty one, the default columns built above stay in place.
            mbolListLoaded = True
            If mbsInPayments IsNot Nothing Then
                If mbsInPayments.Count <> 0 Then
                    LoadLastSavedColumns()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub All_Load_List_Choices()

        Try

            dgvInPaymentList.Columns.Clear()
            ' Detaching first forces the grid to rebind. mbsInPayments may be a new instance after
            ' a reload.
            dgvInPaymentList.DataSource = Nothing
            If Me.dgvInPaymentList.DataSource Is Nothing Then
                Me.dgvInPaymentList.DataSource = mbsInPayments
                Me.bnInPaymentList.BindingSource = mbsInPayments
            End If
            If mbsInPayments IsNot Nothing Then
                If mbsInPayments.Count <> 0 Then
                    LoadLastSavedColumns()
                End If
            End If
            dgvInPaymentList.Refresh()
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & ex.Message & ". Error has been logged", "InPayment")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub frmInPaymentExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID

    End Sub

    Private Sub frmInPaymentExplorer_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' On first show the root IPTDEC node is selected, which loads records for the date range
        ' set in Bind_Controls.
        mstrCurrentNode = "IPTDEC"
        tviewInPayment_Select(mstrCurrentNode)
        mbolListLoaded = True

    End Sub

    Public Sub Bind_Controls()

        LoadTree()

        All_Load_List_Choices()
        tviewInPayment.ExpandAll()
        ToolStripProgressBar1.Visible = False
        DuplicateToolStripMenuItem.Enabled = True
        ' Load "Date To" and "Date From"
        dtpDateTo.Value = Date.Now
        ' The default range is the last three days plus today. Opened on the 10th, it covers the
        ' 7th to the 10th.
        dtpDateFrom.Value = Date.Now.AddDays(-3)

        ' The fields, not the pickers, are what tviewInPayment_Select validates. The range counts
        ' as set only once these copies are made.
        mdteDateTo = dtpDateTo.Value
        mdteDateFrom = dtpDateFrom.Value

    End Sub

    Private Sub LoadTree()

        Dim treeInPaymentNode, TreeInPaymentSubNode As TreeNode

        ' The Duplicate task leaves out the Partly Completed node, so only completed or sent
        ' declarations can be picked. Exit Sub stops a second IPTDEC root being added.
        If mstrTaskName = "Duplicate" Then

            treeInPaymentNode = tviewInPayment.Nodes.Add("IPTDEC")
            TreeInPaymentSubNode = treeInPaymentNode.Nodes.Add("Completed")
            TreeInPaymentSubNode = treeInPaymentNode.Nodes.Add("Sent")

            Exit Sub

        End If

        treeInPaymentNode = tviewInPayment.Nodes.Add("IPTDEC")
        TreeInPaymentSubNode = treeInPaymentNode.Nodes.Add("Partly Completed")
        TreeInPaymentSubNode = treeInPaymentNode.Nodes.Add("Completed")
        TreeInPaymentSubNode = treeInPaymentNode.Nodes.Add("Sent")

    End Sub

    '*************************************************** Start Menu *********************************************************
#End Region

#Region "File Menu"

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This ends the whole application, not just this form.
        Application.Exit()
    End Sub

#End Region

#Region "View Menu Toolstrip"

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripInPayment.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        ' The folder tree panel collapses whenever the menu item is unchecked, keeping the panel,
        ' menu item and button in step.
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FoldersToolStripButton.Click
        ToggleFoldersVisible()
    End Sub

    Private Sub SetView(ByVal View As System.Windows.Forms.View)
        Dim CheckItem As ToolStripMenuItem = Nothing
        ' An unknown view falls back to Details, so one menu item is always checked.
        Select Case View
            Case Windows.Forms.View.Details
                CheckItem = DetailsToolStripMenuItem
            Case Windows.Forms.View.LargeIcon
                CheckItem = LargeIconsToolStripMenuItem
            Case Windows.Forms.View.List
                CheckItem = ListToolStripMenuItem
            Case Windows.Forms.View.SmallIcon
                CheckItem = SmallIconsToolStripMenuItem
            Case Windows.Forms.View.Tile
                CheckItem = TileToolStripMenuItem
            Case Else
                View = Windows.Forms.View.Details
                CheckItem = DetailsToolStripMenuItem
        End Select

        Dim item As ToolStripMenuItem
        ' Only the matching drop-down item is checked and all others are cleared, so the items act
        ' as a single choice.
        For Each item In ListViewToolStripButton.DropDownItems
            If (item Is CheckItem) Then
                item.Checked = True
            Else
                item.Checked = False
            End If
        Next

    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListToolStripMenuItem.Click
        SetView(Windows.Forms.View.List)
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsToolStripMenuItem.Click
        SetView(Windows.Forms.View.Details)
    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LargeIconsToolStripMenuItem.Click
        SetView(Windows.Forms.View.LargeIcon)
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallIconsToolStripMenuItem.Click
        SetView(Windows.Forms.View.SmallIcon)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileToolStripMenuItem.Click
        SetView(Windows.Forms.View.Tile)
    End Sub

#End Region

#Region "File Toolstrip"

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim openFileDialog As OpenFileDialog = New OpenFileDialog()
        Dim strFilelocation As String
        openFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileDialog.Filter = "Text Files (*.txt)|*.txt"
        openFileDialog.ShowDialog(Me)
        strFilelocation = openFileDialog.FileName
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim saveFileDialog As SaveFileDialog = New SaveFileDialog()
        Dim strFilelocation As String
        saveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        saveFileDialog.Filter = "Text Files (*.txt)|*.txt"
        saveFileDialog.ShowDialog(Me)
        strFilelocation = saveFileDialog.FileName
    End Sub
#End Region


#Region "Treeview InPayment"

    Private Sub tviewInPayment_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewInPayment.AfterSelect
        ' Selection events are ignored unless the click flag is set. Resetting it first means one
        ' click causes at most one load.
        If mbolInPaymentClicked = False Then Exit Sub
        mbolInPaymentClicked = False

        tviewInPayment_Select(e.Node.Text)
    End Sub

    Public Sub tviewInPayment_Select(ByVal tvSelectedText As String)

        mstrCurrentNode = tvSelectedText

        ' MinDate() means "not chosen". No records load until both ends of the range are chosen
        ' and From is on or before To.
        If mdteDateTo = MinDate() And mdteDateFrom <> MinDate() Then
            MessageBox.Show("Please select 'Date To'.", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = MinDate() And mdteDateTo <> MinDate() Then
            MessageBox.Show("Please select 'Date From'.", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' When both dates are unset they are equal, so this test passes and the final check below
        ' reports the missing range. A single missing side is reported by the checks above before
        ' any order check.
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date From' should be earlier or equal 'Date To'", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = MinDate() And mdteDateTo = MinDate() Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        LoadInPaymentRecords()

        Cursor = Cursors.Default

    End Sub

    Private Sub dgvInPaymentList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvInPaymentList.Click
        ' Adding new items from the grid's navigator is turned off once the grid is used.
        bnInPaymentList.AddNewItem.Enabled = False
    End Sub

    Private Sub dgvInPaymentList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvInPaymentList.DoubleClick, EditToolStripMenuItem1.Click

        ' The node is saved before the status check below overwrites mstrCurrentNode, so the
        ' reload at the end returns to the node the user was viewing, not the one matching the
        ' row's status.
        Dim strTreeNode As String = mstrCurrentNode

        Try
            bnInPaymentList.AddNewItem.Enabled = False

            ' In the Duplicate task a double-click or Edit duplicates the row instead of opening
            ' it for editing.
            If mstrTaskName = "Duplicate" Then
                DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, System.EventArgs.Empty)
                Exit Sub
            End If

            Dim strMessageStatus As String
            If mbsInPayments.Current IsNot Nothing Then

                ' This needs at least one selected row. With a current item but no selection, the
                ' index raises and the catch below reports it.
                strMessageStatus = dgvInPaymentList.SelectedRows(0).Cells("Message_Status").Value.ToString

                If strMessageStatus = "I" Then
                    mstrCurrentNode = "Partly Completed"
                ElseIf strMessageStatus = "C" Then
                    mstrCurrentNode = "Completed"
                ElseIf strMessageStatus = "S" Then
                    mstrCurrentNode = "Sent"
                End If

                If mstrCurrentNode = "Sent" Then
                    Exit Sub
                End If

                Dim objInPayement As New UC.InPayment
                Dim frmObjInPayement As frmInPaymentDeclaration
                ' The record key is taken from the first cell of the selected row, so that
                ' column's position matters to this call.
                objInPayement.LoadRecord(dgvInPaymentList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "IPTDEC")
                mobjCurrentInPayment = objInPayement

                frmObjInPayement = New frmInPaymentDeclaration(mobjCurrentInPayment)
                frmObjInPayement.RecordType = "Edit"
                frmObjInPayement.CRNumber = tsStatusCRNumber.Text
                frmObjInPayement.UserID = tsStatusUserID.Text
                frmObjInPayement.MailboxID = tsStatusMailboxID.Text
                frmObjInPayement.Bind_Controls()
                ' ShowDialog blocks until the editor closes. A form shown this way is not disposed
                ' on close, hence the Dispose call below.
                frmObjInPayement.ShowDialog()

                ' The editor may have changed the record. Dropping the binding source and the
                ' three cached lists makes tviewInPayment_Select fetch fresh data instead of
                ' showing the old rows.
                dgvInPaymentList.DataSource = Nothing
                mbsInPayments = Nothing
                mobjPartlyCompletedInPayments = Nothing
                mobjCompletedInPayments = Nothing
                mobjSentInPayments = Nothing
                frmObjInPayement.Dispose()
                ' The reload runs only after ShowDialog returns, so it always sees the state the
                ' editor left behind.
                tviewInPayment_Select(strTreeNode)

            End If

        Catch ex As System.Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvInPaymentList_DoubleClick: " & ex.Message & ". Error has been logged", "InPayment")
            ' Only administrators get the local log entry. The error database entry below is
            ' written for everyone.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Memory is flushed on both the success and the error path.
            FlushMemory()
        End Try

    End Sub

#End Region

End Class
