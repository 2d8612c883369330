Imports CalnoRix.Utilities

''' <summary>
''' GST and duty payment report: the approved in-payment permits of one company, with the GST and
''' duties of their summary, filtered by user, message type, permit condition, importer and
''' approval date. Print shows them through frmCCP as GSTDutyReport.
''' </summary>
Public Class frmGSTDutyPayment
    Private mobjReportSearch As New ReportSearch
    Private WithEvents mbsMessages As BindingSource
    Private WithEvents mfrmCCP As frmCCP
    Private mdtGSTDuty As New DataTable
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

    Private Sub frmGSTDutyPayment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    Private Sub frmGSTDutyPayment_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadGSTDutyData()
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
        PnlGSTDutySearch1.MyReportSearch = mobjReportSearch
        PnlGSTDutySearch1.Bind_Controls()
    End Sub

    Private Sub optSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortAsc.Click
        If optSortAsc.Checked Then mstrSortDirection = "ASC"
    End Sub

    Private Sub optSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortDsc.Click
        If optSortDsc.Checked Then mstrSortDirection = "DESC"
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Len(Trim(mobjReportSearch.UserID)) = 0 Then
            MessageBox.Show("Please select User ID.", "GST/Duty Payment Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If (mobjReportSearch.PermitApprovalDateFrom = CalnoRixConstant.MinDate) <> (mobjReportSearch.PermitApprovalDateTo = CalnoRixConstant.MinDate) Then
            MessageBox.Show("Please select both Permit Approval Dates.", "GST/Duty Payment Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mobjReportSearch.PermitApprovalDateTo < mobjReportSearch.PermitApprovalDateFrom Then
            MessageBox.Show("Permit Approval Date FROM should be earlier or equal Permit Approval Date To", "GST/Duty Payment Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()
        LoadGSTDutyData()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If mbsMessages Is Nothing OrElse mbsMessages.Count = 0 Then
                MessageBox.Show("There is no record(s) to print.", "GST/Duty Payment Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            WriteGSTDutyReportXML(mdtGSTDuty)
            mfrmCCP = New frmCCP("GSTDutyReport", "", mstrSortDirection)
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "GST/Duty Payment Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub LoadGSTDutyData()
        Dim strSQL As String
        Dim lstParameters As New List(Of Object) From {"@CR_Number", mstrCRNumber}

        strSQL = "SELECT A.Job_Number AS JobNumber, A.User_ID AS UserID, A.Message_Type AS MessageType, G.Permit_Number, " & _
                 "G.Permit_Approval_Date AS PermitApprovalDate, C.Party_Name_1 AS ImporterName, S.Total_CIF_FOB_Amount AS TotalCIFFOBAmount, " & _
                 "S.Total_Goods_Services_Tax_Amount AS TotalGSTAmount, S.Total_Customs_Duty_Amount AS TotalCustomsDutyAmount, " & _
                 "S.Total_Excise_Duty_Amount AS TotalExciseDutyAmount, S.Total_Other_Tax_Amount AS TotalOtherTaxAmount, " & _
                 "S.Total_Amount_Payable AS TotalAmountPayable FROM TTEC_TED_TRADENET_MESSAGE A " & _
                 "INNER JOIN TTEC_TED_PERMIT G ON G.Job_Number = A.Job_Number AND G.CR_Number = A.CR_Number AND G.User_ID = A.User_ID " & _
                 "LEFT JOIN TTEC_TED_PARTY C ON C.Job_Number = A.Job_Number AND C.CR_Number = A.CR_Number AND C.User_ID = A.User_ID AND C.Type = 'IM' " & _
                 "LEFT JOIN TTEC_TED_SUMMARY S ON S.Job_Number = A.Job_Number AND S.CR_Number = A.CR_Number AND S.User_ID = A.User_ID " & _
                 "WHERE A.CR_Number = @CR_Number AND A.Message_Type LIKE 'IPT%'"
        With mobjReportSearch
            If .UserID <> "ALL" Then
                strSQL &= " AND A.User_ID = @User_ID"
                lstParameters.AddRange({"@User_ID", .UserID})
            End If
            If Len(Trim(.MessageType)) <> 0 AndAlso .MessageType <> "ALL" Then
                strSQL &= " AND A.Message_Type = @Message_Type"
                lstParameters.AddRange({"@Message_Type", .MessageType.Trim})
            End If
            If Len(Trim(.ImporterName)) <> 0 Then
                strSQL &= " AND C.Party_Name_1 = @Importer_Name"
                lstParameters.AddRange({"@Importer_Name", .ImporterName.Trim})
            End If
            If Len(Trim(.PermitApprovalCode)) <> 0 Then
                strSQL &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PERMIT_APPROVAL_CONDITION P WHERE P.Job_Number = A.Job_Number" & _
                          " AND P.CR_Number = A.CR_Number AND P.User_ID = A.User_ID AND P.Condition_Code = @Condition_Code)"
                lstParameters.AddRange({"@Condition_Code", .PermitApprovalCode.Trim})
            End If
            If .PermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                strSQL &= " AND G.Permit_Approval_Date >= @Date_From AND G.Permit_Approval_Date <= @Date_To"
                lstParameters.AddRange({"@Date_From", .PermitApprovalDateFrom.Date, "@Date_To", .PermitApprovalDateTo.Date.AddDays(1).AddSeconds(-1)})
            End If
        End With
        strSQL &= " ORDER BY G.Permit_Number " & mstrSortDirection

        Try
            mdtGSTDuty = FillTable(strSQL, lstParameters.ToArray)
            ShowResult()
        Catch ex As Exception
            MessageBox.Show("Error at LoadGSTDuty: " & ex.Message & ". Error has been logged", "GST/Duty Payment Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowResult()
        mbsMessages = New BindingSource With {.DataSource = mdtGSTDuty}
        dgvGSTDutyList.DataSource = mbsMessages
        lblSearchResultInfo.Visible = (mbsMessages.Count = 0)
        lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
    End Sub

    ''' <summary>Writes GSTDutyReport.xml, which frmCCP reads with the layout of the same name.</summary>
    Private Sub WriteGSTDutyReportXML(ByVal dt As DataTable)
        With mobjReportSearch
            WriteReportXML("GSTDutyReport", mstrCRNumber, _
                           {Header("UserID", .UserID), Header("MessageType", .MessageType), Header("PermitApprovalCode", .PermitApprovalCode), _
                            Header("ImporterName", .ImporterName), Header("DateFrom", .PermitApprovalDateFrom), Header("DateTo", .PermitApprovalDateTo)}, _
                           dt, ToolStripProgressBar1)
        End With
    End Sub

End Class
