''' <summary>
''' The permit explorer's list: the certificate of origin permits (COODCI) approved in the date
''' range, shown in the columns New_Load_List_Choices defines.
''' </summary>
Partial Public Class frmCertificateOfOriginApprovalExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As Integer, ByVal maximumWorkingSetSize As Integer) As Integer

    Private mSearchRowIndex As Integer
    Private mSearchFoundRowCount As Integer

    Private Sub Load_CertificateOfOriginApproval()
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        Dim objApprovals As New QuareVel.UC.CertificateOfOriginApprovals(mstrCRNumber, mstrUserID, "COODCI", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
        ToolStripProgressBar1.Visible = False

        dgvCertificateOfOriginList.DataSource = Nothing
        mbsCertificateOfOrigins = New BindingSource(objApprovals, "")
        New_Load_List_Choices()
        lblTotalMatch.Text = "There were " & objApprovals.Count & " record(s) found."
        lblSearchResultInfo.Visible = (objApprovals.Count = 0)
    End Sub

End Class
