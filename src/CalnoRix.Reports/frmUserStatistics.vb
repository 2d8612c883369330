Imports CalnoRix.Utilities

''' <summary>
''' User statistics report: for one user or every user, how many messages of each type were
''' exchanged in the date range, counted by DoSQL. Print shows them through frmCCP as
''' UserStatisticsReport.
''' </summary>
Public Class frmUserStatistics
    Private mobjReportSearch As New UserStatReportSearch
    Private WithEvents mbsMessages As BindingSource
    Private WithEvents mfrmCCP As frmCCP
    Private mdtUserStat As New DataTable
    Private mstrCRNumber As String
    Private mstrUserID As String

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

    Private Sub frmUserStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    Private Sub frmUserStatistics_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadUserStatisticsData()
    End Sub

    ''' <summary>Fills the user list ("ALL" and the accounts); defaults: the display user, today to today.</summary>
    Public Sub Bind_Controls()
        Dim objAccount As TradEConnectShared.Interfaces.IAccount = New TradEConnectDC.AccountDC

        ToolStripProgressBar1.Visible = False
        cmbUserID.Items.Add("ALL")
        For Each drAccount As DataRow In objAccount.LoadProxy.Tables(0).Rows
            cmbUserID.Items.Add(Convert.ToString(drAccount("User_ID")).Trim)
        Next
        cmbUserID.SelectedItem = mstrUserID
        dtpDateFrom.Value = Now.Date
        dtpDateTo.Value = Now.Date

        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.MessageType = "ALL"
        mobjReportSearch.DateFrom = Now.Date
        mobjReportSearch.DateTo = Now.Date
    End Sub

    Private Sub cmbUserID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.SelectedIndexChanged
        mobjReportSearch.UserID = Convert.ToString(cmbUserID.SelectedItem)
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        mobjReportSearch.DateFrom = dtpDateFrom.Value.Date
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        mobjReportSearch.DateTo = dtpDateTo.Value.Date
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Len(Trim(mobjReportSearch.UserID)) = 0 Then
            MessageBox.Show("Please select User ID.", "User Statistics Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If mobjReportSearch.DateTo < mobjReportSearch.DateFrom Then
            MessageBox.Show("Date FROM should be earlier or equal Date To", "User Statistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()
        LoadUserStatisticsData()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If mbsMessages Is Nothing OrElse mbsMessages.Count = 0 Then
                MessageBox.Show("There is no record(s) to print.", "User Statistics Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            WriteUserStatisticsReportXML(mdtUserStat)
            mfrmCCP = New frmCCP("UserStatisticsReport")
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "User Statistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>One row a user: the count of each message type in the range, and their total.</summary>
    Private Sub LoadUserStatisticsData()
        Dim lstUsers As New List(Of String)
        Dim dteFrom As Date = mobjReportSearch.DateFrom
        Dim dteTo As Date = mobjReportSearch.DateTo

        If mobjReportSearch.UserID = "ALL" Then
            lstUsers.AddRange(cmbUserID.Items.Cast(Of Object).Select(Function(o) o.ToString).Where(Function(s) s <> "ALL"))
        Else
            lstUsers.Add(mobjReportSearch.UserID)
        End If

        mdtUserStat = New DataTable
        mdtUserStat.Columns.Add("UserID")
        For Each strColumn As String In {"IPTPMT", "IPTUPT", "INPPMT", "INPUPT", "OUTPMT", "OUTUPT", "TNPPMT", "TNPUPT", "COODCI", "ERRORM", "STATUSA", "STATUSR", "FEEMSG", "Total"}
            mdtUserStat.Columns.Add(strColumn, GetType(Integer))
        Next
        For Each strUser As String In lstUsers
            Dim aintCounts() As Integer = {DoSQL.CountIPTPMT(strUser, dteFrom, dteTo), DoSQL.CountIPTUPT(strUser, dteFrom, dteTo), _
                DoSQL.CountINPPMT(strUser, dteFrom, dteTo), DoSQL.CountINPUPT(strUser, dteFrom, dteTo), _
                DoSQL.CountOUTPMT(strUser, dteFrom, dteTo), DoSQL.CountOUTUPT(strUser, dteFrom, dteTo), _
                DoSQL.CountTNPPMT(strUser, dteFrom, dteTo), DoSQL.CountTNPUPT(strUser, dteFrom, dteTo), _
                DoSQL.CountCOODCI(strUser, dteFrom, dteTo), DoSQL.GetTrxnCountERRORM(strUser, dteFrom, dteTo), _
                DoSQL.GetTrxnCountSTATUS(strUser, "STATUS", "A", dteFrom, dteTo), DoSQL.GetTrxnCountSTATUS(strUser, "STATUS", "R", dteFrom, dteTo), _
                DoSQL.GetTrxnCountFEEMSG(strUser, dteFrom, dteTo)}
            Dim drUser As DataRow = mdtUserStat.NewRow
            drUser("UserID") = strUser
            For intIndex As Integer = 0 To aintCounts.Length - 1
                drUser(intIndex + 1) = aintCounts(intIndex)
            Next
            drUser("Total") = aintCounts.Sum
            mdtUserStat.Rows.Add(drUser)
        Next

        mbsMessages = New BindingSource With {.DataSource = mdtUserStat}
        dgvUserStatList.DataSource = mbsMessages
        lblSearchResultInfo.Visible = (mbsMessages.Count = 0)
        lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
    End Sub

    ''' <summary>Writes UserStatisticsReport.xml, which frmCCP reads with the layout of the same name.</summary>
    Private Sub WriteUserStatisticsReportXML(ByVal dt As DataTable)
        WriteReportXML("UserStatisticsReport", mstrCRNumber, _
                       {Header("UserID", mobjReportSearch.UserID), Header("DateFrom", mobjReportSearch.DateFrom), Header("DateTo", mobjReportSearch.DateTo)}, _
                       dt, ToolStripProgressBar1)
    End Sub

End Class
