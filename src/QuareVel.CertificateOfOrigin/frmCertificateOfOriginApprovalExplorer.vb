Imports System.Data.SqlClient
Imports CalnoRix.Utilities.WindowsApplication
Imports CalnoRix.Utilities.XMLUtilities
Imports TradEConnectDC

#Region " Certificate Of Origin Approval Explorer "
Partial Public Class frmCertificateOfOriginApprovalExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents frmRptViewer As CalnoRix.Windows.Control.Base.frmReportViewer

#Region " Local Variables "
    ' Global variables for displaying the status, references, etc values that will be needed for processing this form.
    Private mstrCRNumber As String  ' Current CR Number of the user. This will be displayed in statusbar.
    Private mstrSearchOldValue As String = ""
    ''' <summary>
    ''' Declared with upper bound 1, so the array holds two elements, at indices 0 and 1.
    ''' </summary>
    Private mSearchFoundIndex(1) As Integer
    Private mstrUserID As String    ' Current UserID of the user. This will be displayed in statusbar.
    Private mstrMailboxID As String ' Current MailboxID of the user. This will be displayed in statusbar.
    Private mstrAccountType As String
    Private mobjMenu As New TradEConnectDC.MenuDC   ' Rights
    Private mbolListLoaded As Boolean
    Private mobjReportSearch As New COODCIColumns       ' Object used for manipulation of Search data
    ''' <summary>
    ''' MinDate marks a date that has not been chosen. The date checks in
    ''' tviewCertificateOfOrigin_Select test against it.
    ''' </summary>
    Private mdteDateFrom As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mstrCurrentNode As String

    Private mobjCertificateOfOrigins As QuareVel.UC.CertificateOfOrigins
    Private mobjCertificateOfOriginHeader As QuareVel.UC.Header
    Private mbsCertificateOfOrigins As BindingSource

    Private mstrTaskName As String

    Private mbolCertificateOfOriginApprovalClicked As Boolean
    Private mintWidth As Integer
    Private mintColumnCount As Integer
    Private mintCounter As Integer = 0
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Evaluated once, when the form is constructed.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    Private clExc As CalnoRix.Utilities.CalnoRixException

    Private mobjCurrentCertificateOfOrigin As QuareVel.UC.CertificateOfOriginApproval
    Private mobjAccount As TradEConnectUC.Account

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
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objCertificateOfOrigins As QuareVel.UC.CertificateOfOrigins)
        InitializeComponent()
        mobjCertificateOfOrigins = objCertificateOfOrigins
    End Sub

#Region "Public Variable"
    Property PermitCertificateOfOrigins() As QuareVel.UC.CertificateOfOrigins
        Get
            Return mobjCertificateOfOrigins
        End Get
        Set(ByVal value As QuareVel.UC.CertificateOfOrigins)
            mobjCertificateOfOrigins = value
        End Set
    End Property
    Property PermitCertificateOfOriginHeader() As QuareVel.UC.Header
        Get
            Return mobjCertificateOfOriginHeader
        End Get
        Set(ByVal value As QuareVel.UC.Header)
            mobjCertificateOfOriginHeader = value
        End Set
    End Property

    Property PermitBindingSourceCertificateOfOrigins() As BindingSource
        Get
            Return mbsCertificateOfOrigins
        End Get
        Set(ByVal value As BindingSource)
            mbsCertificateOfOrigins = value
        End Set
    End Property
    ' This function is used in other form to pass the values of the CR Number
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    ' This function is used in other form to pass the values of the UserID
    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    ' This function is used in other form to pass the values of the MailboxID
    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    ' This function is used in other form to pass the values of the Task Name
    Public WriteOnly Property TaskName() As String
        Set(ByVal Value As String)
            mstrTaskName = Value
        End Set
    End Property

    ' This function is used in other form to pass the values of the Account Type
    Public WriteOnly Property DisplayAccountType() As String
        Set(ByVal Value As String)
            mstrAccountType = Value
        End Set
    End Property

    Property MyReportSearch() As COODCIColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As COODCIColumns)
            mobjReportSearch = Value
        End Set
    End Property
#End Region

    Private Sub New_Load_List_Choices()
        Try
            'load the column properties of Certificate of Origin Approval
            If (dgvCertificateOfOriginList.DataSource Is Nothing) Then
                ' The data source and navigator are bound only when the grid has no data source
                ' yet. Later calls keep the existing binding.
                dgvCertificateOfOriginList.DataSource = mbsCertificateOfOrigins
                bnCertificateOfOriginList.BindingSource = mbsCertificateOfOrigins
            End If
            ' Columns are rebuilt on every call. The Job Number column must stay first because the
            ' duplicate handler reads cell 0.
            dgvCertificateOfOriginList.Columns.Clear()

            ' JOB NUMBER
            mcolJobNumber = New DataGridViewTextBoxColumn
            mcolJobNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolJobNumber.DataPropertyName = "HeaderJobNumber"
            mcolJobNumber.HeaderText = "Job Number"
            mcolJobNumber.Name = "JobNumber"
            mcolJobNumber.ReadOnly = True
            mcolJobNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolJobNumber)

            ' USER ID
            mcolUserID = New DataGridViewTextBoxColumn
            mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolUserID.DataPropertyName = "HeaderUserID"
            mcolUserID.HeaderText = "User ID"
            mcolUserID.Name = "UserID"
            mcolUserID.ReadOnly = True
            mcolUserID.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolUserID)

            ' MESSAGE TYPE
            mcolMessageType = New DataGridViewTextBoxColumn
            mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageType.DataPropertyName = "HeaderMessageType"
            mcolMessageType.HeaderText = "Message Type"
            mcolMessageType.Name = "MessageType"
            mcolMessageType.ReadOnly = True
            mcolMessageType.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolMessageType)

            ' DECLARATION TYPE
            mcolDeclarationType = New DataGridViewTextBoxColumn
            mcolDeclarationType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolDeclarationType.DataPropertyName = "HeaderDeclarationType"
            mcolDeclarationType.HeaderText = "Declaration Type"
            mcolDeclarationType.Name = "DeclarationType"
            mcolDeclarationType.ReadOnly = True
            mcolDeclarationType.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolDeclarationType)

            ' PREVIOUS PERMIT NUMBER
            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolPreviousPermitNumber.HeaderText = "Permit Number"
            mcolPreviousPermitNumber.Name = "PermitNumber"
            mcolPreviousPermitNumber.ReadOnly = True
            mcolPreviousPermitNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolPreviousPermitNumber)

            ' IMPORTER
            mcolImporter = New DataGridViewTextBoxColumn
            mcolImporter.DataPropertyName = "HeaderImporterName"
            mcolImporter.Width = 250
            mcolImporter.HeaderText = "Importer"
            mcolImporter.Name = "ImporterName"
            mcolImporter.ReadOnly = True
            mcolImporter.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolImporter)

            ' IN MAWBOUCROBL NUMBER
            mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolInMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInMAWBOUCROBLNumber.DataPropertyName = "HeaderInMAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.HeaderText = "In MAWBOUCROBL Number"
            mcolInMAWBOUCROBLNumber.Name = "In MAWBOUCROBLNumber"
            mcolInMAWBOUCROBLNumber.ReadOnly = True
            mcolInMAWBOUCROBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolInMAWBOUCROBLNumber)

            ' IN HAWBHUCRHBL NUMBER
            mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolInHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolInHAWBHUCRHBLNumber.DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.HeaderText = "In HAWBHUCRHBL Number"
            mcolInHAWBHUCRHBLNumber.Name = "In HAWBHUCRHBLNumber"
            mcolInHAWBHUCRHBLNumber.ReadOnly = True
            mcolInHAWBHUCRHBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolInHAWBHUCRHBLNumber)

            ' IN VESSEL / FLIGHT
            mcolInVesselFlight = New DataGridViewTextBoxColumn
            mcolInVesselFlight.DataPropertyName = "HeaderInVesselName"
            mcolInVesselFlight.Width = 200
            mcolInVesselFlight.HeaderText = "In Vessel / Flight"
            mcolInVesselFlight.Name = "In Vessel/Flight"
            mcolInVesselFlight.ReadOnly = True
            mcolInVesselFlight.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolInVesselFlight)

            ' EXPORTER
            mcolExporter = New DataGridViewTextBoxColumn
            mcolExporter.DataPropertyName = "HeaderExporterName"
            mcolExporter.Width = 250
            mcolExporter.HeaderText = "Exporter"
            mcolExporter.Name = "Exporter"
            mcolExporter.ReadOnly = True
            mcolExporter.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolExporter)

            ' OUT MAWBOUCROBL NUMBER
            mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            mcolOutMAWBOUCROBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutMAWBOUCROBLNumber.DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.HeaderText = "Out MAWBOUCROBL Number"
            mcolOutMAWBOUCROBLNumber.Name = "Out MAWBOUCROBLNumber"
            mcolOutMAWBOUCROBLNumber.ReadOnly = True
            mcolOutMAWBOUCROBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolOutMAWBOUCROBLNumber)

            ' OUT HAWBHUCRHBL NUMBER
            mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            mcolOutHAWBHUCRHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolOutHAWBHUCRHBLNumber.DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.HeaderText = "Out HAWBHUCRHBL Number"
            mcolOutHAWBHUCRHBLNumber.Name = "Out HAWBHUCRHBLNumber"
            mcolOutHAWBHUCRHBLNumber.ReadOnly = True
            mcolOutHAWBHUCRHBLNumber.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolOutHAWBHUCRHBLNumber)

            ' OUT VESSEL / FLIGHT
            mcolOutVesselFlight = New DataGridViewTextBoxColumn
            mcolOutVesselFlight.DataPropertyName = "HeaderOutVesselName"
            mcolOutVesselFlight.Width = 200
            mcolOutVesselFlight.HeaderText = "Out Vessel / Flight"
            mcolOutVesselFlight.Name = "Out Vessel/Flight"
            mcolOutVesselFlight.ReadOnly = True
            mcolOutVesselFlight.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolOutVesselFlight)

            ' MESSAGE STATUS
            mcolMessageStatus = New DataGridViewTextBoxColumn
            mcolMessageStatus.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageStatus.DataPropertyName = "TradeNetMessageStatus"
            mcolMessageStatus.HeaderText = "Message Status"
            mcolMessageStatus.Name = "MessageStatus"
            mcolMessageStatus.ReadOnly = True
            mcolMessageStatus.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolMessageStatus)

            'MESSAGE REFERENCE
            mcolMessageReference = New DataGridViewTextBoxColumn
            mcolMessageReference.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolMessageReference.DataPropertyName = "HeaderMessageReference"
            mcolMessageReference.HeaderText = "Message Reference"
            mcolMessageReference.Name = "MessageReference"
            mcolMessageReference.ReadOnly = True
            mcolMessageReference.SortMode = DataGridViewColumnSortMode.Automatic
            dgvCertificateOfOriginList.Columns.Add(mcolMessageReference)

            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub All_Load_List_Choices()

        ' Columns are cleared and the data source detached first. The check below is therefore
        ' always true, and the grid is bound again to the current binding source on every call.
        Call Me.dgvCertificateOfOriginList.Columns.Clear()
        Me.dgvCertificateOfOriginList.DataSource = Nothing
        'load the column properties of Certificate of Origin Approval
        If (dgvCertificateOfOriginList.DataSource Is Nothing) Then
            dgvCertificateOfOriginList.DataSource = mbsCertificateOfOrigins
            bnCertificateOfOriginList.BindingSource = mbsCertificateOfOrigins
        End If
        ' The saved column layout is applied only when the list has rows. With no binding source
        ' or an empty list, it is skipped.
        If Not mbsCertificateOfOrigins Is Nothing Then
            If mbsCertificateOfOrigins.Count <> 0 Then
                Call Me.LoadLastSavedColumns()
            End If
        End If
        Me.dgvCertificateOfOriginList.Refresh()
    End Sub

    Private Sub frmCertificateOfOriginExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Procedure to display the CR Number, UserID, Mailbox Id and the date
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        ' The implicit conversion formats today's date in the current culture. No time is shown
        ' because the time part is midnight.
        tsStatusDateFormat.Text = Now.Date
    End Sub

    Private Sub frmCertificateOfOriginApprovalExplorer_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Shown selects the root node text. Bind_Controls must have run before the form is shown;
        ' otherwise both dates are still MinDate, and only the 'Date From' and 'Date To' message
        ' appears.
        mstrCurrentNode = "COODCI"

        Call Me.tviewCertificateOfOrigin_Select(mstrCurrentNode)

        mbolListLoaded = True
    End Sub

    Public Sub Bind_Controls()
        Call Me.LoadTree()
        Call Me.All_Load_List_Choices()
        Call Me.tviewCertificateOfOrigin.ExpandAll()
        Me.ToolStripProgressBar1.Visible = False
        ' Date From is set exactly three days (72 hours) before Date To, with the same time of
        ' day. Both values are then copied into the fields the date checks read.
        Me.dtpDateTo.Value = Date.Now()
        Me.dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = Me.dtpDateTo.Value
        mdteDateFrom = Me.dtpDateFrom.Value
        Me.DuplicateToolStripMenuItem.Enabled = True

        ' In the Duplicate task, New is disabled while Duplicate stays enabled.
        If mstrTaskName = "Duplicate" Then
            NewToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub LoadTree()

        ' Both task modes build the same tree: a "COODCI" root with one "Received" child. The root
        ' text is what the Shown handler selects.
        If mstrTaskName = "Duplicate" Then
            'declaration of variables
            Dim All As TreeNode
            Dim Received As TreeNode

            All = tviewCertificateOfOrigin.Nodes.Add("COODCI")
            Received = All.Nodes.Add("Received")
        Else
            'declaration of variables
            Dim All As TreeNode
            Dim Received As TreeNode

            All = tviewCertificateOfOrigin.Nodes.Add("COODCI")
            Received = All.Nodes.Add("Received")
        End If

    End Sub

    ''' <summary>
    ''' Application.Exit closes every open form of the application, not just this one.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripCertificateOfOrigin.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleFoldersVisible()
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        ' The folder panel is collapsed whenever the menu item is unchecked, and the toolbar
        ' button follows the menu item.
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked

    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call ToggleFoldersVisible()
    End Sub

    Private Sub SetView(ByVal View As View)
        Dim menu As ToolStripMenuItem = Nothing

        Select Case View
            Case View.Details : menu = DetailsToolStripMenuItem
            Case View.LargeIcon : menu = LargeIconsToolStripMenuItem
            Case View.List : menu = ListToolStripMenuItem
            Case View.SmallIcon : menu = SmallIconsToolStripMenuItem
            Case View.Tile : menu = TileToolStripMenuItem
            ' Any other View value falls back to Details. Only the check marks change here.
            Case Else
                View = View.Details
                menu = DetailsToolStripMenuItem
        End Select

        ' Every drop-down item must be a ToolStripMenuItem. A separator in the list would raise an
        ' InvalidCastException in this loop.
        For Each item As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If item Is menu Then
                item.Checked = True
            Else
                item.Checked = False
            End If
        Next
    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call SetView(View.List)
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call SetView(View.Details)
    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call SetView(View.LargeIcon)
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call SetView(View.SmallIcon)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call SetView(View.Tile)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strFilename As String
        With New OpenFileDialog
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            .Filter = "Text Files (*.txt)|*.txt"

            .ShowDialog(Me)

            strFilename = .FileName

        End With
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strFilename As String
        With New SaveFileDialog
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            .Filter = "Text Files (*.txt)|*.txt"

            .ShowDialog(Me)

            strFilename = .FileName
        End With
    End Sub

    Private Sub tviewCertificateOfOrigin_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' The approval flag is cleared before the list reloads for the chosen node.
        mbolCertificateOfOriginApprovalClicked = False
        Call Me.tviewCertificateOfOrigin_Select(e.Node.Text)
    End Sub

    Public Sub tviewCertificateOfOrigin_Select(ByVal tvSelectedText As String)
        Dim bolShowButton As Boolean = False
        mstrCurrentNode = tvSelectedText

        ' The checks run in this order: a single missing date first, then the range order, then
        ' both missing. Two dates both left at MinDate pass the order check because they are
        ' equal, and are caught by the last check. The checks read mdteDateFrom and mdteDateTo,
        ' not the date pickers. For example, Bind_Controls sets From three days before To, so all
        ' four checks pass.
        If mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "Certificate of Origin Approval", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate And mdteDateTo <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "Certificate of Origin Approval", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Certificate of Origin Approval", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate And mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Certificate of Origin Approval", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' Delete rights are looked up again on every node selection, using the account type.
            ' Without the right, the menu item is disabled and the navigator's delete button is
            ' hidden.
            bolShowButton = mobjMenu.GetRightForDelete(mstrAccountType, "Delete - Certificate of Origin Permit")

            If bolShowButton = False Then
                DeleteToolStripMenuItem.Enabled = False
                BindingNavigatorDeleteItem.Visible = False
            Else
                DeleteToolStripMenuItem.Enabled = True
                BindingNavigatorDeleteItem.Visible = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
        DuplicateToolStripMenuItem.Enabled = True
        Me.Load_CertificateOfOriginApproval()
        ' The cursor is reset only when all date checks pass. An early Exit Sub leaves it as it
        ' was.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub dgvCertificateOfOriginList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCertificateOfOriginList.Click
        ' Clicking the grid disables the navigator's add button.
        bnCertificateOfOriginList.AddNewItem.Enabled = False
    End Sub

    Private Sub dgvCertificateOfOriginList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCertificateOfOriginList.DoubleClick
        Try
            ' A double-click only acts in the Duplicate task, where it duplicates the current row.
            ' In other tasks it does nothing.
            If mstrTaskName = "Duplicate" Then
                DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at dgvCertificateOfOriginList_DoubleClick: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DuplicateToolStripMenuItem.Click
        ' Used as the module name in the error message below.
        Const mstrModule As String = "DuplicateToolStripMenuItem_Click"
        Try
            Dim objCurrentCertificateOfOriginApproval As QuareVel.UC.CertificateOfOriginApproval
            Dim objNewCertificateOfOrigin As QuareVel.UC.CertificateOfOrigin
            Dim strOriginalJobNumber As String
            Dim strNewJobNumber As String
            Dim frm As frmCertificateOfOriginDeclaration
            Dim bolDuplicate As Boolean
            Dim intBindingPosition As Integer = 0
            Dim strDisplayJobNumber As String
            ' With no current record, for example an empty list, the handler does nothing.
            If Not mbsCertificateOfOrigins.Current Is Nothing Then

                objCurrentCertificateOfOriginApproval = New QuareVel.UC.CertificateOfOriginApproval
                ' The job number is read from cell 0 of the first selected row. That cell holds
                ' the job number only while the Job Number column built in New_Load_List_Choices
                ' stays first. With no selected row, SelectedRows(0) throws, and the Catch below
                ' shows and logs the error.
                objCurrentCertificateOfOriginApproval.LoadRecord(CStr(dgvCertificateOfOriginList.SelectedRows(0).Cells(0).Value), mstrCRNumber, mstrUserID, "COODCI")

                mobjCurrentCertificateOfOrigin = objCurrentCertificateOfOriginApproval
                strOriginalJobNumber = mobjCurrentCertificateOfOrigin.Header.JobNumber

                ' The account is looked up from the status bar user ID text, which the Load
                ' handler fills from mstrUserID. DisplayUserID must therefore be set before the
                ' form loads.
                If mobjAccount Is Nothing Then
                    mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                    mobjAccount.LoadRecord()
                End If

                'To handle repeated duplicate
                If bolDuplicate = False Then
                    ' bolDuplicate is a local that starts False on every entry, including the
                    ' repeat call further down. So these lines run on each pass and capture the
                    ' job number and binding position of the record being duplicated.
                    strDisplayJobNumber = strOriginalJobNumber
                    intBindingPosition = mbsCertificateOfOrigins.Position
                End If

                If Not mobjAccount Is Nothing Then
                    ' The exception is handled by this method's own Catch, which shows the message
                    ' and logs it. No copy is made.
                    If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                        clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                        Throw clExc
                    End If
                End If

                ' The new job number is created only after the sequence check above, so an account
                ' with no sequence type never reaches this call.
                strNewJobNumber = CreateNewJobNumber()

                objNewCertificateOfOrigin = mobjCurrentCertificateOfOrigin.DuplicateRecord(strNewJobNumber, mstrCRNumber, mstrUserID)

                ' The copy keeps the source job number as its message reference, linking it back
                ' to the declaration it came from.
                objNewCertificateOfOrigin.Header.MessageReference = strOriginalJobNumber

                'Declaration message type should be enabled and updated at duplictation
                objNewCertificateOfOrigin.TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate

                frm = New frmCertificateOfOriginDeclaration(objNewCertificateOfOrigin)
                ' The copy is opened with record type "New". RecordType and the user fields are
                ' all set before Bind_Controls and ShowDialog run.
                frm.RecordType = "New"
                With frm
                    .CRNumber = tsStatusCRNumber.Text
                    .UserID = tsStatusUserID.Text
                    .MailboxID = tsStatusMailboxID.Text
                    .Bind_Controls()
                    .ShowDialog()
                End With

                ' The audit trail is written once the dialog closes, whatever was done in it. It
                ' records both the source and the new job number under the account's CR number and
                ' user ID, not the form's fields.
                With New CalnoRix.Reports.Reports
                    Call .Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "COODCI", "Selected COODCI References : " & strOriginalJobNumber)
                    Call .Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "COODCI", "Duplicate COODCI Declaration : " & strNewJobNumber)
                End With

                ' Answering Yes re-enters this handler, so each further copy adds a nested call.
                ' The outer call resumes only after the inner ones finish. The binding position
                ' captured before the dialog is restored first, and mobjAccount is cleared so the
                ' next pass loads the account again.
                If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strDisplayJobNumber & "?", "Duplicate", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    bolDuplicate = True
                    mbsCertificateOfOrigins.Position = intBindingPosition
                    objCurrentCertificateOfOriginApproval = Nothing
                    mobjCurrentCertificateOfOrigin = Nothing
                    objNewCertificateOfOrigin = Nothing
                    mobjAccount = Nothing
                    frm.Dispose()
                    Call Me.FlushMemory()
                    DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Else
                    objCurrentCertificateOfOriginApproval = Nothing
                    mobjCurrentCertificateOfOrigin = Nothing
                    objNewCertificateOfOrigin = Nothing
                    mobjAccount = Nothing
                    frm.Dispose()
                    Call Me.FlushMemory()
                End If
                ' These resets run after any nested call has returned. They only affect this
                ' call's own locals.
                strDisplayJobNumber = ""
                intBindingPosition = 0
                bolDuplicate = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at " & mstrModule & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Finally runs on every exit, including after a caught error. So FlushMemory runs here
            ' again even after the call in either branch above.
            Call Me.FlushMemory()
        End Try
    End Sub

End Class


#End Region
