' Reads and writes rows of the fee message table on one of three database back ends: MySQL, SQL
' Server (the "SQLEXPRESS" setting) or SQLite, chosen on each call from getDatabaseType. Each
' operation has a self-contained form that opens and closes its own connection with a 120-second
' timeout, plus one overload per driver transaction type that runs on the caller's connection and
' transaction. Save and Update first copy a structFeeMessageDetail through the validating
' properties, whose setters record bad input in a BusinessErrors collection instead of throwing,
' and then read the SQL parameter values back from those properties. Load maps the first matching
' row into a new structure and turns a null Fee_Date into MinDate(); the writes turn MinDate()
' back into a database null. Database errors are logged, and for SQL Server and SQLite also shown
' in a message box; the transactional Save, Update and Delete rethrow them, while the
' self-contained forms return normally.
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports TradEConnectShared.Errors
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.Shared.Structures

''' <summary>
''' Derives from MarshalByRefObject, so callers in another application domain reach it through a
''' proxy, and the instance fields stay with the object. An instance keeps state between calls: no
''' member here clears mobjBusErr, so setter rejections pile up across Save and Update calls on the
''' same instance.
''' </summary>
Public Class FeeMessageDetailDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IFeeMessageDetail


    ''' <summary>
    ''' Holds the text GetXMLMessage returns for a SqlException number. Each SQL Server catch clears
    ''' it and looks the number up, then shows the generic "Database SQL General Error" box when the
    ''' result trims to nothing, or the looked-up text otherwise. Nothing reads it outside those
    ''' catch blocks, so it carries nothing meaningful between calls.
    ''' </summary>
    Dim mstrErrorMessage As String = ""

    'Create object for Business Errors
    Private mobjBusErr As New BusinessErrors
    'Create object for Validate Common Class
    Private mobjVal As Validation

    '**** Fee Message detail properties ****
    Private mstrJobNumber As String
    ''' <summary>
    ''' Set only through CRNumber, which accepts 1 to 20 characters. CR_Number is one of the three
    ''' columns that Load, Delete and Update filter on, and LoadProxy filters on it together with
    ''' User_ID.
    ''' </summary>
    Private mstrCRNumber As String   'CR Number, from RoadTEC Change Request
    ''' <summary>
    ''' Filled through UserID, which accepts 1 to 18 characters; a value that fails validation
    ''' leaves this field unchanged, which is Nothing on a fresh instance.
    ''' </summary>
    Private mstrUserID As String 'would be stored the same as Ref User Login
    ''' <summary>
    ''' Filled through ReferenceID, which is limited to 17 characters with no minimum, so an empty
    ''' string is accepted and written as an empty Reference_ID.
    ''' </summary>
    Private mstrReferenceID As String   'Reference and MMS Master "Bill To's" may not be same
    ''' <summary>
    ''' Filled through FeeAmount, whose check looks at the length of the number's text form rather
    ''' than at its size; the setter has worked values.
    ''' </summary>
    Private mdblFeeAmount As Double
    ''' <summary>
    ''' Up to 3 characters with no minimum: "USD" is stored, while "USDX" is rejected and recorded
    ''' in mobjBusErr.
    ''' </summary>
    Private mstrFeeCurrencyCode As String
    ''' <summary>
    ''' Not validated. The value returned by MinDate() marks "no date" and is written to the
    ''' database as a null Fee_Date, and a null read back by Load becomes MinDate() again.
    ''' </summary>
    Private mdteFeeDate As Date
    ''' <summary>
    ''' Fee_Remarks_1 text, accepted up to 512 characters; a longer value is recorded as an error
    ''' and not stored.
    ''' </summary>
    Private mstrFeeRemarks1 As String
    ''' <summary>
    ''' Same 512-character rule as FeeRemarks1, recorded under "Fee Remarks 2" when exceeded.
    ''' </summary>
    Private mstrFeeRemarks2 As String
    Private mbolCompleteIndicator As Boolean 'Transaction is successful if value is 1 ELSE value is 0 
    ''' <summary>
    ''' Filled through TaskID, which rejects more than 10 characters and has no minimum.
    ''' </summary>
    Private mstrTaskID As String
    Private mdteTimeStamp As Date
    '************************************

    Public Sub New()
    End Sub

    '*************************************
    ' FeeMessageDetail Object Encapsulation
    '*************************************
    Public Property JobNumber() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.JobNumber
        Get
            Return Me.mstrJobNumber
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                ' No validation exception escapes the setter: each check throws only so that the
                ' Catch below can add ex.Message to mobjBusErr under "Job Number", and the field
                ' keeps its previous value. The checks run in order: Nothing, then empty, then
                ' more than 12 characters. For example, "J-0042" (6 characters) is stored, while a
                ' 13-character value adds an error and leaves mstrJobNumber as it was, which is
                ' Nothing on a fresh instance. Callers find rejections only by looking in the
                ' collection.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    ' Reached only when all three checks pass, so this property never puts an
                    ' empty or over-long job number into the field.
                    Me.mstrJobNumber = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as JobNumber with a 20-character limit. Nothing, empty and then length are
    ''' checked, and a failure is recorded under "CR Number" while mstrCRNumber keeps its prior
    ''' value. A 20-character CR number is accepted; one of 21 characters is rejected.
    ''' </summary>
    Public Property CRNumber() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.CRNumber
        Get
            Return Me.mstrCRNumber
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                Else
                    Me.mstrCRNumber = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Same three-step validation as JobNumber with an 18-character ceiling; rejections go into
    ''' mobjBusErr under "User ID" and the stored value is left as it was.
    ''' </summary>
    Public Property UserID() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.UserID
        Get
            Return Me.mstrUserID
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                Else
                    Me.mstrUserID = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Only the upper bound of 17 characters is checked, so an empty string is stored. A Nothing
    ''' value makes Value.Length raise NullReferenceException, which the general Catch turns into a
    ''' "Reference ID" entry in mobjBusErr, leaving the field unchanged.
    ''' </summary>
    Public Property ReferenceID() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.ReferenceID
        Get
            Return Me.mstrReferenceID
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value.Length > 17 Then
                    Throw New MaximumLengthException(17)
                Else
                    Me.mstrReferenceID = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Reference ID", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The limit applies to the characters of Value.ToString in the current culture, so the decimal
    ''' separator and a minus sign count. Worked values: 1234.56 gives "1234.56", 7 characters, and
    ''' is stored; 123456789012.5 gives 14 characters and is stored; -12345678901.25 gives 15
    ''' characters, so it is rejected under "Fee Amount" and the previous amount is kept.
    ''' </summary>
    Public Property FeeAmount() As Double Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.FeeAmount
        Get
            Return Me.mdblFeeAmount
        End Get
        Set(ByVal Value As Double)
            'Do Validation checks here
            Try
                If Value.ToString.Length > 14 Then
                    Throw New MaximumLengthException(14)
                Else
                    Me.mdblFeeAmount = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Fee Amount", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The currency code is limited to 3 characters with no minimum, so an empty string is
    ''' accepted. A Nothing value raises NullReferenceException at Value.Length and is recorded
    ''' under "Fee Currency Code" like any other rejection.
    ''' </summary>
    Public Property FeeCurrencyCode() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.FeeCurrencyCode
        Get
            Return Me.mstrFeeCurrencyCode
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                Else
                    Me.mstrFeeCurrencyCode = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Fee Currency Code", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Stored without checks; Save and Update compare it with MinDate() to decide whether Fee_Date
    ''' is sent as a value or as DBNull.
    ''' </summary>
    Public Property FeeDate() As Date Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.FeeDate
        Get
            Return Me.mdteFeeDate
        End Get
        Set(ByVal Value As Date)
            Me.mdteFeeDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Accepts up to 512 characters, so 512 are stored and 513 are recorded under "Fee Remarks 1".
    ''' Nothing is not tested directly; it surfaces as a NullReferenceException that is recorded the
    ''' same way.
    ''' </summary>
    Public Property FeeRemarks1() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.FeeRemarks1
        Get
            Return Me.mstrFeeRemarks1
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value.Length > 512 Then
                    Throw New MaximumLengthException(512)
                Else
                    Me.mstrFeeRemarks1 = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Fee Remarks 1", ex.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Mirror of FeeRemarks1 for the second remarks column, with the same 512-character limit and
    ''' the same handling of Nothing.
    ''' </summary>
    Public Property FeeRemarks2() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.FeeRemarks2
        Get
            Return Me.mstrFeeRemarks2
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value.Length > 512 Then
                    Throw New MaximumLengthException(512)
                Else
                    Me.mstrFeeRemarks2 = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Fee Remarks 2", ex.Message)
            End Try
        End Set
    End Property
    Public Property CompleteIndicator() As Boolean Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.CompleteIndicator
        Get
            Return Me.mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            Me.mbolCompleteIndicator = Value
        End Set
    End Property
    ''' <summary>
    ''' Only an upper bound of 10 characters is checked. An empty string is stored, while 11
    ''' characters add a "Task ID" entry to mobjBusErr and keep the earlier value.
    ''' </summary>
    Public Property TaskID() As String Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.TaskID
        Get
            Return Me.mstrTaskID
        End Get
        Set(ByVal Value As String)
            'Do Validation checks here
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    Me.mstrTaskID = Value
                End If
            Catch ex As Exception
                'Add validation errors to BusinessErrors
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property
    Public Property TimeStamp() As Date Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.TimeStamp
        Get
            Return Me.mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            Me.mdteTimeStamp = Value
        End Set
    End Property
    '*************************************

    '*********************************************************
    ' Funtion to run all Business Rules defined in the class
    '*********************************************************
    Public Function GetBusinessRules() As BusinessErrors Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.GetBusinessRules
        ' Hands this instance to the shared Validation.GetBusinessRules and returns its result as
        ' is; the setters' rejections are held in mobjBusErr, which this method does not read
        ' itself.
        Return Validation.GetBusinessRules(Me)
    End Function
    '*********************************************************

    '*****************************************************************************************
    ' Function to Load Fee Message
    '*****************************************************************************************
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.LoadProxy
        ' The configured database type selects the branch. The three supported strings are
        ' "MySQL", "SQLEXPRESS" and "SQLite"; anything else reaches the final Else, which shows a
        ' configuration message and returns an empty DataSet.
        Dim dbServer As String = getDatabaseType()
        ' Created before branching so that every path has a DataSet to return: filled on success,
        ' and without tables when the query failed before Fill or no branch ran.
        Dim ds As New DataSet
        If dbServer = "MySQL" Then

            Dim strConnString As String = getConnString(dbServer)
            Dim dbConn As New MySqlConnection(strConnString)
            Dim comm As New MySqlCommand
            ' The adapter is bound to comm before comm has a connection, text or parameters; this
            ' works because Fill uses the command's state at the moment Fill is called.
            Dim dataAdapter As New MySqlDataAdapter(comm)
            Try
                ' The connection is opened here rather than left to Fill. Fill closes only a
                ' connection it opened itself and leaves an already open one open, which is why
                ' Close follows Fill explicitly.
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' Filters on CR_Number and User_ID only, so the result holds one row per
                    ' Job_Number for that pair. Load, by contrast, also matches Job_Number and
                    ' maps a single row.
                    .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    ' MySQL placeholders use the "?" prefix, so the parameter names repeat it; the
                    ' values are bound by name and not spliced into the SQL text.
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                ' Fill adds one table, named "Table" by default, with a row per match; no match
                ' gives a table with zero rows rather than no table.
                dataAdapter.Fill(ds)
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As MySqlException
                ' LogNoPrompt runs only when the current user is in the built-in Administrator
                ' role, while LogException runs for every user. For MySQL the exception is neither
                ' rethrown nor shown in a message box, so the caller receives whatever ds holds.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                ' Exceptions other than the driver's own type pass through to the caller.
                Throw ex
            End Try

        ElseIf dbServer = "SQLEXPRESS" Then

            Dim strConnString As String = getConnString(dbServer)
            Dim dbConn As New SqlConnection(strConnString)
            Dim comm As New SqlCommand
            Dim dataAdapter As New SqlDataAdapter(comm)
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' SQL Server form of the same query. WITH(NOLOCK) reads without taking shared
                    ' locks, so rows written by another, still uncommitted transaction can be
                    ' returned.
                    .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    ' AddWithValue infers the SQL type from the .NET value. A Nothing argument
                    ' leaves the parameter without a value, which SQL Server rejects as not
                    ' supplied, and that SqlException is handled by the catch below.
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dataAdapter.Fill(ds)
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As SqlException
                mstrErrorMessage = ""
                ' Looks up a user-facing text by database kind and by the SqlException's Number,
                ' converted to its decimal string.
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                ' A lookup result that is empty once trimmed selects the generic message;
                ' otherwise the looked-up text is shown after the "Fee Message - " prefix. Both
                ' are modal boxes, so the method does not return until the user closes them.
                If Len(mstrErrorMessage.Trim).Equals(0) Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Fee Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Fee Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLite" Then

            Dim strConnStringSQLite As String = getConnString(dbServer)
            Dim dbSQLiteConn As New SQLiteConnection(strConnStringSQLite)
            Dim commSQLite As New SQLiteCommand
            Dim dataAdapterSQLite As New SQLiteDataAdapter(commSQLite)

            Try
                dbSQLiteConn.Open()
                With commSQLite
                    .Connection = dbSQLiteConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dataAdapterSQLite.Fill(ds)
                commSQLite = Nothing
                dbSQLiteConn.Close()
            Catch SQLexcept As SQLiteException
                ' SQLite errors have no lookup table here: the driver's own message is shown, and
                ' the exception is logged but not rethrown.
                MessageBox.Show("Fee Message - " & SQLexcept.Message, "Load Fee Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        Else
            ' Reached for an unrecognized database type; nothing is queried and the empty DataSet
            ' is returned.
            MessageBox.Show("Please check configuration.")
        End If
        Return ds
    End Function
    '*****************************************************************************************

    '*****************************************************************************************
    ' Sub to Delete a Fee Message
    '*****************************************************************************************
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Delete
        ' Deletes rows whose Job_Number, CR_Number and User_ID all equal the arguments, on a
        ' connection opened and closed inside this call. A match on zero rows is not treated as an
        ' error.
        Dim dbServer As String = getDatabaseType()

        If dbServer = "MySQL" Then

            Dim strConnString As String = getConnString(dbServer, "")
            Dim dbConn As New MySqlConnection(strConnString)
            Dim comm As New MySqlCommand
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_FEE_MESSAGE " & _
                    "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    ' The affected-row count returned by ExecuteNonQuery is discarded, so the
                    ' caller cannot tell a delete of one row from a delete of none.
                    .ExecuteNonQuery()
                End With
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As MySqlException
                ' Logged but not rethrown, so a failed delete returns to the caller just as a
                ' successful one does.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLEXPRESS" Then

            Dim strConnString As String = getConnString(dbServer, "")
            Dim dbConn As New SqlConnection(strConnString)
            Dim comm As New SqlCommand
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' Same delete for SQL Server with "@" placeholders; a failure here shows a
                    ' looked-up or generic message, is logged, and is not rethrown.
                    .CommandText = "DELETE FROM TTEC_TED_FEE_MESSAGE " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                If Len(mstrErrorMessage.Trim).Equals(0) Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Delete Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Delete Fee Message")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLite" Then

            Dim strConnStringSQLite As String = getConnString(dbServer, "")
            Dim dbSQLiteConn As New SQLiteConnection(strConnStringSQLite)
            Dim commSQLite As New SQLiteCommand
            Try
                dbSQLiteConn.Open()
                With commSQLite
                    .Connection = dbSQLiteConn
                    .CommandTimeout = 120
                    ' SQLite variant; System.Data.SQLite binds these "@" names by name in the same
                    ' way as SqlClient.
                    .CommandText = "DELETE FROM TTEC_TED_FEE_MESSAGE " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                commSQLite = Nothing
                dbSQLiteConn.Close()
            Catch SQLexcept As SQLiteException
                MessageBox.Show("Fee Message - " & SQLexcept.Message, "Delete Fee Message")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        Else
            ' Unknown database type: the configuration message is shown and the delete is skipped.
            MessageBox.Show("Please check configuration.")
        End If

    End Sub
    ''' <summary>
    ''' Transactional overload: it runs on the connection behind tr and enlists in tr, so the caller
    ''' owns opening, committing, rolling back and closing, and nothing is opened or closed here. A
    ''' Nothing tr raises NullReferenceException at tr.Connection, which the general Catch rethrows.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Delete
        Dim comm As New MySqlCommand

        Try
            With comm
                ' The transactional overloads do not set CommandTimeout, so the provider default
                ' applies instead of the 120 seconds used where this class opens its own
                ' connection.
                .Connection = tr.Connection
                ' Setting Transaction as well as Connection enlists the command in the caller's
                ' work, so the delete is committed or rolled back together with it.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_FEE_MESSAGE " & _
                "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
            ' Throw without an operand rethrows after logging and keeps the original stack trace;
            ' MySQL failures show no message box in this class.
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' SQL Server transactional delete. SqlClient refuses to run a command on a connection with a
    ''' pending local transaction unless the command's Transaction is that transaction, so the
    ''' assignment to .Transaction below is required.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Delete
        Dim comm As New SqlCommand

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_FEE_MESSAGE " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As SqlException
            mstrErrorMessage = ""
            ' The failure is shown, logged and rethrown, so the caller rolls back its transaction.
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim).Equals(0) Then
                MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Delete Fee Message")
            Else
                MessageBox.Show("Fee Message - " & mstrErrorMessage, "Delete Fee Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
            LogException(SQLexcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' SQLite transactional delete with the same three-column filter. The caller's connection and
    ''' transaction are used as they are, and an SQLite error shows the driver's message before it
    ''' is logged and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Delete
        Dim comm As New SQLiteCommand

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_FEE_MESSAGE " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As SQLiteException
            ' SQLite errors are shown, logged and rethrown, so the caller rolls back its
            ' transaction.
            MessageBox.Show("Fee Message - " & SQLexcept.Message, "Delete Fee Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    '*****************************************************************************************

    '*****************************************************************************************
    ' Function to Load Fee Message
    '*****************************************************************************************
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structFeeMessageDetail Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Load
        ' Returns one fee message that matches all three key arguments, as a
        ' structFeeMessageDetail. The row is copied into the structure only after the connection
        ' work is done, so a failed or empty query still returns the structure with its fields at
        ' their initial values.
        Dim dbServer As String = getDatabaseType()
        Dim ds As New DataSet
        ' Built before the query so there is a value to return when no row matches or the query
        ' fails; fields not set below keep their initial values.
        Dim structFeeMessage As New structFeeMessageDetail
        If dbServer = "MySQL" Then

            Dim strConnString As String = getConnString(dbServer)
            Dim dbConn As New MySqlConnection(strConnString)
            Dim comm As New MySqlCommand
            Dim dataAdapter As New MySqlDataAdapter(comm)
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' Adds Job_Number to the filter that LoadProxy uses, narrowing the result to
                    ' the row for one job.
                    .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                dataAdapter.Fill(ds)
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLEXPRESS" Then

            Dim strConnString As String = getConnString(dbServer)
            Dim dbConn As New SqlConnection(strConnString)
            Dim comm As New SqlCommand
            Dim dataAdapter As New SqlDataAdapter(comm)
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' SQL Server read with WITH(NOLOCK), so an uncommitted row from another
                    ' transaction can be the one mapped into the structure.
                    .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dataAdapter.Fill(ds)
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                If Len(mstrErrorMessage.Trim).Equals(0) Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Fee Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Fee Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLite" Then

            Dim strConnStringSQLite As String = getConnString(dbServer)
            Dim dbSQLiteConn As New SQLiteConnection(strConnStringSQLite)
            Dim commSQLite As New SQLiteCommand
            Dim dataAdapterSQLite As New SQLiteDataAdapter(commSQLite)
            Try
                dbSQLiteConn.Open()
                With commSQLite
                    .Connection = dbSQLiteConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                dataAdapterSQLite.Fill(ds)
                commSQLite = Nothing
                dbSQLiteConn.Close()
            Catch SQLexcept As SQLiteException
                MessageBox.Show("Fee Message - " & SQLexcept.Message, "Load Fee Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        Else
            ' Unknown database type: no query runs, ds stays without tables, and the guard below
            ' skips the mapping.
            MessageBox.Show("Please check configuration.")
        End If

        ' Both tests are needed: Tables.Count is 0 when the query failed before Fill, and
        ' Rows.Count is 0 when nothing matched. Only Rows(0) is mapped; if several rows share the
        ' three key values, the rest are ignored.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "" rather than Nothing.
                structFeeMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFeeMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFeeMessage.UserID = Convert.ToString(.Item("User_ID"))
                structFeeMessage.ReferenceID = Convert.ToString(.Item("Reference_ID"))
                structFeeMessage.FeeAmount = Convert.ToDouble(.Item("Fee_Amount"))
                structFeeMessage.FeeCurrencyCode = Convert.ToString(.Item("Fee_Currency_Code"))
                'Placeholder for Date/Times not set in CalnoRix sandbox
                If IsDBNull(.Item("Fee_Date")) Then
                    ' MinDate() is the in-memory marker for a missing Fee_Date. Save and Update
                    ' send it back as DBNull, so a null date survives a load-and-save round trip.
                    structFeeMessage.FeeDate = MinDate()
                Else
                    structFeeMessage.FeeDate = Convert.ToDateTime(.Item("Fee_Date"))
                End If
                structFeeMessage.FeeRemarks1 = Convert.ToString(.Item("Fee_Remarks_1"))
                structFeeMessage.FeeRemarks2 = Convert.ToString(.Item("Fee_Remarks_2"))
            End With
        End If
        'Clean up
        ds = Nothing
        ' Only the nine columns mapped above reach the structure; its other fields keep their
        ' initial values.
        Return structFeeMessage
    End Function
    ''' <summary>
    ''' Transactional read on the caller's MySQL connection. The command joins tr, so it sees rows
    ''' that the same transaction has written but not yet committed.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structFeeMessageDetail Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Load
        Dim comm As New MySqlCommand
        Dim dataAdapter As New MySqlDataAdapter(comm)
        Dim ds As New DataSet
        Dim structFeeMessage As New structFeeMessageDetail
        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' Fill leaves the caller's open connection open, because it closes only connections it
            ' opened itself.
            dataAdapter.Fill(ds)
            comm = Nothing
        Catch SQLexcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
        Catch ex As Exception
            Throw ex
        End Try
        ' Same mapping as the self-contained Load: first row only, null text columns become "",
        ' and a null Fee_Date becomes MinDate().
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                structFeeMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFeeMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFeeMessage.UserID = Convert.ToString(.Item("User_ID"))
                structFeeMessage.ReferenceID = Convert.ToString(.Item("Reference_ID"))
                structFeeMessage.FeeAmount = Convert.ToDouble(.Item("Fee_Amount"))
                structFeeMessage.FeeCurrencyCode = Convert.ToString(.Item("Fee_Currency_Code"))
                'Placeholder for Date/Times not set in CalnoRix sandbox
                If IsDBNull(.Item("Fee_Date")) Then
                    structFeeMessage.FeeDate = MinDate()
                Else
                    structFeeMessage.FeeDate = Convert.ToDateTime(.Item("Fee_Date"))
                End If
                structFeeMessage.FeeRemarks1 = Convert.ToString(.Item("Fee_Remarks_1"))
                structFeeMessage.FeeRemarks2 = Convert.ToString(.Item("Fee_Remarks_2"))
            End With
        End If
        'Clean up
        ds = Nothing
        Return structFeeMessage
    End Function
    ''' <summary>
    ''' SQL Server transactional read. .Transaction must be set to tr, because SqlClient will not
    ''' run a command on a connection with a pending transaction otherwise.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structFeeMessageDetail Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Load
        Dim comm As New SqlCommand
        Dim dataAdapter As New SqlDataAdapter(comm)
        Dim ds As New DataSet
        Dim structFeeMessage As New structFeeMessageDetail
        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) applies here too, and rows the caller's own transaction has written
                ' are visible because they belong to the same transaction.
                .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            dataAdapter.Fill(ds)
            comm = Nothing
        Catch SQLexcept As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim).Equals(0) Then
                MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Fee Message")
            Else
                MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Fee Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
            LogException(SQLexcept)
        Catch ex As Exception
            Throw ex
        End Try
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                structFeeMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFeeMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFeeMessage.UserID = Convert.ToString(.Item("User_ID"))
                structFeeMessage.ReferenceID = Convert.ToString(.Item("Reference_ID"))
                structFeeMessage.FeeAmount = Convert.ToDouble(.Item("Fee_Amount"))
                structFeeMessage.FeeCurrencyCode = Convert.ToString(.Item("Fee_Currency_Code"))
                'Placeholder for Date/Times not set in CalnoRix sandbox
                If IsDBNull(.Item("Fee_Date")) Then
                    structFeeMessage.FeeDate = MinDate()
                Else
                    structFeeMessage.FeeDate = Convert.ToDateTime(.Item("Fee_Date"))
                End If
                structFeeMessage.FeeRemarks1 = Convert.ToString(.Item("Fee_Remarks_1"))
                structFeeMessage.FeeRemarks2 = Convert.ToString(.Item("Fee_Remarks_2"))
            End With
        End If
        'Clean up
        ds = Nothing
        Return structFeeMessage
    End Function
    ''' <summary>
    ''' SQLite transactional read with the same filter and mapping. Errors are shown with the
    ''' driver's message and logged, and the method then returns the unfilled structure.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structFeeMessageDetail Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Load
        Dim comm As New SQLiteCommand
        Dim dataAdapter As New SQLiteDataAdapter(comm)
        Dim ds As New DataSet
        Dim structFeeMessage As New structFeeMessageDetail
        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_FEE_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            dataAdapter.Fill(ds)
            comm = Nothing
        Catch SQLexcept As SQLiteException
            MessageBox.Show("Fee Message - " & SQLexcept.Message, "Load Fee Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
        Catch ex As Exception
            Throw ex
        End Try
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                structFeeMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                structFeeMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                structFeeMessage.UserID = Convert.ToString(.Item("User_ID"))
                structFeeMessage.ReferenceID = Convert.ToString(.Item("Reference_ID"))
                structFeeMessage.FeeAmount = Convert.ToDouble(.Item("Fee_Amount"))
                structFeeMessage.FeeCurrencyCode = Convert.ToString(.Item("Fee_Currency_Code"))
                'Placeholder for Date/Times not set in CalnoRix sandbox
                If IsDBNull(.Item("Fee_Date")) Then
                    structFeeMessage.FeeDate = MinDate()
                Else
                    structFeeMessage.FeeDate = Convert.ToDateTime(.Item("Fee_Date"))
                End If
                structFeeMessage.FeeRemarks1 = Convert.ToString(.Item("Fee_Remarks_1"))
                structFeeMessage.FeeRemarks2 = Convert.ToString(.Item("Fee_Remarks_2"))
            End With
        End If
        'Clean up
        ds = Nothing
        Return structFeeMessage
    End Function
    '*****************************************************************************************

    '*****************************************************************************************
    ' Sub to save a Fee Message
    '*****************************************************************************************
    Public Sub Save(ByVal sFeeMessageDetail As structFeeMessageDetail) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Save
        ' Inserts one fee message row on a connection opened and closed here. The structure's
        ' values are first copied through the validating setters, and the parameters are then read
        ' back from the properties. A value that a setter rejects is therefore replaced by
        ' whatever that property held before (Nothing on a fresh instance), while the rejection
        ' waits in mobjBusErr.
        Dim dbServer As String = getDatabaseType()
        'load object variables here
        With sFeeMessageDetail
            ' Worked case: a 13-character .JobNumber adds a "Job Number" error and leaves
            ' Me.JobNumber unchanged, so the INSERT below uses that earlier value.
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        If dbServer = "MySQL" Then

            Dim strConnString As String = getConnString(dbServer, "")
            Dim dbConn As New MySqlConnection(strConnString)
            Dim comm As New MySqlCommand
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' Nine columns are inserted, matching the nine parameters added below by name.
                    .CommandText = "INSERT INTO TTEC_TED_FEE_MESSAGE " & _
                                    "( Job_Number, CR_Number, User_ID, Reference_ID, Fee_Amount, Fee_Currency_Code, " & _
                                    "Fee_Date, Fee_Remarks_1, Fee_Remarks_2) " & _
                    "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Reference_ID, ?Fee_Amount, ?Fee_Currency_Code, " & _
                                    "?Fee_Date, ?Fee_Remarks_1, ?Fee_Remarks_2)"
                    .Parameters.Add("?Job_Number", Me.JobNumber)
                    .Parameters.Add("?CR_Number", Me.CRNumber)
                    .Parameters.Add("?User_ID", Me.UserID)
                    .Parameters.Add("?Reference_ID", Me.ReferenceID)
                    .Parameters.Add("?Fee_Amount", Me.FeeAmount)
                    .Parameters.Add("?Fee_Currency_Code", Me.FeeCurrencyCode)
                    'For Date/Times not set in CalnoRix sandbox
                    If Me.FeeDate = MinDate() Then
                        .Parameters.Add("?Fee_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Fee_Date", Me.FeeDate)
                    End If
                    .Parameters.Add("?Fee_Remarks_1", Me.FeeRemarks1)
                    .Parameters.Add("?Fee_Remarks_2", Me.FeeRemarks2)
                    ' No duplicate check runs before the insert; if the table rejects a repeated
                    ' key, the driver exception is handled by the catch below.
                    .ExecuteNonQuery()
                End With
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As MySqlException
                ' Logged without a rethrow, so Save returns normally after a failed insert.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLEXPRESS" Then

            Dim strConnString As String = getConnString(dbServer, "")
            Dim dbConn As New SqlConnection(strConnString)
            Dim comm As New SqlCommand
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120

                    ' SQL Server insert with "@" placeholders; a failure shows the looked-up or
                    ' generic message, is logged, and is not rethrown.
                    .CommandText = "INSERT INTO TTEC_TED_FEE_MESSAGE " & _
                                    "( Job_Number, CR_Number, User_ID, Reference_ID, Fee_Amount, Fee_Currency_Code, " & _
                                    "Fee_Date, Fee_Remarks_1, Fee_Remarks_2) " & _
                    "VALUES ( @Job_Number, @CR_Number, @User_ID, @Reference_ID, @Fee_Amount, @Fee_Currency_Code, " & _
                                    "@Fee_Date, @Fee_Remarks_1, @Fee_Remarks_2)"
                    .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                    .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                    .Parameters.AddWithValue("@User_ID", Me.UserID)
                    .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                    .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                    .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                    'For Date/Times not set in CalnoRix sandbox
                    If Me.FeeDate = MinDate() Then
                        .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                    End If
                    .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                    .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                    .ExecuteNonQuery()
                End With
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                If Len(mstrErrorMessage.Trim).Equals(0) Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Save Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Save Fee Message")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLite" Then

            Dim strConnStringSQLite As String = getConnString(dbServer, "")
            Dim dbSQLiteConn As New SQLiteConnection(strConnStringSQLite)
            Dim commSQLite As New SQLiteCommand
            Try
                dbSQLiteConn.Open()
                With commSQLite
                    .Connection = dbSQLiteConn
                    .CommandTimeout = 120
                    ' SQLite insert with the same columns and binding; the driver's message is
                    ' shown on failure.
                    .CommandText = "INSERT INTO TTEC_TED_FEE_MESSAGE " & _
                                    "( Job_Number, CR_Number, User_ID, Reference_ID, Fee_Amount, Fee_Currency_Code, " & _
                                    "Fee_Date, Fee_Remarks_1, Fee_Remarks_2) " & _
                    "VALUES ( @Job_Number, @CR_Number, @User_ID, @Reference_ID, @Fee_Amount, @Fee_Currency_Code, " & _
                                    "@Fee_Date, @Fee_Remarks_1, @Fee_Remarks_2)"
                    .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                    .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                    .Parameters.AddWithValue("@User_ID", Me.UserID)
                    .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                    .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                    .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                    'For Date/Times not set in CalnoRix sandbox
                    If Me.FeeDate = MinDate() Then
                        .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                    End If
                    .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                    .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                    .ExecuteNonQuery()
                End With
                commSQLite = Nothing
                dbSQLiteConn.Close()
            Catch SQLexcept As SQLiteException
                MessageBox.Show("Fee Message - " & SQLexcept.Message, "Save Fee Message")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        Else
            ' Unknown database type: the values have already been copied into this instance, but
            ' nothing is written.
            MessageBox.Show("Please check configuration.")
        End If

    End Sub
    ''' <summary>
    ''' Transactional insert for MySQL. It makes the same copy through the setters as Save, then
    ''' runs an INSERT enlisted in tr on tr's connection, which this method neither opens nor
    ''' closes.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sFeeMessageDetail As structFeeMessageDetail) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Save
        Dim comm As New MySqlCommand

        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_FEE_MESSAGE " & _
                                "( Job_Number, CR_Number, User_ID, Reference_ID, Fee_Amount, Fee_Currency_Code, " & _
                                "Fee_Date, Fee_Remarks_1, Fee_Remarks_2) " & _
                "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Reference_ID, ?Fee_Amount, ?Fee_Currency_Code, " & _
                                "?Fee_Date, ?Fee_Remarks_1, ?Fee_Remarks_2)"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Reference_ID", Me.ReferenceID)
                .Parameters.Add("?Fee_Amount", Me.FeeAmount)
                .Parameters.Add("?Fee_Currency_Code", Me.FeeCurrencyCode)
                'For Date/Times not set in CalnoRix sandbox
                If Me.FeeDate = MinDate() Then
                    .Parameters.Add("?Fee_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Fee_Date", Me.FeeDate)
                End If
                .Parameters.Add("?Fee_Remarks_1", Me.FeeRemarks1)
                .Parameters.Add("?Fee_Remarks_2", Me.FeeRemarks2)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
            ' Rethrown after logging so the failure reaches the code that holds tr.
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' SQL Server transactional insert; SqlClient requires the .Transaction assignment below
    ''' whenever the connection has a pending local transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sFeeMessageDetail As structFeeMessageDetail) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Save
        Dim comm As New SqlCommand

        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_FEE_MESSAGE " & _
                                "( Job_Number, CR_Number, User_ID, Reference_ID, Fee_Amount, Fee_Currency_Code, " & _
                                "Fee_Date, Fee_Remarks_1, Fee_Remarks_2) " & _
                "VALUES ( @Job_Number, @CR_Number, @User_ID, @Reference_ID, @Fee_Amount, @Fee_Currency_Code, " & _
                                "@Fee_Date, @Fee_Remarks_1, @Fee_Remarks_2)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                'For Date/Times not set in CalnoRix sandbox
                If Me.FeeDate = MinDate() Then
                    .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                End If
                .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As SqlException
            mstrErrorMessage = ""
            ' Rethrown after the message and the log, so the caller rolls back its transaction.
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim).Equals(0) Then
                MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Save Fee Message")
            Else
                MessageBox.Show("Fee Message - " & mstrErrorMessage, "Save Fee Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
            LogException(SQLexcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' SQLite transactional insert using the caller's connection and transaction, with the same
    ''' column list and MinDate() handling as the other inserts.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sFeeMessageDetail As structFeeMessageDetail) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Save
        Dim comm As New SQLiteCommand

        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_FEE_MESSAGE " & _
                                "( Job_Number, CR_Number, User_ID, Reference_ID, Fee_Amount, Fee_Currency_Code, " & _
                                "Fee_Date, Fee_Remarks_1, Fee_Remarks_2) " & _
                "VALUES ( @Job_Number, @CR_Number, @User_ID, @Reference_ID, @Fee_Amount, @Fee_Currency_Code, " & _
                                "@Fee_Date, @Fee_Remarks_1, @Fee_Remarks_2)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                'For Date/Times not set in CalnoRix sandbox
                If Me.FeeDate = MinDate() Then
                    .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                End If
                .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As SQLiteException
            ' Shown, logged and rethrown, so the caller rolls back its SQLite transaction.
            MessageBox.Show("Fee Message - " & SQLexcept.Message, "Save Fee Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    '*****************************************************************************************

    '*****************************************************************************************
    ' Sub to Update Fee Message
    '*****************************************************************************************
    Public Sub Update(ByVal sFeeMessageDetail As structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Update
        ' Updates the row found by the three ByRef key arguments, not by the key fields of the
        ' structure: the structure's JobNumber, CRNumber and UserID pass through the setters but
        ' do not appear in the SQL. This method does not assign the arguments. For example,
        ' Update(s, "J1", "CR9", "U7") with s.JobNumber = "J2" changes the J1 row and leaves any
        ' J2 row untouched.
        Dim dbServer As String = getDatabaseType()
        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        If dbServer = "MySQL" Then

            Dim strConnString As String = getConnString(dbServer, "")
            Dim dbConn As New MySqlConnection(strConnString)
            Dim comm As New MySqlCommand
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' SET covers the six non-key columns only, so Update never changes a row's
                    ' three key columns.
                    .CommandText = "UPDATE TTEC_TED_FEE_MESSAGE " & _
                                    "SET Reference_ID = ?Reference_ID, Fee_Amount = ?Fee_Amount, " & _
                                    "Fee_Currency_Code = ?Fee_Currency_Code, Fee_Date = ?Fee_Date, " & _
                                    "Fee_Remarks_1 = ?Fee_Remarks_1, Fee_Remarks_2 = ?Fee_Remarks_2 " & _
                                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Reference_ID", Me.ReferenceID)
                    .Parameters.Add("?Fee_Amount", Me.FeeAmount)
                    .Parameters.Add("?Fee_Currency_Code", Me.FeeCurrencyCode)
                    'For Date/Times not set in CalnoRix sandbox
                    If Me.FeeDate = MinDate() Then
                        ' Writing DBNull for the MinDate() marker clears an existing Fee_Date
                        ' rather than leaving it as it was.
                        .Parameters.Add("?Fee_Date", DBNull.Value)
                    Else
                        .Parameters.Add("?Fee_Date", Me.FeeDate)
                    End If
                    .Parameters.Add("?Fee_Remarks_1", Me.FeeRemarks1)
                    .Parameters.Add("?Fee_Remarks_2", Me.FeeRemarks2)
                    ' The key parameters are added after the SET values; the order does not
                    ' matter, because the placeholders are bound by name.
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    ' If no row matches the keys, nothing changes and no error is raised; the
                    ' affected-row count is not checked.
                    .ExecuteNonQuery()
                End With
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As MySqlException
                ' Logged with no rethrow and no message box, so the caller sees a failed MySQL
                ' update as a normal return.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLEXPRESS" Then

            Dim strConnString As String = getConnString(dbServer, "")
            Dim dbConn As New SqlConnection(strConnString)
            Dim comm As New SqlCommand
            Try
                dbConn.Open()
                With comm
                    .Connection = dbConn
                    .CommandTimeout = 120
                    ' SQL Server update with the same columns and filter; on failure it shows the
                    ' looked-up or generic message.
                    .CommandText = "UPDATE TTEC_TED_FEE_MESSAGE " & _
                                    "SET Reference_ID = @Reference_ID, Fee_Amount = @Fee_Amount, " & _
                                    "Fee_Currency_Code = @Fee_Currency_Code, Fee_Date = @Fee_Date, " & _
                                    "Fee_Remarks_1 = @Fee_Remarks_1, Fee_Remarks_2 = @Fee_Remarks_2 " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                    .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                    .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                    'For Date/Times not set in CalnoRix sandbox
                    If Me.FeeDate = MinDate() Then
                        .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                    End If
                    .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                    .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                comm = Nothing
                dbConn.Close()
            Catch SQLexcept As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                If Len(mstrErrorMessage.Trim).Equals(0) Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Update Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Update Fee Message")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        ElseIf dbServer = "SQLite" Then

            Dim strConnStringSQLite As String = getConnString(dbServer, "")
            Dim dbSQLiteConn As New SQLiteConnection(strConnStringSQLite)
            Dim commSQLite As New SQLiteCommand
            Try
                dbSQLiteConn.Open()
                With commSQLite
                    .Connection = dbSQLiteConn
                    .CommandTimeout = 120
                    ' SQLite update with the same statement and the same by-name binding.
                    .CommandText = "UPDATE TTEC_TED_FEE_MESSAGE " & _
                                    "SET Reference_ID = @Reference_ID, Fee_Amount = @Fee_Amount, " & _
                                    "Fee_Currency_Code = @Fee_Currency_Code, Fee_Date = @Fee_Date, " & _
                                    "Fee_Remarks_1 = @Fee_Remarks_1, Fee_Remarks_2 = @Fee_Remarks_2 " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                    .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                    .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                    'For Date/Times not set in CalnoRix sandbox
                    If Me.FeeDate = MinDate() Then
                        .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                    Else
                        .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                    End If
                    .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                    .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                commSQLite = Nothing
                dbSQLiteConn.Close()
            Catch SQLexcept As SQLiteException
                MessageBox.Show("Fee Message - " & SQLexcept.Message, "Update Fee Message")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
                LogException(SQLexcept)
            Catch ex As Exception
                Throw ex
            End Try

        Else
            ' Unknown database type: the configuration message is shown and no update runs.
            MessageBox.Show("Please check configuration.")
        End If

    End Sub
    ''' <summary>
    ''' Transactional MySQL update on tr's connection. It uses the same copy through the setters,
    ''' SET list and key filter as the self-contained Update, but it opens and closes no connection
    ''' and sets no timeout.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sFeeMessageDetail As structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Update
        Dim comm As New MySqlCommand

        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_FEE_MESSAGE " & _
                                "SET Reference_ID = ?Reference_ID, Fee_Amount = ?Fee_Amount, " & _
                                "Fee_Currency_Code = ?Fee_Currency_Code, Fee_Date = ?Fee_Date, " & _
                                "Fee_Remarks_1 = ?Fee_Remarks_1, Fee_Remarks_2 = ?Fee_Remarks_2 " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Reference_ID", Me.ReferenceID)
                .Parameters.Add("?Fee_Amount", Me.FeeAmount)
                .Parameters.Add("?Fee_Currency_Code", Me.FeeCurrencyCode)
                'For Date/Times not set in CalnoRix sandbox
                If Me.FeeDate = MinDate() Then
                    .Parameters.Add("?Fee_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Fee_Date", Me.FeeDate)
                End If
                .Parameters.Add("?Fee_Remarks_1", Me.FeeRemarks1)
                .Parameters.Add("?Fee_Remarks_2", Me.FeeRemarks2)
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                ' The keys come from the ByRef arguments, as in the self-contained Update.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
            ' Rethrown after logging so the update failure reaches the holder of tr; MySQL
            ' failures show no message box.
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' SQL Server transactional update; like the other SqlTransaction overloads, it must assign tr
    ''' to .Transaction for SqlClient to run the command.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sFeeMessageDetail As structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Update
        Dim comm As New SqlCommand

        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_FEE_MESSAGE " & _
                                "SET Reference_ID = @Reference_ID, Fee_Amount = @Fee_Amount, " & _
                                "Fee_Currency_Code = @Fee_Currency_Code, Fee_Date = @Fee_Date, " & _
                                "Fee_Remarks_1 = @Fee_Remarks_1, Fee_Remarks_2 = @Fee_Remarks_2 " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                'For Date/Times not set in CalnoRix sandbox
                If Me.FeeDate = MinDate() Then
                    .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                End If
                .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As SqlException
            mstrErrorMessage = ""
            ' Rethrown after the message and the log, so the caller rolls back its transaction.
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim).Equals(0) Then
                MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Update Fee Message")
            Else
                MessageBox.Show("Fee Message - " & mstrErrorMessage, "Update Fee Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)  'For Event Log
            LogException(SQLexcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' SQLite transactional update on the caller's connection and transaction; the statement,
    ''' parameters and key rule match the self-contained SQLite branch.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sFeeMessageDetail As structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IFeeMessageDetail.Update
        Dim comm As New SQLiteCommand

        'load object variables here
        With sFeeMessageDetail
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID
            Me.ReferenceID = .ReferenceID
            Me.FeeAmount = .FeeAmount
            Me.FeeCurrencyCode = .FeeCurrencyCode
            Me.FeeDate = .FeeDate
            Me.FeeRemarks1 = .FeeRemarks1
            Me.FeeRemarks2 = .FeeRemarks2
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With comm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_FEE_MESSAGE " & _
                                "SET Reference_ID = @Reference_ID, Fee_Amount = @Fee_Amount, " & _
                                "Fee_Currency_Code = @Fee_Currency_Code, Fee_Date = @Fee_Date, " & _
                                "Fee_Remarks_1 = @Fee_Remarks_1, Fee_Remarks_2 = @Fee_Remarks_2 " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Reference_ID", Me.ReferenceID)
                .Parameters.AddWithValue("@Fee_Amount", Me.FeeAmount)
                .Parameters.AddWithValue("@Fee_Currency_Code", Me.FeeCurrencyCode)
                'For Date/Times not set in CalnoRix sandbox
                If Me.FeeDate = MinDate() Then
                    .Parameters.AddWithValue("@Fee_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Fee_Date", Me.FeeDate)
                End If
                .Parameters.AddWithValue("@Fee_Remarks_1", Me.FeeRemarks1)
                .Parameters.AddWithValue("@Fee_Remarks_2", Me.FeeRemarks2)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch SQLexcept As SQLiteException
            ' Shown, logged and rethrown, so the caller rolls back its transaction.
            MessageBox.Show("Fee Message - " & SQLexcept.Message, "Update Fee Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLexcept)   'For Event Log
            LogException(SQLexcept)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    '*****************************************************************************************

End Class
