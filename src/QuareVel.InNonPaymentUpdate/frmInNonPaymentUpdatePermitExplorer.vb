Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports TradEConnectDC

''' <summary>
''' The In Non-Payment update permit (INPUPT) explorer that frmMain.LoadINPUptExplorer opens: the
''' update permits received in the date range, each to be previewed.
''' </summary>
Partial Public Class frmInNonPaymentUpdatePermitExplorer

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRixConstant.MinDate
    Private mbolLoaded As Boolean
    Private WithEvents mbsInNonPaymentUpdatePermits As BindingSource
    Private WithEvents frmRptViewer As frmReportViewer

    Public Sub New()
        InitializeComponent()
    End Sub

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

    ''' <summary>
    ''' Builds the folder and sets the default range: the last three days up to now.
    ''' </summary>
    Public Sub Bind_Controls()
        tviewInNonPaymentUpdatePermit.Nodes.Add("INPUPT", "INPUPT").Nodes.Add("Received", "Received")
        tviewInNonPaymentUpdatePermit.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInNonPaymentUpdatePermitExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
    End Sub

    Private Sub frmInNonPaymentUpdatePermitExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadInNonPaymentUpdatePermits()
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' Reads the update permits received in the range. The range is refused, and the list left as
    ''' it is, when From is after To.
    ''' </summary>
    Private Sub LoadInNonPaymentUpdatePermits()
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        Dim objPermits As New QuareVel.UC.InNonPaymentUpdatePermits(mstrCRNumber, mstrUserID, "INPUPT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
        objPermits.DoSort()
        ToolStripProgressBar1.Visible = False

        If mbsInNonPaymentUpdatePermits Is Nothing Then mbsInNonPaymentUpdatePermits = New BindingSource
        mbsInNonPaymentUpdatePermits.DataSource = objPermits
        dgvInNonPaymentUpdatePermitList.DataSource = mbsInNonPaymentUpdatePermits
        bnInNonPaymentUpdatePermitList.BindingSource = mbsInNonPaymentUpdatePermits
        dgvInNonPaymentUpdatePermitList.Columns.Clear()
        For Each astrColumn As String() In New String()() { _
                New String() {"Job_Number", "Job Number", "HeaderJobNumber"}, _
                New String() {"User_ID", "User ID", "HeaderUserID"}, _
                New String() {"Message_Type", "Message Type", "HeaderMessageType"}, _
                New String() {"Update_Indicator", "Update Indicator", "HeaderUpdateIndicatorCode"}, _
                New String() {"Permit_Number", "Permit Number", "HeaderPermitNumber"}, _
                New String() {"Declaration_Type", "Declaration Type", "HeaderDeclarationType"}, _
                New String() {"Importer", "Importer", "HeaderImporterName"}, _
                New String() {"Exporter", "Exporter", "HeaderExporterName"}, _
                New String() {"InVesselFlight", "In Vessel / Flight", "HeaderInVesselName"}, _
                New String() {"OutVesselFlight", "Out Vessel / Flight", "HeaderOutVesselName"}, _
                New String() {"Message_Reference", "Message Reference", "HeaderMessageReference"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            colColumn.ReadOnly = True
            dgvInNonPaymentUpdatePermitList.Columns.Add(colColumn)
        Next
        lblTotalMatch.Text = "There were " & objPermits.Count & " record(s) found."
        lblSearchResultInfo.Visible = (objPermits.Count = 0)
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        dtpDateTo.MinDate = If(dtpDateFrom.Value Is Nothing, DateTimePicker.MinimumDateTime, CDate(dtpDateFrom.Value))
        mdteDateFrom = If(dtpDateFrom.Value Is Nothing, CalnoRixConstant.MinDate, CDate(dtpDateFrom.Value))
        If mbolLoaded Then LoadInNonPaymentUpdatePermits()
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        dtpDateFrom.MaxDate = If(dtpDateTo.Value Is Nothing, DateTimePicker.MaximumDateTime, CDate(dtpDateTo.Value))
        mdteDateTo = If(dtpDateTo.Value Is Nothing, CalnoRixConstant.MinDate, CDate(dtpDateTo.Value))
        If mbolLoaded Then LoadInNonPaymentUpdatePermits()
    End Sub

    ''' <summary>
    ''' Shows the selected update permit in the report viewer.
    ''' </summary>
    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            If mbsInNonPaymentUpdatePermits Is Nothing OrElse mbsInNonPaymentUpdatePermits.Current Is Nothing Then
                MessageBox.Show("Please kindly select from the list before previewing.")
                Exit Sub
            End If
            If frmRptViewer IsNot Nothing AndAlso Not frmRptViewer.IsDisposed Then frmRptViewer.Dispose()
            Dim objPermit As New QuareVel.UC.InNonPaymentUpdatePermit
            objPermit.LoadRecord(CStr(dgvInNonPaymentUpdatePermitList.SelectedRows(0).Cells(0).Value), mstrCRNumber, mstrUserID, "INPUPT")
            With objPermit.InNonPayment
                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.Header, .HeaderRemarks, .HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, .Cargo, .CargoTransportEquipments, _
                                                                                      .Transports, .Parties, .Licences, .SupportingDocRefs, .Invoices, .Items, .Summary, objPermit.Permit)
            End With
            frmRptViewer = New frmReportViewer("SUMMARY")
            frmRptViewer.WindowState = FormWindowState.Maximized
            frmRptViewer.Show()
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dgvInNonPaymentUpdatePermitList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentUpdatePermitList.CellMouseClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.Button <> MouseButtons.Right Then Exit Sub
        dgvInNonPaymentUpdatePermitList.CurrentCell = dgvInNonPaymentUpdatePermitList(e.ColumnIndex, e.RowIndex)
        Dim ptMenu As Point = dgvInNonPaymentUpdatePermitList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
        ptMenu.Offset(e.X, e.Y)
        ContextMenuStrip1.Show(dgvInNonPaymentUpdatePermitList, ptMenu)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub

End Class
