''' <summary>
''' CCN Export: lists the permits received for the CR number and user whose approval date falls in
''' the range, as the In-Tray lists them, and exports them as a comma-separated file that the user
''' names.
''' </summary>
Public Class frmExport
    Private mobjReportSearch As New ReportSearch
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

    ''' <summary>Defaults: today to today.</summary>
    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        dtpDateFrom.Value = Now.Date
        dtpDateTo.Value = Now.Date
        mobjReportSearch.DateFrom = Now.Date
        mobjReportSearch.DateTo = Now.Date
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        mobjReportSearch.DateFrom = dtpDateFrom.Value.Date
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        mobjReportSearch.DateTo = dtpDateTo.Value.Date
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If mobjReportSearch.DateTo < mobjReportSearch.DateFrom Then
            MessageBox.Show("Date FROM should be earlier or equal Date To", "CCN Export", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        dgvCCN.DataSource = New QuareVel.DC.TradeNetMessageDC().LoadInTrayPermitRecords(mstrCRNumber, mstrUserID, "View All Permits/Reply Status", _
                                                                                         "Permit Approval Date From", mobjReportSearch.DateFrom, mobjReportSearch.DateTo)
        lblTotalRecord.Text = "Total Record Found : " & dgvCCN.RowCount.ToString
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        If dgvCCN.RowCount = 0 Then
            MessageBox.Show("There is no record(s) to export.", "CCN Export", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim objExcelRep As New CalnoRix.Reports.clsExcelReport
        objExcelRep.ExportNew(dgvCCN, Nothing, "Job_Number", "DESC", False, "CCN", ToolStripProgressBar1)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
