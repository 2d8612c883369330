''' <summary>
''' The permit explorer's list: the certificate of origin permits (COODCI) approved in the date
''' range, one row a permit under the column names that the delete and the column chooser read, as
''' in the declaration explorer.
''' </summary>
Partial Public Class frmCertificateOfOriginApprovalExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mSearchRowIndex As Integer
    Private mSearchFoundRowCount As Integer

    Private Sub Load_CertificateOfOriginApproval()
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        Dim objApprovals As New QuareVel.UC.CertificateOfOriginApprovals(mstrCRNumber, mstrUserID, "COODCI", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
        ToolStripProgressBar1.Visible = False

        Dim tblPermits As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "Message_Type", "Declaration_Type", "User_ID", "Certificate_Type", "Permit_Number", "Exporter", _
                                                      "OutMAWBOUCROBL_Number", "OutHAWBHUCRHBL_Number", "OutVesselFlight", "Total_Outer_Pack_Value", "Message_Status", "Message_Reference"}
            tblPermits.Columns.Add(strColumn)
        Next
        For Each objPermit As QuareVel.UC.CertificateOfOriginApproval In objApprovals
            With objPermit
                tblPermits.Rows.Add(.HeaderJobNumber, .HeaderMessageType, .HeaderDeclarationType, .HeaderUserID, _
                                    If(.CertificateOfOrigin.Certificate.CertificateDetails.Count = 0, "", .CertificateOfOrigin.Certificate.CertificateDetails(0).CertificateType), _
                                    .HeaderPermitNumber, .HeaderExporterName, .HeaderOutMAWBOUCROBLNumber, .HeaderOutHAWBHUCRHBLNumber, .HeaderOutVesselName, _
                                    .CertificateOfOrigin.Summary.TotalOuterPackValue, .TradeNetMessageStatus, .HeaderMessageReference)
            End With
        Next
        mbsCertificateOfOrigins = New BindingSource(tblPermits, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblPermits.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblPermits.Rows.Count = 0)
    End Sub

End Class
