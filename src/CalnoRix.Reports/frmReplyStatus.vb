Imports CalnoRix.Utilities

''' <summary>
''' No reply / status report: the messages of one company that were sent in the date range and
''' have had no reply yet (message status "S"), for one user or all. Print shows them through
''' frmCCP as rpvMessageStatus, sorted by job number.
''' </summary>
Public Class frmReplyStatus
    Private mobjReportSearch As New ReplyStatusReportSearch
    Private WithEvents mbsMessages As BindingSource
    Private WithEvents mfrmCCP As frmCCP
    Private mdtReplyStatus As New DataTable
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrSortDirection As String = "DESC"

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

    Private Sub frmReplyStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    Private Sub frmReplyStatus_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadReplyStatusData()
    End Sub

    ''' <summary>Defaults: the display user, today to today.</summary>
    Public Sub Bind_Controls()
        ToolStripProgressBar1.Visible = False
        optSortDsc.Checked = True
        mstrSortDirection = "DESC"

        mobjReportSearch.UserID = mstrUserID
        PnlReplyStatus1.dtpFromDate.Value = Now.Date
        PnlReplyStatus1.dtpToDate.Value = Now.Date
        PnlReplyStatus1.MyReportSearch = mobjReportSearch
        PnlReplyStatus1.Bind_Controls()
    End Sub

    Private Sub optSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortAsc.Click
        If optSortAsc.Checked Then mstrSortDirection = "ASC"
    End Sub

    Private Sub optSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortDsc.Click
        If optSortDsc.Checked Then mstrSortDirection = "DESC"
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Len(Trim(mobjReportSearch.UserID)) = 0 Then
            MessageBox.Show("Please select User ID.", "No Reply/Status Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If (mobjReportSearch.DateFrom = CalnoRixConstant.MinDate) <> (mobjReportSearch.DateTo = CalnoRixConstant.MinDate) Then
            MessageBox.Show("Please select both Message Dates.", "No Reply/Status Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mobjReportSearch.DateTo < mobjReportSearch.DateFrom Then
            MessageBox.Show("Message Date FROM should be earlier or equal Message Date To", "No Reply/Status Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()
        LoadReplyStatusData()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If mbsMessages Is Nothing OrElse mbsMessages.Count = 0 Then
                MessageBox.Show("There is no record(s) to print.", "No Reply/Status Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            WriteReplyStatusReportXML(mdtReplyStatus)
            mfrmCCP = New frmCCP("rpvMessageStatus", "", mstrSortDirection)
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "No Reply/Status Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sent messages come from QuareVel.UC.TradeNetMessages, which reads them by CR number,
    ''' user ("ALL" for every user), status and whole days of their submission date.
    ''' </summary>
    Private Sub LoadReplyStatusData()
        Try
            Dim objMessages As New QuareVel.UC.TradeNetMessages(mstrCRNumber, mobjReportSearch.UserID, "S", mobjReportSearch.DateFrom.Date, _
                                                               mobjReportSearch.DateTo.Date.AddDays(1).AddSeconds(-1), ToolStripProgressBar1)
            mdtReplyStatus = New DataTable
            For Each strColumn As String In {"JobNumber", "UserID", "MessageType", "DateCreated", "DateSubmitted", "SentInterchangeNumber"}
                mdtReplyStatus.Columns.Add(strColumn)
            Next
            For Each objMessage As QuareVel.UC.TradeNetMessage In objMessages.OrderBy(Function(m) m.JobNumber)
                mdtReplyStatus.Rows.Add(objMessage.JobNumber, objMessage.UserID, objMessage.MessageType, objMessage.DateCreated, _
                                        objMessage.DateSubmitted, objMessage.SentInterchangeNumber)
            Next
            If mstrSortDirection = "DESC" Then mdtReplyStatus.DefaultView.Sort = "JobNumber DESC"
            mdtReplyStatus = mdtReplyStatus.DefaultView.ToTable
            ShowResult()
        Catch ex As Exception
            MessageBox.Show("Error at LoadReplyStatus: " & ex.Message & ". Error has been logged", "No Reply/Status Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

    Private Sub ShowResult()
        mbsMessages = New BindingSource With {.DataSource = mdtReplyStatus}
        dgvReplyStatusList.DataSource = mbsMessages
        lblSearchResultInfo.Visible = (mbsMessages.Count = 0)
        lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
    End Sub

    ''' <summary>Writes ReplyStatusReport.xml, which frmCCP reads with the rpvMessageStatus layout.</summary>
    Private Sub WriteReplyStatusReportXML(ByVal dt As DataTable)
        With mobjReportSearch
            WriteReportXML("ReplyStatusReport", mstrCRNumber, _
                           {Header("UserID", .UserID), Header("DateFrom", .DateFrom), Header("DateTo", .DateTo)}, _
                           dt, ToolStripProgressBar1)
        End With
    End Sub

End Class
