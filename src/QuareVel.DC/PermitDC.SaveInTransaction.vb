Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports QuareVel.Shared


Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IPermit

    ''' <summary>
    ''' Saves the permit through MySQL inside the caller's open transaction tr, then saves its
    ''' CA, RE and SC approval conditions. Committing or rolling back tr is left to the caller.
    ''' The fields of sPermit are copied onto this object before the Try, so they stay set even
    ''' when the insert fails.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sPermit As QuareVel.Shared.Structures.structPermit) Implements QuareVel.Shared.Interfaces.IPermit.Save
        Dim conitem As New MySql.Data.MySqlClient.MySqlCommand
        Dim Lv_PermitApprovalCondition As QuareVel.Shared.Interfaces.IPermitApprovalCondition
        Dim intCA_PA As Integer
        Dim intRE_PA As Integer
        Dim intSC_PA As Integer

        With sPermit
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.PermitNumber = .PermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.PermitApprovalDate = .PermitApprovalDate
            Me.CertificateApprovalDate = .CertificateApprovalDate
            Me.OriginalApprovalDate = .OriginalApprovalDate
            Me.PermitValidityStartDate = .PermitValidityStartDate
            Me.PermitValidityEndDate = .PermitValidityEndDate
            Me.CAApprovalDateTime = .CAApprovalDateTime
            Me.PermitApprovalDateTime = .PermitApprovalDateTime
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
            Me.CAApprovalCondition = .CAApprovalCondition
            Me.REApprovalCondition = .REApprovalCondition
            Me.SCApprovalCondition = .SCApprovalCondition

        End With
        Try
            With conitem
                ' The command takes both its connection and its transaction from tr, so the
                ' insert joins the caller's unit of work and tr must still be open here.
                .Connection = tr.Connection
                .Transaction = tr
                ' MySql.Data placeholders use the "?" prefix here, while the other two
                ' overloads use "@". Each name added below must match its placeholder exactly.
                .CommandText = "INSERT INTO TTEC_TED_PERMIT " & _
                               "( Job_Number, CR_Number, User_ID, Permit_Number, Certificate_Number, Permit_Approval_Date, Certificate_Approval_Date, Original_Approval_Date, Permit_Validity_Start_Date, Permit_Validity_End_Date, CA_Approval_Date_Time, Permit_Approval_Date_Time, Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Permit_Number, ?Certificate_Number, ?Permit_Approval_Date, ?Certificate_Approval_Date, ?Original_Approval_Date, ?Permit_Validity_Start_Date, ?Permit_Validity_End_Date, ?CA_Approval_Date_Time, ?Permit_Approval_Date_Time, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Permit_Number", Me.PermitNumber)
                .Parameters.Add("?Certificate_Number", Me.CertificateNumber)
                ' Permit_Approval_Date uses the same MinDate-to-NULL mapping as the dates
                ' that follow.
                If Me.PermitApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Approval_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Approval_Date", Me.PermitApprovalDate)
                End If
                ' A date equal to CalnoRixConstant.MinDate is treated as unset and stored as
                ' NULL. Any other value is stored unchanged.
                If Me.CertificateApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Certificate_Approval_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Certificate_Approval_Date", Me.CertificateApprovalDate)
                End If
                If Me.OriginalApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Original_Approval_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Original_Approval_Date", Me.OriginalApprovalDate)
                End If
                If Me.PermitValidityStartDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Validity_Start_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Validity_Start_Date", Me.PermitValidityStartDate)
                End If
                If Me.PermitValidityEndDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Validity_End_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Validity_End_Date", Me.PermitValidityEndDate)
                End If
                If Me.CAApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?CA_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.Add("?CA_Approval_Date_Time", Me.CAApprovalDateTime)
                End If
                If Me.PermitApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Approval_Date_Time", Me.PermitApprovalDateTime)
                End If
                ' The flag is written as the integer 1 or 0, not as a Boolean.
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' Time_Stamp records the local clock at insert time. The TimeStamp copied from
                ' sPermit is never written.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The approval conditions below are saved only after this insert returns. If
                ' it throws, none of them is attempted.
                .ExecuteNonQuery()


                'CA Approval Conditions
                For intCA_PA = 0 To CAApprovalCondition.Length - 1
                    ' Conditions are saved in the order CA, then RE, then SC, each through a
                    ' new PermitApprovalConditionDC. Save receives tr with the condition.
                    ' An empty array skips its loop. An array that is Nothing raises
                    ' NullReferenceException on Length, which the general Catch rethrows.
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, CAApprovalCondition(intCA_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next
                'RE Approval Conditions
                For intRE_PA = 0 To REApprovalCondition.Length - 1
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, REApprovalCondition(intRE_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next
                'SC Approval Conditions
                For intSC_PA = 0 To SCApprovalCondition.Length - 1
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, SCApprovalCondition(intSC_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next

            End With
        Catch ex As MySql.Data.MySqlClient.MySqlException
            ' Only administrators get the LogNoPrompt entry. The error database log on the
            ' next line runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' Logged, then rethrown so the caller can decide the transaction outcome.
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            ' Any non-database exception goes on to the caller, which then owns rolling back
            ' tr.
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' SQL Server overload, with the same steps and order as the MySQL one. A SqlException is
    ''' logged and rethrown; the caller shows it and rolls back tr.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As SqlTransaction, ByVal sPermit As QuareVel.Shared.Structures.structPermit) Implements QuareVel.Shared.Interfaces.IPermit.Save
        Dim conitem As New SqlCommand
        Dim Lv_PermitApprovalCondition As QuareVel.Shared.Interfaces.IPermitApprovalCondition
        Dim intCA_PA As Integer
        Dim intRE_PA As Integer
        Dim intSC_PA As Integer

        With sPermit
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.PermitNumber = .PermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.PermitApprovalDate = .PermitApprovalDate
            Me.CertificateApprovalDate = .CertificateApprovalDate
            Me.OriginalApprovalDate = .OriginalApprovalDate
            Me.PermitValidityStartDate = .PermitValidityStartDate
            Me.PermitValidityEndDate = .PermitValidityEndDate
            Me.CAApprovalDateTime = .CAApprovalDateTime
            Me.PermitApprovalDateTime = .PermitApprovalDateTime
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
            Me.CAApprovalCondition = .CAApprovalCondition
            Me.REApprovalCondition = .REApprovalCondition
            Me.SCApprovalCondition = .SCApprovalCondition

        End With
        Try
            With conitem
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_PERMIT " & _
                               "( Job_Number, CR_Number, User_ID, Permit_Number, Certificate_Number, Permit_Approval_Date, Certificate_Approval_Date, Original_Approval_Date, Permit_Validity_Start_Date, Permit_Validity_End_Date, CA_Approval_Date_Time, Permit_Approval_Date_Time, Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( @Job_Number, @CR_Number, @User_ID, @Permit_Number, @Certificate_Number, @Permit_Approval_Date, @Certificate_Approval_Date, @Original_Approval_Date, @Permit_Validity_Start_Date, @Permit_Validity_End_Date, @CA_Approval_Date_Time, @Permit_Approval_Date_Time, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                ' AddWithValue infers each parameter's SQL type from the .NET value passed, so
                ' changing a property's type changes the type sent to the server.
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Permit_Number", Me.PermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                If Me.PermitApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date", Me.PermitApprovalDate)
                End If
                If Me.CertificateApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Certificate_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Certificate_Approval_Date", Me.CertificateApprovalDate)
                End If
                If Me.OriginalApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Original_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Original_Approval_Date", Me.OriginalApprovalDate)
                End If
                If Me.PermitValidityStartDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", Me.PermitValidityStartDate)
                End If
                If Me.PermitValidityEndDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", Me.PermitValidityEndDate)
                End If
                If Me.CAApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", Me.CAApprovalDateTime)
                End If
                If Me.PermitApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", Me.PermitApprovalDateTime)
                End If
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The approval conditions below are saved only after this insert returns. If
                ' it throws, none of them is attempted.
                .ExecuteNonQuery()


                'CA Approval Conditions
                For intCA_PA = 0 To CAApprovalCondition.Length - 1
                    ' Order is CA, RE, SC. Save is passed tr with the condition. An empty
                    ' array skips its loop, and an array that is Nothing throws on Length.
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, CAApprovalCondition(intCA_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next
                'RE Approval Conditions
                For intRE_PA = 0 To REApprovalCondition.Length - 1
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, REApprovalCondition(intRE_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next
                'SC Approval Conditions
                For intSC_PA = 0 To SCApprovalCondition.Length - 1
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, SCApprovalCondition(intSC_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next

            End With
        Catch ex As SqlClient.SqlException
            ' Only administrators get the LogNoPrompt entry. The error database log runs for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' Logged, then rethrown so the caller can decide the transaction outcome.
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw

        Catch ex As Exception
            ' Other exceptions go on to the caller, which owns rolling back tr.
            Throw ex
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' SQLite overload, with the same steps, NULL mapping and order as the SQL Server one.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Save(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sPermit As QuareVel.Shared.Structures.structPermit) Implements QuareVel.Shared.Interfaces.IPermit.Save
        Dim conitem As New System.Data.SQLite.SQLiteCommand
        Dim Lv_PermitApprovalCondition As QuareVel.Shared.Interfaces.IPermitApprovalCondition
        Dim intCA_PA As Integer
        Dim intRE_PA As Integer
        Dim intSC_PA As Integer

        With sPermit
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.PermitNumber = .PermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.PermitApprovalDate = .PermitApprovalDate
            Me.CertificateApprovalDate = .CertificateApprovalDate
            Me.OriginalApprovalDate = .OriginalApprovalDate
            Me.PermitValidityStartDate = .PermitValidityStartDate
            Me.PermitValidityEndDate = .PermitValidityEndDate
            Me.CAApprovalDateTime = .CAApprovalDateTime
            Me.PermitApprovalDateTime = .PermitApprovalDateTime
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
            Me.CAApprovalCondition = .CAApprovalCondition
            Me.REApprovalCondition = .REApprovalCondition
            Me.SCApprovalCondition = .SCApprovalCondition

        End With
        Try
            With conitem
                ' Connection and transaction both come from tr, so tr must still be open.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_PERMIT " & _
                               "( Job_Number, CR_Number, User_ID, Permit_Number, Certificate_Number, Permit_Approval_Date, Certificate_Approval_Date, Original_Approval_Date, Permit_Validity_Start_Date, Permit_Validity_End_Date, CA_Approval_Date_Time, Permit_Approval_Date_Time, Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( @Job_Number, @CR_Number, @User_ID, @Permit_Number, @Certificate_Number, @Permit_Approval_Date, @Certificate_Approval_Date, @Original_Approval_Date, @Permit_Validity_Start_Date, @Permit_Validity_End_Date, @CA_Approval_Date_Time, @Permit_Approval_Date_Time, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Permit_Number", Me.PermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                If Me.PermitApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date", Me.PermitApprovalDate)
                End If
                If Me.CertificateApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Certificate_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Certificate_Approval_Date", Me.CertificateApprovalDate)
                End If
                If Me.OriginalApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Original_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Original_Approval_Date", Me.OriginalApprovalDate)
                End If
                If Me.PermitValidityStartDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", Me.PermitValidityStartDate)
                End If
                If Me.PermitValidityEndDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", Me.PermitValidityEndDate)
                End If
                If Me.CAApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", Me.CAApprovalDateTime)
                End If
                If Me.PermitApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", Me.PermitApprovalDateTime)
                End If
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The approval conditions below are saved only after this insert returns. If
                ' it throws, none of them is attempted.
                .ExecuteNonQuery()


                'CA Approval Conditions
                For intCA_PA = 0 To CAApprovalCondition.Length - 1
                    ' Order is CA, RE, SC. Save is passed tr with the condition. An empty
                    ' array skips its loop, and an array that is Nothing throws on Length.
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, CAApprovalCondition(intCA_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next
                'RE Approval Conditions
                For intRE_PA = 0 To REApprovalCondition.Length - 1
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, REApprovalCondition(intRE_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next
                'SC Approval Conditions
                For intSC_PA = 0 To SCApprovalCondition.Length - 1
                    Lv_PermitApprovalCondition = New QuareVel.DC.PermitApprovalConditionDC
                    Lv_PermitApprovalCondition.Save(tr, SCApprovalCondition(intSC_PA))
                    Lv_PermitApprovalCondition = Nothing
                Next

            End With
        Catch ex As System.Data.SQLite.SQLiteException
            ' Only administrators get the LogNoPrompt entry. The error database log runs for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' Logged, then rethrown so the caller can decide the transaction outcome.
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw

        Catch ex As Exception
            ' Other exceptions go on to the caller, which owns rolling back tr.
            Throw ex
        Finally

        End Try

    End Sub

End Class
