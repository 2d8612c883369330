Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports CalnoRix.Utilities


Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements IPermit

    ''' <summary>
    ''' Reads the permit row that matches the job number, CR number and user ID, using the caller's
    ''' SQLite transaction. Returns a structFEEMSGPermit, filled from the first matching row or left
    ''' at its defaults.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadFEEMSG(ByVal tr As SQLiteTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As structFEEMSGPermit Implements IPermit.LoadFEEMSG

        Dim pSelectCmd As New SQLiteCommand
        Dim pDataAdapter As New SQLiteDataAdapter(pSelectCmd)
        Dim pDataSet As New DataSet

        Dim Permit As New structFEEMSGPermit

        Try
            ' The command runs on the caller's connection and inside its transaction, so it sees
            ' rows that transaction has written but not yet committed. Opening, committing and
            ' closing stay with the caller.
            With pSelectCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE (" & _
                               "Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID" & _
                               ")"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

            End With
            ' Fill creates the result table even when no row matches, so the row count below is 0
            ' rather than the table being absent.
            pDataAdapter.Fill(pDataSet)
            pSelectCmd = Nothing
        Catch sqlEx As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            ' Only Windows administrators get the LogNoPrompt entry. ErrorDatabase.LogException
            ' runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            ErrorDatabase.LogException(sqlEx)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        ' When no row matches, Permit keeps its default field values. If several rows match the
        ' three keys, only the first one returned is read.
        If pDataSet.Tables(0).Rows.Count > 0 Then
            With pDataSet.Tables(0).Rows(0)
                ' Convert.ToString turns a NULL column into an empty string, so the text fields
                ' read here are never Nothing after a row is found.
                Permit.JobNumber = Convert.ToString(.Item("Job_Number"))
                Permit.CRNumber = Convert.ToString(.Item("CR_Number"))
                Permit.UserID = Convert.ToString(.Item("User_ID"))
                Permit.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                Permit.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                ' A NULL date becomes CalnoRixConstant.MinDate, the value Save maps back to NULL.
                ' Callers test for "no date" by comparing with that constant.
                If IsDBNull(.Item("Permit_Approval_Date")) Then
                    Permit.PermitApprovalDate = CalnoRixConstant.MinDate
                Else
                    Permit.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If
                If IsDBNull(.Item("Certificate_Approval_Date")) Then
                    Permit.CertificateApprovalDate = CalnoRixConstant.MinDate
                Else
                    Permit.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If
                If IsDBNull(.Item("Original_Approval_Date")) Then
                    Permit.OriginalApprovalDate = CalnoRixConstant.MinDate
                Else
                    Permit.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_Start_Date")) Then
                    Permit.PermitValidityStartDate = CalnoRixConstant.MinDate
                Else
                    Permit.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_End_Date")) Then
                    Permit.PermitValidityEndDate = CalnoRixConstant.MinDate
                Else
                    Permit.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If
                If IsDBNull(.Item("CA_Approval_Date_Time")) Then
                    Permit.CAApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    Permit.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Permit_Approval_Date_Time")) Then
                    Permit.PermitApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    Permit.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If
                ' A NULL Complete_Indicator reads as False, the same as a stored 0.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    Permit.CompleteIndicator = False
                Else
                    Permit.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                Permit.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    Permit.TimeStamp = CalnoRixConstant.MinDate
                Else
                    Permit.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        pDataSet = Nothing
        Return Permit
    End Function

    ''' <summary>
    ''' Inserts one permit row into the configured engine, then saves its CA, RE and SC approval
    ''' conditions. It only ever issues an INSERT, so saving the same permit twice sends two
    ''' inserts.
    ''' </summary>
    Public Overloads Sub Save(ByVal sPermit As structPermit) Implements IPermit.Save
        ' The engine name is read once per call. All fields are copied before the branch, so every
        ' engine inserts the same values.
        Dim strProvider = CalnoRixRegReader.getDatabaseType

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

        ' The engine name must be one of "MySQL", "SQLEXPRESS" or "SQLite". Any other value only
        ' shows a configuration message, and nothing is saved.
        Select Case strProvider
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strProvider, "")
                Dim myCon As New MySql.Data.MySqlClient.MySqlConnection(strConString)
                Dim mySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    myCon.Open()
                    With mySQLCmd
                        .Connection = myCon
                        ' Gives the permit insert 120 seconds instead of the provider's default
                        ' command timeout.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_PERMIT ( " & _
                            "Job_Number, CR_Number, User_ID, Permit_Number, " & _
                            "Certificate_Number, Permit_Approval_Date, " & _
                            "Certificate_Approval_Date, Original_Approval_Date, " & _
                            "Permit_Validity_Start_Date, Permit_Validity_End_Date, " & _
                            "CA_Approval_Date_Time, Permit_Approval_Date_Time, " & _
                            "Complete_Indicator, " & _
                            "Task_ID, Time_Stamp" & _
                            ") VALUES ( " & _
                            " ?Job_Number, ?CR_Number, ?User_ID, ?Permit_Number, " & _
                            " ?Certificate_Number, ?Permit_Approval_Date, " & _
                            " ?Certificate_Approval_Date, ?Original_Approval_Date, " & _
                            " ?Permit_Validity_Start_Date, ?Permit_Validity_End_Date, " & _
                            " ?CA_Approval_Date_Time, ?Permit_Approval_Date_Time, " & _
                            " ?Complete_Indicator, " & _
                            " ?Task_ID, ?Time_Stamp)"

                        ' These parameter names use the ? prefix to match the MySQL command text
                        ' above. The SQL Server and SQLite branches use @ instead.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Permit_Number", PermitNumber)
                        .Parameters.Add("?Certificate_Number", CertificateNumber)
                        ' CalnoRixConstant.MinDate stands for "no date" and is written as NULL.
                        ' LoadFEEMSG turns a NULL back into MinDate, so a missing date survives a
                        ' save and reload only while both sides use this same constant.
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
                        ' Complete_Indicator is stored as the integer 1 or 0. LoadFEEMSG reads it
                        ' back with Convert.ToBoolean, which gives True for any non-zero value.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            ' Any value other than True, including the default False, is stored as
                            ' 0.
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored Time_Stamp is always the moment of this insert. The TimeStamp
                        ' copied from sPermit above is not written, here or in the other two
                        ' branches.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()

                        ' Conditions are saved only after the permit row, in the order CA, RE, SC.
                        ' Each goes through a new PermitApprovalConditionDC whose Save receives
                        ' only the condition, not this connection. No transaction wraps the insert
                        ' above, so if a condition save throws, the permit row is not rolled back.
                        ' The three arrays must not be Nothing. An empty array saves no
                        ' conditions.
                        Dim i As Integer
                        For i = 0 To CAApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(CAApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next
                        For i = 0 To REApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(REApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next
                        For i = 0 To SCApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(SCApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next

                    End With
                    mySQLCmd = Nothing
                    myCon.Close()
                Catch sqlEx As MySql.Data.MySqlClient.MySqlException
                    ' Only Windows administrators get the LogNoPrompt entry.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    myCon.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strProvider, "")
                Dim myCon As New SqlClient.SqlConnection(strConString)
                Dim mySQLCmd As New SqlClient.SqlCommand
                Try
                    myCon.Open()
                    With mySQLCmd
                        .Connection = myCon
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_PERMIT ( " & _
                          "Job_Number, CR_Number, User_ID, Permit_Number, " & _
                          "Certificate_Number, Permit_Approval_Date, " & _
                          "Certificate_Approval_Date, Original_Approval_Date, " & _
                          "Permit_Validity_Start_Date, Permit_Validity_End_Date, " & _
                          "CA_Approval_Date_Time, Permit_Approval_Date_Time, " & _
                          "Complete_Indicator, " & _
                          "Task_ID, Time_Stamp" & _
                          ") VALUES ( " & _
                          " @Job_Number, @CR_Number, @User_ID, @Permit_Number, " & _
                          " @Certificate_Number, @Permit_Approval_Date, " & _
                          " @Certificate_Approval_Date, @Original_Approval_Date, " & _
                          " @Permit_Validity_Start_Date, @Permit_Validity_End_Date, " & _
                          " @CA_Approval_Date_Time, @Permit_Approval_Date_Time, " & _
                          " @Complete_Indicator, " & _
                          " @Task_ID, @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                        .Parameters.AddWithValue("@Certificate_Number", CertificateNumber)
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
                        If CAApprovalDateTime = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@CA_Approval_Date_Time", CAApprovalDateTime)
                        End If
                        If PermitApprovalDateTime = CalnoRixConstant.MinDate Then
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
                        ' As in the MySQL branch, the current time is stored rather than
                        ' sPermit.TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()

                        Dim i As Integer
                        For i = 0 To CAApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(CAApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next
                        For i = 0 To REApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(REApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next
                        For i = 0 To SCApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(SCApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next

                    End With
                    mySQLCmd = Nothing
                    myCon.Close()
                Catch sqlEx As SqlClient.SqlException
                    ' The message text is looked up by the SQL Server error number. When the
                    ' lookup gives empty or all-blank text, a general message is shown instead.
                    ' The exception is not rethrown, so Save returns normally.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit - Database SQL General Error.  Error has been logged.", "Save Permit")
                    Else
                        MessageBox.Show("Permit - " & mstrErrorMessage, "Save Permit")
                    End If
                    ' Only Windows administrators get the LogNoPrompt entry.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    myCon.Dispose()
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strProvider, "")
                Dim mySQLiteConn As New SQLiteConnection(strConString)
                Dim mySQLiteCmd As New SQLiteCommand
                Try
                    mySQLiteConn.Open()
                    With mySQLiteCmd
                        .Connection = mySQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_PERMIT ( " & _
                          "Job_Number, CR_Number, User_ID, Permit_Number, " & _
                          "Certificate_Number, Permit_Approval_Date, " & _
                          "Certificate_Approval_Date, Original_Approval_Date, " & _
                          "Permit_Validity_Start_Date, Permit_Validity_End_Date, " & _
                          "CA_Approval_Date_Time, Permit_Approval_Date_Time, " & _
                          "Complete_Indicator, " & _
                          "Task_ID, Time_Stamp" & _
                          ") VALUES ( " & _
                          " @Job_Number, @CR_Number, @User_ID, @Permit_Number, " & _
                          " @Certificate_Number, @Permit_Approval_Date, " & _
                          " @Certificate_Approval_Date, @Original_Approval_Date, " & _
                          " @Permit_Validity_Start_Date, @Permit_Validity_End_Date, " & _
                          " @CA_Approval_Date_Time, @Permit_Approval_Date_Time, " & _
                          " @Complete_Indicator, " & _
                          " @Task_ID, @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Permit_Number", PermitNumber)
                        .Parameters.AddWithValue("@Certificate_Number", CertificateNumber)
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
                        If CAApprovalDateTime = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@CA_Approval_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@CA_Approval_Date_Time", CAApprovalDateTime)
                        End If
                        If PermitApprovalDateTime = CalnoRixConstant.MinDate Then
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
                        ' As in the MySQL branch, the current time is stored rather than
                        ' sPermit.TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()

                        Dim i As Integer
                        For i = 0 To CAApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(CAApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next
                        For i = 0 To REApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(REApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next
                        For i = 0 To SCApprovalCondition.Length - 1
                            Dim PermitApprovalCondition As IPermitApprovalCondition = New PermitApprovalConditionDC
                            PermitApprovalCondition.Save(SCApprovalCondition(i))
                            PermitApprovalCondition = Nothing
                        Next

                    End With
                    mySQLiteCmd = Nothing
                    mySQLiteConn.Close()
                Catch sqlliteEx As SQLiteException
                    ' SQLite errors are shown and logged but not rethrown, so Save returns
                    ' normally.
                    MessageBox.Show("Permit - " & sqlliteEx.Message, "Save Permit")
                    ' Only Windows administrators get the LogNoPrompt entry.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlliteEx)
                    End If
                    ErrorDatabase.LogException(sqlliteEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySQLiteConn.Dispose()
                End Try
            Case Else
                ' This branch opens no connection and logs nothing, so the caller cannot tell it
                ' from a successful save.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
