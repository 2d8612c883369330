Imports CalnoRix.Utilities

''' <summary>
''' Permit condition report: the conditions that Customs and the competent authorities set on the
''' approved permits of one company, filtered by user, message type, condition code and approval
''' date. Print shows them through frmCCP as PermitConditionReport, sorted by job number.
''' </summary>
Public Class frmPermitCondition
    Private mobjReportSearch As New PermitApprovalSearch
    Private WithEvents mbsMessages As BindingSource
    Private WithEvents mfrmCCP As frmCCP
    Private mdtPermitCondition As New DataTable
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

    Private Sub frmPermitCondition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    Private Sub frmPermitCondition_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadPermitConditionData()
    End Sub

    ''' <summary>Defaults: the display user, every message type, today to today.</summary>
    Public Sub Bind_Controls()
        ToolStripProgressBar1.Visible = False
        optSortDsc.Checked = True
        mstrSortDirection = "DESC"

        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.MessageType = "ALL"
        mobjReportSearch.DateFrom = Now.Date
        mobjReportSearch.DateTo = Now.Date
        PnlPermitApprovalCondition1.MyReportSearch = mobjReportSearch
        PnlPermitApprovalCondition1.Bind_Controls()
    End Sub

    Private Sub optSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortAsc.Click
        If optSortAsc.Checked Then mstrSortDirection = "ASC"
    End Sub

    Private Sub optSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortDsc.Click
        If optSortDsc.Checked Then mstrSortDirection = "DESC"
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Len(Trim(mobjReportSearch.UserID)) = 0 Then
            MessageBox.Show("Please select User ID.", "Permit Condition Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If (mobjReportSearch.DateFrom = CalnoRixConstant.MinDate) <> (mobjReportSearch.DateTo = CalnoRixConstant.MinDate) Then
            MessageBox.Show("Please select both Permit Approval Dates.", "Permit Condition Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mobjReportSearch.DateTo < mobjReportSearch.DateFrom Then
            MessageBox.Show("Permit Approval Date FROM should be earlier or equal Permit Approval Date To", "Permit Condition Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()
        LoadPermitConditionData()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If mbsMessages Is Nothing OrElse mbsMessages.Count = 0 Then
                MessageBox.Show("There is no record(s) to print.", "Permit Condition Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            WritePermitConditionReportXML(mdtPermitCondition)
            mfrmCCP = New frmCCP("PermitConditionReport", "", mstrSortDirection)
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "Permit Condition Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub LoadPermitConditionData()
        Dim strSQL As String
        Dim lstParameters As New List(Of Object) From {"@CR_Number", mstrCRNumber}

        strSQL = "SELECT A.Job_Number AS JobNumber, A.User_ID AS UserID, A.Message_Type AS MessageType, G.Permit_Number AS PermitNumber, " & _
                 "G.Permit_Approval_Date AS PermitApprovalDate, P.Sequence_Number AS SequenceNumber, P.Agency_Code AS AgencyCode, " & _
                 "P.Condition_Type AS ConditionType, P.Condition_Code AS ConditionCode, P.Condition_Code_Description_1, P.Condition_Code_Description_2, " & _
                 "P.Condition_Code_Description_3, P.Condition_Code_Description_4, P.Condition_Code_Description_5, P.Condition_Code_Description_6, " & _
                 "P.Condition_Code_Description_7 FROM TTEC_TED_TRADENET_MESSAGE A " & _
                 "INNER JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION P ON P.Job_Number = A.Job_Number AND P.CR_Number = A.CR_Number AND P.User_ID = A.User_ID " & _
                 "LEFT JOIN TTEC_TED_PERMIT G ON G.Job_Number = A.Job_Number AND G.CR_Number = A.CR_Number AND G.User_ID = A.User_ID " & _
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
            If Len(Trim(.PermitApprovalCode)) <> 0 Then
                strSQL &= " AND P.Condition_Code = @Condition_Code"
                lstParameters.AddRange({"@Condition_Code", .PermitApprovalCode.Trim})
            End If
            If .DateFrom <> CalnoRixConstant.MinDate Then
                strSQL &= " AND G.Permit_Approval_Date >= @Date_From AND G.Permit_Approval_Date <= @Date_To"
                lstParameters.AddRange({"@Date_From", .DateFrom.Date, "@Date_To", .DateTo.Date.AddDays(1).AddSeconds(-1)})
            End If
        End With
        strSQL &= " ORDER BY A.Job_Number " & mstrSortDirection & ", P.Sequence_Number"

        Try
            mdtPermitCondition = FillTable(strSQL, lstParameters.ToArray)
            mdtPermitCondition.Columns.Add("ConditionDescription", GetType(String))
            For Each drCondition As DataRow In mdtPermitCondition.Rows
                drCondition("ConditionDescription") = String.Join(" ", Enumerable.Range(1, 7).Select(Function(i) Convert.ToString(drCondition("Condition_Code_Description_" & i)).Trim).Where(Function(s) s.Length <> 0))
            Next
            For intLine As Integer = 1 To 7
                mdtPermitCondition.Columns.Remove("Condition_Code_Description_" & intLine)
            Next
            ShowResult()
        Catch ex As Exception
            MessageBox.Show("Error at LoadPermitCondition: " & ex.Message & ". Error has been logged", "Permit Condition Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowResult()
        mbsMessages = New BindingSource With {.DataSource = mdtPermitCondition}
        dgvPermitConditionList.DataSource = mbsMessages
        lblSearchResultInfo.Visible = (mbsMessages.Count = 0)
        lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
    End Sub

    ''' <summary>Writes PermitConditionReport.xml, which frmCCP reads with the layout of the same name.</summary>
    Private Sub WritePermitConditionReportXML(ByVal dt As DataTable)
        With mobjReportSearch
            WriteReportXML("PermitConditionReport", mstrCRNumber, _
                           {Header("UserID", .UserID), Header("MessageType", .MessageType), Header("PermitApprovalCode", .PermitApprovalCode), _
                            Header("DateFrom", .DateFrom), Header("DateTo", .DateTo)}, _
                           dt, ToolStripProgressBar1)
        End With
    End Sub

End Class
