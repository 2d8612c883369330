Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixConstant
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports CalnoRix.Reports
Imports System.Data.SQLite

Partial Public Class frmTranshipmentMovementExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PnlDecColumns1 As QuareVel.TranshipmentMovement.pnlDecColumns

    Private WithEvents mbsTranshipmentMovements As BindingSource
    Private WithEvents frmRptViewer As frmReportViewer
    Private mobjCurrentTranshipment As QuareVel.UC.TranshipmentMovement
    Private mstrCRNumber As String
    Private mstrMailboxID As String
    Private mobjTranshipmentMovements As TranshipmentMovements
    Private mobjTranshipmentMovementHeader As Header
    Private mstrUserID As String
    Private mstrTaskName As String

    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    Private mstrDefaultReportGridSetup As String
    Private mobjReportSearch As New DecColumns
    ''' <summary>
    ''' MinDate() marks a date as not chosen; tviewTranshipmentDec_Select refuses to load while
    ''' either bound still holds it.
    ''' </summary>
    Private mdteDateFrom As DateTime = MinDate()
    Private mdteDateTo As DateTime = MinDate()
    Private strOldValue As String = ""
    Private FoundIndex(1) As Integer
    Private IntCounter As Integer = 0

    Dim _propertyCollection As PropertyInfoCollection = Nothing
    Dim _PartialpropertyCollection As PropertyInfoCollection = Nothing
    Dim _SentpropertyCollection As PropertyInfoCollection = Nothing
    Private mbolTranshipmentClicked As Boolean
    Dim mstrErrorMessage As String = ""
    Dim mbolLoaded As Boolean = False
    Dim mstrCurrentNode As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objTranshipmentMovements As QuareVel.UC.TranshipmentMovements)
        InitializeComponent()
        mobjTranshipmentMovements = objTranshipmentMovements
    End Sub

    Public Sub New(ByRef objReportSearch As DecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

    Public Property PermitBindingSourceTranshipmentMovements() As BindingSource
        Get
            Return mbsTranshipmentMovements
        End Get
        Set(ByVal value As BindingSource)
            mbsTranshipmentMovements = value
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

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    Public Property PermitTranshipmentMovements() As QuareVel.UC.TranshipmentMovements
        Get
            Return mobjTranshipmentMovements
        End Get
        Set(ByVal value As QuareVel.UC.TranshipmentMovements)
            mobjTranshipmentMovements = value
        End Set
    End Property

    Public Property PermitTranshipmentMovementHeader() As QuareVel.UC.Header
        Get
            Return mobjTranshipmentMovementHeader
        End Get
        Set(ByVal value As QuareVel.UC.Header)
            mobjTranshipmentMovementHeader = value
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

    Private Sub New_Load_List_Choices()

        Try

            ' The grid and navigator are bound only when nothing is bound yet; an existing binding
            ' is kept even if mbsTranshipmentMovements was replaced.
            If dgvTranshipmentMovementList.DataSource Is Nothing Then
                dgvTranshipmentMovementList.DataSource = mbsTranshipmentMovements
                bnTranshipmentMovementList.BindingSource = mbsTranshipmentMovements
            End If

            ' Every call rebuilds the full column set, so columns added here never pile up.
            dgvTranshipmentMovementList.Columns.Clear()

            mcolJobNumber = New DataGridViewTextBoxColumn
            mcolJobNumber.Width = 100
            mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            mcolJobNumber.HeaderText = "Job Number"
            mcolJobNumber.Name = "JobNumber"
            mcolJobNumber.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolJobNumber)

            mcolUserID = New DataGridViewTextBoxColumn
            mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolUserID.DataPropertyName = "HeaderUserID"
            mcolUserID.HeaderText = "User ID"
            mcolUserID.Name = "UserID"
            mcolUserID.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolUserID)

            mcolMessageType = New DataGridViewTextBoxColumn
            mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageType.DataPropertyName = "HeaderMessageType"
            mcolMessageType.HeaderText = "Message Type"
            mcolMessageType.Name = "MessageType"
            mcolMessageType.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolMessageType)

            mcolDeclarationType = New DataGridViewTextBoxColumn
            mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            mcolDeclarationType.HeaderText = "Declaration Type"
            mcolDeclarationType.Name = "DeclarationType"
            mcolDeclarationType.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolDeclarationType)

            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolPreviousPermitNumber.DataPropertyName = "HeaderPermitNumber"
            mcolPreviousPermitNumber.HeaderText = "Permit Number"
            mcolPreviousPermitNumber.Name = "PermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolPreviousPermitNumber)

            mcolImporter = New DataGridViewTextBoxColumn
            mcolImporter.Width = 250
            mcolImporter.DataPropertyName = "HeaderImporterName"
            mcolImporter.HeaderText = "Importer"
            mcolImporter.Name = "Importer"
            mcolImporter.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolImporter)

            mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolInMAWBOUCROBLNumber)

            mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolInHAWBHUCRHBLNumber)

            mcolInVesselFlight = New DataGridViewTextBoxColumn
            mcolInVesselFlight.Width = 200
            mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            mcolInVesselFlight.HeaderText = "In Vessel/Flight"
            mcolInVesselFlight.Name = "In Vessel/Flight"
            mcolInVesselFlight.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolInVesselFlight)

            mcolExporter = New DataGridViewTextBoxColumn
            mcolExporter.Width = 250
            mcolExporter.DataPropertyName = "HeaderExporterName"
            mcolExporter.HeaderText = "Exporter"
            mcolExporter.Name = "Exporter"
            mcolExporter.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolExporter)

            mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolOutMAWBOUCROBLNumber)

            mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolOutHAWBHUCRHBLNumber)

            mcolOutVesselFlight = New DataGridViewTextBoxColumn
            mcolOutVesselFlight.Width = 200
            mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            mcolOutVesselFlight.HeaderText = "Out Vessel/Flight"
            mcolOutVesselFlight.Name = "Out Vessel/Flight"
            mcolOutVesselFlight.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolOutVesselFlight)

            mcolMessageStatus = New DataGridViewTextBoxColumn
            mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            mcolMessageStatus.HeaderText = "Message Status"
            mcolMessageStatus.Name = "MessageStatus"
            mcolMessageStatus.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolMessageStatus)

            mcolMessageReference = New DataGridViewTextBoxColumn
            mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageReference.HeaderText = "Message Reference"
            mcolMessageReference.Name = "MessageReference"
            mcolMessageReference.ReadOnly = True
            dgvTranshipmentMovementList.Columns.Add(mcolMessageReference)

            ' The list counts as loaded before the saved layout is applied, even when there are no
            ' rows.
            mbolListLoaded = True

            If Not mbsTranshipmentMovements Is Nothing Then

                ' The saved column layout is applied only when there are rows; an empty or Nothing
                ' source keeps the default columns.
                If mbsTranshipmentMovements.Count = 0 Then
                Else
                    LoadLastSavedColumns()
                End If
            End If

        Catch mObjException As Exception
            Throw mObjException
        End Try

    End Sub

    Private Sub All_Load_List_Choices()

        Try
            dgvTranshipmentMovementList.Columns.Clear()
            ' Clearing DataSource first makes the check below always rebind, so a replaced
            ' mbsTranshipmentMovements is picked up.
            dgvTranshipmentMovementList.DataSource = Nothing

            If dgvTranshipmentMovementList.DataSource Is Nothing Then
                dgvTranshipmentMovementList.DataSource = mbsTranshipmentMovements
                bnTranshipmentMovementList.BindingSource = mbsTranshipmentMovements
            End If

            If Not mbsTranshipmentMovements Is Nothing Then

                If mbsTranshipmentMovements.Count = 0 Then

                Else
                    LoadLastSavedColumns()
                End If
            End If
            dgvTranshipmentMovementList.Refresh()

        Catch mobjException As Exception
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & mobjException.Message & ". Error has been logged")
            ErrorDatabase.LogException(mobjException)
        End Try
    End Sub

    ''' <summary>
    ''' The status strip shows values given through the Display properties, so those must be set
    ''' before the form loads.
    ''' </summary>
    Private Sub frmTranshipmentMovementExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
    End Sub

    ''' <summary>
    ''' The first load happens on Shown, after Bind_Controls has set the dates, and mbolLoaded is
    ''' set only once it has finished.
    ''' </summary>
    Private Sub frmTranshipmentMovementExplorer_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        mstrCurrentNode = "TNPDEC"
        tviewTranshipmentDec_Select(mstrCurrentNode)
        mbolLoaded = True

    End Sub

    ''' <summary>
    ''' Call before the form is shown: Shown loads the first node with these dates. LoadTree adds
    ''' nodes without clearing, so a second call repeats the tree.
    ''' </summary>
    Public Sub Bind_Controls()
        LoadTree()
        All_Load_List_Choices()
        tviewTranshipment.ExpandAll()
        ToolStripProgressBar1.Visible = False
        DuplicateToolStripMenuItem.Enabled = True
        dtpDateTo.Value = DateTime.Now
        ' Both bounds carry the current time of day; opened at 10:00, the range runs from 10:00
        ' three days back to 10:00 now.
        dtpDateFrom.Value = DateTime.Now.AddDays(-3)
        ' The fields copy the picker values so the date checks in tviewTranshipmentDec_Select pass
        ' on the first load.
        mdteDateTo = dtpDateTo.Value
        mdteDateFrom = dtpDateFrom.Value
    End Sub

    Private Sub LoadTree()
        Dim mnodRoot, mnodChild As TreeNode

        ' The Duplicate task offers only Completed and Sent; Partly Completed declarations are not
        ' listed for duplication.
        If mstrTaskName = "Duplicate" Then
            mnodRoot = tviewTranshipment.Nodes.Add("TNPDEC")
            mnodChild = mnodRoot.Nodes.Add("Completed")
            mnodChild = mnodRoot.Nodes.Add("Sent")
        Else
            mnodRoot = tviewTranshipment.Nodes.Add("TNPDEC")
            mnodChild = mnodRoot.Nodes.Add("Partly Completed")
            mnodChild = mnodRoot.Nodes.Add("Completed")
            mnodChild = mnodRoot.Nodes.Add("Sent")
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripTranshipment.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ToggleFoldersVisible()
    End Sub

    ''' <summary>
    ''' Only the menu check marks change here; an unknown view falls back to Details.
    ''' </summary>
    Private Sub SetView(ByVal View As System.Windows.Forms.View)
        Dim Item As ToolStripMenuItem = Nothing
        Select Case View
            Case System.Windows.Forms.View.Details
                Item = DetailsToolStripMenuItem
            Case System.Windows.Forms.View.LargeIcon
                Item = LargeIconsToolStripMenuItem
            Case System.Windows.Forms.View.List
                Item = ListToolStripMenuItem
            Case System.Windows.Forms.View.SmallIcon
                Item = SmallIconsToolStripMenuItem
            Case System.Windows.Forms.View.Tile
                Item = TileToolStripMenuItem
            Case Else
                View = System.Windows.Forms.View.Details
                Item = DetailsToolStripMenuItem
        End Select
        ' Every drop-down item must be a ToolStripMenuItem, or the loop's cast throws.
        For Each MenuItem As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If MenuItem Is Item Then
                MenuItem.Checked = True
            Else
                MenuItem.Checked = False
            End If
        Next

    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.List)
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.Details)
    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.LargeIcon)
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.SmallIcon)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetView(System.Windows.Forms.View.Tile)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim OpenFile As New OpenFileDialog()
        Dim Fname As String
        OpenFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFile.Filter = "Text Files (*.txt)|*.txt"
        OpenFile.ShowDialog(Me)
        Fname = OpenFile.FileName
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim SaveFile As New SaveFileDialog()
        Dim Fname As String
        SaveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        SaveFile.Filter = "Text Files (*.txt)|*.txt"
        SaveFile.ShowDialog(Me)
        Fname = SaveFile.FileName

    End Sub

    Private Sub tviewTranshipment_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' The handler acts only when mbolTranshipmentClicked is set and clears it at once, so one
        ' click triggers one load.
        If mbolTranshipmentClicked = True Then
            mbolTranshipmentClicked = False
            tviewTranshipmentDec_Select(e.Node.Text)
        End If

    End Sub

    Public Sub tviewTranshipmentDec_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        ' Missing-date checks run before the range check, so one unset bound reports what is
        ' missing rather than a bad order. When both are unset they compare equal and fall to the
        ' last branch.
        If mdteDateTo = MinDate() And (mdteDateFrom <> MinDate()) Then
            MessageBox.Show("Please select 'Date To'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = MinDate() And (mdteDateTo <> MinDate()) Then
            MessageBox.Show("Please select 'Date From'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", _
                            "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = MinDate() And mdteDateTo = MinDate() Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        LoadTranshipmentMovement()
        Cursor = Cursors.Default
    End Sub

    Private Sub dgvTranshipmentMovementList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTranshipmentMovementList.Click
        ' Adding rows from the navigator is turned off once the grid is used; new declarations are
        ' not created from this list.
        bnTranshipmentMovementList.AddNewItem.Enabled = False
    End Sub

    Private Sub dgvTranshipmentMovementList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTranshipmentMovementList.DoubleClick, EditToolStripMenuItem1.Click

        ' Keep the node from before the status lookup below overwrites mstrCurrentNode, so the
        ' reload after editing can go back to it.
        Dim mstrTempCurrentNode As String = mstrCurrentNode

        Try

            Dim mobjModifiedTranshipment As frmTranshipmentMovementDeclaration

            bnTranshipmentMovementList.AddNewItem.Enabled = False

            ' In the Duplicate task a double-click or Edit duplicates the row instead of opening
            ' it, and Finally still runs.
            If mstrTaskName = "Duplicate" Then
                Call DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Exit Sub
            End If

            'check the status of the message
            Dim lstrMessageStatus As String = dgvTranshipmentMovementList.SelectedRows.Item(0).Cells("Message_Status").Value.ToString

            ' I, C and S map to the three tree nodes; any other status leaves mstrCurrentNode
            ' unchanged.
            If lstrMessageStatus = "I" Then
                mstrCurrentNode = "Partly Completed"
            ElseIf lstrMessageStatus = "C" Then
                mstrCurrentNode = "Completed"
            ElseIf lstrMessageStatus = "S" Then
                mstrCurrentNode = "Sent"
            End If

            ' Sent declarations are never opened for editing; Finally still runs on this exit.
            If mstrCurrentNode = "Sent" Then Exit Sub
            If mbsTranshipmentMovements.Current Is Nothing Then

            Else

                Dim mobjSelectedTranshipment As New QuareVel.UC.TranshipmentMovement

                ' The first grid column is taken as the record key, so the column order built for
                ' the grid must keep it first.
                mobjSelectedTranshipment.LoadRecord(dgvTranshipmentMovementList.SelectedRows.Item(0).Cells(0).Value, mstrCRNumber, mstrUserID, "TNPDEC")
                mobjCurrentTranshipment = mobjSelectedTranshipment
                mobjModifiedTranshipment = New frmTranshipmentMovementDeclaration(mobjCurrentTranshipment)

                mobjModifiedTranshipment.RecordType = "Edit"
                mobjModifiedTranshipment.CRNumber = tsStatusCRNumber.Text
                mobjModifiedTranshipment.UserID = tsStatusUserID.Text
                mobjModifiedTranshipment.MailboxID = tsStatusMailboxID.Text
                mobjModifiedTranshipment.Bind_Controls()

                ' The window blocks here until the declaration form closes; the reload below runs
                ' only after that.
                mobjModifiedTranshipment.ShowDialog()

                ' Clearing the grid source and every cached status list forces the reload below to
                ' read the store again, so the edits just made show up.
                dgvTranshipmentMovementList.DataSource = Nothing
                mbsTranshipmentMovements = Nothing
                mobjPartlyCompletedTranshipments = Nothing
                mobjCompletedTranshipments = Nothing
                mobjSentTranshipments = Nothing

                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here once its result is no longer needed.
                mobjModifiedTranshipment.Dispose()

                ' Reload the node that was current on entry, not the one picked from the row's
                ' status, so the user stays on the folder they opened from.
                Call tviewTranshipmentDec_Select(mstrTempCurrentNode)

            End If

        Catch mobjException As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvTranshipmentMovementList_DoubleClick: " & mobjException.Message & ". Error has been logged")

            ' The prompt-free event log is written only for administrators; the error database
            ' gets every exception.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(mobjException)
            End If

            ErrorDatabase.LogException(mobjException)
        Finally
            FlushMemory()
        End Try
    End Sub

End Class
