Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports TradEConnectShared.Errors
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports System.Data.SQLite

''' <summary>
''' Data access for TTEC_TED_REFUND rows, keyed by job number, CR number and user ID. The engine is
''' chosen at run time from CalnoRixRegReader.getDatabaseType, and each operation also has overloads
''' that run inside a caller's MySQL, SQL Server or SQLite transaction. Property setters check field
''' lengths and record failures in mobjBusErr instead of throwing. Inheriting MarshalByRefObject
''' lets an instance be used by reference across application domain boundaries.
''' </summary>
Public Class RefundDC
    Inherits MarshalByRefObject
    Implements IRefund

    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrRefundReferenceNumber As String
    Private mstrReasonCode As String
    Private mstrReason1 As String
    Private mstrReason2 As String
    Private mstrReason3 As String
    Private mstrReason4 As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date


#Region "Property and Public Functions"

    Public Property JobNumber() As String Implements IRefund.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal strJobNumber As String)
            ' The checks throw inside the Try only to reach the Catch, which records the message
            ' under "Job Number" in mobjBusErr. The setter itself does not throw, and a rejected
            ' value leaves the previous job number in place. Nothing, an empty string and more
            ' than 12 characters are all rejected, so a 13-character job number is reported rather
            ' than stored.
            Try
                If strJobNumber Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If
                If strJobNumber.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                If strJobNumber.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If
                mstrJobNumber = strJobNumber
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements IRefund.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal strCRNumber As String)
            ' Same pattern as JobNumber: Nothing, empty or more than 20 characters is recorded
            ' under "CR Number" and the old value is kept.
            Try
                If strCRNumber Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                End If
                If strCRNumber.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                If strCRNumber.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If
                mstrCRNumber = strCRNumber
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements IRefund.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal strUserID As String)
            ' Same pattern as JobNumber: Nothing, empty or more than 18 characters is recorded
            ' under "User ID" and the old value is kept.
            Try
                If strUserID Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                End If
                If strUserID.Length = 0 Then
                    Throw New ZeroLengthException
                End If
                If strUserID.Length > 18 Then
                    Throw New MaximumLengthException(18)
                End If
                mstrUserID = strUserID
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property RefundReferenceNumber() As String Implements IRefund.RefundReferenceNumber
        Get
            Return mstrRefundReferenceNumber
        End Get
        Set(ByVal strRefundReferenceNumber As String)

            ' Unlike the three key fields, an empty string is accepted here. Only the 13-character
            ' limit is checked, and a longer value is recorded under "Refund Reference Number"
            ' without being stored.
            Try
                If strRefundReferenceNumber.Length > 13 Then
                    Throw New MaximumLengthException(13)
                End If
                mstrRefundReferenceNumber = strRefundReferenceNumber

            Catch ex As Exception
                mobjBusErr.Add("Refund Reference Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property ReasonCode() As String Implements IRefund.ReasonCode
        Get
            Return mstrReasonCode
        End Get
        Set(ByVal strReasonCode As String)

            Try
                ' An empty code is accepted. Anything over 4 characters is recorded under "Reason
                ' Code" and the old value is kept.
                If strReasonCode.Length > 4 Then
                    Throw New MaximumLengthException(4)
                End If
                mstrReasonCode = strReasonCode

            Catch ex As Exception
                mobjBusErr.Add("Reason Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property Reason1() As String Implements IRefund.Reason1
        Get
            Return mstrReason1
        End Get
        Set(ByVal strReason1 As String)

            ' Each of the four reason lines allows up to 70 characters, so a 71-character line is
            ' reported rather than stored. Empty lines are accepted.
            Try
                If strReason1.Length > 70 Then
                    Throw New MaximumLengthException(70)
                End If
                mstrReason1 = strReason1

            Catch ex As Exception
                mobjBusErr.Add("Reason 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property Reason2() As String Implements IRefund.Reason2
        Get
            Return mstrReason2
        End Get
        Set(ByVal strReason2 As String)

            Try
                If strReason2.Length > 70 Then
                    Throw New MaximumLengthException(70)
                End If
                mstrReason2 = strReason2

            Catch ex As Exception
                mobjBusErr.Add("Reason 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property Reason3() As String Implements IRefund.Reason3
        Get
            Return mstrReason3
        End Get
        Set(ByVal strReason3 As String)

            Try
                If strReason3.Length > 70 Then
                    Throw New MaximumLengthException(70)
                End If
                mstrReason3 = strReason3

            Catch ex As Exception
                mobjBusErr.Add("Reason 3", ex.Message)
            End Try
        End Set
    End Property

    Public Property Reason4() As String Implements IRefund.Reason4
        Get
            Return mstrReason4
        End Get
        Set(ByVal strReason4 As String)

            Try
                If strReason4.Length > 70 Then
                    Throw New MaximumLengthException(70)
                End If
                mstrReason4 = strReason4

            Catch ex As Exception
                mobjBusErr.Add("Reason 4", ex.Message)
            End Try
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean Implements IRefund.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal bolCompleteIndicator As Boolean)

            ' There is no check, so every value is accepted.
            mbolCompleteIndicator = bolCompleteIndicator

        End Set
    End Property

    Public Property TaskID() As String Implements IRefund.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal strTaskID As String)

            ' An empty task ID is accepted. Over 10 characters is recorded under "Task ID" and the
            ' old value is kept.
            Try
                If strTaskID.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrTaskID = strTaskID

            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As Date Implements IRefund.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal dteTimeStamp As Date)

            ' Accepted as given, but Save writes the current time instead of this value.
            mdteTimeStamp = dteTimeStamp

        End Set
    End Property

    Public Function GetBusinessRules() As BusinessErrors Implements IRefund.GetBusinessRules

        Dim objRule As BusinessErrors

        objRule = Validation.GetBusinessRules(Me)
        Return objRule

    End Function

#End Region

#Region "Generated by CodeSmith"

    ' This method is used to obtain the list of records in the
    ' database table. This ds is used to populate the grid.
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        ' Returns every refund row for this CR number and user across all job numbers, in table 0
        ' of the DataSet. On a logged database error or an unknown database type, the DataSet has
        ' no tables.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strMySQLConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySQLConn As New MySqlConnection(strMySQLConn)
                Dim MySQLCmd As New MySqlCommand
                Dim MySQLDa As New MySqlDataAdapter(MySQLCmd)
                Try
                    MySQLConn.Open()
                    With MySQLCmd
                        .Connection = MySQLConn
                        ' Two minutes, in place of the provider default. The transactional
                        ' overloads leave the default in place.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_REFUND WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    MySQLDa.Fill(ds)
                    MySQLCmd = Nothing
                    MySQLConn.Close()
                Catch ex As MySqlException
                    ' LogNoPrompt runs only for members of the Windows Administrators role.
                    ' ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strSQLExpressConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLExpressConn As New SqlConnection(strSQLExpressConn)
                Dim SQLExpressCmd As New SqlCommand
                Dim SQLExpressDa As New SqlDataAdapter(SQLExpressCmd)
                Try
                    SQLExpressConn.Open()
                    With SQLExpressCmd
                        .Connection = SQLExpressConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) does not wait on other sessions' locks, and it can return
                        ' rows they have not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_REFUND WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    SQLExpressDa.Fill(ds)
                    SQLExpressCmd = Nothing
                    SQLExpressConn.Close()
                Catch ex As SqlClient.SqlException
                    ' The text shown is looked up by database type and SQL Server error number,
                    ' and a blank lookup falls back to the generic message. The exception is
                    ' logged, not rethrown, so the method goes on and returns whatever the DataSet
                    ' holds.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Refund - Database SQL General Error.  Error has been logged.", "Load Refund")
                    Else
                        MessageBox.Show("Refund - " & mstrErrorMessage, "Load Refund")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLExpressConn.Close()
                End Try


            Case "SQLite"
                Dim strSQLiteConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(strSQLiteConn)
                Dim SQLiteCmd As New SQLiteCommand
                Dim SQLiteDa As New SQLiteDataAdapter(SQLiteCmd)
                Try
                    SQLiteConn.Open()
                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_REFUND WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    SQLiteDa.Fill(ds)
                    SQLiteCmd = Nothing
                    SQLiteConn.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message. There is no lookup table for
                    ' them as there is for SQL Server.
                    MessageBox.Show("Refund - " & ex.Message, "Load Refund")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLiteConn.Close()
                End Try

            ' Any database type other than the three names above lands here. Nothing is queried,
            ' and an empty DataSet is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return ds

    End Function

    ' *****************************************************
    ' *** Delete Method: Non Transaction  
    ' *****************************************************

    Public Sub Delete(ByVal strJobNumber As String, _
                                  ByVal strCRNumber As String, _
                                  ByVal strUserID As String) Implements IRefund.Delete
        ' The connection is opened for this one statement. All three keys must match, and a call
        ' that matches no row deletes nothing without raising an error.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strMySQLConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySQLConn As New MySqlConnection(strMySQLConn)
                Dim MySQLCmd As New MySqlCommand
                Try
                    MySQLConn.Open()
                    With MySQLCmd
                        .Connection = MySQLConn
                        .CommandTimeout = 120
                        ' All three key columns must match, so rows for the same CR number and
                        ' user under other job numbers are kept.
                        .CommandText = "DELETE FROM TTEC_TED_REFUND WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    MySQLCmd = Nothing
                    MySQLConn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strSQLExpressConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLExpressConn As New SqlConnection(strSQLExpressConn)
                Dim SQLExpressCmd As New SqlCommand
                Try
                    SQLExpressConn.Open()
                    With SQLExpressCmd
                        .Connection = SQLExpressConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_REFUND WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    SQLExpressCmd = Nothing
                    SQLExpressConn.Close()
                Catch ex As SqlClient.SqlException
                    ' The error is shown and logged but not rethrown, so the caller sees no
                    ' failure from the delete.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Refund - Database SQL General Error.  Error has been logged.", "Delete Refund")
                    Else
                        MessageBox.Show("Refund - " & mstrErrorMessage, "Delete Refund")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLExpressConn.Close()
                End Try

            Case "SQLite"
                Dim strSQLiteConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(strSQLiteConn)
                Dim SQLiteCmd As New SQLiteCommand
                Try
                    SQLiteConn.Open()
                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_REFUND WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    SQLiteCmd = Nothing
                    SQLiteConn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Refund - " & ex.Message, "Delete Refund")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLiteConn.Close()
                End Try

            ' An unrecognised database type deletes nothing.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ' *****************************************************
    ' *** Delete Method: Transaction- MySQL  
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IRefund.Delete

        ' Uses the caller's connection and transaction, so the delete becomes permanent only when
        ' the caller commits. No CommandTimeout is set, so the provider's default applies rather
        ' than the 120 seconds used elsewhere.
        Dim MySQLCmd As New MySqlCommand
        Try
            With MySQLCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_REFUND WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            MySQLCmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' *****************************************************
    ' *** Delete Method: Transaction- SQL Express   
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlClient.SqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IRefund.Delete

        ' Uses the caller's connection and transaction, so the delete becomes permanent only when
        ' the caller commits. No CommandTimeout is set, so the provider's default applies.
        Dim SQLExpressCmd As New SqlCommand
        Try
            With SQLExpressCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_REFUND WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            SQLExpressCmd = Nothing
        Catch ex As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' *****************************************************
    ' *** Delete Method: Transaction- SQLite    
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IRefund.Delete

        ' Uses the caller's connection and transaction, so the delete becomes permanent only when
        ' the caller commits. No CommandTimeout is set, so the provider's default applies.
        Dim SQLiteCmd As New SQLiteCommand
        Try
            With SQLiteCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_REFUND WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            SQLiteCmd = Nothing
        Catch ex As SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' *****************************************************
    ' *** Load Method - Non Transaction
    ' *****************************************************

    Public Function Load(ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As structRefund Implements IRefund.Load
        ' Each call opens its own connection, reads the row with the three keys, and closes the
        ' connection again.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet
        Dim sRefund As New structRefund

        Select Case strDatabaseType
            Case "MySQL"
                Dim strMySQLConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySQLConn As New MySqlConnection(strMySQLConn)
                Dim MySQLCmd As New MySqlCommand
                Dim MySQLDa As New MySqlDataAdapter(MySQLCmd)
                Try
                    MySQLConn.Open()
                    With MySQLCmd
                        .Connection = MySQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_REFUND WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    MySQLDa.Fill(ds)
                    MySQLCmd = Nothing
                    MySQLConn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strSQLExpressConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLExpressConn As New SqlConnection(strSQLExpressConn)
                Dim SQLExpressCmd As New SqlCommand
                Dim SQLExpressDa As New SqlDataAdapter(SQLExpressCmd)
                Try
                    SQLExpressConn.Open()
                    With SQLExpressCmd
                        .Connection = SQLExpressConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) does not wait on other sessions' locks, and it can return
                        ' rows they have not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_REFUND WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    SQLExpressDa.Fill(ds)
                    SQLExpressCmd = Nothing
                    SQLExpressConn.Close()
                Catch ex As SqlClient.SqlException
                    ' The error is shown and logged but not rethrown, so the code below finds no
                    ' rows and returns an unfilled structure.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Refund - Database SQL General Error.  Error has been logged.", "Laod Refund")
                    Else
                        MessageBox.Show("Refund - " & mstrErrorMessage, "Load Refund")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLExpressConn.Close()
                End Try

            Case "SQLite"
                Dim strSQLiteConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(strSQLiteConn)
                Dim SQLiteCmd As New SQLiteCommand
                Dim SQLiteDa As New SQLiteDataAdapter(SQLiteCmd)
                Try
                    SQLiteConn.Open()
                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_REFUND WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    SQLiteDa.Fill(ds)
                    SQLiteCmd = Nothing
                    SQLiteConn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Refund - " & ex.Message, "Load Refund")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLiteConn.Close()
                End Try

            ' An unrecognised database type runs no query, so the structure is returned unfilled.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first matching row is mapped. When nothing matched, or the query failed and was
        ' only logged, the structure comes back as created above with no field set.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "" rather than Nothing.
                sRefund.JobNumber = Convert.ToString(.Item("Job_Number"))
                sRefund.CRNumber = Convert.ToString(.Item("CR_Number"))
                sRefund.UserID = Convert.ToString(.Item("User_ID"))
                sRefund.RefundReferenceNumber = Convert.ToString(.Item("Refund_Reference_Number"))
                sRefund.ReasonCode = Convert.ToString(.Item("Reason_Code"))
                sRefund.Reason1 = Convert.ToString(.Item("Reason_1"))
                sRefund.Reason2 = Convert.ToString(.Item("Reason_2"))
                sRefund.Reason3 = Convert.ToString(.Item("Reason_3"))
                sRefund.Reason4 = Convert.ToString(.Item("Reason_4"))
                ' A null Complete_Indicator reads as False. Otherwise any non-zero stored value
                ' converts to True.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sRefund.CompleteIndicator = False
                Else
                    sRefund.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sRefund.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp maps to CalnoRixConstant.MinDate, because Convert.ToDateTime
                ' would throw on DBNull.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sRefund.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sRefund.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing

        Return sRefund

    End Function

    ' *****************************************************
    ' *** Load Method: Transaction - MySQL  
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As structRefund Implements IRefund.Load
        ' Reads through the caller's transaction, so it also sees rows written earlier in that
        ' same transaction. The provider's default timeout applies.
        Dim MySQLCmd As New MySqlCommand
        Dim MySQLDa As New MySqlDataAdapter(MySQLCmd)
        Dim ds As New DataSet
        Dim sRefund As New structRefund

        Try
            With MySQLCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_REFUND WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            MySQLDa.Fill(ds)
            MySQLCmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        ' Same mapping as the non-transactional Load: first row only, null text becomes "", null
        ' flag becomes False and null time becomes CalnoRixConstant.MinDate.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                sRefund.JobNumber = Convert.ToString(.Item("Job_Number"))
                sRefund.CRNumber = Convert.ToString(.Item("CR_Number"))
                sRefund.UserID = Convert.ToString(.Item("User_ID"))
                sRefund.RefundReferenceNumber = Convert.ToString(.Item("Refund_Reference_Number"))
                sRefund.ReasonCode = Convert.ToString(.Item("Reason_Code"))
                sRefund.Reason1 = Convert.ToString(.Item("Reason_1"))
                sRefund.Reason2 = Convert.ToString(.Item("Reason_2"))
                sRefund.Reason3 = Convert.ToString(.Item("Reason_3"))
                sRefund.Reason4 = Convert.ToString(.Item("Reason_4"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sRefund.CompleteIndicator = False
                Else
                    sRefund.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sRefund.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sRefund.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sRefund.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing

        Return sRefund

    End Function

    ' *****************************************************
    ' *** Load Method: Transaction - SQL Express  
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlClient.SqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As structRefund Implements IRefund.Load
        ' Reads through the caller's transaction with the provider's default timeout. WITH(NOLOCK)
        ' still lets it see uncommitted rows from other sessions.
        Dim SQLExpressCmd As New SqlCommand
        Dim SQLExpressDa As New SqlDataAdapter(SQLExpressCmd)
        Dim ds As New DataSet
        Dim sRefund As New structRefund

        Try
            With SQLExpressCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_REFUND WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            SQLExpressDa.Fill(ds)
            SQLExpressCmd = Nothing
        Catch ex As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        ' Same mapping as the non-transactional Load: first row only, null text becomes "", null
        ' flag becomes False and null time becomes CalnoRixConstant.MinDate.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                sRefund.JobNumber = Convert.ToString(.Item("Job_Number"))
                sRefund.CRNumber = Convert.ToString(.Item("CR_Number"))
                sRefund.UserID = Convert.ToString(.Item("User_ID"))
                sRefund.RefundReferenceNumber = Convert.ToString(.Item("Refund_Reference_Number"))
                sRefund.ReasonCode = Convert.ToString(.Item("Reason_Code"))
                sRefund.Reason1 = Convert.ToString(.Item("Reason_1"))
                sRefund.Reason2 = Convert.ToString(.Item("Reason_2"))
                sRefund.Reason3 = Convert.ToString(.Item("Reason_3"))
                sRefund.Reason4 = Convert.ToString(.Item("Reason_4"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sRefund.CompleteIndicator = False
                Else
                    sRefund.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sRefund.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sRefund.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sRefund.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing

        Return sRefund

    End Function

    ' *****************************************************
    ' *** Load Method: Transaction - SQLite  
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As structRefund Implements IRefund.Load
        ' Reads through the caller's transaction, so it also sees rows written earlier in that
        ' same transaction. The provider's default timeout applies.
        Dim SQLiteCmd As New SQLiteCommand
        Dim SQLiteDa As New SQLiteDataAdapter(SQLiteCmd)
        Dim ds As New DataSet
        Dim sRefund As New structRefund

        Try
            With SQLiteCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_REFUND WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            SQLiteDa.Fill(ds)
            SQLiteCmd = Nothing
        Catch ex As SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        ' Same mapping as the non-transactional Load: first row only, null text becomes "", null
        ' flag becomes False and null time becomes CalnoRixConstant.MinDate.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                sRefund.JobNumber = Convert.ToString(.Item("Job_Number"))
                sRefund.CRNumber = Convert.ToString(.Item("CR_Number"))
                sRefund.UserID = Convert.ToString(.Item("User_ID"))
                sRefund.RefundReferenceNumber = Convert.ToString(.Item("Refund_Reference_Number"))
                sRefund.ReasonCode = Convert.ToString(.Item("Reason_Code"))
                sRefund.Reason1 = Convert.ToString(.Item("Reason_1"))
                sRefund.Reason2 = Convert.ToString(.Item("Reason_2"))
                sRefund.Reason3 = Convert.ToString(.Item("Reason_3"))
                sRefund.Reason4 = Convert.ToString(.Item("Reason_4"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sRefund.CompleteIndicator = False
                Else
                    sRefund.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sRefund.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sRefund.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sRefund.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing

        Return sRefund

    End Function

    ' *****************************************************
    ' *** Save Method - Non Transaction   
    ' *****************************************************

    Public Sub Save(ByVal sRefund As structRefund) Implements IRefund.Save
        ' Always inserts a new row. Replacing an existing row goes through Update, which deletes
        ' by the old keys first.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Copying through the properties runs the same checks as direct assignment. A rejected
        ' value is recorded in mobjBusErr and the field keeps what it held before, and the insert
        ' below still runs with whatever each field then holds.
        Me.JobNumber = sRefund.JobNumber
        Me.CRNumber = sRefund.CRNumber
        Me.UserID = sRefund.UserID
        Me.RefundReferenceNumber = sRefund.RefundReferenceNumber
        Me.ReasonCode = sRefund.ReasonCode
        Me.Reason1 = sRefund.Reason1
        Me.Reason2 = sRefund.Reason2
        Me.Reason3 = sRefund.Reason3
        Me.Reason4 = sRefund.Reason4
        Me.CompleteIndicator = sRefund.CompleteIndicator
        Me.TaskID = sRefund.TaskID
        Me.TimeStamp = sRefund.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                Dim strMySQLConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySQLConn As New MySqlConnection(strMySQLConn)
                Dim MySQLCmd As New MySqlCommand
                Try
                    MySQLConn.Open()
                    With MySQLCmd
                        .Connection = MySQLConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_REFUND ( Job_Number, CR_Number, User_ID, Refund_Reference_Number, Reason_Code, Reason_1, Reason_2, Reason_3, Reason_4, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Refund_Reference_Number, ?Reason_Code, ?Reason_1, ?Reason_2, ?Reason_3, ?Reason_4, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)
                        .Parameters.Add("?Refund_Reference_Number", Me.RefundReferenceNumber)
                        .Parameters.Add("?Reason_Code", Me.ReasonCode)
                        .Parameters.Add("?Reason_1", Me.Reason1)
                        .Parameters.Add("?Reason_2", Me.Reason2)
                        .Parameters.Add("?Reason_3", Me.Reason3)
                        .Parameters.Add("?Reason_4", Me.Reason4)
                        ' Written as 1 or 0. Load turns it back into a Boolean with
                        ' Convert.ToBoolean, and a null column reads as False.
                        If Me.CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' The stored Time_Stamp is always the local time of the insert. The
                        ' TimeStamp copied from the structure above is not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    MySQLCmd = Nothing
                    MySQLConn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strSQLExpressConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLExpressConn As New SqlConnection(strSQLExpressConn)
                Dim SQLExpressCmd As New SqlCommand
                Try
                    SQLExpressConn.Open()
                    With SQLExpressCmd
                        .Connection = SQLExpressConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_REFUND ( Job_Number, CR_Number, User_ID, Refund_Reference_Number, Reason_Code, Reason_1, Reason_2, Reason_3, Reason_4, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Refund_Reference_Number, @Reason_Code, @Reason_1, @Reason_2, @Reason_3, @Reason_4, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' With AddWithValue, a field that is Nothing gives a parameter with no
                        ' value, which SQL Server reports as not supplied. Empty strings are sent
                        ' as empty strings.
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Refund_Reference_Number", Me.RefundReferenceNumber)
                        .Parameters.AddWithValue("@Reason_Code", Me.ReasonCode)
                        .Parameters.AddWithValue("@Reason_1", Me.Reason1)
                        .Parameters.AddWithValue("@Reason_2", Me.Reason2)
                        .Parameters.AddWithValue("@Reason_3", Me.Reason3)
                        .Parameters.AddWithValue("@Reason_4", Me.Reason4)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' As in the MySQL branch, the row gets the current time rather than the
                        ' structure's TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    SQLExpressCmd = Nothing
                    SQLExpressConn.Close()
                Catch ex As SqlClient.SqlException
                    ' The error is shown and logged but not rethrown, so the caller sees no
                    ' failure from the insert.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Refund - Database SQL General Error.  Error has been logged.", "Save Refund")
                    Else
                        MessageBox.Show("Refund - " & mstrErrorMessage, "Save Refund")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLExpressConn.Close()
                End Try

            Case "SQLite"
                Dim strSQLiteConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(strSQLiteConn)
                Dim SQLiteCmd As New SQLiteCommand
                Try
                    SQLiteConn.Open()
                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_REFUND ( Job_Number, CR_Number, User_ID, Refund_Reference_Number, Reason_Code, Reason_1, Reason_2, Reason_3, Reason_4, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Refund_Reference_Number, @Reason_Code, @Reason_1, @Reason_2, @Reason_3, @Reason_4, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Refund_Reference_Number", Me.RefundReferenceNumber)
                        .Parameters.AddWithValue("@Reason_Code", Me.ReasonCode)
                        .Parameters.AddWithValue("@Reason_1", Me.Reason1)
                        .Parameters.AddWithValue("@Reason_2", Me.Reason2)
                        .Parameters.AddWithValue("@Reason_3", Me.Reason3)
                        .Parameters.AddWithValue("@Reason_4", Me.Reason4)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' As in the MySQL branch, the row gets the current time rather than the
                        ' structure's TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    SQLiteCmd = Nothing
                    SQLiteConn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Refund - " & ex.Message, "Save Refund")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLiteConn.Close()
                End Try

            ' An unrecognised database type inserts nothing.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ' *****************************************************
    ' *** Save Method: Transaction - MySQL   
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sRefund As structRefund) Implements IRefund.Save

        ' Runs on the caller's open connection and transaction. Nothing is opened, committed,
        ' rolled back or closed here.
        Dim MySQLCmd As New MySqlCommand
        ' Copying through the properties runs the length checks. A rejected value is recorded in
        ' mobjBusErr, the field keeps its previous value, and the insert still runs.
        Me.JobNumber = sRefund.JobNumber
        Me.CRNumber = sRefund.CRNumber
        Me.UserID = sRefund.UserID
        Me.RefundReferenceNumber = sRefund.RefundReferenceNumber
        Me.ReasonCode = sRefund.ReasonCode
        Me.Reason1 = sRefund.Reason1
        Me.Reason2 = sRefund.Reason2
        Me.Reason3 = sRefund.Reason3
        Me.Reason4 = sRefund.Reason4
        Me.CompleteIndicator = sRefund.CompleteIndicator
        Me.TaskID = sRefund.TaskID
        Me.TimeStamp = sRefund.TimeStamp
        Try
            With MySQLCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_REFUND ( Job_Number, CR_Number, User_ID, Refund_Reference_Number, Reason_Code, Reason_1, Reason_2, Reason_3, Reason_4, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Refund_Reference_Number, ?Reason_Code, ?Reason_1, ?Reason_2, ?Reason_3, ?Reason_4, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Refund_Reference_Number", Me.RefundReferenceNumber)
                .Parameters.Add("?Reason_Code", Me.ReasonCode)
                .Parameters.Add("?Reason_1", Me.Reason1)
                .Parameters.Add("?Reason_2", Me.Reason2)
                .Parameters.Add("?Reason_3", Me.Reason3)
                .Parameters.Add("?Reason_4", Me.Reason4)
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' The stored Time_Stamp is the time of the insert, not the structure's TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            MySQLCmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' *****************************************************
    ' *** Save Method: Transaction - SQL Express   
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sRefund As structRefund) Implements IRefund.Save

        ' Runs on the caller's open connection and transaction. Nothing is committed, rolled back
        ' or closed here, and a SQL Server error is logged and passed back to the caller.
        Dim SQLExpressCmd As New SqlCommand
        Me.JobNumber = sRefund.JobNumber
        Me.CRNumber = sRefund.CRNumber
        Me.UserID = sRefund.UserID
        Me.RefundReferenceNumber = sRefund.RefundReferenceNumber
        Me.ReasonCode = sRefund.ReasonCode
        Me.Reason1 = sRefund.Reason1
        Me.Reason2 = sRefund.Reason2
        Me.Reason3 = sRefund.Reason3
        Me.Reason4 = sRefund.Reason4
        Me.CompleteIndicator = sRefund.CompleteIndicator
        Me.TaskID = sRefund.TaskID
        Me.TimeStamp = sRefund.TimeStamp
        Try
            With SQLExpressCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_REFUND ( Job_Number, CR_Number, User_ID, Refund_Reference_Number, Reason_Code, Reason_1, Reason_2, Reason_3, Reason_4, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Refund_Reference_Number, @Reason_Code, @Reason_1, @Reason_2, @Reason_3, @Reason_4, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Refund_Reference_Number", Me.RefundReferenceNumber)
                .Parameters.AddWithValue("@Reason_Code", Me.ReasonCode)
                .Parameters.AddWithValue("@Reason_1", Me.Reason1)
                .Parameters.AddWithValue("@Reason_2", Me.Reason2)
                .Parameters.AddWithValue("@Reason_3", Me.Reason3)
                .Parameters.AddWithValue("@Reason_4", Me.Reason4)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored Time_Stamp is the time of the insert, not the structure's TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            SQLExpressCmd = Nothing
        Catch ex As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' *****************************************************
    ' *** Save Method: Transaction - SQLite   
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sRefund As structRefund) Implements IRefund.Save

        ' Runs on the caller's open connection and transaction. Nothing is committed, rolled back
        ' or closed here, and a SQLite error is logged and passed back to the caller.
        Dim SQLiteCmd As New SQLiteCommand
        Me.JobNumber = sRefund.JobNumber
        Me.CRNumber = sRefund.CRNumber
        Me.UserID = sRefund.UserID
        Me.RefundReferenceNumber = sRefund.RefundReferenceNumber
        Me.ReasonCode = sRefund.ReasonCode
        Me.Reason1 = sRefund.Reason1
        Me.Reason2 = sRefund.Reason2
        Me.Reason3 = sRefund.Reason3
        Me.Reason4 = sRefund.Reason4
        Me.CompleteIndicator = sRefund.CompleteIndicator
        Me.TaskID = sRefund.TaskID
        Me.TimeStamp = sRefund.TimeStamp
        Try
            With SQLiteCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_REFUND ( Job_Number, CR_Number, User_ID, Refund_Reference_Number, Reason_Code, Reason_1, Reason_2, Reason_3, Reason_4, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Refund_Reference_Number, @Reason_Code, @Reason_1, @Reason_2, @Reason_3, @Reason_4, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Refund_Reference_Number", Me.RefundReferenceNumber)
                .Parameters.AddWithValue("@Reason_Code", Me.ReasonCode)
                .Parameters.AddWithValue("@Reason_1", Me.Reason1)
                .Parameters.AddWithValue("@Reason_2", Me.Reason2)
                .Parameters.AddWithValue("@Reason_3", Me.Reason3)
                .Parameters.AddWithValue("@Reason_4", Me.Reason4)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored Time_Stamp is the time of the insert, not the structure's TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            SQLiteCmd = Nothing
        Catch ex As SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' *****************************************************
    ' *** Update Method - Non Transaction
    ' *****************************************************

    Public Sub Update(ByVal sRefund As structRefund, _
                               ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, _
                               ByRef strUserID As String) Implements IRefund.Update
        ' replaces the original row found by the passed in parameters with
        ' the data in the passed in structure
        ' Delete runs before Save so that when the keys are unchanged the new row is not removed
        ' by the delete. Both run in one local transaction through the transaction overload, so
        ' if the insert fails after the delete the original row is restored; a database error is
        ' then shown, as Save shows it, and not rethrown.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim MySQLConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim MySQLTrans As MySqlTransaction = Nothing
                Try
                    MySQLConn.Open()
                    MySQLTrans = MySQLConn.BeginTransaction
                    Update(MySQLTrans, sRefund, strJobNumber, strCRNumber, strUserID)
                    MySQLTrans.Commit()
                Catch ex As MySqlException
                    If MySQLTrans IsNot Nothing Then MySQLTrans.Rollback()
                Catch ex As Exception
                    If MySQLTrans IsNot Nothing Then MySQLTrans.Rollback()
                    Throw
                Finally
                    MySQLConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim SQLExpressConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim SQLExpressTrans As SqlTransaction = Nothing
                Try
                    SQLExpressConn.Open()
                    SQLExpressTrans = SQLExpressConn.BeginTransaction
                    Update(SQLExpressTrans, sRefund, strJobNumber, strCRNumber, strUserID)
                    SQLExpressTrans.Commit()
                Catch ex As SqlClient.SqlException
                    If SQLExpressTrans IsNot Nothing Then SQLExpressTrans.Rollback()
                    MessageBox.Show("Refund - Database SQL General Error.  Error has been logged.", "Save Refund")
                Catch ex As Exception
                    If SQLExpressTrans IsNot Nothing Then SQLExpressTrans.Rollback()
                    Throw
                Finally
                    SQLExpressConn.Close()
                End Try
            Case "SQLite"
                Dim SQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim SQLiteTrans As SQLiteTransaction = Nothing
                Try
                    SQLiteConn.Open()
                    SQLiteTrans = SQLiteConn.BeginTransaction
                    Update(SQLiteTrans, sRefund, strJobNumber, strCRNumber, strUserID)
                    SQLiteTrans.Commit()
                Catch ex As SQLite.SQLiteException
                    If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                    MessageBox.Show("Refund - " & ex.Message, "Save Refund")
                Catch ex As Exception
                    If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                    Throw
                Finally
                    SQLiteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ' *****************************************************
    ' *** Update Method: Transaction - MySQL
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, _
                                    ByVal sRefund As structRefund, _
                                    ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, _
                                    ByRef strUserID As String) Implements IRefund.Update
        ' Both steps share the caller's MySQL transaction, so a rollback by the caller restores
        ' the deleted row along with undoing the insert.
        Delete(tr, strJobNumber, strCRNumber, strUserID)
        Save(tr, sRefund)
    End Sub

    ' *****************************************************
    ' *** Update Method: Transaction - SQL Express
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlClient.SqlTransaction, _
                                    ByVal sRefund As structRefund, _
                                    ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, _
                                    ByRef strUserID As String) Implements IRefund.Update
        ' Both steps share the caller's SQL Server transaction, so a rollback by the caller
        ' restores the deleted row along with undoing the insert.
        Delete(tr, strJobNumber, strCRNumber, strUserID)
        Save(tr, sRefund)
    End Sub

    ' *****************************************************
    ' *** Update Method: Transaction - SQLite
    ' *****************************************************

    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, _
                                    ByVal sRefund As structRefund, _
                                    ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, _
                                    ByRef strUserID As String) Implements IRefund.Update
        ' Both steps share the caller's SQLite transaction, so a rollback by the caller restores
        ' the deleted row along with undoing the insert.
        Delete(tr, strJobNumber, strCRNumber, strUserID)
        Save(tr, sRefund)
    End Sub

#End Region

End Class
