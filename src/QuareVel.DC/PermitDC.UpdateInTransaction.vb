Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared

Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements Interfaces.IPermit

    ''' <summary>
    ''' MySQL overload. It copies sPermit onto this object, updates the permit row inside the
    ''' caller's transaction, then replaces the three kinds of approval conditions. It never commits
    ''' or rolls back tr; that stays with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySqlTransaction, ByVal sPermit As Structures.structPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements Interfaces.IPermit.Update
        Dim cm As New MySqlCommand

        ' The command parameters below read these instance properties, so this copy must happen
        ' before they are added.
        With Me
            .JobNumber = sPermit.JobNumber
            .CRNumber = sPermit.CRNumber
            .UserID = sPermit.UserID
            .PermitNumber = sPermit.PermitNumber
            .CertificateNumber = sPermit.CertificateNumber
            .PermitApprovalDate = sPermit.PermitApprovalDate
            .CertificateApprovalDate = sPermit.CertificateApprovalDate
            .OriginalApprovalDate = sPermit.OriginalApprovalDate
            .PermitValidityStartDate = sPermit.PermitValidityStartDate
            .PermitValidityEndDate = sPermit.PermitValidityEndDate
            .CAApprovalDateTime = sPermit.CAApprovalDateTime
            .PermitApprovalDateTime = sPermit.PermitApprovalDateTime
            .CompleteIndicator = sPermit.CompleteIndicator
            .TaskID = sPermit.TaskID
            .TimeStamp = sPermit.TimeStamp
            .CAApprovalCondition = sPermit.CAApprovalCondition
            .REApprovalCondition = sPermit.REApprovalCondition
            .SCApprovalCondition = sPermit.SCApprovalCondition
        End With

        Dim colApprovalConditionCA, colApprovalConditionRE, colApprovalConditionSC As Interfaces.IPermitApprovalCondition
        Dim intIDX, intIDX1, intIDX2 As Integer

        Try
            With cm
                ' The command runs on the transaction's own connection, so the update is part of
                ' the caller's open transaction.
                .Connection = tr.Connection
                .Transaction = tr

                ' Define the update SQL statement.
                .CommandText = "UPDATE TTEC_TED_PERMIT " & _
                    "SET " & _
                    "Permit_Number = ?Permit_Number, " & _
                    "Certificate_Number = ?Certificate_Number, " & _
                    "Permit_Approval_Date = ?Permit_Approval_Date, " & _
                    "Certificate_Approval_Date = ?Certificate_Approval_Date, " & _
                    "Original_Approval_Date = ?Original_Approval_Date, " & _
                    "Permit_Validity_Start_Date = ?Permit_Validity_Start_Date, " & _
                    "Permit_Validity_End_Date = ?Permit_Validity_End_Date, " & _
                    "CA_Approval_Date_Time = ?CA_Approval_Date_Time, " & _
                    "Permit_Approval_Date_Time = ?Permit_Approval_Date_Time, " & _
                    "Complete_Indicator = ?Complete_Indicator, " & _
                    "Task_ID = ?Task_ID, " & _
                    "Time_Stamp = ?Time_Stamp " & _
                    "WHERE (Job_Number = ?Job_Number " & _
                    "AND " & _
                    "CR_Number = ?CR_Number " & _
                    "AND " & _
                    "User_ID = ?User_ID)"

                .Parameters.Add("?Permit_Number", PermitNumber)
                .Parameters.Add("?Certificate_Number", CertificateNumber)
                ' MinDate marks a date that was not set. Every such date is stored as NULL rather
                ' than as that date.
                If PermitApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Approval_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Approval_Date", PermitApprovalDate)
                End If
                If CertificateApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Certificate_Approval_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Certificate_Approval_Date", CertificateApprovalDate)
                End If
                If OriginalApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Original_Approval_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Original_Approval_Date", OriginalApprovalDate)
                End If
                If PermitValidityStartDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Validity_Start_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Validity_Start_Date", PermitValidityStartDate)
                End If
                If PermitValidityEndDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Validity_End_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Validity_End_Date", PermitValidityEndDate)
                End If
                If CAApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?CA_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.Add("?CA_Approval_Date_Time", CAApprovalDateTime)
                End If
                If PermitApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Permit_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.Add("?Permit_Approval_Date_Time", PermitApprovalDateTime)
                End If
                ' The flag is written as the integer 1 or 0, so the column must accept a number.
                ' True gives 1 and False gives 0.
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The stored timestamp is always the local time of this update. sPermit.TimeStamp
                ' is copied onto the object but never written.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The WHERE keys come from the ByRef arguments, not from sPermit. The values
                ' copied into JobNumber, CRNumber and UserID above do not choose the row.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)


                ' The row count is not checked. If no row matches all three keys, nothing is
                ' updated and no error is raised, and the approval conditions below are still
                ' deleted and saved again.
                .ExecuteNonQuery()

                ' All three kinds are deleted before any condition is saved. If the order were
                ' reversed, the delete could remove rows that were just written. Each delete gets
                ' a fresh PermitApprovalConditionDC instance.
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "CAA")
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "REF")
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "SCA")
                ' then add the new ones
                For intIDX = 0 To CAApprovalCondition.Length - 1
                    colApprovalConditionCA = New PermitApprovalConditionDC
                    colApprovalConditionCA.Save(tr, CAApprovalCondition(intIDX))
                    colApprovalConditionCA = Nothing
                Next

                For intIDX1 = 0 To REApprovalCondition.Length - 1
                    colApprovalConditionRE = New PermitApprovalConditionDC
                    colApprovalConditionRE.Save(tr, REApprovalCondition(intIDX1))
                    colApprovalConditionRE = Nothing
                Next

                For intIDX2 = 0 To SCApprovalCondition.Length - 1
                    colApprovalConditionSC = New PermitApprovalConditionDC
                    colApprovalConditionSC.Save(tr, SCApprovalCondition(intIDX2))
                    colApprovalConditionSC = Nothing
                Next
            End With
            cm = Nothing

        Catch ex As MySqlException
            ' Only users in the Administrator role get the extra event log entry. The error
            ' database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server overload. It has the same steps as the MySQL one, plus a Nothing check on the CA
    ''' approval date-time and a user message built from the error number. It never commits or rolls
    ''' back tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlTransaction, ByVal sPermit As Structures.structPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements Interfaces.IPermit.Update
        Dim cm As New SqlCommand

        With Me
            .JobNumber = sPermit.JobNumber
            .CRNumber = sPermit.CRNumber
            .UserID = sPermit.UserID
            .PermitNumber = sPermit.PermitNumber
            .CertificateNumber = sPermit.CertificateNumber
            .PermitApprovalDate = sPermit.PermitApprovalDate
            .CertificateApprovalDate = sPermit.CertificateApprovalDate
            .OriginalApprovalDate = sPermit.OriginalApprovalDate
            .PermitValidityStartDate = sPermit.PermitValidityStartDate
            .PermitValidityEndDate = sPermit.PermitValidityEndDate
            .CAApprovalDateTime = sPermit.CAApprovalDateTime
            .PermitApprovalDateTime = sPermit.PermitApprovalDateTime
            .CompleteIndicator = sPermit.CompleteIndicator
            .TaskID = sPermit.TaskID
            .TimeStamp = sPermit.TimeStamp

            .CAApprovalCondition = sPermit.CAApprovalCondition
            .REApprovalCondition = sPermit.REApprovalCondition
            .SCApprovalCondition = sPermit.SCApprovalCondition
        End With

        Dim colApprovalConditionCA, colApprovalConditionRE, colApprovalConditionSC As Interfaces.IPermitApprovalCondition
        Dim intIDX, intIDX1, intIDX2 As Integer

        Try
            With cm
                .Connection = tr.Connection
                .Transaction = tr

                ' Define the update SQL statement.
                .CommandText = "UPDATE TTEC_TED_PERMIT " & _
                    "SET " & _
                    "Permit_Number = @Permit_Number, " & _
                    "Certificate_Number = @Certificate_Number, " & _
                    "Permit_Approval_Date = @Permit_Approval_Date, " & _
                    "Certificate_Approval_Date = @Certificate_Approval_Date, " & _
                    "Original_Approval_Date = @Original_Approval_Date, " & _
                    "Permit_Validity_Start_Date = @Permit_Validity_Start_Date, " & _
                    "Permit_Validity_End_Date = @Permit_Validity_End_Date, " & _
                    "CA_Approval_Date_Time = @CA_Approval_Date_Time, " & _
                    "Permit_Approval_Date_Time = @Permit_Approval_Date_Time, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp " & _
                    "WHERE (Job_Number = @Job_Number " & _
                    "AND " & _
                    "CR_Number = @CR_Number " & _
                    "AND " & _
                    "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", CertificateNumber)
                ' MinDate marks a date that was not set. Every such date is stored as NULL rather
                ' than as that date.
                If PermitApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date", PermitApprovalDate)
                End If
                If CertificateApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Certificate_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Certificate_Approval_Date", CertificateApprovalDate)
                End If
                If OriginalApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Original_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Original_Approval_Date", OriginalApprovalDate)
                End If
                If PermitValidityStartDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", PermitValidityStartDate)
                End If
                If PermitValidityEndDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", PermitValidityEndDate)
                End If
                ' Comparing a Date with Nothing tests for its default value (January 1 of year 1),
                ' so that value is also written as NULL here even when MinDate differs from it.
                ' The MySQL overload checks MinDate only.
                If CAApprovalDateTime = CalnoRixConstant.MinDate Or CAApprovalDateTime = Nothing Then
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", CAApprovalDateTime)
                End If
                If PermitApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", PermitApprovalDateTime)
                End If
                ' The flag is written as the integer 1 or 0, so the column must accept a number.
                ' True gives 1 and False gives 0.
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The stored timestamp is always the local time of this update. sPermit.TimeStamp
                ' is copied onto the object but never written.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The WHERE keys come from the ByRef arguments, not from sPermit. The values
                ' copied into JobNumber, CRNumber and UserID above do not choose the row.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()


                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "CAA")
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "REF")
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "SCA")

                For intIDX = 0 To CAApprovalCondition.Length - 1
                    colApprovalConditionCA = New PermitApprovalConditionDC
                    colApprovalConditionCA.Save(tr, CAApprovalCondition(intIDX))
                    colApprovalConditionCA = Nothing
                Next

                For intIDX1 = 0 To REApprovalCondition.Length - 1
                    colApprovalConditionRE = New PermitApprovalConditionDC
                    colApprovalConditionRE.Save(tr, REApprovalCondition(intIDX1))
                    colApprovalConditionRE = Nothing
                Next

                For intIDX2 = 0 To SCApprovalCondition.Length - 1
                    colApprovalConditionSC = New PermitApprovalConditionDC
                    colApprovalConditionSC.Save(tr, SCApprovalCondition(intIDX2))
                    colApprovalConditionSC = Nothing
                Next
            End With
            cm = Nothing

        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The error number is looked up in the XML messages under "SQLEXPRESS". A blank result
            ' falls back to the general message below, so the user always sees a message.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Permit - " & "Database SQL General Error.  Error has been logged.", "Update Permit")
            Else
                MessageBox.Show("Permit - " & mstrErrorMessage, "Update Permit")
            End If
            ' Only users in the Administrator role get the extra event log entry. The error
            ' database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite overload. It has the same steps as the SQL Server one and shows the driver's message
    ''' on failure. It never commits or rolls back tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, ByVal sPermit As Structures.structPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements Interfaces.IPermit.Update
        Dim cm As New SQLiteCommand

        With Me
            .JobNumber = sPermit.JobNumber
            .CRNumber = sPermit.CRNumber
            .UserID = sPermit.UserID
            .PermitNumber = sPermit.PermitNumber
            .CertificateNumber = sPermit.CertificateNumber
            .PermitApprovalDate = sPermit.PermitApprovalDate
            .CertificateApprovalDate = sPermit.CertificateApprovalDate
            .OriginalApprovalDate = sPermit.OriginalApprovalDate
            .PermitValidityStartDate = sPermit.PermitValidityStartDate
            .PermitValidityEndDate = sPermit.PermitValidityEndDate
            .CAApprovalDateTime = sPermit.CAApprovalDateTime
            .PermitApprovalDateTime = sPermit.PermitApprovalDateTime
            .CompleteIndicator = sPermit.CompleteIndicator
            .TaskID = sPermit.TaskID
            .TimeStamp = sPermit.TimeStamp

            .CAApprovalCondition = sPermit.CAApprovalCondition
            .REApprovalCondition = sPermit.REApprovalCondition
            .SCApprovalCondition = sPermit.SCApprovalCondition
        End With

        Dim colApprovalConditionCA, colApprovalConditionRE, colApprovalConditionSC As Interfaces.IPermitApprovalCondition
        Dim intIDX, intIDX1, intIDX2 As Integer

        Try
            With cm
                .Connection = tr.Connection
                .Transaction = tr

                ' Define the update SQL statement.
                .CommandText = "UPDATE TTEC_TED_PERMIT " & _
                    "SET " & _
                    "Permit_Number = @Permit_Number, " & _
                    "Certificate_Number = @Certificate_Number, " & _
                    "Permit_Approval_Date = @Permit_Approval_Date, " & _
                    "Certificate_Approval_Date = @Certificate_Approval_Date, " & _
                    "Original_Approval_Date = @Original_Approval_Date, " & _
                    "Permit_Validity_Start_Date = @Permit_Validity_Start_Date, " & _
                    "Permit_Validity_End_Date = @Permit_Validity_End_Date, " & _
                    "CA_Approval_Date_Time = @CA_Approval_Date_Time, " & _
                    "Permit_Approval_Date_Time = @Permit_Approval_Date_Time, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp " & _
                    "WHERE (Job_Number = @Job_Number " & _
                    "AND " & _
                    "CR_Number = @CR_Number " & _
                    "AND " & _
                    "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", CertificateNumber)
                ' MinDate marks a date that was not set. Every such date is stored as NULL rather
                ' than as that date.
                If PermitApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date", PermitApprovalDate)
                End If
                If CertificateApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Certificate_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Certificate_Approval_Date", CertificateApprovalDate)
                End If
                If OriginalApprovalDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Original_Approval_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Original_Approval_Date", OriginalApprovalDate)
                End If
                If PermitValidityStartDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_Start_Date", PermitValidityStartDate)
                End If
                If PermitValidityEndDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Validity_End_Date", PermitValidityEndDate)
                End If
                ' Comparing a Date with Nothing tests for its default value (January 1 of year 1),
                ' so that value is also written as NULL here even when MinDate differs from it.
                ' The MySQL overload checks MinDate only.
                If CAApprovalDateTime = CalnoRixConstant.MinDate Or CAApprovalDateTime = Nothing Then
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@CA_Approval_Date_Time", CAApprovalDateTime)
                End If
                If PermitApprovalDateTime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Permit_Approval_Date_Time", PermitApprovalDateTime)
                End If
                ' The flag is written as the integer 1 or 0, so the column must accept a number.
                ' True gives 1 and False gives 0.
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The stored timestamp is always the local time of this update. sPermit.TimeStamp
                ' is copied onto the object but never written.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The WHERE keys come from the ByRef arguments, not from sPermit. The values
                ' copied into JobNumber, CRNumber and UserID above do not choose the row.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()


                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "CAA")
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "REF")
                colApprovalConditionCA = New PermitApprovalConditionDC
                colApprovalConditionCA.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "SCA")

                For intIDX = 0 To CAApprovalCondition.Length - 1
                    colApprovalConditionCA = New PermitApprovalConditionDC
                    colApprovalConditionCA.Save(tr, CAApprovalCondition(intIDX))
                    colApprovalConditionCA = Nothing
                Next

                For intIDX1 = 0 To REApprovalCondition.Length - 1
                    colApprovalConditionRE = New PermitApprovalConditionDC
                    colApprovalConditionRE.Save(tr, REApprovalCondition(intIDX1))
                    colApprovalConditionRE = Nothing
                Next

                For intIDX2 = 0 To SCApprovalCondition.Length - 1
                    colApprovalConditionSC = New PermitApprovalConditionDC
                    colApprovalConditionSC.Save(tr, SCApprovalCondition(intIDX2))
                    colApprovalConditionSC = Nothing
                Next
            End With
            cm = Nothing

        Catch ex As SQLiteException
            MessageBox.Show("Permit - " & ex.Message, "Update Permit")
            ' Only users in the Administrator role get the extra event log entry. The error
            ' database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
