Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports QuareVel.UC

Partial Public Class frmSTATUS_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PnlSTATUSDecColumns1 As pnlSTATUSDecColumns

#Region " "

    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    Private WithEvents mfrmCCP As frmReportViewer 'report viewer window
    Private WithEvents mbsCCP As BindingSource


    ''here added for export information
    Public mobjReportSearch As STATUSDecColumns = New STATUSDecColumns

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Replaces the instance created by the field initializer with the caller's object.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As STATUSDecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

    ''' <summary>
    ''' A new value reaches the grid only through All_Load_List_Choices, which clears and rebinds.
    ''' New_Load_List_Choices keeps any DataSource already set.
    ''' </summary>
    Public Property PermitBindingSourceInPaymentPermits() As BindingSource
        Set(ByVal value As BindingSource)
            mbsCCP = value
        End Set
        Get
            Return mbsCCP
        End Get
    End Property

    ''' <summary>
    ''' The value is copied to the status bar only in the Load handler. Setting it later does not
    ''' change the display.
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

    Public Property MyReportSearch() As STATUSDecColumns
        Set(ByVal value As STATUSDecColumns)
            mobjReportSearch = value
        End Set
        Get
            Return mobjReportSearch
        End Get
    End Property

#End Region
#Region " "
    ''' <summary>
    ''' Columns are cleared first so repeated calls do not add duplicates. The grid is bound only
    ''' when it has no DataSource yet.
    ''' </summary>
    Private Sub New_Load_List_Choices()
        Try
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP 'set the Datasource
                bnCCPList.BindingSource = mbsCCP ' binding navigator
            End If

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
            mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageType.DataPropertyName = "HeaderMessageType"
            mcolMessageType.HeaderText = "Message Type"
            mcolMessageType.Name = "MessageType"
            mcolMessageType.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageType)

            mcolDeclarationType = New DataGridViewTextBoxColumn
            mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            mcolDeclarationType.HeaderText = "Declaration Type"
            mcolDeclarationType.Name = "DeclarationType"
            mcolDeclarationType.ReadOnly = True
            dgvCCPList.Columns.Add(mcolDeclarationType)

            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Permit Number"
            mcolPreviousPermitNumber.Name = "PermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            dgvCCPList.Columns.Add(mcolPreviousPermitNumber)

            mcolFeeAmount = New DataGridViewTextBoxColumn
            mcolFeeAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolFeeAmount.DataPropertyName = "HeaderFeeAmount"
            mcolFeeAmount.HeaderText = "Fee Amount"
            ' The Fee columns use the "Header..." property name as their Name, unlike the other
            ' columns. Lookups by name must use that exact string.
            mcolFeeAmount.Name = "HeaderFeeAmount"
            mcolFeeAmount.ReadOnly = True
            mcolFeeAmount.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCCPList.Columns.Add(mcolFeeAmount)


            mcolFeeCurrency = New DataGridViewTextBoxColumn
            mcolFeeCurrency.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolFeeCurrency.DataPropertyName = "HeaderFeeCurrency"
            mcolFeeCurrency.HeaderText = "Fee Currency"
            mcolFeeCurrency.Name = "HeaderFeeCurrency"
            mcolFeeCurrency.ReadOnly = True
            mcolFeeCurrency.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCCPList.Columns.Add(mcolFeeCurrency)

            mcolFeeDate = New DataGridViewTextBoxColumn
            mcolFeeDate.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolFeeDate.DataPropertyName = "HeaderFeeDate"
            mcolFeeDate.HeaderText = "Fee Date"
            mcolFeeDate.Name = "HeaderFeeDate"
            mcolFeeDate.ReadOnly = True
            mcolFeeDate.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCCPList.Columns.Add(mcolFeeDate)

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
            ' The Name contains a space and differs from the header text. Name lookups must match
            ' it exactly.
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
            mcolExporter.DataPropertyName = "HeaderExporterName"
            mcolExporter.Width = 250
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
            mcolOutVesselFlight.HeaderText = "Out Vessel / Flight"
            mcolOutVesselFlight.Name = "Out Vessel/Flight"
            mcolOutVesselFlight.ReadOnly = True
            dgvCCPList.Columns.Add(mcolOutVesselFlight)

            ' This reassigns mcolPreviousPermitNumber, so after this method the field refers to
            ' the Previous Permit Number column, not the Permit Number column added earlier.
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

            ' With no DataPropertyName, data binding does not fill this column.
            mcolMessageReference = New DataGridViewTextBoxColumn
            mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageReference.HeaderText = "Message Reference"
            mcolMessageReference.Name = "MessageReference"
            mcolMessageReference.ReadOnly = True
            dgvCCPList.Columns.Add(mcolMessageReference)

            ' Set only after every column has been added. An exception before this leaves it
            ' unchanged.
            mbolListLoaded = True
            ' The saved column layout is applied only when the source exists and has rows.
            ' Otherwise the layout built above stays.
            If Not mbsCCP Is Nothing Then
                If mbsCCP.Count <> 0 Then
                    LoadLastSavedColumns()
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' DataSource is set to Nothing first, so the check below always passes and the grid is rebound
    ''' to the current mbsCCP.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        ' Errors are shown and logged here, and Bind_Controls then goes on.
        Try
            dgvCCPList.Columns.Clear()
            dgvCCPList.DataSource = Nothing

            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP 'set the Datasource
                bnCCPList.BindingSource = mbsCCP ' binding navigator
            End If

            ' As in New_Load_List_Choices, saved columns apply only to a non-empty source.
            If Not mbsCCP Is Nothing Then
                If mbsCCP.Count <> 0 Then
                    LoadLastSavedColumns()
                End If
            End If
            dgvCCPList.Refresh()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & ex.Message & ". Error has been logged")
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#Region "Load Job Lists"

    ''' <summary>
    ''' Bind_Controls must run before any folder is selected. Otherwise both stored dates stay
    ''' MinDate and tviewCCP_Select refuses to load.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            All_Load_List_Choices()
            ToolStripProgressBar1.Visible = False

            dtpDateTo.Value = Date.Now
            ' The default range is the last three days including the current time. For example,
            ' 10:00 today gives a start of 10:00 three days earlier.
            dtpDateFrom.Value = Date.Now.AddDays(-3)
            ' The stored copies are taken after the pickers are set, because the validation reads
            ' these fields.
            mdteDateTo = dtpDateTo.Value
            mdteDateFrom = dtpDateFrom.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "CCP Tree"
#Region "Form Variables"
    ''' <summary>
    ''' MinDate() marks a date as not yet chosen.
    ''' </summary>
    Private mdteDateFrom As Date = MinDate()
    Private mdteDateTo As Date = MinDate()
    Private mboltvCCPClicked As Boolean = False
    Private strOldValue As String = ""
#End Region
    ''' <summary>
    ''' The status bar shows the CR number and user ID only here. They must be set through
    ''' DisplayCRNumber and DisplayUserID before the form loads.
    ''' </summary>
    Private Sub frmCCPExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        LoadTree()
        tviewCCP.ExpandAll()
    End Sub

    ''' <summary>
    ''' Shown runs after Load, so the tree exists when the root folder is loaded for first display.
    ''' mbolLoaded is set only after that first load.
    ''' </summary>
    Private Sub frmSTATUS_CCPExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        mstrItemMenuSelect = "Received CCPs"
        tviewCCP_Select(mstrItemMenuSelect)
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' These node texts are the keys matched in tviewCCP_Select. Renaming one here needs the same
    ''' change to its Case label.
    ''' </summary>
    Private Sub LoadTree()
        Dim ccpNode As TreeNode
        Dim messageNode As TreeNode
        ccpNode = tviewCCP.Nodes.Add("Received CCPs")
        messageNode = ccpNode.Nodes.Add("STATUSA - Cancellation Approval Message")
        messageNode = ccpNode.Nodes.Add("STATUSR - Rejection Message")
        messageNode = ccpNode.Nodes.Add("ERRORM - SollaVio Error Status Message")
        messageNode = ccpNode.Nodes.Add("FEEMSG - C.A Fee Collection Message")
    End Sub

#End Region

#Region "Display"

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripCCP.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' The menu item's Checked state is the source, and the button copies it, so both stay in step
    ''' whichever is clicked. A collapsed Panel1 hides the folder tree.
    ''' </summary>
    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked

        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FoldersToolStripMenuItem.Click
        ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FoldersToolStripButton.Click
        ToggleFoldersVisible()
    End Sub

    ''' <summary>
    ''' Values outside the five listed fall back to Details. Only the drop-down check marks change.
    ''' For Each casts every DropDownItems entry to ToolStripMenuItem, so a separator or other item
    ''' type in that list throws InvalidCastException.
    ''' </summary>
    Private Sub SetView(ByVal View As System.Windows.Forms.View)
        Dim menuItem As System.Windows.Forms.ToolStripMenuItem = Nothing

        Select Case View
            Case View.Details
                menuItem = DetailsToolStripMenuItem
            Case View.LargeIcon
                menuItem = LargeIconsToolStripMenuItem
            Case View.List
                menuItem = ListToolStripMenuItem
            Case View.SmallIcon
                menuItem = SmallIconsToolStripMenuItem
            Case View.Tile
                menuItem = TileToolStripMenuItem
            Case Else
                View = View.Details
                menuItem = DetailsToolStripMenuItem
        End Select

        For Each item As System.Windows.Forms.ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If item Is menuItem Then
                item.Checked = True
            Else
                item.Checked = False
            End If
        Next
    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.List)
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.Details)
    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.LargeIcon)
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.SmallIcon)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.Tile)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim openFileDialog As OpenFileDialog = New OpenFileDialog
        Dim filename As String

        openFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileDialog.Filter = "Text Files (*.txt)|*.txt"
        openFileDialog.ShowDialog(Me)
        filename = openFileDialog.FileName

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim saveFileDialog As SaveFileDialog = New SaveFileDialog
        Dim filename As String

        saveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        saveFileDialog.Filter = "Text Files (*.txt)|*.txt"
        saveFileDialog.ShowDialog(Me)
        filename = saveFileDialog.FileName

    End Sub

#End Region

#Region ""

    ''' <summary>
    ''' Click only raises a flag and starts Timer1. The load happens in AfterSelect or Timer1_Tick,
    ''' and whichever runs first clears the flag, so one click loads a folder once.
    ''' </summary>
    Private Sub tviewCCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewCCP.Click
        mboltvCCPClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Timer1 is one-shot and disables itself on every tick. SelectedNode can still be Nothing, for
    ''' example after a click on empty space.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mboltvCCPClicked Then
            mboltvCCPClicked = False

            If Not tviewCCP.SelectedNode Is Nothing Then
                tviewCCP_Select(tviewCCP.SelectedNode.Text)
            End If

        End If
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads only when a click raised the flag, so selection changes made in code or by keyboard do
    ''' not reload the grid.
    ''' </summary>
    Private Sub tviewCCP_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewCCP.AfterSelect
        If mboltvCCPClicked Then
            mboltvCCPClicked = False

            tviewCCP_Select(e.Node.Text)
        End If
    End Sub

    ''' <summary>
    ''' Checks the stored dates in mdteDateFrom and mdteDateTo, not the pickers. MinDate() means not
    ''' chosen. If both are MinDate, the reversed-range test is false and the last check reports
    ''' both missing.
    ''' </summary>
    Private Sub tviewCCP_Select(ByVal tvSelectedText As String)
        ' Leaf cases replace this with a short code such as "STATUSA". For "Received CCPs" the
        ' full node text stays.
        mstrItemMenuSelect = tvSelectedText
        If mdteDateTo = MinDate() And mdteDateFrom <> MinDate() Then
            MessageBox.Show("Please select 'Date To'.", "Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateFrom = MinDate() And mdteDateTo <> MinDate() Then
            MessageBox.Show("Please select 'Date From'.", "Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Equal values pass. The comparison includes the time of day.
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateFrom = MinDate() And mdteDateTo = MinDate() Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Text matching no case loads nothing, and the grid keeps its previous rows.
        Select Case tvSelectedText
            Case "STATUSA - Cancellation Approval Message"

                ' The delete item is shown for STATUSA, STATUSR and ERRORM and hidden for FEEMSG.
                ' The root case leaves it as it was.
                BindingNavigatorDeleteItem.Visible = True
                mstrItemMenuSelect = "STATUSA"

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                LoadReplyStatusData()
                MarkasUnPrintDocuments()
                ' mbsCCP.Count is read directly, so mbsCCP must not be Nothing after
                ' LoadReplyStatusData.
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
            Case "STATUSR - Rejection Message"

                BindingNavigatorDeleteItem.Visible = True
                mstrItemMenuSelect = "STATUSR"

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                LoadReplyStatusData()
                MarkasUnPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

            Case "ERRORM - SollaVio Error Status Message"

                BindingNavigatorDeleteItem.Visible = True
                mstrItemMenuSelect = "ERRORM"

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                LoadReplyStatusData()
                MarkasUnPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
            Case "FEEMSG - C.A Fee Collection Message"

                BindingNavigatorDeleteItem.Visible = False
                mstrItemMenuSelect = "FEEMSG"


                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                LoadReplyStatusData()
                MarkasUnPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

            ' The root folder shows no progress bar and marks with MarkasALLPrintDocuments instead
            ' of MarkasUnPrintDocuments.
            Case "Received CCPs"

                LoadReplyStatusData()
                MarkasALLPrintDocuments()
                lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                If mbsCCP.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If

        End Select
        ' The early Exit Sub paths above skip this reset.
        Me.Cursor = Cursors.Default
        ToolStripProgressBar1.Visible = False

    End Sub
#End Region

#Region " Permit list "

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
    Private mcolFeeAmount As DataGridViewTextBoxColumn
    Private mcolFeeCurrency As DataGridViewTextBoxColumn
    Private mcolFeeDate As DataGridViewTextBoxColumn
    Private mbolListLoaded As Boolean

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Lists the received reply messages by received date, through CCPPermitList.LoadFolders.
    ''' </summary>
    Private Sub LoadReplyStatusData()
        Dim dtPermits As DataTable = CCPPermitList.LoadFolders(mstrCRNumber, mstrUserID, {"STATUSA", "STATUSR", "ERRORM", "FEEMSG"}, _
                                                               {"STATUSA - Cancellation Approval Message", "STATUSR - Rejection Message", "ERRORM - SollaVio Error Status Message", "FEEMSG - C.A Fee Collection Message"}, _
                                                               mstrItemMenuSelect, "Permit Received From", mdteDateFrom, mdteDateTo)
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

    Private Sub MarkasALLPrintDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

#End Region

End Class
