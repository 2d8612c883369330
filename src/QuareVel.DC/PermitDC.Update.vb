#Region "Imports"

''' <summary>
''' All files imported
''' </summary>
''' <remarks></remarks>
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC


#End Region

Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements IPermit

#Region "Members"
#End Region

#Region "Interface"

#Region "Method"

#Region "Save"


    ''' <summary>
    ''' Replaces the stored permit and its approval conditions for one job, change request and user.
    ''' The old row and conditions are deleted, then the permit and each condition in the three
    ''' arrays are inserted. Provider errors are logged and not passed to the caller.
    ''' </summary>
    Public Overloads Sub Update(ByVal sPermit As structPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IPermit.Update

        Dim strDBConn As String
        Dim intCount As Integer
        Dim strDataBase As String
        ' The returned type string selects one of the branches below. Only "MySQL", "SQLEXPRESS"
        ' and "SQLite" are handled.
        strDataBase = CalnoRixRegReader.getDatabaseType()

        ' The branches below read these members rather than sPermit. The exceptions are the DELETE
        ' statements and condition deletes, which use the ByRef arguments.
        JobNumber = sPermit.JobNumber
        CRNumber = sPermit.CRNumber
        UserID = sPermit.UserID
        PermitNumber = sPermit.PermitNumber
        CertificateNumber = sPermit.CertificateNumber
        PermitApprovalDate = sPermit.PermitApprovalDate
        CertificateApprovalDate = sPermit.CertificateApprovalDate
        OriginalApprovalDate = sPermit.OriginalApprovalDate
        PermitValidityStartDate = sPermit.PermitValidityStartDate
        PermitValidityEndDate = sPermit.PermitValidityEndDate
        CAApprovalDateTime = sPermit.CAApprovalDateTime
        PermitApprovalDateTime = sPermit.PermitApprovalDateTime
        CompleteIndicator = sPermit.CompleteIndicator
        TaskID = sPermit.TaskID
        TimeStamp = sPermit.TimeStamp
        CAApprovalCondition = sPermit.CAApprovalCondition
        REApprovalCondition = sPermit.REApprovalCondition
        SCApprovalCondition = sPermit.SCApprovalCondition
        If strDataBase = "MySQL" Then
            strDBConn = CalnoRixRegReader.getConnString(strDataBase, "")
            Dim objConnection As MySqlConnection = New MySqlConnection(strDBConn)
            Dim cmdSQLCommand As New MySqlCommand

            Try
                objConnection.Open()
                With cmdSQLCommand
                    .Connection = objConnection
                    ' The 120-second limit applies to each ExecuteNonQuery on this command
                    ' separately. It does not cover the whole save or the approval condition
                    ' calls.
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_PERMIT " & _
                                    "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"


                    ' The MySql.Data placeholders here use the ? prefix; the other two branches
                    ' use @.
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)

                    ' The delete runs before the insert, so saving again for the same job, change
                    ' request and user leaves a single row. No transaction is used and each
                    ' statement commits on its own. If the INSERT or a condition save fails, the
                    ' earlier deletes remain.
                    .ExecuteNonQuery()

                    ' Existing approval conditions of all three type codes are removed before the
                    ' new ones are written. The saved set is then exactly the arrays passed in;
                    ' nothing is merged with what was stored before.
                    Dim idaoPermitApprovalCondition As IPermitApprovalCondition
                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "CAA")

                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "REF")

                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "SCA")


                    .CommandText = "INSERT INTO TTEC_TED_PERMIT ( Job_Number, CR_Number, User_ID, Permit_Number, Certificate_Number, Permit_Approval_Date, Certificate_Approval_Date, Original_Approval_Date, " & _
                     "Permit_Validity_Start_Date, Permit_Validity_End_Date, CA_Approval_Date_Time, Permit_Approval_Date_Time, Complete_Indicator, Task_ID, Time_Stamp) " & _
                     "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Permit_Number, ?Certificate_Number, ?Permit_Approval_Date, ?Certificate_Approval_Date, ?Original_Approval_Date, ?Permit_Validity_Start_Date, ?Permit_Validity_End_Date, ?CA_Approval_Date_Time, ?Permit_Approval_Date_Time, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                    ' Here the collection is cleared and the key is added again from the sPermit
                    ' values. In this branch the DELETE matches on the ByRef arguments while the
                    ' INSERT writes the structure's key. If the two differ, the row under the
                    ' argument key is removed and a row under the structure key is written.
                    .Parameters.Clear()
                    .Parameters.Add("?Job_Number", JobNumber)
                    .Parameters.Add("?CR_Number", CRNumber)
                    .Parameters.Add("?User_ID", UserID)
                    .Parameters.Add("?Permit_Number", PermitNumber)
                    .Parameters.Add("?Certificate_Number", CertificateNumber)
                    ' CalnoRixConstant.MinDate() marks a date that was never set, and it is stored
                    ' as NULL instead of that value. The same rule applies to each date below.
                    If PermitApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?Permit_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Permit_Approval_Date", PermitApprovalDate)
                    End If
                    If CertificateApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?Certificate_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Certificate_Approval_Date", CertificateApprovalDate)
                    End If
                    If OriginalApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?Original_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Original_Approval_Date", OriginalApprovalDate)
                    End If
                    If PermitValidityStartDate = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?Permit_Validity_Start_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Permit_Validity_Start_Date", PermitValidityStartDate)
                    End If
                    If PermitValidityEndDate = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?Permit_Validity_End_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Permit_Validity_End_Date", PermitValidityEndDate)
                    End If
                    ' This branch compares only against CalnoRixConstant.MinDate(), so a default
                    ' New Date is written as a value, not as NULL.
                    If CAApprovalDateTime = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?CA_Approval_Date_Time", DBNull.Value)
                    Else
                        .Parameters.Add("?CA_Approval_Date_Time", CAApprovalDateTime)
                    End If
                    If PermitApprovalDateTime = CalnoRixConstant.MinDate() Then
                        .Parameters.Add("?Permit_Approval_Date_Time", DBNull.Value)
                    Else
                        .Parameters.Add("?Permit_Approval_Date_Time", PermitApprovalDateTime)
                    End If
                    ' Complete_Indicator is written as the integer 1 or 0, not as a Boolean.
                    If CompleteIndicator = True Then
                        .Parameters.Add("?Complete_Indicator", 1)
                    Else
                        .Parameters.Add("?Complete_Indicator", 0)
                    End If
                    .Parameters.Add("?Task_ID", TaskID)
                    ' Time_Stamp is always the local clock at the moment of saving.
                    ' sPermit.TimeStamp is copied into TimeStamp but is not written.
                    .Parameters.Add("?Time_Stamp", Date.Now)
                    .ExecuteNonQuery()

                    ' Conditions are saved one at a time, after the permit row. An empty array
                    ' gives 0 To -1, so the loop runs zero times and saves nothing. A Nothing
                    ' array raises NullReferenceException, which reaches the caller with the
                    ' permit row already written.
                    For intCount = 0 To CAApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(CAApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next

                    For intCount = 0 To REApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(REApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next

                    For intCount = 0 To SCApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(SCApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next
                End With
                cmdSQLCommand = Nothing
                objConnection.Close()
            Catch sqlExcept As MySqlException
                ' log to the windows event if the logon is a administrator
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    ' log to event viewer
                    CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                End If


                ' A MySqlException is logged but not shown to the user and not rethrown, so the
                ' caller sees a normal return. The event log entry is written only when the user
                ' is in the Administrator role. ErrorDatabase logging happens for every user.
                ErrorDatabase.LogException(sqlExcept)
            Catch generalException As Exception
                ' Any exception other than the provider's own type goes to the caller, and the
                ' remaining steps do not run.
                Throw generalException
            Finally
                objConnection.Close()
            End Try

        ElseIf strDataBase = "SQLEXPRESS" Then
            strDBConn = CalnoRixRegReader.getConnString(strDataBase, "")
            Dim objConnection As SqlConnection = New SqlConnection(strDBConn)
            Dim cmdSQLCommand As New SqlCommand

            Try
                objConnection.Open()
                With cmdSQLCommand
                    .Connection = objConnection
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_PERMIT " & _
                                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"


                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()

                    Dim idaoPermitApprovalCondition As IPermitApprovalCondition
                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "CAA")

                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "REF")

                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "SCA")


                    .CommandText = "INSERT INTO TTEC_TED_PERMIT ( Job_Number, CR_Number, User_ID, Permit_Number, Certificate_Number, Permit_Approval_Date, Certificate_Approval_Date, Original_Approval_Date, " & _
                     "Permit_Validity_Start_Date, Permit_Validity_End_Date, CA_Approval_Date_Time, Permit_Approval_Date_Time, Complete_Indicator, Task_ID, Time_Stamp) " & _
                     "VALUES ( @Job_Number, @CR_Number, @User_ID, @Permit_Number, @Certificate_Number, @Permit_Approval_Date, @Certificate_Approval_Date, @Original_Approval_Date, @Permit_Validity_Start_Date, @Permit_Validity_End_Date, @CA_Approval_Date_Time, @Permit_Approval_Date_Time, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                    ' The INSERT reuses the @Job_Number, @CR_Number and @User_ID parameters added
                    ' for the DELETE, because the collection is not cleared. The stored key
                    ' therefore comes from strJobNumber, strCRNumber and strUserID, not from
                    ' sPermit. Only the remaining twelve of the fifteen INSERT parameters are
                    ' added from here on.
                    .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                    .Parameters.AddWithValue("@Certificate_Number", CertificateNumber)
                    If PermitApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Permit_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Approval_Date", PermitApprovalDate)
                    End If
                    If CertificateApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Certificate_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Certificate_Approval_Date", CertificateApprovalDate)
                    End If
                    If OriginalApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Original_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Original_Approval_Date", OriginalApprovalDate)
                    End If
                    If PermitValidityStartDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Permit_Validity_Start_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Validity_Start_Date", PermitValidityStartDate)
                    End If
                    If PermitValidityEndDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Permit_Validity_End_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Validity_End_Date", PermitValidityEndDate)
                    End If
                    ' In this branch the two date-time columns also treat New Date (01/01/0001
                    ' 00:00:00) as empty. AddWithValue maps a Date to SQL Server datetime, whose
                    ' range starts in 1753, so a 0001 value passed unchanged would fail as out of
                    ' range.
                    If CAApprovalDateTime = CalnoRixConstant.MinDate() Or CAApprovalDateTime = New Date Then
                        .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@CA_Approval_Date_Time", CAApprovalDateTime)
                    End If
                    If PermitApprovalDateTime = CalnoRixConstant.MinDate() Or PermitApprovalDateTime = New Date Then
                        .Parameters.AddWithValue("@Permit_Approval_Date_Time", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Approval_Date_Time", PermitApprovalDateTime)
                    End If
                    If CompleteIndicator = True Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                    .ExecuteNonQuery()

                    For intCount = 0 To CAApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(CAApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next

                    For intCount = 0 To REApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(REApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next

                    For intCount = 0 To SCApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(SCApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next
                End With
                cmdSQLCommand = Nothing
                objConnection.Close()
            Catch sqlExcept As SqlException
                ' get user error message
                mstrErrorMessage = ""
                ' The user message is looked up by sqlExcept.Number. A blank result falls back to
                ' the general message. After the message and logging the exception is not
                ' rethrown, so the caller sees a normal return.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' display default message
                    MessageBox.Show("Permit - Database SQL General Error.  Error has been logged.", "Update Permit")

                Else
                    ' display error
                    MessageBox.Show("Permit - " & mstrErrorMessage, "Update Permit")
                End If

                ' if administrator, log to the event viewer
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    ' log to event viewer
                    CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                End If

                ' log error
                ErrorDatabase.LogException(sqlExcept)
            Catch generalException As Exception
                Throw generalException
            Finally
                objConnection.Close()
            End Try

        ElseIf strDataBase = "SQLite" Then
            strDBConn = CalnoRixRegReader.getConnString(strDataBase, "")
            Dim objConnection As SQLiteConnection = New SQLiteConnection(strDBConn)
            Dim cmdSQLCommand As New SQLiteCommand

            Try
                objConnection.Open()
                With cmdSQLCommand
                    .Connection = objConnection
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_PERMIT " & _
                                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"


                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()

                    Dim idaoPermitApprovalCondition As IPermitApprovalCondition
                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "CAA")

                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "REF")

                    idaoPermitApprovalCondition = New PermitApprovalConditionDC

                    idaoPermitApprovalCondition.DeleteRecords(strJobNumber, strCRNumber, strUserID, "SCA")


                    .CommandText = "INSERT INTO TTEC_TED_PERMIT ( Job_Number, CR_Number, User_ID, Permit_Number, Certificate_Number, Permit_Approval_Date, Certificate_Approval_Date, Original_Approval_Date, " & _
                     "Permit_Validity_Start_Date, Permit_Validity_End_Date, CA_Approval_Date_Time, Permit_Approval_Date_Time, Complete_Indicator, Task_ID, Time_Stamp) " & _
                     "VALUES ( @Job_Number, @CR_Number, @User_ID, @Permit_Number, @Certificate_Number, @Permit_Approval_Date, @Certificate_Approval_Date, @Original_Approval_Date, @Permit_Validity_Start_Date, @Permit_Validity_End_Date, @CA_Approval_Date_Time, @Permit_Approval_Date_Time, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                    ' As in the SQL Server branch, the three key parameters from the DELETE stay
                    ' in the collection and are reused by the INSERT. The stored key is taken from
                    ' the ByRef arguments, and only the other twelve values are added here.
                    .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                    .Parameters.AddWithValue("@Certificate_Number", CertificateNumber)
                    If PermitApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Permit_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Approval_Date", PermitApprovalDate)
                    End If
                    If CertificateApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Certificate_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Certificate_Approval_Date", CertificateApprovalDate)
                    End If
                    If OriginalApprovalDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Original_Approval_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Original_Approval_Date", OriginalApprovalDate)
                    End If
                    If PermitValidityStartDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Permit_Validity_Start_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Validity_Start_Date", PermitValidityStartDate)
                    End If
                    If PermitValidityEndDate = CalnoRixConstant.MinDate() Then
                        .Parameters.AddWithValue("@Permit_Validity_End_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Validity_End_Date", PermitValidityEndDate)
                    End If
                    ' Same rule as the SQL Server branch: MinDate() or New Date is stored as NULL
                    ' for both date-time columns.
                    If CAApprovalDateTime = CalnoRixConstant.MinDate() Or CAApprovalDateTime = New Date Then
                        .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@CA_Approval_Date_Time", CAApprovalDateTime)
                    End If
                    If PermitApprovalDateTime = CalnoRixConstant.MinDate() Or PermitApprovalDateTime = New Date Then
                        .Parameters.AddWithValue("@Permit_Approval_Date_Time", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Permit_Approval_Date_Time", PermitApprovalDateTime)
                    End If
                    If CompleteIndicator = True Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                    .ExecuteNonQuery()

                    For intCount = 0 To CAApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(CAApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next

                    For intCount = 0 To REApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(REApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next

                    For intCount = 0 To SCApprovalCondition.Length - 1
                        Dim idaoSaveApprovalCondition As IPermitApprovalCondition
                        idaoSaveApprovalCondition = New PermitApprovalConditionDC
                        idaoSaveApprovalCondition.Save(SCApprovalCondition(intCount))
                        idaoSaveApprovalCondition = Nothing
                    Next
                End With
                cmdSQLCommand = Nothing
                objConnection.Close()
            Catch sqlLiteExcept As SQLiteException
                ' The SQLite branch shows the provider's own message text; no lookup is done. As
                ' in the other branches, the exception is logged and not rethrown.
                MessageBox.Show("Permit - " & sqlLiteExcept.Message, "Update Permit")

                ' if administrator, log to the event viewer
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    ' log to event viewer
                    CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                End If

                ' log error
                ErrorDatabase.LogException(sqlLiteExcept)
            Catch generalException As Exception
                Throw generalException
            Finally
                objConnection.Close()
            End Try
        Else
            ' Reached for any database type other than the three handled above. A message is
            ' shown, nothing is deleted or saved, and no exception is raised.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
