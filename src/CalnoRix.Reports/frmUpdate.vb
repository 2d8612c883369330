Imports CalnoRix.Utilities

''' <summary>
''' Update report: the update (amendment, cancellation, refund) messages of one company with the
''' permit they update, filtered by user, message type, permit number, reference job number and
''' approval date. Print shows them through frmCCP as UpdateReport, grouped by permit number.
''' </summary>
Public Class frmUpdate
    Private mobjReportSearch As New UpdateReportSearch
    Private WithEvents mbsMessages As BindingSource
    Private WithEvents mfrmCCP As frmCCP
    Private mdtUpdate As New DataTable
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

    Private Sub frmUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    Private Sub frmUpdate_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadUpdateData()
    End Sub

    ''' <summary>Defaults: the display user, every message type, today to today.</summary>
    Public Sub Bind_Controls()
        ToolStripProgressBar1.Visible = False
        optSortDsc.Checked = True
        mstrSortDirection = "DESC"

        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.MessageType = "ALL"
        mobjReportSearch.PermitApprovalDateFrom = Now.Date
        mobjReportSearch.PermitApprovalDateTo = Now.Date
        PnlUpdateSearch1.MyReportSearch = mobjReportSearch
        PnlUpdateSearch1.Bind_Controls()
    End Sub

    Private Sub optSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortAsc.Click
        If optSortAsc.Checked Then mstrSortDirection = "ASC"
    End Sub

    Private Sub optSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortDsc.Click
        If optSortDsc.Checked Then mstrSortDirection = "DESC"
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Len(Trim(mobjReportSearch.UserID)) = 0 Then
            MessageBox.Show("Please select User ID.", "Update Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If (mobjReportSearch.PermitApprovalDateFrom = CalnoRixConstant.MinDate) <> (mobjReportSearch.PermitApprovalDateTo = CalnoRixConstant.MinDate) Then
            MessageBox.Show("Please select both Permit Approval Dates.", "Update Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mobjReportSearch.PermitApprovalDateTo < mobjReportSearch.PermitApprovalDateFrom Then
            MessageBox.Show("Permit Approval Date FROM should be earlier or equal Permit Approval Date To", "Update Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()
        LoadUpdateData()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If mbsMessages Is Nothing OrElse mbsMessages.Count = 0 Then
                MessageBox.Show("There is no record(s) to print.", "Update Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            WriteUpdateReportXML(mdtUpdate)
            mfrmCCP = New frmCCP("UpdateReport", "", mstrSortDirection)
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "Update Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub LoadUpdateData()
        Dim strSQL As String
        Dim lstParameters As New List(Of Object) From {"@CR_Number", mstrCRNumber}

        strSQL = "SELECT A.Job_Number AS JobNumber, A.User_ID AS UserID, A.Message_Type AS MessageType, U.Update_Permit_Number AS PermitNumber, " & _
                 "U.Update_Indicator_Code AS UpdateIndicator, U.Update_Request_Number AS UpdateRequestNumber, U.Replacement_Permit_Number AS ReplacementPermitNumber, " & _
                 "G.Permit_Number AS ApprovedPermitNumber, G.Permit_Approval_Date AS PermitApprovalDate, B.Message_Reference AS JobNumberReference " & _
                 "FROM TTEC_TED_TRADENET_MESSAGE A " & _
                 "INNER JOIN TTEC_TED_UPDATE U ON U.Job_Number = A.Job_Number AND U.CR_Number = A.CR_Number AND U.User_ID = A.User_ID " & _
                 "LEFT JOIN TTEC_TED_PERMIT G ON G.Job_Number = A.Job_Number AND G.CR_Number = A.CR_Number AND G.User_ID = A.User_ID " & _
                 "LEFT JOIN TTEC_TED_HEADER B ON B.Job_Number = A.Job_Number AND B.CR_Number = A.CR_Number AND B.User_ID = A.User_ID AND B.Message_Type = A.Message_Type " & _
                 "WHERE A.CR_Number = @CR_Number"
        With mobjReportSearch
            If .UserID <> "ALL" Then
                strSQL &= " AND A.User_ID = @User_ID"
                lstParameters.AddRange({"@User_ID", .UserID})
            End If
            If Len(Trim(.MessageType)) <> 0 AndAlso .MessageType <> "ALL" Then
                strSQL &= " AND A.Message_Type = @Message_Type"
                lstParameters.AddRange({"@Message_Type", .MessageType.Trim})
            End If
            If Len(Trim(.PermitNumber)) <> 0 Then
                strSQL &= " AND U.Update_Permit_Number = @Permit_Number"
                lstParameters.AddRange({"@Permit_Number", .PermitNumber.Trim})
            End If
            If Len(Trim(.JobNumberReference)) <> 0 Then
                strSQL &= " AND B.Message_Reference LIKE @Message_Reference"
                lstParameters.AddRange({"@Message_Reference", "%" & .JobNumberReference.Trim})
            End If
            If .PermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                strSQL &= " AND G.Permit_Approval_Date >= @Date_From AND G.Permit_Approval_Date <= @Date_To"
                lstParameters.AddRange({"@Date_From", .PermitApprovalDateFrom.Date, "@Date_To", .PermitApprovalDateTo.Date.AddDays(1).AddSeconds(-1)})
            End If
        End With
        strSQL &= " ORDER BY U.Update_Permit_Number " & mstrSortDirection & ", A.Job_Number"

        Try
            mdtUpdate = FillTable(strSQL, lstParameters.ToArray)
            ShowResult()
        Catch ex As Exception
            MessageBox.Show("Error at LoadUpdate: " & ex.Message & ". Error has been logged", "Update Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowResult()
        mbsMessages = New BindingSource With {.DataSource = mdtUpdate}
        dgvUpdateList.DataSource = mbsMessages
        lblSearchResultInfo.Visible = (mbsMessages.Count = 0)
        lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
    End Sub

    ''' <summary>Writes UpdateReport.xml, which frmCCP reads with the layout of the same name.</summary>
    Private Sub WriteUpdateReportXML(ByVal dt As DataTable)
        With mobjReportSearch
            WriteReportXML("UpdateReport", mstrCRNumber, _
                           {Header("UserID", .UserID), Header("MessageType", .MessageType), Header("PermitNumber", .PermitNumber), _
                            Header("JobNumberReference", .JobNumberReference), Header("DateFrom", .PermitApprovalDateFrom), Header("DateTo", .PermitApprovalDateTo)}, _
                           dt, ToolStripProgressBar1)
        End With
    End Sub

End Class
