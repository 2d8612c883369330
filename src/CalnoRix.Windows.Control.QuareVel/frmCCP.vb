' Shows a report viewer whose report file is chosen by a declaration or message type code.
Imports CalnoRix.Utilities

Public Class frmCCP

    ''' <summary>
    ''' Each type code maps to one .rpt file in the database directory. "IPTUPTR" gives
    ''' RefundInformation.rpt, while "IPTUPT" gives CargoClearanceAmendmentPermit.rpt.
    ''' </summary>
    Public Sub New(ByVal strDecType As String, Optional ByVal strPath As String = "")
        Me.InitializeComponent()
        ' The path always comes from the database directory read by CalnoRixRegReader. File names
        ' are appended directly, so that directory value must end with a separator.
        strPath = CalnoRixRegReader.getDatabaseDirectory
        ' A code not listed here leaves crvCCP.ReportSource unset, so no report is loaded.
        Select Case strDecType

            Case "IPTPMT", "INPPMT", "OUTPMT", "TNPPMT"
                crvCCP.ReportSource = strPath & "CargoClearancePermit.rpt"

            Case "COODCI"
                crvCCP.ReportSource = strPath & "CertificateReceipt.rpt"

            Case "IPTUPT"
                crvCCP.ReportSource = strPath & "CargoClearanceAmendmentPermit.rpt"

            Case "IPTUPTR"
                crvCCP.ReportSource = strPath & "RefundInformation.rpt"

            Case "INPUPT"
                crvCCP.ReportSource = strPath & "CargoClearanceAmendmentPermit.rpt"

            Case "OUTUPT"
                crvCCP.ReportSource = strPath & "CargoClearanceAmendmentPermit.rpt"

            Case "TNPUPT"
                crvCCP.ReportSource = strPath & "CargoClearanceAmendmentPermit.rpt"


                'Check Status Report
            Case "STATUSA"
                crvCCP.ReportSource = strPath & "crpApprovalMessage.rpt"

            Case "STATUSR"
                crvCCP.ReportSource = strPath & "crpRejectionMessage.rpt"

            Case "ERRORM"
                crvCCP.ReportSource = strPath & "crpErrorMessage.rpt"

            Case "FEEMSG"
                crvCCP.ReportSource = strPath & "crpFeeMessage.rpt"

        End Select

    End Sub
End Class
