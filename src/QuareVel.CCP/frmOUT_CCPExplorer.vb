Imports QuareVel.UC
Imports System.ComponentModel
Imports CalnoRix.Windows.Control.Base
Imports System.IO.StringWriter
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Xml.Serialization
Imports CreateXML
Imports System.IO.File
Imports TradeConnectUC
Partial Public Class frmOUT_CCPExplorer
    Inherits Form

    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    Private mobjReportSearch As New OUTDecColumns
    Friend WithEvents tsbSelectColumns As ToolStripMenuItem
    Friend WithEvents PnlOUTDecColumns1 As pnlOUTDecColumns
    Private WithEvents mfrmCCP As frmReportViewer
    Private WithEvents mbsCCP As BindingSource
    ''' <summary>
    ''' MinDate stands for "no date chosen"; tviewCCP_Select rejects a search while either end is
    ''' still MinDate.
    ''' </summary>
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRixConstant.MinDate
    Private mboltvCCPClicked As Boolean = False
    Dim strOldValue As String = ""
    ''' <summary>
    ''' Indices run 0 through 2000, giving 2001 slots.
    ''' </summary>
    Dim FoundIndex(2000) As Integer
    Dim IntCounter As Integer = 0
    Private mcolViewOptions As DataGridViewImageColumn
    Private mstrErrorMessage As String = ""
    Private mbolLoaded As Boolean = False
    Private mstrCRNumber, mstrUserID As String

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub New(ByRef objReportSearch As OUTDecColumns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub

    ''' <summary>
    ''' Setting this does not rebind the grid; the binding happens in the list-choice methods.
    ''' </summary>
    Public Property PermitBindingSourceInPaymentPermits() As BindingSource
        Get
            Return mbsCCP
        End Get
        Set(ByVal value As BindingSource)
            mbsCCP = value
        End Set
    End Property
    ''' <summary>
    ''' This is only read in the Load handler, so a value set after Load does not reach the status
    ''' bar.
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

    Public Property MyReportSearch() As OUTDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As OUTDecColumns)
            mobjReportSearch = value
        End Set
    End Property
#Region "Format Data Given"
    Private Sub New_Load_List_Choices()
        Try
            ' The grid and navigator are bound only the first time, when no data source is set
            ' yet.
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP
                bnCCPList.BindingSource = mbsCCP
            End If
            
            ' Columns are cleared first so that calling this again does not add duplicate columns.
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

            ' This field is reassigned for the Previous Permit Number column further down. After
            ' this method it refers to that later column, while this column stays in the grid.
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

            mbolListLoaded = True

            ' Saved column settings are applied only when there are rows to show.
            If mbsCCP IsNot Nothing AndAlso mbsCCP.Count <> 0 Then
                LoadLastSavedColumns()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub All_Load_List_Choices()
        Try
            dgvCCPList.Columns.Clear()
            ' Clearing the source makes the If below always true, so the grid always rebinds to
            ' the current mbsCCP, even when it is the same object as before.
            dgvCCPList.DataSource = Nothing
            If dgvCCPList.DataSource Is Nothing Then
                dgvCCPList.DataSource = mbsCCP
                bnCCPList.BindingSource = mbsCCP
            End If
            If Not mbsCCP Is Nothing AndAlso mbsCCP.Count <> 0 Then
                LoadLastSavedColumns()
            End If
            dgvCCPList.Refresh()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at All_Load_List_Choices: " & ex.Message & ". Error has been logged")
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region "Load Data"
    Sub Bind_Controls()
        Try
            All_Load_List_Choices()

            ToolStripProgressBar1.Visible = False
            ' The default range runs from three days before now up to now; both ends include the
            ' current time of day. The fields are copied from the pickers afterwards, so they hold
            ' the values that filter the list.
            dtpDateTo.Value = DateTime.Now
            dtpDateFrom.Value = Date.Now.AddDays(-3)
            mdteDateTo = dtpDateTo.Value
            mdteDateFrom = dtpDateFrom.Value
        Catch ex As Exception
            Throw ex

        End Try

    End Sub
#End Region


#Region "Outward New Permit Form Controls"
#Region "Form Controls"
    ''' <summary>
    ''' DisplayCRNumber and DisplayUserID are read here, so they must be set before the form loads.
    ''' </summary>
    Private Sub frmCCPExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        LoadTree()
        tviewCCP.ExpandAll()
    End Sub
    Private mstrItemMenuSelect As String
    ''' <summary>
    ''' The initial list loads only once the window is visible, and mbolLoaded becomes True only
    ''' after that first load.
    ''' </summary>
    Private Sub frmOUT_CCPExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        mstrItemMenuSelect = "Received CCPs"
        tviewCCP_Select(mstrItemMenuSelect)
        mbolLoaded = True
    End Sub
    ''' <summary>
    ''' These node texts must match the Case strings in tviewCCP_Select exactly. Renaming a node
    ''' here without changing them there makes selecting it load nothing.
    ''' </summary>
    Private Sub LoadTree()
        Dim tNC, tNI As TreeNode
        tNC = tviewCCP.Nodes.Add("Received CCPs")
        tNI = tNC.Nodes.Add("OUTPMT - Outward Permit")
        tNI = tNC.Nodes.Add("OUTUPT - Outward Update Permit")
    End Sub
    ''' <summary>
    ''' Application.Exit ends the whole application, not only this window.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' The check mark is flipped by hand here. If CheckOnClick were also on, the item would
        ' toggle twice and stay as it was.
        ToolBarToolStripMenuItem.Checked = Not ToolBarToolStripMenuItem.Checked
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusBarToolStripMenuItem.Checked = Not StatusBarToolStripMenuItem.Checked
        statStripCCP.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleFoldersVisible()
        ' The menu item is the source of truth; the toolbar button mirrors it, and the folder pane
        ' is collapsed whenever it is unchecked.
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
    ''' Only the check marks change here. An unknown View falls back to Details.
    ''' </summary>
    Private Sub SetView(ByVal View As View)
        Dim menuItem As ToolStripMenuItem = Nothing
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
        Dim item As ToolStripMenuItem
        ' Each drop-down entry is cast to ToolStripMenuItem, so a separator or another item type
        ' in this drop-down would throw.
        For Each item In ListViewToolStripButton.DropDownItems
            If item Is menuItem Then
                item.Checked = True
            Else
                item.Checked = False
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
        Dim filename As String
        Dim openFileDialog As New OpenFileDialog
        openFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        openFileDialog.Filter = "Text Files (*.txt)|*.txt"
        openFileDialog.ShowDialog(Me)
        filename = openFileDialog.FileName
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim filename As String
        Dim saveFileDialog As New SaveFileDialog
        saveFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        saveFileDialog.Filter = "Text Files (*.txt)|*.txt"
        saveFileDialog.ShowDialog(Me)
        filename = saveFileDialog.FileName
    End Sub
    ''' <summary>
    ''' This only acts when a click set the flag, so keyboard or code-driven selection changes do
    ''' not reload the list. The flag is cleared before loading, so whichever of this handler and
    ''' Timer1_Tick runs first does the load and the other skips it.
    ''' </summary>
    Private Sub tviewCCP_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewCCP.AfterSelect
        If mboltvCCPClicked Then
            mboltvCCPClicked = False

            tviewCCP_Select(e.Node.Text)
        End If

    End Sub
    ''' <summary>
    ''' AfterSelect does not fire when the already selected node is clicked again. The timer tick
    ''' covers that case so a re-click still reloads.
    ''' </summary>
    Private Sub tviewCCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewCCP.Click

        mboltvCCPClicked = True
        Timer1.Enabled = True

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If mboltvCCPClicked Then
            mboltvCCPClicked = False
            ' SelectedNode can be Nothing when the click lands outside any node.
            If Not tviewCCP.SelectedNode Is Nothing Then
                tviewCCP_Select(tviewCCP.SelectedNode.Text)
            End If
        End If
        ' Disabling the timer here makes it fire once per click instead of repeating.
        Timer1.Enabled = False

    End Sub
    Private Sub tviewCCP_Select(ByVal tvSelectedText As String)

        ' For the two permit nodes this full text is replaced by the short code below. For
        ' "Received CCPs" it stays as the node text, and for any other text nothing is loaded.
        mstrItemMenuSelect = tvSelectedText
        ' The single-missing-date checks must come before the range check. A missing Date To is
        ' MinDate, which is earlier than any Date From and would otherwise get the range message
        ' instead.
        If mdteDateTo = CalnoRixConstant.MinDate And Not mdteDateFrom = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateFrom = CalnoRixConstant.MinDate And Not mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' When both dates are MinDate they are equal, so this passes and the both-missing check
        ' below reports it.
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            Select Case tvSelectedText
                Case "OUTPMT - Outward Permit"
                    mstrItemMenuSelect = "OUTPMT"
                    ToolStripProgressBar1.Visible = True
                    ToolStripProgressBar1.Step = 1
                    ToolStripProgressBar1.Value = 0
                    LoadOUTPermitData()
                    MarkasUnPrintDocuments()
                    ' mbsCCP must be non-null after LoadOUTPermitData, or reading Count throws
                    ' here.
                    lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                    If mbsCCP.Count = 0 Then
                        lblSearchResultInfo.Visible = True
                    Else
                        lblSearchResultInfo.Visible = False
                    End If
                Case "OUTUPT - Outward Update Permit"
                    mstrItemMenuSelect = "OUTUPT"
                    ToolStripProgressBar1.Visible = True
                    ToolStripProgressBar1.Step = 1
                    ToolStripProgressBar1.Value = 0
                    LoadOUTPermitData()
                    MarkasUnPrintUpdateDocuments()
                    lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                    If mbsCCP.Count = 0 Then
                        lblSearchResultInfo.Visible = True
                    Else
                        lblSearchResultInfo.Visible = False
                    End If
                Case "Received CCPs"
                    LoadOUTPermitData()
                    MarkasALLPrintDocuments()
                    lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
                    If mbsCCP.Count = 0 Then
                        lblSearchResultInfo.Visible = True
                    Else
                        lblSearchResultInfo.Visible = False
                    End If
            End Select
        End If
        ' The cursor and progress bar reset only on this path, not after the validation Exit Sub
        ' lines above.
        Me.Cursor = Cursors.Default
        ToolStripProgressBar1.Visible = False
    End Sub

    Private Sub dgvCCPList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCCPList.DoubleClick
        Dim mOutP As OutwardPermit
        Dim mOutUP As OutwardUpdatePermit
        Try
            ' Only one report viewer is kept open; the previous one is disposed before a new one
            ' is built.
            If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then
                mfrmCCP.Dispose()
            End If
            If dgvCCPList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print OUTPMT/OUTUPT", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The grid must hold a column named "Message_Type". The columns built in
            ' New_Load_List_Choices are named "MessageType", so this relies on the columns the
            ' grid generates from the bound data. Values other than "OUTPMT" and "OUTUPT" match no
            ' case and open nothing.
            mstrItemMenuSelect = dgvCCPList.SelectedRows(0).Cells("Message_Type").Value.ToString
            If Not mbsCCP Is Nothing AndAlso Not mbsCCP.Current Is Nothing Then
                Select Case mstrItemMenuSelect
                    Case "OUTPMT"
                        mOutP = New OutwardPermit
                        ' Cells(0) is passed as the record key, so the first grid column must hold
                        ' that key; reordering columns changes what is loaded.
                        mOutP.LoadRecord(dgvCCPList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "OUTPMT")
                        ' A fresh Invoices instance is passed instead of invoice data from the
                        ' loaded record.
                        NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mOutP.Outward.Header, mOutP.Outward.HeaderRemarks, mOutP.Outward.HeaderCustomsProcedureCodes, mOutP.Outward.Certificate, mOutP.Outward.Cargo, mOutP.Outward.CargoTransportEquipments, mOutP.Outward.Transports, mOutP.Outward.Parties, mOutP.Outward.Licences, mOutP.Outward.SupportingDocRefs, New Invoices, mOutP.Outward.Items, mOutP.Outward.Summary, mOutP.Permit)
                        ' The report data is written before the viewer is created, and the viewer
                        ' is given only the message type.
                        mfrmCCP = New frmReportViewer("OUTPMT")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()

                        mOutP = Nothing
                    Case "OUTUPT"
                        mOutUP = New OutwardUpdatePermit
                        mOutUP.LoadRecord(dgvCCPList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "OUTUPT")
                        NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(mOutUP.Outward.Header, mOutUP.Outward.HeaderRemarks, mOutUP.Outward.HeaderCustomsProcedureCodes, mOutUP.Outward.Certificate, mOutUP.Outward.Cargo, mOutUP.Outward.CargoTransportEquipments, mOutUP.Outward.Transports, mOutUP.Outward.Parties, mOutUP.Outward.Licences, mOutUP.Outward.SupportingDocRefs, New Invoices, mOutUP.Outward.Items, mOutUP.Outward.Summary, mOutUP.Permit, mOutUP.UpdateOutward.Amendment)
                        mfrmCCP = New frmReportViewer("OUTUPT")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()

                        mOutUP = Nothing
                End Select


            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OUT_CCP: " & ex.Message & ". Error has been logged")
            ' The local log is written only for administrators; the database log below is written
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Finally also runs after the Exit Sub for multiple selected rows, so FlushMemory runs
            ' on every path.
            FlushMemory()
        End Try
    End Sub


#End Region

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
    Private mbolListLoaded As Boolean

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Lists the received OUTPMT and OUTUPT permits by permit approval date, through CCPPermitList.LoadFolders.
    ''' </summary>
    Private Sub LoadOUTPermitData()
        Dim dtPermits As DataTable = CCPPermitList.LoadFolders(mstrCRNumber, mstrUserID, {"OUTPMT", "OUTUPT"}, _
                                                               {"OUTPMT - Outward Permit", "OUTUPT - Outward Update Permit (Amendment/CNL)"}, _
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
