Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC

''' <summary>
''' The In Payment update permits (IPTUPT) approved in a date range, one folder per update
''' indicator (AME amendment, AMR amendment and refund, CNL cancellation, FRF, PRG, PRS refunds).
''' </summary>
Partial Public Class frmInPaymentUpdatePermitExplorer
    Inherits System.Windows.Forms.Form

    Private WithEvents mbsInPaymentUpdatePermits As BindingSource
    Private mstrCRNumber, mstrUserID, mstrMailboxID, mstrTaskName As String
    Private mdteDateFrom As DateTime = CalnoRixConstant.MinDate
    Private mdteDateTo As DateTime = CalnoRixConstant.MinDate
    Private mbolLoaded As Boolean
    Private mstrCurrentNode As String = "AME"
    Private mboltvClicked As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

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

    ''' <summary>
    ''' Builds the folders and sets the default range: the last three days up to now.
    ''' </summary>
    Public Sub Bind_Controls()
        Dim tnRoot As TreeNode = tviewInPaymentUpdatePermit.Nodes.Add("IPTUPT")
        For Each strIndicator As String In New String() {"AME", "AMR", "CNL", "FRF", "PRG", "PRS"}
            tnRoot.Nodes.Add(strIndicator)
        Next
        tviewInPaymentUpdatePermit.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInPaymentUpdatePermitExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
    End Sub

    Private Sub frmInPaymentUpdatePermitExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewInPaymentUpdatePermit_Select(mstrCurrentNode)
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' Reads the update permits of the chosen indicator approved in the date range into the list.
    ''' The range is refused, and the list left as it is, when a date is missing or From is after
    ''' To; the IPTUPT root loads nothing.
    ''' </summary>
    Public Sub tviewInPaymentUpdatePermit_Select(ByVal tvSelectedText As String)
        If tvSelectedText = "IPTUPT" Then Exit Sub
        mstrCurrentNode = tvSelectedText
        If mdteDateTo = CalnoRixConstant.MinDate Or mdteDateFrom = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Payment Update Permit", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date From' should be earlier or equal 'Date To'", "In Payment Update Permit", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0
        Dim objPermits As New InPaymentUpdatePermits(mstrCRNumber, mstrUserID, "IPTUPT", tvSelectedText, mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
        objPermits.DoSort()
        ToolStripProgressBar1.Visible = False

        mbsInPaymentUpdatePermits = New BindingSource(objPermits, "")
        dgvInPaymentUpdatePermitList.Columns.Clear()
        dgvInPaymentUpdatePermitList.AutoGenerateColumns = False
        For Each astrColumn As String() In New String()() { _
                New String() {"Job_Number", "Job Number", "HeaderJobNumber"}, _
                New String() {"Permit_Number", "Permit Number", "HeaderPermitNumber"}, _
                New String() {"Update_Indicator", "Update Indicator", "HeaderUpdateIndicatorCode"}, _
                New String() {"Declaration_Type", "Declaration Type", "HeaderDeclarationType"}, _
                New String() {"User_ID", "User ID", "HeaderUserID"}, _
                New String() {"Importer", "Importer", "HeaderImporterName"}, _
                New String() {"Message_Reference", "Message Reference", "HeaderMessageReference"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            dgvInPaymentUpdatePermitList.Columns.Add(colColumn)
        Next
        dgvInPaymentUpdatePermitList.DataSource = mbsInPaymentUpdatePermits
        bnInPaymentUpdatePermitList.BindingSource = mbsInPaymentUpdatePermits
        lblTotalMatch.Text = "There were " & objPermits.Count & " record(s) found."
        lblSearchResultInfo.Visible = (objPermits.Count = 0)
    End Sub

    Private Sub tviewInPaymentUpdatePermit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInPaymentUpdatePermit.Click
        mboltvClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once after a folder click, when the tree has moved its selection to the clicked node.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If mboltvClicked AndAlso tviewInPaymentUpdatePermit.SelectedNode IsNot Nothing Then
            mboltvClicked = False
            tviewInPaymentUpdatePermit_Select(tviewInPaymentUpdatePermit.SelectedNode.Text)
        End If
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        mdteDateFrom = If(dtpDateFrom.Value Is Nothing, CalnoRixConstant.MinDate, CDate(dtpDateFrom.Value))
        If mbolLoaded Then tviewInPaymentUpdatePermit_Select(mstrCurrentNode)
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        mdteDateTo = If(dtpDateTo.Value Is Nothing, CalnoRixConstant.MinDate, CDate(dtpDateTo.Value))
        If mbolLoaded Then tviewInPaymentUpdatePermit_Select(mstrCurrentNode)
    End Sub

End Class
