Imports System.Runtime.InteropServices
Imports Business.Rules.Base

Imports TradEConnectDC
Imports TradEConnectShared
Imports CalnoRix.Utilities

Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Functions

Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IPermit

#Region " Database methods "
    ''' <summary>
    ''' Reads the TTEC_TED_PERMIT row for one job number, CR number and user, using the database
    ''' type and connection string from the registry. Only this overload implements IPermit; the
    ''' transaction overloads are reachable only through PermitDC itself.
    ''' </summary>
    Public Function LoadFEEMSG(ByVal strJobNumber As String, _
                               ByVal strCRNumber As String, _
                               ByVal strUserID As String) _
                               As structFEEMSGPermit _
                               Implements QuareVel.Shared.Interfaces.IPermit.LoadFEEMSG

        Dim mstrDBServerType As String = CalnoRixRegReader.getDatabaseType()
        Dim oDS As New System.Data.DataSet
        Dim structFEEMSG As New structFEEMSGPermit

        ' The database type from the registry reader selects the provider. Each branch opens its
        ' own connection from the matching connection string.
        Select Case mstrDBServerType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(mstrDBServerType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim MySqlCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCommand)
                Try
                    MySqlConn.Open()

                    With MySqlCommand
                        .Connection = MySqlConn
                        ' Allows up to 120 seconds for the query before the provider cancels it.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE " & _
                                       "(Job_Number = ?Job_Number AND " & _
                                       "CR_Number = ?CR_Number AND " & _
                                       "User_ID = ?User_ID)"
                        ' MySQL Connector/NET marks parameters with a ? prefix, while SQL Server
                        ' and SQLite use @. The three key values are bound as parameters, not
                        ' concatenated into the SQL text.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    MySqlAdapter.Fill(oDS)
                    MySqlCommand = Nothing

                    MySqlConn.Close()
                Catch SQLExcept As MySqlException
                    ' The prompt-less event log entry is written only for users in the
                    ' Administrators role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(mstrDBServerType, "")
                Dim SqlConn As New SqlConnection(strConnectionString)
                Dim command As New SqlCommand
                Dim adapter As New SqlDataAdapter(command)
                Try
                    SqlConn.Open()

                    With command
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE " & _
                                       "(Job_Number = @Job_Number AND " & _
                                       "CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID)"
                        ' Key values are bound as parameters, not concatenated into the SQL text.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    adapter.Fill(oDS)
                    command = Nothing

                    SqlConn.Close()
                Catch SQLExcept As SqlException
                    ' Cleared first so a message from an earlier failure cannot carry over into
                    ' this one.
                    mstrErrorMessage = ""
                    ' GetXMLMessage looks up a message by provider name and SQL Server error
                    ' number.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    ' If no message is mapped for this error number, a generic text is shown
                    ' instead. The error is still logged below in either case.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the read does not return until the user
                        ' dismisses the box.
                        MessageBox.Show("Permit - Database SQL General Error.  Error has been logged.", "Load Permit")
                    Else
                        MessageBox.Show("Permit - " & mstrErrorMessage, "Load Permit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(mstrDBServerType, "")
                Dim sqLiteConn As New SQLiteConnection(strConnectionString)
                Dim command As New SQLiteCommand
                Dim adapter As New SQLiteDataAdapter(command)
                Try
                    sqLiteConn.Open()

                    With command
                        .Connection = sqLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE " & _
                                       "(Job_Number = @Job_Number AND " & _
                                       "CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    adapter.Fill(oDS)
                    command = Nothing

                    sqLiteConn.Close()
                Catch SQLExcept As SQLiteException
                    ' SQLite shows the driver's own message text rather than a mapped one.
                    MessageBox.Show("Permit - " & SQLExcept.Message, "Load Permit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqLiteConn.Close()
                End Try
            ' An unrecognised database type shows a prompt and runs no query.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first matching row is read, and any further rows for the same job, CR number
        ' and user are ignored. With no match, or no table after a handled error or an unknown
        ' database type, the structure comes back with its default field values.
        If oDS.Tables.Count > 0 AndAlso oDS.Tables(0).Rows.Count > 0 Then
            With oDS.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so none of the text
                ' fields come back as DBNull.
                structFEEMSG.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFEEMSG.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFEEMSG.UserID = Convert.ToString(.Item("User_ID"))
                structFEEMSG.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                structFEEMSG.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                ' A null date maps to CalnoRixConstant.MinDate instead of staying empty. Callers
                ' tell "not set" apart by comparing against that constant.
                If IsDBNull(.Item("Permit_Approval_Date")) Then
                    structFEEMSG.PermitApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If
                If IsDBNull(.Item("Certificate_Approval_Date")) Then
                    structFEEMSG.CertificateApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If
                If IsDBNull(.Item("Original_Approval_Date")) Then
                    structFEEMSG.OriginalApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_Start_Date")) Then
                    structFEEMSG.PermitValidityStartDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_End_Date")) Then
                    structFEEMSG.PermitValidityEndDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If
                If IsDBNull(.Item("CA_Approval_Date_Time")) Then
                    structFEEMSG.CAApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Permit_Approval_Date_Time")) Then
                    structFEEMSG.PermitApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If
                ' A null indicator counts as not complete.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structFEEMSG.CompleteIndicator = False
                Else
                    structFEEMSG.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structFEEMSG.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structFEEMSG.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With

        End If

        oDS = Nothing
        Return structFEEMSG
    End Function
    ''' <summary>
    ''' Same read as the standalone version, run on the connection of an already open MySQL
    ''' transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadFEEMSG(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                               ByVal strJobNumber As String, _
                               ByVal strCRNumber As String, _
                               ByVal strUserID As String) _
                               As structFEEMSGPermit Implements QuareVel.Shared.Interfaces.IPermit.LoadFEEMSG
        Dim MySqlCommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim MySqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCommand)
        Dim oDS As New DataSet
        Dim structFEEMSG As New structFEEMSGPermit

        Try
            With MySqlCommand
                ' The caller owns the connection and the transaction. The connection must already
                ' be open, and it is neither opened nor closed here. No CommandTimeout is set, so
                ' the provider default applies instead of the 120 seconds used in the standalone
                ' path.
                .Connection = tr.Connection
                ' Enlists the read in the caller's transaction, so rows the caller has written but
                ' not yet committed are visible to it.
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE " & _
                               "(Job_Number = ?Job_Number AND " & _
                               "CR_Number = ?CR_Number AND " & _
                               "User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            MySqlAdapter.Fill(oDS)
            MySqlCommand = Nothing
        Catch SQLExcept As MySqlException
            ' The prompt-less event log entry is written only for users in the Administrators
            ' role. Logged and rethrown: the caller rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        If oDS.Tables(0).Rows.Count > 0 Then
            With oDS.Tables(0).Rows(0)
                structFEEMSG.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFEEMSG.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFEEMSG.UserID = Convert.ToString(.Item("User_ID"))
                structFEEMSG.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                structFEEMSG.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                If IsDBNull(.Item("Permit_Approval_Date")) Then
                    structFEEMSG.PermitApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If
                If IsDBNull(.Item("Certificate_Approval_Date")) Then
                    structFEEMSG.CertificateApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If
                If IsDBNull(.Item("Original_Approval_Date")) Then
                    structFEEMSG.OriginalApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_Start_Date")) Then
                    structFEEMSG.PermitValidityStartDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_End_Date")) Then
                    structFEEMSG.PermitValidityEndDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If
                If IsDBNull(.Item("CA_Approval_Date_Time")) Then
                    structFEEMSG.CAApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Permit_Approval_Date_Time")) Then
                    structFEEMSG.PermitApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structFEEMSG.CompleteIndicator = False
                Else
                    structFEEMSG.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structFEEMSG.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structFEEMSG.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        oDS = Nothing
        Return structFEEMSG
    End Function
    ''' <summary>
    ''' Same read, run inside an already open SQL Server transaction. A SQL error is logged and
    ''' rethrown; the caller shows it.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadFEEMSG(ByVal tr As SqlTransaction, _
                               ByVal strJobNumber As String, _
                               ByVal strCRNumber As String, _
                               ByVal strUserID As String) _
                               As structFEEMSGPermit Implements QuareVel.Shared.Interfaces.IPermit.LoadFEEMSG
        Dim SqlCommand As New System.Data.SqlClient.SqlCommand
        Dim SqlAdapter As New System.Data.SqlClient.SqlDataAdapter(SqlCommand)
        Dim oDS As New DataSet
        Dim structFEEMSG As New structFEEMSGPermit

        Try
            With SqlCommand
                ' The caller owns the connection and the transaction. The connection must already
                ' be open, and it is neither opened nor closed here. The provider default timeout
                ' applies.
                .Connection = tr.Connection
                ' SqlClient requires the command to carry the transaction when its connection has
                ' a pending local transaction. Without this assignment the command fails instead
                ' of joining the transaction.
                .Transaction = tr
                ' WITH(NOLOCK) reads without taking shared locks. A row that another transaction
                ' has changed but not yet committed can be returned, and this read never waits on
                ' those locks. The standalone SQL Server query in the first overload has no such
                ' hint.
                .CommandText = "SELECT * FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE " & _
                               "(Job_Number = @Job_Number AND " & _
                               "CR_Number = @CR_Number AND " & _
                               "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            SqlAdapter.Fill(oDS)
            SqlCommand = Nothing
        Catch SQLExcept As SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        If oDS.Tables(0).Rows.Count > 0 Then
            With oDS.Tables(0).Rows(0)
                structFEEMSG.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFEEMSG.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFEEMSG.UserID = Convert.ToString(.Item("User_ID"))
                structFEEMSG.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                structFEEMSG.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                If IsDBNull(.Item("Permit_Approval_Date")) Then
                    structFEEMSG.PermitApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If
                If IsDBNull(.Item("Certificate_Approval_Date")) Then
                    structFEEMSG.CertificateApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If
                If IsDBNull(.Item("Original_Approval_Date")) Then
                    structFEEMSG.OriginalApprovalDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_Start_Date")) Then
                    structFEEMSG.PermitValidityStartDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_End_Date")) Then
                    structFEEMSG.PermitValidityEndDate = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If
                If IsDBNull(.Item("CA_Approval_Date_Time")) Then
                    structFEEMSG.CAApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Permit_Approval_Date_Time")) Then
                    structFEEMSG.PermitApprovalDateTime = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structFEEMSG.CompleteIndicator = False
                Else
                    structFEEMSG.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structFEEMSG.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structFEEMSG.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structFEEMSG.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        Return structFEEMSG
    End Function
#End Region

End Class
