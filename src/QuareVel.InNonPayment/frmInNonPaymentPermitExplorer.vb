Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.SalesOrder
Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.Payment.Business.Rules
Imports QuareVel.NonPayment.Business.Rules
Imports QuareVel.Business.Rules
Imports TradEConnectUC
Imports TradEConnectDC
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base.Others
Imports CreateXML

Imports CalnoRix.Reports

Partial Public Class frmInNonPaymentPermitExplorer

#Region "Inherits"

    'In Non Payment
    Inherits System.Windows.Forms.Form

#End Region 'Inherits

#Region "Fields"

    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    Private mbolListLoaded As Boolean
    Private WithEvents frmRptViewer As frmReportViewer
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    Private WithEvents mbsInNonPayments As BindingSource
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
    Private mcolMessageReference As DataGridViewTextBoxColumn
    Public mobjCurrentInNonPayment As QuareVel.UC.InNonPayment

    Public mobjReportSearch As New DecColumns
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate()
    Private mdteDateTo As Date = CalnoRixConstant.MinDate()
    Private mbolContinueDuplicate As Boolean = False
    Private strOriginalJobRef As String = ""
    Private strOldValue As String = ""
    ''' <summary>
    ''' Upper bound 1, so the array has two elements.
    ''' </summary>
    Private FoundIndex(1) As Integer
    Private IntCounter As Integer = 0

    Private mstrErrorMessage As String = ""
    Private mobjDc As New TradEConnectDC.MenuDC
    Private mbolLoaded As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The form keeps the caller's DecColumns object, so changes made through MyReportSearch are
    ''' visible to the caller.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DecColumns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub

#End Region 'Fields

#Region "Properties"

    Public Property PermitBindingSourceInNonPayments() As BindingSource
        Get
            Return mbsInNonPayments
        End Get
        Set(ByVal value As BindingSource)
            mbsInNonPayments = value
        End Set
    End Property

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

    Public WriteOnly Property TaskName() As String
        Set(ByVal Value As String)
            mstrTaskName = Value
        End Set
    End Property


    Public WriteOnly Property DisplayAccountType() As String
        Set(ByVal Value As String)
            mstrAccountType = Value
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

#End Region 'Properties

#Region "Methods"

    Private Sub New_Load_List_Choices()
        Try
            ' The binding source is attached only once. Columns are always cleared and rebuilt, so
            ' calling this again does not duplicate them.
            If dgvInNonPaymentList.DataSource Is Nothing Then
                dgvInNonPaymentList.DataSource = mbsInNonPayments
                bnInNonPaymentList.BindingSource = mbsInNonPayments
            End If
            dgvInNonPaymentList.Columns.Clear()
            mcolJobNumber = New DataGridViewTextBoxColumn
            With mcolJobNumber
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderJobNumber"
                .HeaderText = "Job Number"
                .Name = "JobNumber"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolJobNumber)

            mcolUserID = New DataGridViewTextBoxColumn
            With mcolUserID
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderUserID"
                .HeaderText = "User ID"
                .Name = "UserID"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolUserID)


            mcolMessageType = New DataGridViewTextBoxColumn
            With mcolMessageType
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderMessageType"
                .HeaderText = "Message Type"
                .Name = "MessageType"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolMessageType)

            mcolDeclarationType = New DataGridViewTextBoxColumn
            With mcolDeclarationType
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderDeclarationType"
                .HeaderText = "Declaration Type"
                .Name = "DeclarationType"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolDeclarationType)

            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn
            With mcolPreviousPermitNumber
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderPermitNumber"
                .HeaderText = "Permit Number"
                .Name = "PermitNumber"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolPreviousPermitNumber)

            mcolSupplierManufacturerName = New DataGridViewTextBoxColumn
            With mcolSupplierManufacturerName
                .Width = 250
                .DataPropertyName = "HeaderSupplierManufacturerName"
                .HeaderText = "Supplier ManufacturerName"
                .Name = "SupplierManufacturerName"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolSupplierManufacturerName)

            mcolImporter = New DataGridViewTextBoxColumn
            With mcolImporter
                .Width = 250
                .DataPropertyName = "HeaderImporterName"
                .HeaderText = "Importer"
                .Name = "Importer"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolImporter)

            mcolInMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            With mcolInMAWBOUCROBLNumber
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderInMAWBOUCROBLNumber"
                .HeaderText = "In MAWBOUCROBL Number"
                .Name = "In MAWBOUCROBLNumber"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolInMAWBOUCROBLNumber)

            mcolInHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            With mcolInHAWBHUCRHBLNumber
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderInHAWBHUCRHBLNumber"
                .HeaderText = "In HAWBHUCRHBL Number"
                .Name = "In HAWBHUCRHBLNumber"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolInHAWBHUCRHBLNumber)


            mcolInVesselFlight = New DataGridViewTextBoxColumn
            With mcolInVesselFlight
                .Width = 200
                .DataPropertyName = "HeaderInVesselName"
                .HeaderText = "In Vessel / Flight"
                .Name = "In Vessel/Flight"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolInVesselFlight)

            mcolExporter = New DataGridViewTextBoxColumn
            With mcolExporter
                .Width = 250
                .DataPropertyName = "HeaderExporterName"
                .HeaderText = "Exporter"
                .Name = "Exporter"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolExporter)


            mcolOutMAWBOUCROBLNumber = New DataGridViewTextBoxColumn
            With mcolOutMAWBOUCROBLNumber
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderOutMAWBOUCROBLNumber"
                .HeaderText = "Out MAWBOUCROBL Number"
                .Name = "Out MAWBOUCROBL Number"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolOutMAWBOUCROBLNumber)

            mcolOutHAWBHUCRHBLNumber = New DataGridViewTextBoxColumn
            With mcolOutHAWBHUCRHBLNumber
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderOutHAWBHUCRHBLNumber"
                .HeaderText = "Out HAWBUCROBLNumber"
                ' Column lookups by Name must match these strings exactly, including spaces and
                ' the trailing space here.
                .Name = "OutHAWBUCROBL Number "
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolOutHAWBHUCRHBLNumber)

            mcolOutVesselFlight = New DataGridViewTextBoxColumn
            With mcolOutVesselFlight
                .Width = 200
                .DataPropertyName = "HeaderOutVesselName"
                .HeaderText = "Out Vessel / Flight"
                .Name = "Out Vessel/Flight"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolOutVesselFlight)

            mcolMessageReference = New DataGridViewTextBoxColumn
            With mcolMessageReference
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "HeaderMessageReference"
                .HeaderText = "Message Reference"
                .Name = "MessageReference"
                .ReadOnly = True
            End With
            Me.dgvInNonPaymentList.Columns.Add(mcolMessageReference)

            mbolListLoaded = True
        Catch ex As Exception

            Throw ex
        End Try


    End Sub

    Private Sub All_Load_List_Choices()
        Me.dgvInNonPaymentList.Columns.Clear()

        ' Clearing DataSource first forces the grid to rebind, so the following test is always
        ' true.
        Me.dgvInNonPaymentList.DataSource = Nothing
        If dgvInNonPaymentList.DataSource Is Nothing Then
            dgvInNonPaymentList.DataSource = mbsInNonPayments
            bnInNonPaymentList.BindingSource = mbsInNonPayments
        End If
        ' Saved column layout is restored only when the list has rows. An empty list is left with
        ' no columns.
        If mbsInNonPayments IsNot Nothing Then
            If Not mbsInNonPayments.Count = 0 Then
                LoadLastSavedColumns()
            End If
        End If
        dgvInNonPaymentList.Refresh()
    End Sub

    Private Sub frmInNonPaymentExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' These fields come from the write-only properties, which must be set before Load to show
        ' here.
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = CStr(Date.Now)
    End Sub

    Private Sub frmInNonPaymentPermitExplorer_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' "INPPMT" is the root node text added by LoadTree and the message type used for loading
        ' records and the audit trail.
        mstrCurrentNode = "INPPMT"
        tviewInNonPayment_Select(mstrCurrentNode)
        mbolLoaded = True
    End Sub

    Private Sub LoadTree()

        If mstrTaskName = "Duplicate" Then
            Dim tnParent As TreeNode = tviewInNonPayment.Nodes.Add("INPPMT")
            Dim tnReceived As TreeNode = tnParent.Nodes.Add("Received")

        Else
            Dim tnParent As TreeNode = tviewInNonPayment.Nodes.Add("INPPMT")
            Dim tnReceived As TreeNode = tnParent.Nodes.Add("Received")
        End If

    End Sub


    ''' <summary>
    ''' Must run before the form is shown. Otherwise both dates stay at MinDate and the Shown
    ''' handler stops at the date check without loading the list.
    ''' </summary>
    Public Sub Bind_Controls()
        LoadTree()
        All_Load_List_Choices()
        tviewInNonPayment.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        ' Default range is a three-day lookback ending now. Both values keep the current time of
        ' day.
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
        DuplicateToolStripMenuItem.Enabled = True
        ' In Duplicate mode, new declarations cannot be started from this window.
        If mstrTaskName = "Duplicate" Then 'hide new when duplicate
            NewToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Ends the whole application, not only this window.
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripInNonPayment.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleFoldersVisible()
        ' The menu item holds the state. The button and the folder pane follow it.
        FoldersToolStripMenuItem.Checked = Not FoldersToolStripMenuItem.Checked
        FoldersToolStripButton.Checked = FoldersToolStripMenuItem.Checked
        SplitContainer.Panel1Collapsed = Not FoldersToolStripMenuItem.Checked
    End Sub

    Private Sub FoldersToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ToggleFoldersVisible()
    End Sub

    Private Sub FoldersToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        ToggleFoldersVisible()
    End Sub

    Private Sub SetView(ByVal View As View)

        Dim S As ToolStripMenuItem = Nothing

        Select Case View

            Case Windows.Forms.View.Details
                S = DetailsToolStripMenuItem

            Case Windows.Forms.View.LargeIcon
                S = LargeIconsToolStripMenuItem

            Case Windows.Forms.View.List
                S = ListToolStripMenuItem

            Case Windows.Forms.View.SmallIcon
                S = SmallIconsToolStripMenuItem

            Case Windows.Forms.View.Tile
                S = TileToolStripMenuItem

            ' Any other view falls back to Details.
            Case Else
                View = Windows.Forms.View.Details
                S = DetailsToolStripMenuItem

        End Select

        ' Only the check marks change. Every drop-down item must be a ToolStripMenuItem or the
        ' cast in this loop fails.
        For Each M As ToolStripMenuItem In ListViewToolStripButton.DropDownItems
            If M Is S Then
                M.Checked = True
            Else
                M.Checked = False
            End If
        Next
    End Sub

    Private Sub ListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        SetView(View.List)
    End Sub

    Private Sub DetailsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        SetView(View.Details)
    End Sub

    Private Sub LargeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        SetView(View.LargeIcon)
    End Sub

    Private Sub SmallIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        SetView(View.SmallIcon)
    End Sub

    Private Sub TileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        SetView(View.Tile)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As New OpenFileDialog
        dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dlg.Filter = "Text Files (*.txt)|*.txt"
        dlg.ShowDialog(Me)
        Dim filename As String = dlg.FileName

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As New SaveFileDialog
        dlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        dlg.Filter = "Text Files (*.txt)|*.txt"
        dlg.ShowDialog(Me)
        Dim filename As String = dlg.FileName
    End Sub

    Private Sub tviewInPayment_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        mbolINPPMTClicked = False
        tviewInNonPayment_Select(e.Node.Text)
    End Sub

    Public Sub tviewInNonPayment_Select(ByVal tvSelectedText As String)

        Dim blnRight As Boolean = False
        mstrCurrentNode = tvSelectedText

        ' The order of these checks matters. With only From set, To is MinDate and would also fail
        ' the To < From test, so the missing-value messages must come first. The both-unset case
        ' is reached only because MinDate < MinDate is false.
        If mdteDateTo = CalnoRixConstant.MinDate() And mdteDateFrom <> CalnoRixConstant.MinDate() Then
            MessageBox.Show("Please select 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate() And mdteDateTo <> CalnoRixConstant.MinDate() Then
            MessageBox.Show("Please select 'Date From'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate() And mdteDateTo = CalnoRixConstant.MinDate() Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        Try
            ' Delete rights are looked up again on every node selection, and both the menu item
            ' and the navigator button follow the result.
            blnRight = mobjDc.GetRightForDelete(mstrAccountType, "Delete - In Non Payment Permit/Update Permit")
            If blnRight = False Then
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

        LoadInNonPaymentPermitRecords()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub dgvInNonPaymentList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles dgvInNonPaymentList.Click
        ' Adding rows from the navigator is turned off once the grid is clicked.
        bnInNonPaymentList.AddNewItem.Enabled = False
    End Sub

    Private Sub dgvInNonPaymentList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvInNonPaymentList.DoubleClick
        Try
            ' Double-click acts only in Duplicate mode and then behaves like the Duplicate menu
            ' item.
            If mstrTaskName = "Duplicate" Then
                DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at dgvInNonPaymentList_DoubleClick: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DuplicateToolStripMenuItem.Click
        Dim NewIndex2 As Integer
        Dim Duplicated As QuareVel.UC.InNonPayment
        Dim Original As QuareVel.UC.InNonPayment

        Dim strNewJobNumber As String = ""
        Dim strOldJobNumber As String = ""

        Dim frmDeclaration As frmInNonPaymentDeclaration
        Dim myReport As Reports

        Try
            If mbsInNonPayments.Current IsNot Nothing Then


                Original = New QuareVel.UC.InNonPayment
                ' Reads the job number from the first cell of the first selected row. If no row is
                ' selected, this throws and the handler below shows and logs the error.
                Original.LoadRecord(CStr(dgvInNonPaymentList.SelectedRows(0).Cells(0).Value), mstrCRNumber, mstrUserID, "INPPMT")

                mobjCurrentInNonPayment = Original
                strOldJobNumber = mobjCurrentInNonPayment.Header.JobNumber

                ' mbolContinueDuplicate is False only on the first pass of a duplicate chain. The source job
                ' reference and list position are captured then and kept through every recursive
                ' pass, so the prompt below always names the first job.
                If mbolContinueDuplicate = False Then
                    strOriginalJobRef = strOldJobNumber
                    mintDuplicatePosition = Me.mbsInNonPayments.Position
                End If

                If mobjAccount Is Nothing Then
                    mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                    mobjAccount.LoadRecord()
                End If

                ' Checked on the freshly loaded account so the duplicate stops before any sequence
                ' number is read or updated.
                If mobjAccount IsNot Nothing AndAlso Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw clExc
                End If

                strNewJobNumber = CreateNewJobNumber()

                Duplicated = mobjCurrentInNonPayment.DuplicateRecord(strNewJobNumber, mstrCRNumber, mstrUserID)

                ' Points the copy back at the job it was duplicated from.
                Duplicated.Header.MessageReference = strOldJobNumber
                ' Clears the received date so the copy does not carry the source's receipt date.
                Duplicated.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate()
                If Duplicated.CargoTransportEquipments.Count <> 0 Then
                    For intcnt As Integer = 0 To Duplicated.CargoTransportEquipments.Count - 1
                        ' Size/type code is cleared on every equipment row of the copy.
                        Duplicated.CargoTransportEquipments.Item(intcnt).SizeTypeCode = String.Empty
                    Next
                End If

                frmDeclaration = New frmInNonPaymentDeclaration(Duplicated)
                frmDeclaration.RecordType = "New"
                frmDeclaration.CRNumber = tsStatusCRNumber.Text
                frmDeclaration.UserID = tsStatusUserID.Text
                frmDeclaration.MailboxID = tsStatusMailboxID.Text

                frmDeclaration.Bind_Controls()
                ' Blocks until the declaration window closes. The audit entries below are written
                ' whether or not the user saved the copy.
                frmDeclaration.ShowDialog()

                myReport = New Reports
                ' Two entries, in this order: the source job, then the new job number.
                myReport.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "INPPMT", "Selected INPPMT References : " & strOldJobNumber)
                myReport.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "INPPMT", "Duplicate INPPMT Declaration : " & strNewJobNumber)
                myReport = Nothing
                ' Yes restores the list to the first job's row, drops the cached account so it
                ' reloads, and re-enters this handler. The resets below run only after that whole
                ' chain returns.
                If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strOriginalJobRef & "?", "Duplicate", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    mbolContinueDuplicate = True
                    mbsInNonPayments.Position = mintDuplicatePosition
                    Original = Nothing
                    mobjAccount = Nothing
                    mobjCurrentInNonPayment = Nothing
                    Duplicated = Nothing
                    frmDeclaration.Dispose()
                    FlushMemory()
                    DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Else
                    Original = Nothing
                    mobjCurrentInNonPayment = Nothing
                    Duplicated = Nothing
                    mobjAccount = Nothing
                    frmDeclaration.Dispose()
                    FlushMemory()
                End If
                ' Clears the chain state so the next duplicate starts fresh with mbolContinueDuplicate False.
                strOriginalJobRef = ""
                mintDuplicatePosition = 0
                mbolContinueDuplicate = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Function CreateNewJobNumber() As String

        Dim clExc As CalnoRixException
        Dim intNewSequence As Integer = 0
        Dim objSeqNo As TradEConnectUC.SequenceNumber
        Dim strSeqNo As String = ""
        Dim strCurrentDate As String = ""
        Dim strNewJobNumber As String = ""

        Try
            If mobjAccount IsNot Nothing AndAlso Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw clExc
            End If

            ' mobjAccount must already be loaded. DuplicateToolStripMenuItem_Click loads it before
            ' calling here.
            objSeqNo = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)

            objSeqNo.LoadRecord()
            ' The sequence restarts each day. On the first call of a new day the stored date moves
            ' to today and the start value itself is used, not start + 1. Later calls that day use
            ' the stored value + 1. Equality holds only if the stored date has no time part.
            If objSeqNo.PermitSequenceDate = Date.Now.Date Then
                intNewSequence = objSeqNo.PermitSequence + 1
            Else
                objSeqNo.PermitSequenceDate = Date.Now.Date
                intNewSequence = objSeqNo.PermitStartSequence
            End If
            If intNewSequence > objSeqNo.PermitEndSequence Then
                clExc = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw clExc
            End If
            strCurrentDate = StringFormatDateNow()

            ' Pads the sequence to four digits, e.g. 7 becomes "0007" and 123 becomes "0123". A
            ' sequence of five or more digits matches no case, so strSeqNo stays empty and the
            ' length check below rejects the number.
            Select Case Len(intNewSequence.ToString)
                Case 1
                    strSeqNo = "000" & intNewSequence.ToString
                Case 2
                    strSeqNo = "00" & intNewSequence.ToString
                Case 3
                    strSeqNo = "0" & intNewSequence.ToString
                Case 4
                    strSeqNo = intNewSequence.ToString
            End Select

            strNewJobNumber = strCurrentDate & strSeqNo

            ' The job number must be exactly 12 characters, so with a four-digit sequence the date
            ' part must be 8 characters. A date string of any other length, or an empty sequence,
            ' throws here.
            If Len(strNewJobNumber.Trim) <> 12 Then
                clExc = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw clExc
            End If

            ' The sequence is saved only after the number passes the length check, so a rejected
            ' number does not use up a sequence value.
            objSeqNo.PermitSequence = intNewSequence
            objSeqNo.Update()
        Catch ex As Exception
            Throw ex
        Finally
            ' Locals are cleared in every path. strNewJobNumber is kept for the return.
            objSeqNo = Nothing
            intNewSequence = Nothing
            strSeqNo = Nothing
            strCurrentDate = Nothing
            clExc = Nothing
        End Try

        Return strNewJobNumber

    End Function

#End Region 'Methods

End Class
