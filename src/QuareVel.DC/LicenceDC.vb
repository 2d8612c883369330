Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports TradEConnectShared.Errors
Imports TradEConnectDC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

''' -----------------------------------------------------------------------------
''' <summary>
''' Concrete class that implements the licence interface ILicence.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class LicenceDC
    Inherits MarshalByRefObject
    Implements ILicence

#Region " Variable Declarations "

    ''' <summary>
    ''' mstrErrorMessage holds the text looked up for the latest SQL Server error number. Each SQL
    ''' Server catch block resets it to "" before the lookup. It is shown in a message box but never
    ''' returned to a caller.
    ''' </summary>
    Private mstrErrorMessage As String
    ''' <summary>
    ''' Property setters catch their own validation exceptions and pass the message to
    ''' mobjBusErr.Add under a field label. A rejected value is therefore reported there, not thrown
    ''' to the code that assigned it.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation
    ''' <summary>
    ''' The fields from here down hold the values copied in by the last Save or Update call. The SQL
    ''' in those methods reads them back through the properties, not from the structure passed in.
    ''' Two calls running at once on one instance would overwrite each other's values. The class
    ''' derives from MarshalByRefObject, so a caller in another application domain reaches this same
    ''' instance by reference.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrIDNumber As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

#End Region

#Region "Constructors and Shared Functions"

    ''' <summary>
    ''' Only the error text is set here. The key and data fields keep their type defaults (Nothing,
    ''' 0, False and Date.MinValue) until Save or Update copies a structure in.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mstrErrorMessage = ""
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Accepts 1 to 12 characters. Nothing, an empty string or a 13-character value is recorded
    ''' under "Job Number". The field then keeps its earlier value, so a following insert or update
    ''' uses that earlier value.
    ''' </summary>
    Public Property JobNumber() As String Implements QuareVel.Shared.Interfaces.ILicence.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException()
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 20 characters. A 21-character value is recorded under "CR Number" and leaves
    ''' the field unchanged.
    ''' </summary>
    Public Property CRNumber() As String Implements QuareVel.Shared.Interfaces.ILicence.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException()
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 18 characters. Nothing, an empty string or a longer value is recorded under
    ''' "User ID" and leaves the field unchanged.
    ''' </summary>
    Public Property UserID() As String Implements QuareVel.Shared.Interfaces.ILicence.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException()
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The limit is on the length of the decimal text, not on the numeric value. 0 to 99999 are
    ''' accepted and 100000 (six characters) is rejected. A negative value counts its minus sign:
    ''' -9999 is accepted and -10000 is rejected.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements QuareVel.Shared.Interfaces.ILicence.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                ElseIf Value.ToString.Length = 0 Then
                    Throw New ZeroLengthException()
                ElseIf Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mintSequenceNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts 0 to 35 characters, so an empty ID number is allowed. Nothing is not tested first.
    ''' Value.ToString on Nothing raises an exception, and the catch hands it to mobjBusErr under
    ''' "ID Number".
    ''' </summary>
    Public Property IDNumber() As String Implements QuareVel.Shared.Interfaces.ILicence.IDNumber
        Get
            Return mstrIDNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.ToString.Length > 35 Then Throw New MaximumLengthException(35)
                mstrIDNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("ID Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No validation. Inserts and updates send this as the integer 1 or 0, not as a Boolean.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements QuareVel.Shared.Interfaces.ILicence.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts 0 to 10 characters, so an empty task ID is allowed. For Nothing, Value.Length raises
    ''' an exception, which the catch records under "Task ID".
    ''' </summary>
    Public Property TaskID() As String Implements QuareVel.Shared.Interfaces.ILicence.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stored only. Every insert and update in this class writes Date.Now to Time_Stamp, so the
    ''' value kept here never reaches the database.
    ''' </summary>
    Public Property TimeStamp() As Date Implements QuareVel.Shared.Interfaces.ILicence.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

#Region "Error Handling"

    ''' <summary>
    ''' Passes this instance to Validation.GetBusinessRules and returns that result unchanged.
    ''' </summary>
    Function GetBusinessRules() As BusinessErrors Implements QuareVel.Shared.Interfaces.ILicence.GetBusinessRules
        Return Validation.GetBusinessRules(CType(Me, Object))
    End Function

#End Region

#Region "Load Procedures"

    ''' <summary>
    ''' Returns every row for one CR number and user, across all job numbers and sequence numbers.
    ''' This method carries no Implements clause, so it is reachable only through LicenceDC itself,
    ''' not through ILicence. The DataSet may hold no table, for example when the database type is
    ''' not recognised. Check Tables.Count before reading Tables(0).
    ''' </summary>
    Function LoadProxy(ByVal strCRNumber As String, _
                       ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        Dim strConnection As String
        Dim dsLicence As DataSet

        ' The configured type name picks the branch. Any value other than the three Case labels
        ' falls through to Case Else, which shows a message and reads nothing.
        strConnection = CalnoRixRegReader.getDatabaseType()
        dsLicence = New DataSet

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                Dim adapter As MySqlDataAdapter
                ' strConnection is reused. Until this line it holds the type name; after it, it
                ' holds the connection string for that type.
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand
                adapter = New MySqlDataAdapter(cmd)

                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        ' A statement may run for up to 120 seconds before the provider cancels
                        ' it.
                        .CommandTimeout = 120
                        ' The MySQL branch uses ?name placeholders. The names given to
                        ' Parameters.Add must match them exactly, including the leading "?".
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnMySQL.Close()
                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                Dim adapter As SqlDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand
                adapter = New SqlDataAdapter(cmd)

                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this SQL Server read ignore other sessions' locks, so
                        ' it can return rows from transactions that have not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    ' The message is chosen by SqlException.Number from the "SQLEXPRESS" message
                    ' set. A blank or whitespace result falls back to the generic text on the next
                    ' line.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Load Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Load Licence")
                    End If
                    ' Only members of the Windows Administrators role get the extra LogNoPrompt
                    ' entry. ErrorDatabase.LogException runs for every user. After the catch the
                    ' method carries on and returns the DataSet.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                Dim adapter As SQLiteDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand
                adapter = New SQLiteDataAdapter(cmd)

                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Load Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' No connection is opened here, and the returned DataSet has no tables.
                MessageBox.Show("Please check configuration.")

        End Select

        Return dsLicence

    End Function

#End Region

#Region "Delete Procedures"

    ''' <summary>
    ''' Deletes the one row that matches all four key columns. If nothing matches, nothing is
    ''' deleted and no error is raised, because the row count from ExecuteNonQuery is not checked.
    ''' </summary>
    Overloads Sub Delete(ByVal strJobNumber As String, _
               ByVal strCRNumber As String, _
               ByVal strUserID As String, _
               ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ILicence.Delete

        Dim strConnection As String

        strConnection = CalnoRixRegReader.getDatabaseType()

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand
                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        .CommandTimeout = 120
                        ' The parameter names added below must match these ?name placeholders,
                        ' including the "?". Each value is sent as a parameter, not spliced into
                        ' the SQL text.
                        .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnMySQL.Close()

                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand
                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120
                        ' Same four-part key as the MySQL branch, written with @name placeholders
                        ' for SqlClient.
                        .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    ' The lookup uses the error number, so the same text appears for any statement
                    ' that fails with that number.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Delete Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Delete Licence")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand
                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        ' The same delete text as the SQL Server branch is valid here, because
                        ' System.Data.SQLite accepts @name placeholders.
                        .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Delete Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' Nothing is deleted when the database type is not recognised. The user sees only
                ' this message, and the caller sees a normal return.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

#Region " Transactional Delete Procedures "

    ''' <summary>
    ''' Transactional form of Delete. The command runs on tr.Connection inside tr. This method never
    ''' commits, rolls back or closes anything, so the caller owns tr and its connection. No
    ''' CommandTimeout is set, so the provider's default applies instead of 120 seconds.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Delete(ByVal tr As MySqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer) Implements ILicence.Delete

        Dim cmd As New MySqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As MySqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' After a caught SqlException this method returns normally and leaves tr untouched. The caller
    ''' decides whether to commit or roll back.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Delete(ByVal tr As SqlTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer) Implements ILicence.Delete

        Dim cmd As New SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless Transaction is set to that transaction. Removing this line
                ' makes ExecuteNonQuery throw InvalidOperationException.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Delete Licence")
            Else
                MessageBox.Show("Licence - " & mstrErrorMessage, "Delete Licence")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite form of the transactional delete. It shows the provider message, logs it, and leaves
    ''' the commit or rollback of tr to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Delete(ByVal tr As SQLiteTransaction, _
                    ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal intSequenceNumber As Integer) Implements ILicence.Delete

        Dim cmd As New SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                ' Without this the delete would not be tied to tr. The caller's later rollback of
                ' tr would then not cover it.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SQLiteException
            'Modified on 19 April 2007.
            ' Error logging added.
            MessageBox.Show("Licence - " & SQLexcept.Message, "Delete Licence")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "DeleteRecords Procedures"

    ''' <summary>
    ''' Deletes every sequence row for one job, CR number and user, because there is no
    ''' Sequence_Number condition. With rows at sequence 1, 2 and 3, all three go. If nothing
    ''' matches, no error is raised.
    ''' </summary>
    Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.ILicence.DeleteRecords

        Dim strConnection As String

        strConnection = CalnoRixRegReader.getDatabaseType()

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand
                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        .CommandTimeout = 120
                        ' Three-part key only. Compare the Delete statement, which adds
                        ' Sequence_Number to remove a single row.
                        .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnMySQL.Close()

                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand
                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    ' As in the other SQL Server branches, the box shows the looked-up text. The
                    ' raw exception goes only to the logs.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Delete Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Delete Licence")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand
                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Delete Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' Nothing is deleted; the caller sees a normal return.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

#Region " Transactional DeleteRecords Procedures "

    ''' <summary>
    ''' Transactional form of DeleteRecords. It removes all sequence rows for the key inside tr.
    ''' Committing, rolling back and closing the connection stay with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub DeleteRecords(ByVal tr As MySqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) Implements ILicence.DeleteRecords

        Dim cmd As New MySqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As MySqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SqlClient form. Transaction must be set to tr, or ExecuteNonQuery throws because the
    ''' connection has a pending transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) Implements ILicence.DeleteRecords

        Dim cmd As New SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Delete Licence")
            Else
                MessageBox.Show("Licence - " & mstrErrorMessage, "Delete Licence")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite form. A caught SQLiteException is shown and logged, and the method returns normally
    ''' with tr still open.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                    ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String) Implements ILicence.DeleteRecords

        Dim cmd As New SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_LICENCE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SQLiteException
            'Modified on 19 April 2007.
            ' Error logging added.
            MessageBox.Show("Licence - " & SQLexcept.Message, "Delete Licence")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " Record Load Procedures "

    ''' <summary>
    ''' Reads the row that matches all four key columns and copies it into a structLicence. When no
    ''' row matches, a database error is caught, or the database type is not recognised, the result
    ''' is the structure as New structLicence left it, with no column values copied in.
    ''' </summary>
    Overloads Function Load(ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal intSequenceNumber As Integer) As structLicence Implements QuareVel.Shared.Interfaces.ILicence.Load

        Dim strConnection As String
        Dim dsLicence As DataSet
        Dim drLicence As DataRow
        Dim myLicence As structLicence

        strConnection = CalnoRixRegReader.getDatabaseType()
        dsLicence = New DataSet
        ' Created before the branch, so every path, including Case Else and caught errors, returns
        ' a structure rather than Nothing.
        myLicence = New structLicence

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                Dim adapter As MySqlDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand
                adapter = New MySqlDataAdapter(cmd)

                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnMySQL.Close()
                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                Dim adapter As SqlDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand
                adapter = New SqlDataAdapter(cmd)

                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) can return a row written by a transaction that later rolls
                        ' back.
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Load Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Load Licence")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                Dim adapter As SQLiteDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand
                adapter = New SQLiteDataAdapter(cmd)

                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Load Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' The DataSet has no table when Fill never ran, as in Case Else. It has a table with zero
        ' rows when no row matched. Both cases skip the copy below.
        With dsLicence
            'Modified on 28 August 2007.
            'Checking of the DataSet and DataTable objects for null values
            'has been added.
            If .Tables.Count > 0 AndAlso Not .Tables(0).Rows.Count = 0 Then
                ' Only the first row is used. The four-part key is expected to identify one row,
                ' and any further rows are ignored.
                drLicence = .Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into "", so null text columns come back as empty
                ' strings, not Nothing.
                myLicence.JobNumber = Convert.ToString(drLicence.Item("Job_Number"))
                myLicence.CRNumber = Convert.ToString(drLicence.Item("CR_Number"))
                myLicence.UserID = Convert.ToString(drLicence.Item("User_ID"))
                ' Sequence_Number has no null check. Convert.ToInt32 throws InvalidCastException
                ' on DBNull, and this code runs outside the Try, so the column must not be null.
                myLicence.SequenceNumber = Convert.ToInt32(drLicence.Item("Sequence_Number"))
                myLicence.IDNumber = Convert.ToString(drLicence.Item("ID_Number"))
                ' A null column maps to False. Otherwise Convert.ToBoolean treats any non-zero
                ' number as True, which matches the 1 or 0 that Save and Update write.
                If IsDBNull(drLicence.Item("Complete_Indicator")) Then _
                   myLicence.CompleteIndicator = False Else _
                   myLicence.CompleteIndicator = Convert.ToBoolean(drLicence.Item("Complete_Indicator"))
                myLicence.TaskID = Convert.ToString(drLicence.Item("Task_ID"))
                ' A null Time_Stamp maps to CalnoRixConstant.MinDate(), so the structure always
                ' carries a date.
                If IsDBNull(drLicence.Item("Time_Stamp")) Then _
                   myLicence.TimeStamp = CalnoRixConstant.MinDate() Else _
                   myLicence.TimeStamp = Convert.ToDateTime(drLicence.Item("Time_Stamp"))
                'End of modification
            End If

        End With

        Return myLicence

    End Function

    ''' <summary>
    ''' Transactional Load for MySQL. The read runs inside tr, so it sees rows tr has already
    ''' inserted or changed. It uses the same field mapping and null handling as the
    ''' non-transactional Load.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function Load(ByVal tr As MySqlTransaction, _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal intSequenceNumber As Integer) As structLicence Implements ILicence.Load

        Dim cmd As New MySqlCommand
        Dim adapter As New MySqlDataAdapter(cmd)
        Dim ds As New DataSet
        Dim myLicence As New structLicence

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                adapter.Fill(ds)
            End With
            cmd = Nothing
        Catch SQLexcept As MySqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

        ' The same guard as the non-transactional Load. A failed or empty Fill leaves the
        ' structure as constructed.
        If ds.Tables.Count > 0 AndAlso Not ds.Tables(0).Rows.Count = 0 Then
            With ds.Tables(0).Rows(0)
                myLicence.JobNumber = Convert.ToString(.Item("Job_Number"))
                myLicence.CRNumber = Convert.ToString(.Item("CR_Number"))
                myLicence.UserID = Convert.ToString(.Item("User_ID"))
                ' As in Load, a null Sequence_Number makes Convert.ToInt32 throw, and this line is
                ' outside the Try.
                myLicence.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                myLicence.IDNumber = Convert.ToString(.Item("ID_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then _
                   myLicence.CompleteIndicator = False Else _
                   myLicence.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                myLicence.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then _
                   myLicence.TimeStamp = CalnoRixConstant.MinDate() Else _
                   myLicence.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End With
        End If

        Return myLicence

    End Function

    ''' <summary>
    ''' SqlClient form. WITH(NOLOCK) stays in the query, so rows other sessions have not committed
    ''' can also be returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function Load(ByVal tr As SqlTransaction, _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal intSequenceNumber As Integer) As structLicence Implements ILicence.Load

        Dim cmd As New SqlCommand
        Dim adapter As New SqlDataAdapter(cmd)
        Dim ds As New DataSet
        Dim myLicence As New structLicence

        Try
            With cmd
                .Connection = tr.Connection
                ' Required by SqlClient while tr is pending; without it Fill throws
                ' InvalidOperationException.
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_LICENCE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                adapter.Fill(ds)
            End With
            cmd = Nothing
        Catch SQLexcept As SqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Load Licence")
            Else
                MessageBox.Show("Licence - " & mstrErrorMessage, "Load Licence")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

        If ds.Tables.Count > 0 AndAlso Not ds.Tables(0).Rows.Count = 0 Then
            With ds.Tables(0).Rows(0)
                myLicence.JobNumber = Convert.ToString(.Item("Job_Number"))
                myLicence.CRNumber = Convert.ToString(.Item("CR_Number"))
                myLicence.UserID = Convert.ToString(.Item("User_ID"))
                myLicence.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                myLicence.IDNumber = Convert.ToString(.Item("ID_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then _
                   myLicence.CompleteIndicator = False Else _
                   myLicence.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                myLicence.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then _
                   myLicence.TimeStamp = CalnoRixConstant.MinDate() Else _
                   myLicence.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End With
        End If

        Return myLicence

    End Function

    ''' <summary>
    ''' SQLite form. It uses the same mapping: DBNull text becomes "", a null flag becomes False,
    ''' and a null time becomes CalnoRixConstant.MinDate().
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function Load(ByVal tr As SQLiteTransaction, _
                            ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal intSequenceNumber As Integer) As structLicence Implements ILicence.Load

        Dim cmd As New SQLiteCommand
        Dim adapter As New SQLiteDataAdapter(cmd)
        Dim ds As New DataSet
        Dim myLicence As New structLicence

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                adapter.Fill(ds)
            End With
            cmd = Nothing
        Catch SQLexcept As SQLiteException
            'Modified on 19 April 2007.
            ' Error logging added.
            MessageBox.Show("Licence - " & SQLexcept.Message, "Load Licence")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

        If ds.Tables.Count > 0 AndAlso Not ds.Tables(0).Rows.Count = 0 Then
            With ds.Tables(0).Rows(0)
                myLicence.JobNumber = Convert.ToString(.Item("Job_Number"))
                myLicence.CRNumber = Convert.ToString(.Item("CR_Number"))
                myLicence.UserID = Convert.ToString(.Item("User_ID"))
                myLicence.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                myLicence.IDNumber = Convert.ToString(.Item("ID_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then _
                   myLicence.CompleteIndicator = False Else _
                   myLicence.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                myLicence.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then _
                   myLicence.TimeStamp = CalnoRixConstant.MinDate() Else _
                   myLicence.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
            End With
        End If

        Return myLicence

    End Function

#End Region

#Region "LoadRecords Procedures"

    ''' <summary>
    ''' Returns all sequence rows for one job, CR number and user as a DataSet. SaveRecords and
    ''' UpdateRecords build their commands from this same three-part SELECT, so an edited copy can
    ''' be passed back with the same key values.
    ''' </summary>
    Overloads Function LoadRecords(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.ILicence.LoadRecords

        Dim strConnection As String
        Dim dsLicence As DataSet

        strConnection = CalnoRixRegReader.getDatabaseType()
        dsLicence = New DataSet

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                Dim adapter As MySqlDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand
                adapter = New MySqlDataAdapter(cmd)

                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        .CommandTimeout = 120
                        ' Three-part filter; rows come back for every sequence number.
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnMySQL.Close()
                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                Dim adapter As SqlDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand
                adapter = New SqlDataAdapter(cmd)

                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Load Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Load Licence")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                Dim adapter As SQLiteDataAdapter
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand
                adapter = New SQLiteDataAdapter(cmd)

                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        adapter.Fill(dsLicence)
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Load Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' The returned DataSet has no tables when the database type is not recognised.
                MessageBox.Show("Please check configuration.")

        End Select

        Return dsLicence

    End Function

    ''' <summary>
    ''' Transactional LoadRecords for MySQL. The read runs inside tr and sees tr's own uncommitted
    ''' changes. The DataSet is returned even after a caught error.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As MySqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As DataSet Implements ILicence.LoadRecords

        Dim cmd As New MySqlCommand
        Dim adapter As New MySqlDataAdapter(cmd)
        Dim ds As New DataSet

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                adapter.Fill(ds)
            End With
            cmd = Nothing
        Catch SQLexcept As MySqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

        Return (ds)

    End Function

    ''' <summary>
    ''' SqlClient form. The NOLOCK hint means rows other sessions have not committed may be
    ''' included.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As SqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As DataSet Implements ILicence.LoadRecords

        Dim cmd As New SqlCommand
        Dim adapter As New SqlDataAdapter(cmd)
        Dim ds As New DataSet

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_LICENCE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                adapter.Fill(ds)
            End With
            cmd = Nothing
        Catch SQLexcept As SqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Load Licence")
            Else
                MessageBox.Show("Licence - " & mstrErrorMessage, "Load Licence")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

        Return (ds)

    End Function

    ''' <summary>
    ''' SQLite form. A caught SQLiteException is shown and logged, and the DataSet is still
    ''' returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As DataSet Implements ILicence.LoadRecords

        Dim cmd As New SQLiteCommand
        Dim adapter As New SQLiteDataAdapter(cmd)
        Dim ds As New DataSet

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                adapter.Fill(ds)
            End With
            cmd = Nothing
        Catch SQLexcept As SQLiteException
            'Modified on 19 April 2007.
            ' Error logging added.
            MessageBox.Show("Licence - " & SQLexcept.Message, "Load Licence")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

        Return (ds)

    End Function

#End Region

#Region " Save Procedures "

    ''' <summary>
    ''' Inserts one row built from sLicence. Each value first passes through its property setter. A
    ''' rejected value is recorded in mobjBusErr and the property keeps its earlier value, which is
    ''' Nothing or 0 on a new instance, and that earlier value is what gets inserted.
    ''' </summary>
    Overloads Sub Save(ByVal sLicence As structLicence) Implements QuareVel.Shared.Interfaces.ILicence.Save

        Dim strConnection As String

        strConnection = CalnoRixRegReader.getDatabaseType()

        ' These copies must come before the parameters are built, because the parameters read the
        ' properties, not sLicence.
        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand

                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_LICENCE ( Job_Number, CR_Number, User_ID, Sequence_Number, ID_Number, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?ID_Number, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?ID_Number", IDNumber)
                        ' The flag is sent as the integer 1 or 0. Load reads it back with
                        ' Convert.ToBoolean, where non-zero means True.
                        If CompleteIndicator = True Then _
                           .Parameters.Add("?Complete_Indicator", 1) Else _
                           .Parameters.Add("?Complete_Indicator", 0)
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is the local clock at insert time. sLicence.TimeStamp, copied
                        ' above, is not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnMySQL.Close()
                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand

                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120
                        ' The SQL Server and SQLite inserts share this column list. A column added
                        ' to the table must be added to all three branches and to the
                        ' transactional Save overloads.
                        .CommandText = "INSERT INTO TTEC_TED_LICENCE ( Job_Number, CR_Number, User_ID, Sequence_Number, ID_Number, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @ID_Number, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@ID_Number", IDNumber)
                        If CompleteIndicator = True Then _
                           .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                           .Parameters.AddWithValue("@Complete_Indicator", 0)
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Save Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Save Licence")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand

                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_LICENCE ( Job_Number, CR_Number, User_ID, Sequence_Number, ID_Number, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @ID_Number, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@ID_Number", IDNumber)
                        If CompleteIndicator = True Then _
                           .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                           .Parameters.AddWithValue("@Complete_Indicator", 0)
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Save Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' Nothing is inserted, and the caller sees a normal return.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Transactional Save for MySQL. It inserts inside tr and never commits, rolls back or closes.
    ''' It applies the same setter validation and the same Date.Now time as Save.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Save(ByVal tr As MySqlTransaction, _
                        ByVal sLicence As structLicence) Implements ILicence.Save

        Dim cmd As New MySqlCommand

        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_LICENCE ( Job_Number, CR_Number, User_ID, Sequence_Number, ID_Number, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?ID_Number, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?ID_Number", IDNumber)
                If CompleteIndicator = True Then _
                   .Parameters.Add("?Complete_Indicator", 1) Else _
                   .Parameters.Add("?Complete_Indicator", 0)
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As MySqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SqlClient form. A caught SqlException is shown and logged, and the method returns normally
    ''' with tr still pending for the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Save(ByVal tr As SqlTransaction, _
                        ByVal sLicence As structLicence) Implements ILicence.Save

        Dim cmd As New SqlCommand

        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_LICENCE ( Job_Number, CR_Number, User_ID, Sequence_Number, ID_Number, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @ID_Number, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@ID_Number", IDNumber)
                If CompleteIndicator = True Then _
                   .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                   .Parameters.AddWithValue("@Complete_Indicator", 0)
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Save Licence")
            Else
                MessageBox.Show("Licence - " & mstrErrorMessage, "Save Licence")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite form. Transaction is set to tr so that a later rollback of tr also undoes this
    ''' insert.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Save(ByVal tr As SQLiteTransaction, _
                        ByVal sLicence As structLicence) Implements ILicence.Save

        Dim cmd As New SQLiteCommand

        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_LICENCE ( Job_Number, CR_Number, User_ID, Sequence_Number, ID_Number, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @ID_Number, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@ID_Number", IDNumber)
                If CompleteIndicator = True Then _
                   .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                   .Parameters.AddWithValue("@Complete_Indicator", 0)
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SQLiteException
            'Modified on 19 April 2007.
            ' Error logging added.
            MessageBox.Show("Licence - " & SQLexcept.Message, "Save Licence")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " SaveRecords Procedures "

    ''' <summary>
    ''' Writes only the Added rows of the first table, inside its own transaction. Modified and
    ''' deleted rows are not sent. Returns True only when at least one row was inserted and
    ''' committed. strErrorMessage is set to "" on success, to a fixed text when nothing changed, or
    ''' to the exception message. The three key arguments are only read.
    ''' </summary>
    Overloads Function SaveRecords(ByVal dsLicence As DataSet, _
                       ByRef strJobNumber As String, _
                       ByRef strCRNumber As String, _
                       ByRef strUserID As String, _
                       ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ILicence.SaveRecords

        Dim strConnection As String
        ' The count is forced back to 0 on every rollback path, so True always means committed
        ' rows.
        Dim intNumberOfRowsAffected As Integer = 0

        strConnection = CalnoRixRegReader.getDatabaseType()

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                Dim adapter As MySqlDataAdapter
                Dim objCmdBuilder As MySqlCommandBuilder
                Dim objTrans As MySqlTransaction
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cmd = New MySqlCommand
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                ' objTrans stays Nothing until BeginTransaction succeeds. This lets the catch
                ' blocks skip Rollback when Open itself failed.
                objTrans = Nothing
                strErrorMessage = ""
                ' GetChanges returns a copy holding only the changed rows, or Nothing when there
                ' are none. The update below accepts changes on that copy, so the caller's DataSet
                ' keeps its rows marked as Added after a successful save.
                dsLicence = dsLicence.GetChanges()
                If dsLicence IsNot Nothing Then
                    Try
                        cnMySQL.Open()
                        With cmd
                            .Connection = cnMySQL
                            .CommandTimeout = 120
                            ' This SELECT is not used to load rows. The command builder reads the
                            ' table's schema from it to derive the INSERT. Its WHERE values do not
                            ' limit what is written, so an added row with another Job_Number is
                            ' still inserted.
                            .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        adapter = New MySqlDataAdapter(cmd)
                        ' The builder attaches itself to the adapter when constructed. That
                        ' attachment is what supplies the INSERT, even though objCmdBuilder is not
                        ' referenced again.
                        objCmdBuilder = New MySqlCommandBuilder(adapter)
                        objTrans = cnMySQL.BeginTransaction()
                        ' Set before Update, so the statements the builder derives run inside
                        ' objTrans. Without it, the adapter's commands are not tied to the open
                        ' transaction.
                        cmd.Transaction = objTrans
                        ' Only Added rows are passed. With 2 added rows and 1 modified row, 2 rows
                        ' are written and the method returns True. With only modified rows, 0 rows
                        ' are written and the method returns False with strErrorMessage still "".
                        intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                                adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added))
                        ' If any row carries an error, the whole batch is undone and the count
                        ' reset, so a partial insert is never committed.
                        If Not dsLicence.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intNumberOfRowsAffected = 0
                        End If
                    Catch SQLexcept As MySqlException
                        'Modified on 19 April 2007.
                        ' Error logging added.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                        End If
                        ErrorDatabase.LogException(SQLexcept)
                        'End of modification
                        intNumberOfRowsAffected = 0
                        ' The guard is needed because objTrans is still Nothing when Open or the
                        ' setup before BeginTransaction failed.
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = SQLexcept.Message
                    Catch ex As Exception
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' Runs on every path, after a commit, after a rollback, or after an
                        ' exception, so the connection is always closed here.
                        cnMySQL.Close()
                    End Try
                Else
                    ' No connection is opened; the method returns False with this message.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                Dim adapter As SqlDataAdapter
                Dim objCmdBuilder As SqlCommandBuilder
                Dim objTrans As SqlTransaction
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cmd = New SqlCommand
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                objTrans = Nothing
                strErrorMessage = ""
                dsLicence = dsLicence.GetChanges()
                If dsLicence IsNot Nothing Then
                    Try
                        cnSQLExpress.Open()
                        With cmd
                            .Connection = cnSQLExpress
                            .CommandTimeout = 120
                            ' The SQL Server form deliberately has no NOLOCK hint. The builder
                            ' only needs the table's schema from this SELECT.
                            .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adapter = New SqlDataAdapter(cmd)
                        objCmdBuilder = New SqlCommandBuilder(adapter)
                        objTrans = cnSQLExpress.BeginTransaction()
                        cmd.Transaction = objTrans
                        intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                                  adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added))
                        If Not dsLicence.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intNumberOfRowsAffected = 0
                        End If
                    Catch SQLexcept As SqlException
                        'Modified on 19 April 2007.
                        ' Error logging added.
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Save Licence")
                        Else
                            MessageBox.Show("Licence - " & mstrErrorMessage, "Save Licence")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                        End If
                        ErrorDatabase.LogException(SQLexcept)
                        'End of modification
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        ' The caller receives the raw exception text, while the message box showed
                        ' the looked-up text.
                        strErrorMessage = SQLexcept.Message
                    Catch ex As Exception
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        cnSQLExpress.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                Dim adapter As SQLiteDataAdapter
                Dim objCmdBuilder As SQLiteCommandBuilder
                Dim objTrans As SQLiteTransaction
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cmd = New SQLiteCommand
                cnSQLite = New SQLiteConnection(strConnection)
                objTrans = Nothing
                strErrorMessage = ""
                dsLicence = dsLicence.GetChanges()
                If dsLicence IsNot Nothing Then
                    Try
                        cnSQLite.Open()
                        With cmd
                            .Connection = cnSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adapter = New SQLiteDataAdapter(cmd)
                        objCmdBuilder = New SQLiteCommandBuilder(adapter)
                        objTrans = cnSQLite.BeginTransaction()
                        cmd.Transaction = objTrans
                        intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                                  adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added))
                        If Not dsLicence.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intNumberOfRowsAffected = 0
                        End If
                    Catch SQLexcept As SQLiteException
                        'Modified on 19 April 2007.
                        ' Error logging added.
                        MessageBox.Show("Licence - " & SQLexcept.Message, "Save Licence")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                        End If
                        ErrorDatabase.LogException(SQLexcept)
                        'End of modification
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = SQLexcept.Message
                    Catch ex As Exception
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        cnSQLite.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case Else
                ' The message is shown, but strErrorMessage stays as it was on entry, and the
                ' method returns False.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Zero or fewer rows written gives False. This covers no changes, errors, rollbacks and
        ' Case Else alike, so check strErrorMessage to tell them apart.
        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

    ''' <summary>
    ''' Transactional SaveRecords for MySQL. On success it does not commit; the caller must. On row
    ''' errors or exceptions it rolls tr back itself. After a False return with a non-empty message,
    ''' tr is already finished and must not be committed. A False return with "" means no row was
    ''' inserted but tr is still live.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function SaveRecords(ByVal tr As MySqlTransaction, _
                                   ByVal dsLicence As DataSet, _
                                   ByRef strJobNumber As String, _
                                   ByRef strCRNumber As String, _
                                   ByRef strUserID As String, _
                                   ByRef strErrorMessage As String) As Boolean Implements ILicence.SaveRecords

        Dim cmd As New MySqlCommand
        Dim adapter As MySqlDataAdapter
        Dim objCmdBuilder As MySqlCommandBuilder
        Dim intNumberOfRowsAffected As Integer = 0

        strErrorMessage = ""
        dsLicence = dsLicence.GetChanges()
        If dsLicence IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                adapter = New MySqlDataAdapter(cmd)
                objCmdBuilder = New MySqlCommandBuilder(adapter)
                ' As in SaveRecords, only Added rows are sent. Each derived INSERT runs on tr
                ' because the SELECT command carries it.
                intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                        adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added))
                ' The rollback here ends the caller's transaction, including any work the caller
                ' did in tr before this call.
                If dsLicence.HasErrors Then
                    tr.Rollback()
                    intNumberOfRowsAffected = 0
                End If
            Catch SQLexcept As MySqlException
                'Modified on 19 April 2007.
                ' Error logging added.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                End If
                ErrorDatabase.LogException(SQLexcept)
                'End of modification
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = SQLexcept.Message
            Catch ex As Exception
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            ' tr is left untouched when there is nothing to save.
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

    ''' <summary>
    ''' SqlClient form. It has the same ownership rules: no commit on success, and tr rolled back
    ''' here on row errors or a caught exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function SaveRecords(ByVal tr As SqlTransaction, _
                                   ByVal dsLicence As DataSet, _
                                   ByRef strJobNumber As String, _
                                   ByRef strCRNumber As String, _
                                   ByRef strUserID As String, _
                                   ByRef strErrorMessage As String) As Boolean Implements ILicence.SaveRecords

        Dim cmd As New SqlCommand
        Dim adapter As SqlDataAdapter
        Dim objCmdBuilder As SqlCommandBuilder
        Dim intNumberOfRowsAffected As Integer = 0

        strErrorMessage = ""
        dsLicence = dsLicence.GetChanges()
        If dsLicence IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adapter = New SqlDataAdapter(cmd)
                objCmdBuilder = New SqlCommandBuilder(adapter)
                intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                          adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added))
                ' This rollback undoes everything in tr, not only this method's inserts.
                If dsLicence.HasErrors Then
                    tr.Rollback()
                    intNumberOfRowsAffected = 0
                End If
            Catch SQLexcept As SqlException
                'Modified on 19 April 2007.
                ' Error logging added.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Save Licence")
                Else
                    MessageBox.Show("Licence - " & mstrErrorMessage, "Save Licence")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                End If
                ErrorDatabase.LogException(SQLexcept)
                'End of modification
                intNumberOfRowsAffected = 0
                ' Rolled back after the message and logging, so tr is finished before the method
                ' returns False.
                tr.Rollback()
                strErrorMessage = SQLexcept.Message
            Catch ex As Exception
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

    ''' <summary>
    ''' SQLite form. It follows the same transaction rules as the other transactional SaveRecords
    ''' overloads.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function SaveRecords(ByVal tr As SQLiteTransaction, _
                               ByVal dsLicence As DataSet, _
                               ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, _
                               ByRef strUserID As String, _
                               ByRef strErrorMessage As String) As Boolean Implements ILicence.SaveRecords

        Dim cmd As New SQLiteCommand
        Dim adapter As SQLiteDataAdapter
        Dim objCmdBuilder As SQLiteCommandBuilder
        Dim intNumberOfRowsAffected As Integer = 0

        strErrorMessage = ""
        dsLicence = dsLicence.GetChanges()
        If dsLicence IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adapter = New SQLiteDataAdapter(cmd)
                objCmdBuilder = New SQLiteCommandBuilder(adapter)
                intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                          adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added))
                ' Any row error undoes the whole caller transaction, and the method returns False
                ' with strErrorMessage still "".
                If dsLicence.HasErrors Then
                    tr.Rollback()
                    intNumberOfRowsAffected = 0
                End If
            Catch SQLexcept As SQLiteException
                'Modified on 19 April 2007.
                ' Error logging added.
                MessageBox.Show("Licence - " & SQLexcept.Message, "Save Licence")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                End If
                ErrorDatabase.LogException(SQLexcept)
                'End of modification
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = SQLexcept.Message
            Catch ex As Exception
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

#End Region

#Region " Update Procedures "

    ''' <summary>
    ''' Updates ID_Number, Complete_Indicator, Task_ID and Time_Stamp of the row matching the four
    ''' ByRef key values. The key fields inside sLicence are only validated, not used to find the
    ''' row, so the key columns never change. The ByRef arguments are read, never written. If no row
    ''' matches, no error is raised.
    ''' </summary>
    Overloads Sub Update(ByVal sLicence As structLicence, _
               ByRef strJobNumber As String, _
               ByRef strCRNumber As String, _
               ByRef strUserID As String, _
               ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.ILicence.Update

        Dim strConnection As String

        strConnection = CalnoRixRegReader.getDatabaseType()
        ' Copied through the setters first, because the parameters below read IDNumber,
        ' CompleteIndicator and TaskID from the properties.
        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                cmd = New MySqlCommand

                Try
                    cnMySQL.Open()
                    With cmd
                        .Connection = cnMySQL
                        .CommandTimeout = 120

                        .CommandText = "UPDATE TTEC_TED_LICENCE SET ID_Number = ?ID_Number, " & _
                                    "Complete_Indicator = ?Complete_Indicator, " & _
                                    "Task_ID = ?Task_ID, " & _
                                    "Time_Stamp = ?Time_Stamp " & _
                                    "WHERE (Job_Number = ?Job_Number " & _
                                    "AND CR_Number = ?CR_Number " & _
                                    "AND User_ID = ?User_ID " & _
                                    "AND Sequence_Number = ?Sequence_Number)"

                        .Parameters.Add("?ID_Number", IDNumber)
                        If CompleteIndicator = True Then _
                           .Parameters.Add("?Complete_Indicator", 1) Else _
                           .Parameters.Add("?Complete_Indicator", 0)
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is overwritten with the local clock on every update, whatever
                        ' sLicence.TimeStamp holds.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The key values come from the method's arguments. Passing a different key
                        ' here than in sLicence updates the row named by the arguments.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnMySQL.Close()
                Catch SQLexcept As MySqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                cmd = New SqlCommand

                Try
                    cnSQLExpress.Open()
                    With cmd
                        .Connection = cnSQLExpress
                        .CommandTimeout = 120

                        .CommandText = "UPDATE TTEC_TED_LICENCE SET ID_Number = @ID_Number, " & _
                                    "Complete_Indicator = @Complete_Indicator, " & _
                                    "Task_ID = @Task_ID, " & _
                                    "Time_Stamp = @Time_Stamp " & _
                                    "WHERE (Job_Number = @Job_Number " & _
                                    "AND CR_Number = @CR_Number " & _
                                    "AND User_ID = @User_ID " & _
                                    "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@ID_Number", IDNumber)
                        If CompleteIndicator = True Then _
                           .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                           .Parameters.AddWithValue("@Complete_Indicator", 0)
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLExpress.Close()
                Catch SQLexcept As SqlException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    ' A blank lookup result falls back to the generic text, as in the other SQL
                    ' Server branches.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Update Licence")
                    Else
                        MessageBox.Show("Licence - " & mstrErrorMessage, "Update Licence")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cnSQLite = New SQLiteConnection(strConnection)
                cmd = New SQLiteCommand

                Try
                    cnSQLite.Open()
                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120

                        .CommandText = "UPDATE TTEC_TED_LICENCE SET ID_Number = @ID_Number, " & _
                                    "Complete_Indicator = @Complete_Indicator, " & _
                                    "Task_ID = @Task_ID, " & _
                                    "Time_Stamp = @Time_Stamp " & _
                                    "WHERE (Job_Number = @Job_Number " & _
                                    "AND CR_Number = @CR_Number " & _
                                    "AND User_ID = @User_ID " & _
                                    "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@ID_Number", IDNumber)
                        If CompleteIndicator = True Then _
                           .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                           .Parameters.AddWithValue("@Complete_Indicator", 0)
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cnSQLite.Close()
                Catch SQLexcept As SQLiteException
                    'Modified on 19 April 2007.
                    ' Error logging added.
                    MessageBox.Show("Licence - " & SQLexcept.Message, "Update Licence")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    ErrorDatabase.LogException(SQLexcept)
                    'End of modification
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' Nothing is updated, and the caller sees a normal return.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Transactional Update for MySQL. It runs inside tr and never commits or rolls back. The
    ''' Time_Stamp and key-source rules of Update apply here too.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Update(ByVal tr As MySqlTransaction, _
                         ByVal sLicence As structLicence, _
                         ByRef strJobNumber As String, _
                         ByRef strCRNumber As String, _
                         ByRef strUserID As String, _
                         ByRef intSequenceNumber As Integer) Implements ILicence.Update

        Dim cmd As New MySqlCommand

        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_LICENCE SET ID_Number = ?ID_Number, " & _
                        "Complete_Indicator = ?Complete_Indicator, " & _
                        "Task_ID = ?Task_ID, " & _
                        "Time_Stamp = ?Time_Stamp " & _
                        "WHERE (Job_Number = ?Job_Number " & _
                        "AND CR_Number = ?CR_Number " & _
                        "AND User_ID = ?User_ID " & _
                        "AND Sequence_Number = ?Sequence_Number)"

                .Parameters.Add("?ID_Number", IDNumber)
                If CompleteIndicator = True Then _
                   .Parameters.Add("?Complete_Indicator", 1) Else _
                   .Parameters.Add("?Complete_Indicator", 0)
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As MySqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SqlClient form. A caught SqlException is shown and logged, and tr is left pending for the
    ''' caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Update(ByVal tr As SqlTransaction, _
                         ByVal sLicence As structLicence, _
                         ByRef strJobNumber As String, _
                         ByRef strCRNumber As String, _
                         ByRef strUserID As String, _
                         ByRef intSequenceNumber As Integer) Implements ILicence.Update

        Dim cmd As New SqlCommand

        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_LICENCE SET ID_Number = @ID_Number, " & _
                        "Complete_Indicator = @Complete_Indicator, " & _
                        "Task_ID = @Task_ID, " & _
                        "Time_Stamp = @Time_Stamp " & _
                        "WHERE (Job_Number = @Job_Number " & _
                        "AND CR_Number = @CR_Number " & _
                        "AND User_ID = @User_ID " & _
                        "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@ID_Number", IDNumber)
                If CompleteIndicator = True Then _
                   .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                   .Parameters.AddWithValue("@Complete_Indicator", 0)
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SqlException
            'Modified on 19 April 2007.
            ' Error logging added.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Update Licence")
            Else
                MessageBox.Show("Licence - " & mstrErrorMessage, "Update Licence")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite form. Because Transaction is set to tr, a later rollback of tr restores the old
    ''' column values.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Sub Update(ByVal tr As SQLiteTransaction, _
                         ByVal sLicence As structLicence, _
                         ByRef strJobNumber As String, _
                         ByRef strCRNumber As String, _
                         ByRef strUserID As String, _
                         ByRef intSequenceNumber As Integer) Implements ILicence.Update

        Dim cmd As New SQLiteCommand

        JobNumber = sLicence.JobNumber
        CRNumber = sLicence.CRNumber
        UserID = sLicence.UserID
        SequenceNumber = sLicence.SequenceNumber
        IDNumber = sLicence.IDNumber
        CompleteIndicator = sLicence.CompleteIndicator
        TaskID = sLicence.TaskID
        TimeStamp = sLicence.TimeStamp

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_LICENCE SET ID_Number = @ID_Number, " & _
                        "Complete_Indicator = @Complete_Indicator, " & _
                        "Task_ID = @Task_ID, " & _
                        "Time_Stamp = @Time_Stamp " & _
                        "WHERE (Job_Number = @Job_Number " & _
                        "AND CR_Number = @CR_Number " & _
                        "AND User_ID = @User_ID " & _
                        "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@ID_Number", IDNumber)
                If CompleteIndicator = True Then _
                   .Parameters.AddWithValue("@Complete_Indicator", 1) Else _
                   .Parameters.AddWithValue("@Complete_Indicator", 0)
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch SQLexcept As SQLiteException
            'Modified on 19 April 2007.
            ' Error logging added.
            MessageBox.Show("Licence - " & SQLexcept.Message, "Update Licence")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            ErrorDatabase.LogException(SQLexcept)
            'End of modification
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " UpdateRecords Procedures "

    ''' <summary>
    ''' Writes the Added and ModifiedCurrent rows of the first table inside its own transaction;
    ''' deleted rows are not sent. The builder can generate an UPDATE only when the SELECT's schema
    ''' exposes a primary key or unique column. Otherwise Update throws for modified rows, and the
    ''' generic catch rolls back and returns False with that message.
    ''' </summary>
    Overloads Function UpdateRecords(ByVal dsLicence As DataSet, _
                           ByRef strJobNumber As String, _
                          ByRef strCRNumber As String, _
                          ByRef strUserID As String, _
                          ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.ILicence.UpdateRecords

        Dim strConnection As String
        Dim intNumberOfRowsAffected As Integer = 0

        strConnection = CalnoRixRegReader.getDatabaseType()

        Select Case strConnection
            Case "MySQL"
                Dim cnMySQL As MySqlConnection
                Dim cmd As MySqlCommand
                Dim adapter As MySqlDataAdapter
                Dim objCmdBuilder As MySqlCommandBuilder
                Dim objTrans As MySqlTransaction
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cmd = New MySqlCommand
                cnMySQL = New MySqlClient.MySqlConnection(strConnection)
                objTrans = Nothing
                strErrorMessage = ""
                ' GetChanges gives a copy, so the caller's rows keep their Added or Modified state
                ' after a successful commit.
                dsLicence = dsLicence.GetChanges()
                If dsLicence IsNot Nothing Then
                    Try
                        cnMySQL.Open()
                        With cmd
                            .Connection = cnMySQL
                            .CommandTimeout = 120
                            ' Supplies only the schema from which the builder derives the INSERT
                            ' and UPDATE. Its WHERE values do not restrict which changed rows are
                            ' written.
                            .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With
                        adapter = New MySqlDataAdapter(cmd)
                        objCmdBuilder = New MySqlCommandBuilder(adapter)
                        objTrans = cnMySQL.BeginTransaction()
                        cmd.Transaction = objTrans
                        ' Both states are passed in one call. With 1 added row and 2 modified
                        ' rows, up to 3 rows are written, and any count above 0 after commit
                        ' returns True.
                        intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                                adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        ' If any row carries an error, everything written in this call is rolled
                        ' back and the method returns False.
                        If Not dsLicence.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intNumberOfRowsAffected = 0
                        End If
                    Catch SQLexcept As MySqlException
                        'Modified on 19 April 2007.
                        ' Error logging added.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                        End If
                        ErrorDatabase.LogException(SQLexcept)
                        'End of modification
                        intNumberOfRowsAffected = 0
                        ' Skipped when the failure came before BeginTransaction, for example in
                        ' Open.
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = SQLexcept.Message
                    Catch ex As Exception
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' Closes the connection after a commit, a rollback or an exception alike.
                        cnMySQL.Close()
                    End Try
                Else
                    ' No connection is opened when the DataSet holds no changes.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLEXPRESS"
                Dim cnSQLExpress As SqlConnection
                Dim cmd As SqlCommand
                Dim adapter As SqlDataAdapter
                Dim objCmdBuilder As SqlCommandBuilder
                Dim objTrans As SqlTransaction
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cmd = New SqlCommand
                cnSQLExpress = New SqlClient.SqlConnection(strConnection)
                objTrans = Nothing
                strErrorMessage = ""
                dsLicence = dsLicence.GetChanges()
                If dsLicence IsNot Nothing Then
                    Try
                        cnSQLExpress.Open()
                        With cmd
                            .Connection = cnSQLExpress
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adapter = New SqlDataAdapter(cmd)
                        objCmdBuilder = New SqlCommandBuilder(adapter)
                        objTrans = cnSQLExpress.BeginTransaction()
                        cmd.Transaction = objTrans
                        intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                                  adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        If Not dsLicence.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intNumberOfRowsAffected = 0
                        End If
                    Catch SQLexcept As SqlException
                        'Modified on 19 April 2007.
                        ' Error logging added.
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Update Licence")
                        Else
                            MessageBox.Show("Licence - " & mstrErrorMessage, "Update Licence")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                        End If
                        ErrorDatabase.LogException(SQLexcept)
                        'End of modification
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = SQLexcept.Message
                    Catch ex As Exception
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        cnSQLExpress.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"
                Dim cnSQLite As SQLiteConnection
                Dim cmd As SQLiteCommand
                Dim adapter As SQLiteDataAdapter
                Dim objCmdBuilder As SQLiteCommandBuilder
                Dim objTrans As SQLiteTransaction
                strConnection = CalnoRixRegReader.getConnString(strConnection, "")
                cmd = New SQLiteCommand
                cnSQLite = New SQLiteConnection(strConnection)
                objTrans = Nothing
                strErrorMessage = ""
                dsLicence = dsLicence.GetChanges()
                If dsLicence IsNot Nothing Then
                    Try
                        cnSQLite.Open()
                        With cmd
                            .Connection = cnSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With
                        adapter = New SQLiteDataAdapter(cmd)
                        objCmdBuilder = New SQLiteCommandBuilder(adapter)
                        objTrans = cnSQLite.BeginTransaction()
                        cmd.Transaction = objTrans
                        intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                                  adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                        If Not dsLicence.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intNumberOfRowsAffected = 0
                        End If
                    Catch SQLexcept As SQLiteException
                        'Modified on 19 April 2007.
                        ' Error logging added.
                        MessageBox.Show("Licence - " & SQLexcept.Message, "Update Licence")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                        End If
                        ErrorDatabase.LogException(SQLexcept)
                        'End of modification
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = SQLexcept.Message
                    Catch ex As Exception
                        intNumberOfRowsAffected = 0
                        If objTrans IsNot Nothing Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        cnSQLite.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' False covers no changes, zero rows written, row errors, exceptions and an unrecognised
        ' database type; strErrorMessage tells most of these apart.
        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

    ''' <summary>
    ''' Transactional UpdateRecords for MySQL. On success tr is left open for the caller to commit.
    ''' On row errors or exceptions tr is rolled back here, and after a False return with a message
    ''' it must not be committed again.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function UpdateRecords(ByVal tr As MySqlTransaction, _
                                     ByVal dsLicence As DataSet, _
                                     ByRef strJobNumber As String, _
                                     ByRef strCRNumber As String, _
                                     ByRef strUserID As String, _
                                     ByRef strErrorMessage As String) As Boolean Implements ILicence.UpdateRecords

        Dim cmd As New MySqlCommand
        Dim adapter As MySqlDataAdapter
        Dim objCmdBuilder As MySqlCommandBuilder
        Dim intNumberOfRowsAffected As Integer = 0

        strErrorMessage = ""
        dsLicence = dsLicence.GetChanges()
        If dsLicence IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                adapter = New MySqlDataAdapter(cmd)
                objCmdBuilder = New MySqlCommandBuilder(adapter)
                ' Only Added and ModifiedCurrent rows are written, each through a builder-derived
                ' command that runs on tr.
                intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                        adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                ' This rollback ends the caller's transaction as a whole, including earlier work
                ' done in it.
                If dsLicence.HasErrors Then
                    tr.Rollback()
                    intNumberOfRowsAffected = 0
                End If
            Catch SQLexcept As MySqlException
                'Modified on 19 April 2007.
                ' Error logging added.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                End If
                ErrorDatabase.LogException(SQLexcept)
                'End of modification
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = SQLexcept.Message
            Catch ex As Exception
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

    ''' <summary>
    ''' SqlClient form. It has the same ownership rules: no commit on success, and rollback of tr on
    ''' row errors or a caught exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function UpdateRecords(ByVal tr As SqlTransaction, _
                                     ByVal dsLicence As DataSet, _
                                     ByRef strJobNumber As String, _
                                     ByRef strCRNumber As String, _
                                     ByRef strUserID As String, _
                                     ByRef strErrorMessage As String) As Boolean Implements ILicence.UpdateRecords

        Dim cmd As New SqlCommand
        Dim adapter As SqlDataAdapter
        Dim objCmdBuilder As SqlCommandBuilder
        Dim intNumberOfRowsAffected As Integer = 0

        strErrorMessage = ""
        dsLicence = dsLicence.GetChanges()
        If dsLicence IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adapter = New SqlDataAdapter(cmd)
                objCmdBuilder = New SqlCommandBuilder(adapter)
                intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                          adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsLicence.HasErrors Then
                    tr.Rollback()
                    intNumberOfRowsAffected = 0
                End If
            Catch SQLexcept As SqlException
                'Modified on 19 April 2007.
                ' Error logging added.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Licence - Database SQL General Error.  Error has been logged.", "Update Amendment")
                Else
                    MessageBox.Show("Licence - " & mstrErrorMessage, "Update Amendment")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                End If
                ErrorDatabase.LogException(SQLexcept)
                'End of modification
                intNumberOfRowsAffected = 0
                ' Rolled back after the message and logging; tr is finished when False is
                ' returned.
                tr.Rollback()
                strErrorMessage = SQLexcept.Message
            Catch ex As Exception
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

    ''' <summary>
    ''' SQLite form. It has the same split: the caller commits on True, and the caller must not
    ''' reuse tr after an error-driven False.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function UpdateRecords(ByVal tr As SQLiteTransaction, _
                               ByVal dsLicence As DataSet, _
                               ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, _
                               ByRef strUserID As String, _
                               ByRef strErrorMessage As String) As Boolean Implements ILicence.UpdateRecords

        Dim cmd As New SQLiteCommand
        Dim adapter As SQLiteDataAdapter
        Dim objCmdBuilder As SQLiteCommandBuilder
        Dim intNumberOfRowsAffected As Integer = 0

        strErrorMessage = ""
        dsLicence = dsLicence.GetChanges()
        If dsLicence IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_LICENCE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adapter = New SQLiteDataAdapter(cmd)
                objCmdBuilder = New SQLiteCommandBuilder(adapter)
                intNumberOfRowsAffected = intNumberOfRowsAffected + _
                                          adapter.Update(dsLicence.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                ' Any row error rolls back the whole caller transaction and returns False with
                ' strErrorMessage still "".
                If dsLicence.HasErrors Then
                    tr.Rollback()
                    intNumberOfRowsAffected = 0
                End If
            Catch SQLexcept As SQLiteException
                'Modified on 19 April 2007.
                ' Error logging added.
                MessageBox.Show("Licence - " & SQLexcept.Message, "Update Amendment")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                End If
                ErrorDatabase.LogException(SQLexcept)
                'End of modification
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = SQLexcept.Message
            Catch ex As Exception
                intNumberOfRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intNumberOfRowsAffected <= 0 Then _
                           Return False Else _
                           Return True

    End Function

#End Region

End Class
