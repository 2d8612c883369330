Imports TradEConnectShared
Imports CalnoRix.Utilities

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Communication
    Private mobjRecipientMailbox As TradEConnectUC.RecipientMailbox
    ''' <summary>
    ''' Set only by LoadCommunication and kept between calls. It is meant to end with a backslash so
    ''' executable and profile names can be appended directly.
    ''' </summary>
    Private mstrCommunicationPath As String

#Region " Private Method "

    Private Sub LoadChangeProgramPassword()
        Dim frmChangeProgramPassword As New frmChangePassword
        Try
            ' The password form is bound to the user ID shown in the status bar. The audit
            ' description repeats that ID so the entry records whose password was targeted.
            frmChangeProgramPassword.FormUserID = sbarPanUserID.Text
            frmChangeProgramPassword.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "ChangeProgramPassword", "Selected UserID Change Program Password : " & sbarPanUserID.Text)
            objReports = Nothing

            frmChangeProgramPassword.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmChangeProgramPassword.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " In-Tray CCP Explorer "

    Private Sub LoadIPT_CCPExplorer()
        Dim frmIPT_CCP As New QuareVel.CCP.frmIPT_CCPExplorer
        Try
            frmIPT_CCP.DisplayCRNumber = sbarPanCRNumber.Text
            frmIPT_CCP.DisplayUserID = sbarPanUserID.Text

            frmIPT_CCP.Bind_Controls()

            ' This is the pattern shared by every loader below. The audit entry is written after
            ' Bind_Controls but before ShowDialog, so it records that the screen was selected, not
            ' that anything was done in it. If Bind_Controls throws, no entry is written.
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTPMT/IPTUPT CCP Explorer", "Selected Load IPTPMT/IPTUPT CCP Explorer")
            objReports = Nothing

            frmIPT_CCP.ShowDialog()
        Catch ex As Exception
            ' The local exception event is raised only when the Windows user is in the
            ' Administrator role. The error database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here,
            ' whether it opened or failed.
            frmIPT_CCP.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " In Non-Payment CCP Explorer "

    Private Sub LoadINP_CCPExplorer()
        Dim frmINP_CCP As New QuareVel.CCP.frmINP_CCPExplorer
        Try
            frmINP_CCP.DisplayCRNumber = sbarPanCRNumber.Text
            frmINP_CCP.DisplayUserID = sbarPanUserID.Text

            frmINP_CCP.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPPMT/INPUPT CCP Explorer", "Selected Load INPPMT/INPUPT CCP Explorer")
            objReports = Nothing

            frmINP_CCP.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmINP_CCP.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Transhipment Movement CCP Explorer "

    Private Sub LoadTNP_CCPExplorer()
        Dim frmTNP_CCP As New QuareVel.CCP.frmTNP_CCPExplorer
        Try
            frmTNP_CCP.DisplayCRNumber = sbarPanCRNumber.Text
            frmTNP_CCP.DisplayUserID = sbarPanUserID.Text

            frmTNP_CCP.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPPMT/TNPUPT CCP Explorer", "Selected Load TNPPMT/TNPUPT CCP Explorer")
            objReports = Nothing

            frmTNP_CCP.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmTNP_CCP.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " OUTTray CCP Explorer "

    Private Sub LoadOUT_CCPExplorer()
        Dim frmOUT_CCP As New QuareVel.CCP.frmOUT_CCPExplorer
        Try
            frmOUT_CCP.DisplayCRNumber = sbarPanCRNumber.Text
            frmOUT_CCP.DisplayUserID = sbarPanUserID.Text

            frmOUT_CCP.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTPMT/OUTUPT CCP Explorer", "Selected Load OUTPMT/OUTUPT CCP Explorer")
            objReports = Nothing

            frmOUT_CCP.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmOUT_CCP.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " COO CCP Explorer "

    Private Sub LoadCOO_CCPExplorer()
        Dim frmCOO_CCP As New QuareVel.CCP.frmCOO_CCPExplorer
        Try
            frmCOO_CCP.DisplayCRNumber = sbarPanCRNumber.Text
            frmCOO_CCP.DisplayUserID = sbarPanUserID.Text

            frmCOO_CCP.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "COODCI CCP Explorer", "Selected Load COODCI Explorer")
            objReports = Nothing

            frmCOO_CCP.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmCOO_CCP.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Status CCP Explorer "

    Private Sub LoadSTATUS_CCPExplorer()
        Dim frmSTATUS_CCP As New QuareVel.CCP.frmSTATUS_CCPExplorer

        Try
            frmSTATUS_CCP.DisplayCRNumber = sbarPanCRNumber.Text
            frmSTATUS_CCP.DisplayUserID = sbarPanUserID.Text

            frmSTATUS_CCP.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Status CCP Explorer", "Selected Status_CCP Explorer")
            objReports = Nothing

            frmSTATUS_CCP.ShowDialog()

        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmSTATUS_CCP.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " GST Duty Report "

    Private Sub LoadGSTDutyReport()
        Dim frmGSTDuty As New CalnoRix.Reports.frmGSTDutyPayment
        Try
            frmGSTDuty.DisplayCRNumber = sbarPanCRNumber.Text
            frmGSTDuty.DisplayUserID = sbarPanUserID.Text
            frmGSTDuty.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "GSTDutyReport", "Selected GSTDuty Report")
            objReports = Nothing

            frmGSTDuty.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmGSTDuty.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Print History Report "

    Private Sub LoadSubmittedDeclarationReport()
        Dim frmSubmittedDeclaration As New CalnoRix.Reports.frmSubmittedDeclaration
        Try
            frmSubmittedDeclaration.DisplayCRNumber = sbarPanCRNumber.Text
            frmSubmittedDeclaration.DisplayUserID = sbarPanUserID.Text
            frmSubmittedDeclaration.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "SubmittedDeclarationReport", "Selected SubmittedDeclaration Report")
            objReports = Nothing

            frmSubmittedDeclaration.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmSubmittedDeclaration.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Update Report "
    Private Sub LoadUpdateReport()
        Dim frmUpdate As New CalnoRix.Reports.frmUpdate
        Try
            frmUpdate.DisplayCRNumber = sbarPanCRNumber.Text
            frmUpdate.DisplayUserID = sbarPanUserID.Text
            frmUpdate.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "UpdateReport", "Selected Update Report")
            objReports = Nothing

            frmUpdate.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmUpdate.Dispose()
            FlushMemory()
        End Try

    End Sub
#End Region

#Region " Audit Trail Report "

    Private Sub LoadAuditTrailReport()
        Dim frmAudit As New CalnoRix.Reports.frmAuditTrail
        Try
            frmAudit.DisplayCRNumber = sbarPanCRNumber.Text
            frmAudit.DisplayUserID = sbarPanUserID.Text
            frmAudit.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "AuditTrailReport", "Selected Audit Trail Report")
            objReports = Nothing

            frmAudit.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmAudit.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " UserStatistics Report "

    Private Sub LoadUserStatisticsReport()
        Dim frmUserStat As New CalnoRix.Reports.frmUserStatistics
        Try
            frmUserStat.DisplayCRNumber = sbarPanCRNumber.Text
            frmUserStat.DisplayUserID = sbarPanUserID.Text
            frmUserStat.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "UserStatisticsReport", "Selected User Statistics Report")
            objReports = Nothing

            frmUserStat.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmUserStat.Dispose()
            FlushMemory()
        End Try
    End Sub
#End Region

#Region " Permit Conditions Report "
    Private Sub LoadPermitConditionsReport()
        Dim frmPermitCondition As New CalnoRix.Reports.frmPermitCondition
        Try
            frmPermitCondition.DisplayCRNumber = sbarPanCRNumber.Text
            frmPermitCondition.DisplayUserID = sbarPanUserID.Text
            frmPermitCondition.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "PermitConditionReport", "Selected Permit Condition Report")
            objReports = Nothing

            frmPermitCondition.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' Uses LogNoPrompt rather than Log for administrators. The error database entry
                ' below is still always written.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmPermitCondition.Dispose()
            FlushMemory()
        End Try

    End Sub
#End Region

#Region " No Reply/Status Explorer "

    Private Sub LoadReplyStatus()
        Dim frmReplyStatus As New CalnoRix.Reports.frmReplyStatus
        Try
            frmReplyStatus.DisplayCRNumber = sbarPanCRNumber.Text
            frmReplyStatus.DisplayUserID = sbarPanUserID.Text
            frmReplyStatus.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "No Reply/StatusReport", "Selected No Reply/Status Explorer")
            objReports = Nothing

            frmReplyStatus.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmReplyStatus.Dispose()
            FlushMemory()
        End Try

    End Sub

#End Region

#Region " Customs Common Code Report "

    Private Sub LoadCustomsCommonCodeReport()
        Dim frmCustomsCommonCodes As New CalnoRix.Reports.frmCustomsCommonCodes
        Try
            frmCustomsCommonCodes.DisplayCRNumber = sbarPanCRNumber.Text
            frmCustomsCommonCodes.DisplayUserID = sbarPanUserID.Text
            frmCustomsCommonCodes.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "CustomsCommonCodesReport", "Selected CustomsCommonCodes Report")
            objReports = Nothing

            frmCustomsCommonCodes.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' Uses LogNoPrompt like the permit conditions report. The other loaders call Log.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmCustomsCommonCodes.Dispose()
            FlushMemory()
        End Try
    End Sub
#End Region

#Region " Duplicate - IPTDEC "

    Private Sub LoadDuplicateIPTDECPMTExplorer()
        Dim frmIPTDEC As New QuareVel.InPayment.frmInPaymentExplorer
        Try
            frmIPTDEC.DisplayCRNumber = sbarPanCRNumber.Text
            frmIPTDEC.DisplayUserID = sbarPanUserID.Text
            ' The duplicate explorers also receive the mailbox ID, which the CCP explorers and
            ' reports are not given.
            frmIPTDEC.DisplayMailboxID = sbarPanMailboxID.Text
            ' The task name is passed as the literal "Duplicate". The explorer receives it before
            ' Bind_Controls, so it is in place when the controls are bound.
            frmIPTDEC.TaskName = "Duplicate"

            frmIPTDEC.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Duplicate - IPTDEC", "Selected Load IPTDEC Explorer")
            objReports = Nothing

            frmIPTDEC.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmIPTDEC = Nothing
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Duplicate - INPDEC "

    Private Sub LoadDuplicateINPDECPMTExplorer()
        Dim frmINPDEC As New QuareVel.InNonPayment.frmInNonPaymentExplorer
        Try
            frmINPDEC.DisplayCRNumber = sbarPanCRNumber.Text
            frmINPDEC.DisplayUserID = sbarPanUserID.Text
            frmINPDEC.DisplayMailboxID = sbarPanMailboxID.Text
            frmINPDEC.TaskName = "Duplicate"

            frmINPDEC.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Duplicate - INPDEC", "Selected Load INPDEC Explorer")
            objReports = Nothing

            frmINPDEC.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmINPDEC = Nothing
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Duplicate - TNPDEC "

    Private Sub LoadDuplicateTNPDECPMTExplorer()

        Dim frmTNPDEC As New QuareVel.TranshipmentMovement.frmTranshipmentMovementExplorer
        Try

            frmTNPDEC.DisplayCRNumber = sbarPanCRNumber.Text
            frmTNPDEC.DisplayUserID = sbarPanUserID.Text
            frmTNPDEC.DisplayMailboxID = sbarPanMailboxID.Text

            frmTNPDEC.TaskName = "Duplicate"

            frmTNPDEC.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Duplicate - TNPDEC", "Selected Load TNPDEC Explorer")
            objReports = Nothing
            frmTNPDEC.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmTNPDEC = Nothing
            FlushMemory()
        End Try
    End Sub
#End Region

#Region " Duplicate - OUTDEC "

    Private Sub LoadDuplicateOUTDECPMTExplorer()
        Dim frmOUTDEC As New QuareVel.Outward.frmOutwardExplorer
        Try

            frmOUTDEC.DisplayCRNumber = sbarPanCRNumber.Text
            frmOUTDEC.DisplayUserID = sbarPanUserID.Text
            frmOUTDEC.DisplayMailboxID = sbarPanMailboxID.Text

            frmOUTDEC.TaskName = "Duplicate"
            frmOUTDEC.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Duplicate - OUTDEC", "Selected Load OUTDEC Explorer")
            objReports = Nothing

            frmOUTDEC.ShowDialog()

        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmOUTDEC = Nothing
            FlushMemory()
        End Try
    End Sub
#End Region

#Region " InTray "

    Private Sub LoadInTrayExplorer(ByVal strViewType As String, ByVal strMessageType As String)
        Dim frmInTray As New QuareVel.Shortcut.frmInTrayExplorer
        Try
            frmInTray.DisplayCRNumber = sbarPanCRNumber.Text
            frmInTray.DisplayUserID = sbarPanUserID.Text
            frmInTray.DisplayMailboxID = sbarPanMailboxID.Text
            ' The account type is passed only to the in-tray explorer among these loaders.
            frmInTray.DisplayAccountType = pstrAccountType
            ' CInt raises an exception for an empty or non-numeric view type. That is caught
            ' below, so the explorer never opens and no audit entry is written.
            frmInTray.ViewType = CInt(strViewType)

            frmInTray.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            ' No space is added between the message type and "CCP Explorer", so "IPT" is recorded
            ' as "IPTCCP Explorer". Reports that filter on this activity text depend on the exact
            ' format.
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, strMessageType & "CCP Explorer", "Selected Load " & strMessageType & " CCP Explorer")
            objReports = Nothing

            frmInTray.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmInTray.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Communication "

    Private Sub LoadCommunicationRecv()
        Try
            ' Loaded once with module "IPTDEC" and cached in the field. Both send and receive
            ' reuse it until the form closes, so later changes to the recipient record are not
            ' seen in this session.
            If mobjRecipientMailbox Is Nothing Then
                mobjRecipientMailbox = New TradEConnectUC.RecipientMailbox()
                mobjRecipientMailbox.ModuleName = "IPTDEC"
                mobjRecipientMailbox.LoadRecord()
            End If

            ' The user ID is passed before the CR number here, while MHXSend is given the CR
            ' number first. Keep this order if either call is edited.
            Dim objCommunication As QuavoVex.MHXRecv = New QuavoVex.MHXRecv(sbarPanUserID.Text, sbarPanCRNumber.Text, mobjRecipientMailbox.PrimaryRecipientMailbox, sbarPanMailboxID.Text)

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Communication - In-Tray", "Selected Load Communication - In-Tray")
            objReports = Nothing

            ' The dialog is modal, so the audit entry above is already written before the user
            ' does anything in it.
            objCommunication.ShowDialog()
            objCommunication = Nothing
        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadCommunicationSend()
        Try
            If mobjRecipientMailbox Is Nothing Then
                mobjRecipientMailbox = New TradEConnectUC.RecipientMailbox()
                mobjRecipientMailbox.ModuleName = "IPTDEC"
                mobjRecipientMailbox.LoadRecord()
            End If
            Dim objCommunication As QuavoVex.MHXSend
            ' The CR number comes before the user ID here, the reverse of the MHXRecv call. The
            ' final "C" argument is passed as it stands.
            objCommunication = New QuavoVex.MHXSend(sbarPanCRNumber.Text, sbarPanUserID.Text, mobjRecipientMailbox.PrimaryRecipientMailbox, sbarPanMailboxID.Text, "C")
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Communication - Out-Tray", "Selected Load Communication - Out-Tray")
            objReports = Nothing

            objCommunication.ShowDialog()
            objCommunication.Dispose()
        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadCommunication()
        Dim objConfiguration As TradEConnectUC.Configuration
        Dim objProcess1 As Process
        Dim objProcess2 As Process

        Dim strPassword As String = ""
        Try
            ' The configuration is loaded per CR number, so the communication directory can differ
            ' between company registrations.
            objConfiguration = New TradEConnectUC.Configuration(sbarPanCRNumber.Text)
            objConfiguration.LoadRecord()

            ' A missing directory in the configuration leaves the field holding whatever an
            ' earlier call stored, because the field lives as long as the form.
            If Not objConfiguration.CommunicationDirectory Is Nothing Then
                mstrCommunicationPath = objConfiguration.CommunicationDirectory
            End If

            ' Mid with a start equal to the length returns the last character, so a path lacking a
            ' trailing backslash gets one: "C:\Comm" becomes "C:\Comm\". The rebuilt value comes
            ' from the configuration, not from the field.
            If Not Mid(mstrCommunicationPath, Len(mstrCommunicationPath)) = "\" Then
                mstrCommunicationPath = objConfiguration.CommunicationDirectory & "\"
            End If

            ' The registry setting picks the mode. When it is False, the external messaging tools
            ' are launched from the configured directory. Otherwise only the mailbox
            ' change-password dialog is shown and nothing is launched.
            If CalnoRixRegReader.isUsingDBExtPath = False Then ' Use Client Path Regitry

                ' Mid from position 6 drops the first five characters of the mailbox ID, so
                ' "ABCDE12345" opens "12345.pro". The profile argument is wrapped in quotes so a
                ' directory containing spaces reaches setpro.exe as one argument.
                objProcess1 = Process.Start(mstrCommunicationPath & "setpro.exe", """" & mstrCommunicationPath & Mid(sbarPanMailboxID.Text, 6) & ".pro""")

                ' Process.Start does not wait for exit, so setpro.exe and MHXWin.exe run side by
                ' side. Nothing here guarantees setpro.exe has finished before MHXWin.exe starts.
                objProcess2 = Process.Start(mstrCommunicationPath & "MHXWin.exe")

            Else

                ' The dialog gets only the mailbox ID. It is disposed right after it closes, but
                ' not if ShowDialog throws.
                Dim objChangePwd As New QuavoVex.MHXChangePassword(sbarPanMailboxID.Text)

                objChangePwd.ShowDialog()
                objChangePwd.Dispose()

            End If

            ' Written only after the launch or dialog step succeeds. A failure to start either
            ' process skips this entry.
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Communication", "Selected Load Communication:" & sbarPanUserID.Text)
            objReports = Nothing

        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objConfiguration = Nothing
            FlushMemory()
        End Try
    End Sub

#End Region

End Class
