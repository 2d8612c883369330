Imports TradEConnectUC

''' <summary>
''' The audit trail that every screen writes: one TTEC_AUDIT_TRAIL entry for each function a user
''' runs, stamped with the time it ran. frmAuditTrail reports on these entries.
''' </summary>
Public Class Reports

    Public Sub Write_Audit_Trail(ByVal strCRNumber As String, ByVal strUserID As String, _
                                 ByVal strFunctionName As String, ByVal strAction As String)
        Dim objAuditTrail As New AuditTrail(strCRNumber, strUserID)

        With objAuditTrail
            .ExecutionDateTime = Now
            .FunctionName = strFunctionName
            .Action = strAction
            .Save()
        End With
        objAuditTrail = Nothing
    End Sub

End Class
