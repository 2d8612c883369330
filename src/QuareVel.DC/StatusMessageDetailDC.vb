' Reads, inserts, deletes and replaces status message detail rows, and reads header rows by CR
' number and user. It runs on MySQL, SQL Server or SQLite, whichever the database type fetched at
' the start of each call names. Self-connecting methods open and close their own connection.
' Transaction overloads borrow the caller's connection and leave commit and rollback to the
' caller. Save copies a structure through the validating properties and inserts from them, and
' Update runs Delete then Save. Provider errors are logged and shown in a box on most SQL Server
' and SQLite paths. They reach the caller only from the transaction forms of Delete,
' DeleteRecords, Save and Update.
Imports CalnoRix
Imports TradEConnectDC
Imports System.Windows.Forms

''' <summary>
''' Data access for the detail lines of a status message, keyed by job number, CR number, user ID,
''' error ID and sequence number. The database engine is chosen again on every call. Because the
''' class inherits MarshalByRefObject, a caller in another AppDomain works through a proxy, and the
''' code runs in the domain where the object was created, so message boxes appear there.
''' </summary>
Public Class StatusMessageDetailDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IStatusMessageDetail


#Region " Private Variables"
    ''' <summary>
    ''' This field is shared by every SQL Server error path and is reset before each lookup, so it
    ''' only ever holds the text of the latest error.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' This holds the business-rule failures recorded by the property setters, instead of
    ''' exceptions being raised from them.
    ''' </summary>
    Private mobjBusErr As New Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation
    ''' <summary>
    ''' Backing fields for the properties below. The string fields start as Nothing and the numbers
    ''' at zero. A setter writes its field only after its check passes, so a rejected assignment
    ''' leaves whatever the field held before. That can be a value left by an earlier Save on the
    ''' same object.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintErrorID As Integer
    Private mintSequenceNumber As Integer
    Private mstrErrorTrace As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date
#End Region

#Region " Public Properties"
    ''' <summary>
    ''' Reads back the last accepted job number, or Nothing on a new object. Load fills a structure,
    ''' not these properties, so after Load this getter still shows what the last Save or direct
    ''' assignment left here.
    ''' </summary>
    Public Property JobNumber() As String Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)

            Try
                ' Nothing and "" are both rejected, and so are strings over 12 characters. In each
                ' case the exception is caught below and the field keeps its previous value, so
                ' the setter never throws to the caller.
                If Value Is Nothing Then
                    ' The text passed here becomes the exception's parameter name. The Message
                    ' that contains it is what the catch below records against Job Number.
                    Throw New ArgumentNullException("Job Number")
                End If
                If Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf Value.Length > 12 Then
                    ' The limit counts .NET characters. A 12-character value such as ABCDEFGHIJKL
                    ' is stored, and one more character sends the setter into the catch with the
                    ' old value kept. The CR number and user ID setters repeat this pattern with
                    ' their own limits.
                    Throw New TradEConnectShared.Errors.MaximumLengthException(12)
                End If
                mstrJobNumber = Value
            Catch objEx As Exception
                ' The failure is recorded under the field's display name, and the field keeps its
                ' previous value. Business rules are collected rather than thrown.
                mobjBusErr.Add("Job Number", objEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Reads back the last accepted CR number, or Nothing before one is accepted. LoadProxy and
    ''' every detail query filter on a CR number, but they take it as an argument rather than
    ''' reading this property.
    ''' </summary>
    Public Property CRNumber() As String Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)

            Try
                ' Same rule as JobNumber, with a limit of 20 characters for the CR number.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                End If
                If Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf Value.Length > 20 Then
                    ' Example: a 20-character CR number is stored, while a 21-character one is
                    ' recorded as a business error and the field keeps its previous value.
                    Throw New TradEConnectShared.Errors.MaximumLengthException(20)
                End If
                mstrCRNumber = Value
            Catch objEx As Exception
                ' Save never checks this collection before inserting, so a rejected CR number does
                ' not stop the insert. The insert simply uses the value the field already held.
                mobjBusErr.Add("CR Number", objEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Reads back the last accepted user ID. Every query and delete in this class filters on a user
    ''' ID passed as an argument, including LoadProxy, which pairs it with the CR number alone.
    ''' </summary>
    Public Property UserID() As String Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)

            Try
                ' Same rule as JobNumber, with a limit of 18 characters for the user ID.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                End If
                If Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf Value.Length > 18 Then
                    ' Example: an 18-character user ID passes, and a 19-character one is recorded
                    ' as a business error and not stored.
                    Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                End If
                mstrUserID = Value
            Catch objEx As Exception
                mobjBusErr.Add("User ID", objEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Reads back the last accepted sequence number, zero until one is accepted. Only the five-key
    ''' Delete and the five-key Update filter on a sequence number, and both take it as an argument
    ''' rather than from this property.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)

            Try
                ' The sequence rule counts the characters of the number's decimal text, sign
                ' included. For example, 99999 has 5 characters and passes, while 100000 has 6 and
                ' is rejected. On the negative side, -9999 passes and -10000 is rejected. Zero
                ' passes with a length of 1.
                If Value.ToString() Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                End If
                If Value.ToString().Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf Value.ToString().Length > 5 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(5)
                End If
                mintSequenceNumber = Value
            Catch objEx As Exception
                mobjBusErr.Add("Sequence Number", objEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Any integer is accepted, including zero and negative values. No length rule applies, unlike
    ''' SequenceNumber.
    ''' </summary>
    Public Property ErrorID() As Integer Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.ErrorID
        Get
            Return mintErrorID
        End Get
        Set(ByVal Value As Integer)
            ' Because nothing is checked, Save sends an error ID of 0 or -1 exactly as given. Such
            ' values then match only rows stored with the same number.
            mintErrorID = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads back the last accepted trace text, which is at most 512 characters. On a new object it
    ''' is Nothing until a string is assigned.
    ''' </summary>
    Public Property ErrorTrace() As String Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.ErrorTrace
        Get
            Return mstrErrorTrace
        End Get
        Set(ByVal Value As String)

            Try
                ' There is no null check. A Nothing value fails on Length before the assignment,
                ' so Nothing is never stored in the trace. An empty string is accepted.
                If Value.Length > 512 Then
                    ' Example: a 512-character trace is stored. At 513 characters the setter
                    ' records Error Trace as a business error and the field keeps its earlier
                    ' trace, which Save then inserts in place of the new one.
                    Throw New TradEConnectShared.Errors.MaximumLengthException(512)
                End If
                mstrErrorTrace = Value
            Catch objEx As Exception
                mobjBusErr.Add("Error Trace", objEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The flag has no validation. Save turns it into 1 or 0 for the database.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Task ID accepts values of 0 to 10 characters. An 11-character ID is recorded as a business
    ''' error and not stored, and the previous task ID stays in the field.
    ''' </summary>
    Public Property TaskID() As String Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)

            Try
                ' As with ErrorTrace, only the upper limit is checked. An empty task ID is
                ' accepted, and Nothing fails on Length before it can be stored.
                If Value.Length > 10 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                End If
                mstrTaskID = Value
            Catch objEx As Exception
                mobjBusErr.Add("Task ID", objEx.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Any date is accepted here. Save does not write this value, because the column gets the time
    ''' of the insert instead.
    ''' </summary>
    Public Property TimeStamp() As Date Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

#Region " Public Functions"

    ''' <summary>
    ''' The checks are handed to the shared Validation class, which is given this instance. The
    ''' result is whatever that class returns for the current property values.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.GetBusinessRules
        ' This method does not return mobjBusErr itself. What the setters recorded reaches the
        ' caller only through whatever the shared validator does with this instance.
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region " Overloaded Load Calls"

    ''' <summary>
    ''' Returns every header row for a CR number and user, as a DataSet for binding. On a caught
    ''' database error, the DataSet comes back without rows.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.LoadProxy
        ' Each engine has its own command, adapter and connection variables. Only the set for the
        ' matched Case is created, and the other two stay unassigned for the whole call.
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objAdp As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objAdpSQLEXPRESS As SqlClient.SqlDataAdapter
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objAdpSQLite As SQLite.SQLiteDataAdapter
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        Dim ds As New DataSet
        ' The type is read once and reused for the connection string and, on SQL Server, for the
        ' error-message lookup. Within one call both therefore refer to the same engine.
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        ' The database type is read each time the method is called, so a configuration change
        ' takes effect on the next call without rebuilding this object. Only "MySQL", "SQLEXPRESS"
        ' and "SQLite" are matched, with that exact spelling and case.
        Select Case strDatabaseType
            Case "MySQL"
                ' A fresh connection string and connection are built on every call, and nothing is
                ' kept on the object between calls. Concurrent calls through the same proxy
                ' therefore do not share a connection.
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter holds a reference to this command. The connection, text and
                ' parameters set in the With block below are what Fill runs, even though they are
                ' assigned after the adapter is built.
                objAdp = New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    ' The connection is opened before Fill. A DataAdapter leaves an already-open
                    ' connection open, which is why the method closes it itself after the fill.
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        ' Each command may run for up to 120 seconds before the provider gives up.
                        ' All the branches that open their own connection use the same limit.
                        .CommandTimeout = 120
                        ' This reads the header table, not the detail table. It filters only by CR
                        ' number and user ID, so rows for every job under that CR and user come
                        ' back.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " &
                            "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' MySql.Data takes the ? prefix for named parameters, while the SQL Server
                        ' and SQLite branches use @. The names in the SQL text and in Parameters
                        ' must match in each branch.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds one table to the DataSet, with a row for each matching header. A
                    ' caller binding the result should check the table count first, because the
                    ' paths without a successful fill return no table.
                    objAdp.Fill(ds)
                    objCmd = Nothing
                    ' Close runs here and again in Finally. Closing an already-closed ADO.NET
                    ' connection raises no error, so the Finally call matters only when an
                    ' exception skipped this line.
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    ' The detailed event log entry is written only when the current Windows user
                    ' is an administrator. The database log call below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        ' Apart from these log calls the MySQL branch does nothing on failure. It
                        ' shows no message box, unlike the SQL Server and SQLite branches, so on
                        ' MySQL the user is not told and the caller sees only a DataSet without
                        ' header rows.
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ' This logs to the error database whatever the role of the current user.
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    ' Exceptions other than MySqlException leave the method here after Finally
                    ' closes the connection. Only provider errors are absorbed by this branch.
                    Throw ex
                Finally
                    objCon.Close()
                End Try

            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                objAdpSQLEXPRESS = New SqlClient.SqlDataAdapter(objCmdSQLEXPRESS)
                Try
                    objConSQLEXPRESS.Open()
                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        ' NOLOCK lets SQL Server return rows from transactions that have not yet
                        ' committed. The result can include rows that are later rolled back.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WITH(NOLOCK) " &
                            "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the SQL type from the .NET value, so the strings are
                        ' sent as nvarchar. A Nothing argument leaves the parameter value null,
                        ' which SqlClient reports as a parameter that was not supplied. That
                        ' SqlException lands in the catch below.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    objAdpSQLEXPRESS.Fill(ds)
                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()
                Catch objSQL As SqlClient.SqlException
                    ' The looked-up text goes into a local here. LoadProxy therefore leaves
                    ' mstrErrorMessage holding whatever the last other SQL Server failure wrote.
                    Dim strErrorMessage = ""
                    ' The SQL Server error number is looked up for a friendly message. A blank
                    ' result falls back to the generic text so the user always sees something.
                    strErrorMessage = Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, CType(objSQL.Number, String))
                    If Len(strErrorMessage.Trim) = 0 Then
                        ' The box is modal and comes before both log calls. On this engine a
                        ' failure waits for the user to close the message before anything is
                        ' logged.
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Load Status Message")
                    Else
                        MessageBox.Show("Status Message - " & strErrorMessage, "Load Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try

            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                ' For SQLite the connection string decides which database file is opened. The
                ' query and parameters otherwise match the SQL Server branch, without the NOLOCK
                ' hint.
                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                objAdpSQLite = New SQLite.SQLiteDataAdapter(objCmdSQLite)

                Try
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " &
                            "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    objAdpSQLite.Fill(ds)
                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    ' SQLite errors have no lookup by number, so the provider's own message is
                    ' shown as it is.
                    MessageBox.Show("Status Message - " & objSQLite.Message, "Load Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try
            ' For an unknown database type, no query runs and the caller gets an empty DataSet
            ' with no tables.
            Case Else
                ' The box has no caption and does not show the type value that failed to match.
                ' Nothing is logged on this path, unlike the provider error paths.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Callers get a DataSet in every case. On success it holds one table. After an unknown
        ' type, or an error raised before Fill, it holds none.
        Return ds

    End Function

    ''' <summary>
    ''' Removes at most one detail line, matched on all five keys. A wrong key value makes the
    ''' delete match nothing, which gives no error.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Delete
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        ' The engine type is read at the start of each Delete. If the configuration changes
        ' between calls, the same five keys can be deleted from a different database.
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        .CommandTimeout = 120
                        ' All five columns must match, so other sequence lines of the same error
                        ' ID are left in place.
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Error_ID = ?Error_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Example: with error 7 holding sequences 1, 2 and 3 under one job, CR and
                        ' user, a call with sequence 2 removes only that line and leaves 1 and 3.
                        .Parameters.Add("?Error_ID", intErrorID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The row count returned by ExecuteNonQuery is discarded. A caller cannot
                        ' tell whether the delete removed one row or none.
                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    ' A non-provider exception still reaches the caller, after Finally has closed
                    ' the connection. Only MySqlException is absorbed by this branch.
                    Throw ex
                Finally
                    objCon.Close()
                End Try
            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                Try
                    objConSQLEXPRESS.Open()
                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()
                Catch objSQL As SqlClient.SqlException
                    ' The field is cleared first so a failed lookup cannot show the text left from
                    ' an earlier error.
                    mstrErrorMessage = ""
                    ' The engine name is written out here instead of taken from strDatabaseType.
                    ' Inside this branch the two are equal, so the lookup key matches the one
                    ' LoadProxy builds.
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message Detail - Database SQL General Error.  Error has been logged.", "Delete Status Message")
                    Else
                        MessageBox.Show("Status Message Detail - " & mstrErrorMessage, "Delete Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try
            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                Try
                    ' As in the other self-connecting forms, the connection is opened for this one
                    ' statement and closed in Finally. The delete runs outside any caller
                    ' transaction and is committed when it returns.
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    ' SQLite errors show the provider's message directly, since there is no lookup
                    ' by error number for this engine.
                    MessageBox.Show("Status Message Detail - " & objSQLite.Message, "Delete Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try
            ' For an unknown database type, nothing is deleted and no exception reaches the
            ' caller. Only the message box is shown.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Removes every sequence line of one error ID for the job, CR number and user. When none
    ''' exist, the statement runs without error.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Delete
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        .CommandTimeout = 120
                        ' The transaction overloads below run this same statement. The four-key
                        ' Update uses those and not this self-connecting form, so a delete done
                        ' here cannot be rolled back by an Update.
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Error_ID = ?Error_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Error_ID", intErrorID)
                        ' Example: with sequences 1, 2 and 3 stored under error 7, one call
                        ' removes all three rows. An error ID with nothing stored affects zero
                        ' rows and raises nothing.
                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCon.Close()
                End Try
            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                Try
                    objConSQLEXPRESS.Open()
                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message Detail - Database SQL General Error.  Error has been logged.", "Delete Status Message")
                    Else
                        MessageBox.Show("Status Message Detail - " & mstrErrorMessage, "Delete Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try
            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                Try
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    MessageBox.Show("Status Message Detail - " & objSQLite.Message, "Delete Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Overloads that take a provider transaction type are marked as not CLS-compliant, so the
    ''' assembly-level compliance check does not apply to them.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Delete
        ' The command borrows the caller's connection and transaction. The caller must have opened
        ' the connection and begun the transaction before calling, and must commit or roll back
        ' afterwards. A Nothing transaction fails on tr.Connection and leaves through the general
        ' catch.
        Dim objCmd = New MySql.Data.MySqlClient.MySqlCommand

        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set in the transaction overloads. The provider's default
                ' applies here instead of the 120 seconds used by the self-connecting forms.
                .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Error_ID = ?Error_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Error_ID", intErrorID)
                .ExecuteNonQuery()
            End With

            objCmd = Nothing

        Catch objSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ErrorDatabase.LogException(objSQL)
            ' Throw without an operand keeps the original stack trace, and the caller can then
            ' roll back. No message box is shown on this path, unlike the SQL Server and SQLite
            ' transaction overloads of Delete.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub Delete(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Delete
        Dim objCmdSQLEXPRESS = New SqlClient.SqlCommand

        Try
            With objCmdSQLEXPRESS
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set to that transaction. This
                ' assignment is required for ExecuteNonQuery to run at all.
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Error_ID", intErrorID)
                .ExecuteNonQuery()
            End With

            objCmdSQLEXPRESS = Nothing

        Catch objSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
            If Len(mstrErrorMessage.Trim) = 0 Then
                ' The message box appears before the rethrow. Inside the four-key Update the user
                ' therefore sees this message, even though that Update then rolls back and returns
                ' without an exception.
                MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Delete Status Message")
            Else
                MessageBox.Show("Status Message - " & mstrErrorMessage, "Delete Status Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ErrorDatabase.LogException(objSQL)
            ' The SqlException goes back to the caller with its stack trace intact, after the box
            ' and both log calls.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub Delete(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Delete
        Dim objCmdSQLite As New SQLite.SQLiteCommand

        Try
            With objCmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Error_ID", intErrorID)
                .ExecuteNonQuery()
            End With

            objCmdSQLite = Nothing


        Catch objSQLite As SQLite.SQLiteException
            ' The box is shown first, then the exception is logged and rethrown. Under the
            ' four-key Update the rollback happens only after the user has closed the box.
            MessageBox.Show("Status Message - " & objSQLite.Message, "Delete Status Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
            End If
            ErrorDatabase.LogException(objSQLite)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes every detail line for a job, CR number and user, across all error IDs and sequences.
    ''' It is the widest delete in this class.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.DeleteRecords
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        .CommandTimeout = 120
                        ' Only three keys are matched, so all the error and sequence lines under
                        ' this job, CR number and user are removed together.
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Example: with error 7 holding sequences 1 and 2 and error 9 holding
                        ' sequence 1 under the same job, CR and user, this one statement removes
                        ' all three rows.
                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCon.Close()
                End Try
            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                Try
                    objConSQLEXPRESS.Open()
                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The self-connecting SQL Server branch shows the looked-up text or the
                        ' general message, as Delete does. The transaction overload of
                        ' DeleteRecords below shows neither.
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Delete Status Message")
                    Else
                        MessageBox.Show("Status Message - " & mstrErrorMessage, "Delete Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try
            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                Try
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    MessageBox.Show("Status Message - " & objSQLite.Message, "Delete Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    <CLSCompliant(False)>
    Public Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.DeleteRecords
        ' Runs the three-key delete inside the caller's transaction. A later rollback by the
        ' caller restores every line this statement removed.
        Dim objCmd = New MySql.Data.MySqlClient.MySqlCommand

        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            objCmd = Nothing

        Catch objSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ErrorDatabase.LogException(objSQL)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub DeleteRecords(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.DeleteRecords
        Dim objCmdSQLEXPRESS = New SqlClient.SqlCommand

        Try
            With objCmdSQLEXPRESS
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            objCmdSQLEXPRESS = Nothing
        Catch objSQL As SqlClient.SqlException
            ' Unlike the SQL Server transaction overload of Delete, this path shows no message box
            ' before logging and rethrowing. Telling the user is left to the caller.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ErrorDatabase.LogException(objSQL)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.DeleteRecords
        Dim objCmdSQLite As New SQLite.SQLiteCommand

        Try
            With objCmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            objCmdSQLite = Nothing

        Catch objSQLite As SQLite.SQLiteException
            ' No message box here either. After logging, the SQLiteException is rethrown unchanged
            ' so the caller can roll back.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
            End If
            ErrorDatabase.LogException(objSQLite)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads one detail line into a structure. Rows that share the four keys but have other
    ''' sequence numbers are dropped after the first.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As QuareVel.Shared.Structures.structStatusMessageDetail Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Load
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objAdp As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objAdpSQLEXPRESS As SqlClient.SqlDataAdapter
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objAdpSQLite As SQLite.SQLiteDataAdapter
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        Dim ds As New DataSet
        ' When no row matches or the type is unknown, this default structure is returned. Its
        ' strings are Nothing, its numbers are zero and its flag is False.
        Dim sStatusMessageDetail As New QuareVel.Shared.Structures.structStatusMessageDetail
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                objAdp = New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Error_ID = ?Error_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Error_ID", intErrorID)
                    End With

                    ' When Fill throws a MySqlException, ds may be left without a table. The guard
                    ' after the Try block checks for that before any row is read.
                    objAdp.Fill(ds)
                    objCmd = Nothing
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    ' On MySQL a failed read is logged but not shown. Load then returns the
                    ' default structure, which looks the same as a key set that matched nothing.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCon.Close()
                End Try

                ' Only the first returned row is copied. The query has no ORDER BY, so when
                ' several sequence lines share these four keys, the database picks which one comes
                ' first. When nothing matches, the caller gets a new structure with its default
                ' values.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

                    ' Rows(0) is reached only after the guard has found a table with at least one
                    ' row.
                    With ds.Tables(0).Rows(0)

                        ' Convert.ToString turns DBNull into an empty string, so a null key or
                        ' trace column arrives as "" rather than Nothing.
                        sStatusMessageDetail.JobNumber = Convert.ToString(.Item("Job_Number"))
                        sStatusMessageDetail.CRNumber = Convert.ToString(.Item("CR_Number"))
                        sStatusMessageDetail.UserID = Convert.ToString(.Item("User_ID"))
                        ' Convert.ToInt32 has no DBNull case here, so a null Error_ID or
                        ' Sequence_Number in the row makes this conversion throw.
                        sStatusMessageDetail.ErrorID = Convert.ToInt32(.Item("Error_ID"))
                        ' Example: a row with Error_ID 7 and Sequence_Number 3 gives ErrorID 7 and
                        ' SequenceNumber 3. When several sequences matched, this number tells the
                        ' caller which one was picked.
                        sStatusMessageDetail.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                        sStatusMessageDetail.ErrorTrace = Convert.ToString(.Item("Error_Trace"))
                        ' A missing Complete_Indicator reads as False, so the structure never
                        ' holds a null flag.
                        If IsDBNull(.Item("Complete_Indicator")) Then
                            sStatusMessageDetail.CompleteIndicator = False
                        Else
                            ' Save writes 1 or 0. Convert.ToBoolean turns any non-zero number into
                            ' True, so 1 reads back as True and 0 as False.
                            sStatusMessageDetail.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                        End If
                        sStatusMessageDetail.TaskID = Convert.ToString(.Item("Task_ID"))
                        ' A null Time_Stamp is replaced by the shared MinDate constant. Callers
                        ' test for that constant, not for Nothing, to find rows without a time.
                        If IsDBNull(.Item("Time_Stamp")) Then
                            sStatusMessageDetail.TimeStamp = Utilities.CalnoRixConstant.MinDate
                        Else
                            ' Convert.ToDateTime passes a DateTime column value through unchanged.
                            ' For rows inserted by Save, this is the Date.Now taken at the insert.
                            sStatusMessageDetail.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                        End If
                    End With
                End If

            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                objAdpSQLEXPRESS = New SqlClient.SqlDataAdapter(objCmdSQLEXPRESS)
                Try
                    objConSQLEXPRESS.Open()
                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        ' The NOLOCK hint means this read does not wait on writers and may see
                        ' uncommitted rows.
                        .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL WITH(NOLOCK) " &
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                    End With

                    ' The adapter fills from the already-open connection and leaves it open. The
                    ' Close below is what ends the connection when the read succeeds.
                    objAdpSQLEXPRESS.Fill(ds)
                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()

                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CType(objSQL.Number, String))
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' After the box is closed the method goes on to the row check. A failed
                        ' read therefore still returns the default structure rather than an
                        ' exception.
                        MessageBox.Show("Status Message Detail - Database SQL General Error.  Error has been logged.", "Load Status Message")
                    Else
                        MessageBox.Show("Status Message Detail - " & mstrErrorMessage, "Load Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try

                ' Only the first row is used, as in the MySQL branch. The row order is not fixed
                ' by the query.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

                    With ds.Tables(0).Rows(0)

                        sStatusMessageDetail.JobNumber = Convert.ToString(.Item("Job_Number"))
                        sStatusMessageDetail.CRNumber = Convert.ToString(.Item("CR_Number"))
                        sStatusMessageDetail.UserID = Convert.ToString(.Item("User_ID"))
                        sStatusMessageDetail.ErrorID = Convert.ToInt32(.Item("Error_ID"))
                        sStatusMessageDetail.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                        sStatusMessageDetail.ErrorTrace = Convert.ToString(.Item("Error_Trace"))
                        If IsDBNull(.Item("Complete_Indicator")) Then
                            sStatusMessageDetail.CompleteIndicator = False
                        Else
                            ' With a bit column SqlClient returns a Boolean, and with an integer
                            ' column a number. Convert.ToBoolean handles both, turning 1 into True
                            ' and 0 into False.
                            sStatusMessageDetail.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                        End If
                        sStatusMessageDetail.TaskID = Convert.ToString(.Item("Task_ID"))
                        If IsDBNull(.Item("Time_Stamp")) Then
                            sStatusMessageDetail.TimeStamp = Utilities.CalnoRixConstant.MinDate
                        Else
                            sStatusMessageDetail.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                        End If
                    End With
                End If

            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                objAdpSQLite = New SQLite.SQLiteDataAdapter(objCmdSQLite)

                Try
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                    End With

                    objAdpSQLite.Fill(ds)
                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    ' As with the other SQLite paths, the raw provider message is shown, and the
                    ' structure is only filled if rows came back.
                    MessageBox.Show("Status Message Detail - " & objSQLite.Message, "Load Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try

                ' The first row only is copied, and with no ORDER BY the choice among several
                ' sequence lines is up to SQLite.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

                    With ds.Tables(0).Rows(0)

                        sStatusMessageDetail.JobNumber = Convert.ToString(.Item("Job_Number"))
                        sStatusMessageDetail.CRNumber = Convert.ToString(.Item("CR_Number"))
                        sStatusMessageDetail.UserID = Convert.ToString(.Item("User_ID"))
                        ' System.Data.SQLite can return integer columns as Int64. Convert.ToInt32
                        ' narrows the value, and a stored number outside the Int32 range would
                        ' raise an OverflowException here.
                        sStatusMessageDetail.ErrorID = Convert.ToInt32(.Item("Error_ID"))
                        sStatusMessageDetail.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                        sStatusMessageDetail.ErrorTrace = Convert.ToString(.Item("Error_Trace"))
                        If IsDBNull(.Item("Complete_Indicator")) Then
                            sStatusMessageDetail.CompleteIndicator = False
                        Else
                            sStatusMessageDetail.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                        End If
                        sStatusMessageDetail.TaskID = Convert.ToString(.Item("Task_ID"))
                        If IsDBNull(.Item("Time_Stamp")) Then
                            sStatusMessageDetail.TimeStamp = Utilities.CalnoRixConstant.MinDate
                        Else
                            sStatusMessageDetail.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                        End If
                    End With
                End If

            ' For an unknown database type, the caller gets the default structure, just as when no
            ' row matches.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ds = Nothing
        ' A JobNumber of Nothing in the result means no row was copied. For a row that was read,
        ' Convert.ToString yields at least an empty string.
        Return sStatusMessageDetail
    End Function

    ''' <summary>
    ''' Returns every sequence line of one error ID as a DataSet, which covers the rows Load drops
    ''' after the first.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.LoadRecords
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objAdp As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objAdpSQLEXPRESS As SqlClient.SqlDataAdapter
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objAdpSQLite As SQLite.SQLiteDataAdapter
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        Dim ds As New DataSet
        Dim sStatusMessageDetail As New QuareVel.Shared.Structures.structStatusMessageDetail
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                objAdp = New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Error_ID = ?Error_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Error_ID", intErrorID)
                    End With

                    ' Fill adds every matching sequence line as a row of one table, in whatever
                    ' order the engine returns them. With no ORDER BY, callers that need sequence
                    ' order must sort the table themselves.
                    objAdp.Fill(ds)
                    objCmd = Nothing
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ' As in Load, a MySQL failure here is only logged. The caller gets a DataSet
                    ' without the detail rows and no message.
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCon.Close()
                End Try

            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                objAdpSQLEXPRESS = New SqlClient.SqlDataAdapter(objCmdSQLEXPRESS)
                Try
                    objConSQLEXPRESS.Open()
                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        ' As in Load, NOLOCK allows reading rows that are not yet committed.
                        .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL WITH(NOLOCK) " &
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                    End With
                    objAdpSQLEXPRESS.Fill(ds)
                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()

                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CType(objSQL.Number, String))
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message Detail - Database SQL General Error.  Error has been logged.", "Load Status Message")
                    Else
                        MessageBox.Show("Status Message Detail - " & mstrErrorMessage, "Load Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try


            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                objAdpSQLite = New SQLite.SQLiteDataAdapter(objCmdSQLite)

                Try
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Error_ID", intErrorID)
                    End With

                    objAdpSQLite.Fill(ds)
                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    MessageBox.Show("Status Message Detail - " & objSQLite.Message, "Load Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try

            ' For an unknown database type, the returned DataSet has no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' This DataSet holds every sequence line for the error ID, while Load keeps only the
        ' first. When no table came back, callers should check Tables.Count before indexing.
        Return ds
    End Function

    <CLSCompliant(False)>
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.LoadRecords
        Dim objCmd = New MySql.Data.MySqlClient.MySqlCommand
        ' The adapter is given the command before the With block sets its connection and
        ' transaction. Because it holds a reference, Fill runs the command inside the borrowed
        ' transaction.
        Dim objAdp = New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
        Dim ds As New DataSet
        Dim sStatusMessageDetail As New QuareVel.Shared.Structures.structStatusMessageDetail

        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Error_ID = ?Error_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Error_ID", intErrorID)
            End With

            ' Reading through the caller's transaction lets the query see lines that transaction
            ' has inserted or deleted but not yet committed.
            objAdp.Fill(ds)
            objCmd = Nothing

        Catch objSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ' Unlike the transaction overloads of Delete and Save, this one does not rethrow a
            ' MySqlException. The caller's transaction carries on, and the returned DataSet is
            ' whatever Fill produced before the failure.
            ErrorDatabase.LogException(objSQL)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function

    <CLSCompliant(False)>
    Public Function LoadRecords(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.LoadRecords
        Dim objCmdSQLEXPRESS = New SqlClient.SqlCommand
        Dim objAdpSQLEXPRESS = New SqlClient.SqlDataAdapter(objCmdSQLEXPRESS)
        Dim ds As New DataSet
        Dim sStatusMessageDetail As New QuareVel.Shared.Structures.structStatusMessageDetail

        Try
            With objCmdSQLEXPRESS
                .Connection = tr.Connection
                .Transaction = tr
                ' The hint applies only on SQL Server. The other engines run the same filter
                ' without it.
                .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL WITH(NOLOCK) " &
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Error_ID", intErrorID)
            End With

            ' Run on the caller's transaction, this read also sees that transaction's own
            ' uncommitted inserts and deletes, on top of what NOLOCK allows from other sessions.
            objAdpSQLEXPRESS.Fill(ds)
            objCmdSQLEXPRESS = Nothing

        Catch objSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Load Status Message")
            Else
                MessageBox.Show("Status Message - " & mstrErrorMessage, "Load Status Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ' The SqlException is shown and logged but not rethrown. A caller inside a transaction
            ' learns of the failure only from the box and the DataSet it gets back.
            ErrorDatabase.LogException(objSQL)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function

    <CLSCompliant(False)>
    Public Function LoadRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.LoadRecords
        Dim objCmdSQLite As New SQLite.SQLiteCommand
        Dim objAdpSQLite As New SQLite.SQLiteDataAdapter(objCmdSQLite)
        Dim ds As New DataSet
        Dim sStatusMessageDetail As New QuareVel.Shared.Structures.structStatusMessageDetail

        Try
            With objCmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL " &
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Error_ID = @Error_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Error_ID", intErrorID)
            End With

            objAdpSQLite.Fill(ds)
            objCmdSQLite = Nothing

        Catch objSQLite As SQLite.SQLiteException
            ' SQLite read failures show the provider's raw message and return the DataSet without
            ' rethrowing, as the other LoadRecords transaction overloads do.
            MessageBox.Show("Status Message - " & objSQLite.Message, "Load Status Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
            End If
            ErrorDatabase.LogException(objSQLite)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function

#End Region

#Region " Save Functions"

    ''' <summary>
    ''' Inserts one detail line and opens and closes its own connection. It does not check whether a
    ''' line with the same keys exists first. Update provides the replace behaviour.
    ''' </summary>
    Public Sub Save(ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Save
        Dim objCmd As MySql.Data.MySqlClient.MySqlCommand
        Dim objCon As MySql.Data.MySqlClient.MySqlConnection

        Dim objCmdSQLEXPRESS As SqlClient.SqlCommand
        Dim objConSQLEXPRESS As SqlClient.SqlConnection

        Dim objCmdSQLite As SQLite.SQLiteCommand
        Dim objConSQLite As SQLite.SQLiteConnection

        Dim strConn As String
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType

        ' These assignments go through the property setters, so the length rules apply to what is
        ' inserted. A rejected value is not stored in its field, and the insert then reads
        ' whatever the property already held.
        JobNumber = sStatusMessageDetail.JobNumber
        CRNumber = sStatusMessageDetail.CRNumber
        UserID = sStatusMessageDetail.UserID
        ' ErrorID has no check, so it always takes the structure's value. CompleteIndicator and
        ' TimeStamp below do the same.
        ErrorID = sStatusMessageDetail.ErrorID
        SequenceNumber = sStatusMessageDetail.SequenceNumber
        ErrorTrace = sStatusMessageDetail.ErrorTrace
        CompleteIndicator = sStatusMessageDetail.CompleteIndicator
        TaskID = sStatusMessageDetail.TaskID
        TimeStamp = sStatusMessageDetail.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objCon = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objCon.Open()
                    With objCmd
                        .Connection = objCon
                        .CommandTimeout = 120
                        ' The column list and the VALUES list must stay in the same order, since
                        ' each branch keeps its own copy of the statement.
                        .CommandText = "INSERT INTO ZENLAVO_TED_STATUS_MESSAGE_DETAIL ( Job_Number, CR_Number, User_ID, Error_ID, Sequence_Number, Error_Trace, " &
                            "Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Error_ID, ?Sequence_Number, ?Error_Trace, " &
                            "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        ' Example of the carried-over state: after a Save with job J1, a second
                        ' Save on the same object whose structure has a 13-character job number
                        ' inserts J1 again. The rejected value never reached mstrJobNumber.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Error_ID", ErrorID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Error_Trace", ErrorTrace)
                        ' The flag is sent as the integer 1 or 0, not as a Boolean. The same value
                        ' then fits the column on all three engines, and Load turns it back into a
                        ' Boolean.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored Time_Stamp is always the clock at the moment of the insert.
                        ' The TimeStamp value copied from the structure above is never written, so
                        ' a caller cannot set or keep an earlier time this way.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' A duplicate key, if the table defines one, surfaces as a MySqlException.
                        ' It is logged and absorbed below, so Save returns normally without having
                        ' inserted the row.
                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objCon.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCon.Close()
                End Try
            Case "SQLEXPRESS"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLEXPRESS = New SqlClient.SqlConnection(strConn)
                objCmdSQLEXPRESS = New SqlClient.SqlCommand
                Try
                    objConSQLEXPRESS.Open()

                    With objCmdSQLEXPRESS
                        .Connection = objConSQLEXPRESS
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ZENLAVO_TED_STATUS_MESSAGE_DETAIL ( Job_Number, CR_Number, User_ID, " &
                            "Error_ID, Sequence_Number, Error_Trace, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, " &
                            "@Error_ID, @Sequence_Number, @Error_Trace, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' On SQL Server a property that is still Nothing leaves a null parameter
                        ' value, which SqlClient reports as not supplied. One case is JobNumber on
                        ' a new object whose structure held an empty job number. The insert then
                        ' fails into the catch below.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Error_ID", ErrorID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Error_Trace", ErrorTrace)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' As in the MySQL branch, the column gets Date.Now, not the TimeStamp
                        ' property taken from the structure.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLEXPRESS = Nothing
                    objConSQLEXPRESS.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message Detail - Database SQL General Error.  Error has been logged.", "Save Status Message")
                    Else
                        MessageBox.Show("Status Message Detail - " & mstrErrorMessage, "Save Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLEXPRESS.Close()
                End Try

            Case "SQLite"
                strConn = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                objConSQLite = New SQLite.SQLiteConnection(strConn)
                objCmdSQLite = New SQLite.SQLiteCommand
                Try
                    objConSQLite.Open()
                    With objCmdSQLite
                        .Connection = objConSQLite
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ZENLAVO_TED_STATUS_MESSAGE_DETAIL ( Job_Number, CR_Number, User_ID, Error_ID, Sequence_Number, Error_Trace, Complete_Indicator, Task_ID, Time_Stamp) " &
                            "VALUES ( @Job_Number, @CR_Number, @User_ID, @Error_ID, @Sequence_Number, @Error_Trace, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Error_ID", ErrorID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Error_Trace", ErrorTrace)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' As in the other branches, the insert time comes from Date.Now, and the
                        ' structure's TimeStamp is left out of the row.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' No transaction is opened here, so the insert runs in SQLite's autocommit
                        ' mode and is committed as soon as ExecuteNonQuery returns.
                        .ExecuteNonQuery()
                    End With

                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch objSQLite As SQLite.SQLiteException
                    MessageBox.Show("Status Message Detail - " & objSQLite.Message, "Save Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
                    End If
                    ErrorDatabase.LogException(objSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConSQLite.Close()
                End Try
            ' For an unknown database type, nothing is inserted and the caller is not told except
            ' through the message box.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Save
        ' Unlike the self-connecting Save, this overload rethrows a provider failure. A caller
        ' running several inserts in one transaction can then roll them all back.
        Dim objCmd = New MySql.Data.MySqlClient.MySqlCommand

        ' The property setters run before the Try and catch their own failures. A bad value here
        ' never aborts the transaction; it only leaves the earlier field value to be inserted.
        JobNumber = sStatusMessageDetail.JobNumber
        CRNumber = sStatusMessageDetail.CRNumber
        UserID = sStatusMessageDetail.UserID
        ErrorID = sStatusMessageDetail.ErrorID
        SequenceNumber = sStatusMessageDetail.SequenceNumber
        ErrorTrace = sStatusMessageDetail.ErrorTrace
        CompleteIndicator = sStatusMessageDetail.CompleteIndicator
        TaskID = sStatusMessageDetail.TaskID
        TimeStamp = sStatusMessageDetail.TimeStamp

        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO ZENLAVO_TED_STATUS_MESSAGE_DETAIL ( Job_Number, CR_Number, User_ID, Error_ID, Sequence_Number, Error_Trace, " &
                    "Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Error_ID, ?Sequence_Number, ?Error_Trace, " &
                    "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Error_ID", ErrorID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Error_Trace", ErrorTrace)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The stored time is the insert time inside the caller's transaction, not the
                ' structure's TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With

            objCmd = Nothing

        Catch objSQL As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ErrorDatabase.LogException(objSQL)
            ' MySQL shows no message box here. The exception returns to the caller after logging.
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Save
        Dim objCmdSQLEXPRESS = New SqlClient.SqlCommand

        JobNumber = sStatusMessageDetail.JobNumber
        CRNumber = sStatusMessageDetail.CRNumber
        UserID = sStatusMessageDetail.UserID
        ErrorID = sStatusMessageDetail.ErrorID
        SequenceNumber = sStatusMessageDetail.SequenceNumber
        ErrorTrace = sStatusMessageDetail.ErrorTrace
        CompleteIndicator = sStatusMessageDetail.CompleteIndicator
        TaskID = sStatusMessageDetail.TaskID
        TimeStamp = sStatusMessageDetail.TimeStamp

        Try
            With objCmdSQLEXPRESS
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO ZENLAVO_TED_STATUS_MESSAGE_DETAIL ( Job_Number, CR_Number, User_ID, " &
                        "Error_ID, Sequence_Number, Error_Trace, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, " &
                        "@Error_ID, @Sequence_Number, @Error_Trace, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Error_ID", ErrorID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Error_Trace", ErrorTrace)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The column gets Date.Now here too, so a row rewritten through Update gets a new
                ' time.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' If this insert fails after Delete succeeded in the same transaction, the box
                ' appears and the exception is rethrown. The four-key Update then catches it and
                ' rolls back the delete.
                .ExecuteNonQuery()
            End With

            objCmdSQLEXPRESS = Nothing

        Catch objSQL As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString())
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Status Message Detail - Database SQL General Error.  Error has been logged.", "Save Status Message")
            Else
                MessageBox.Show("Status Message Detail - " & mstrErrorMessage, "Save Status Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQL)
            End If
            ErrorDatabase.LogException(objSQL)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SQLite.SQLiteTransaction, ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Save
        Dim objCmdSQLite As New SQLite.SQLiteCommand

        JobNumber = sStatusMessageDetail.JobNumber
        CRNumber = sStatusMessageDetail.CRNumber
        UserID = sStatusMessageDetail.UserID
        ErrorID = sStatusMessageDetail.ErrorID
        SequenceNumber = sStatusMessageDetail.SequenceNumber
        ErrorTrace = sStatusMessageDetail.ErrorTrace
        CompleteIndicator = sStatusMessageDetail.CompleteIndicator
        TaskID = sStatusMessageDetail.TaskID
        TimeStamp = sStatusMessageDetail.TimeStamp

        Try
            With objCmdSQLite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO ZENLAVO_TED_STATUS_MESSAGE_DETAIL ( Job_Number, CR_Number, User_ID, Error_ID, Sequence_Number, Error_Trace, Complete_Indicator, Task_ID, Time_Stamp) " &
                        "VALUES ( @Job_Number, @CR_Number, @User_ID, @Error_ID, @Sequence_Number, @Error_Trace, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Error_ID", ErrorID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Error_Trace", ErrorTrace)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' As in the other Save overloads, the structure's TimeStamp plays no part in the
                ' stored row.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' With the caller's transaction open, the inserted row stays uncommitted until the
                ' caller commits, and a rollback removes it.
                .ExecuteNonQuery()
            End With

            objCmdSQLite = Nothing

        Catch objSQLite As SQLite.SQLiteException
            MessageBox.Show("Status Message Detail - " & objSQLite.Message, "Save Status Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLite)
            End If
            ErrorDatabase.LogException(objSQLite)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Update Functions"

    ''' <summary>
    ''' The ByRef key arguments are only passed on to Delete, and this method does not assign them.
    ''' The new row's keys come from the structure, so a row can be moved to new keys by giving
    ''' different values in each.
    ''' </summary>
    Public Sub Update(ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal intErrorID As Integer, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Update
        ' The delete runs before the insert so the new row takes the place of the one with the
        ' same five keys instead of sitting beside it. The two calls each open their own
        ' connection, so they do not share a transaction. If the insert fails, the old row stays
        ' deleted.
        Delete(strJobNumber, strCRNumber, strUserID, intErrorID, intSequenceNumber)
        ' Save runs the structure through the property setters. After Update, this object's
        ' properties therefore hold the new row's values, except any that the setters rejected.
        Save(sStatusMessageDetail)
    End Sub

    ''' <summary>
    ''' This overload replaces a whole error ID's set of lines with one row. It suits callers that
    ''' keep a single sequence per error.
    ''' </summary>
    Public Sub Update(ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Update
        ' This delete matches on only four keys, so it removes every sequence line for the error
        ' ID. Only the single row in the structure is then inserted. Other sequence lines for that
        ' error are not restored. The delete and the insert run in one local transaction through
        ' the transaction overload, so if the insert fails the delete is undone; a database error
        ' is shown there, as Save shows it, and not rethrown.
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType
        ' The engine is read once, and the matching connection is opened below. That connection
        ' owns the transaction for both the delete and the insert.
        Select Case strDatabaseType
            Case "MySQL"
                Dim objCon As New MySql.Data.MySqlClient.MySqlConnection(Utilities.CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Try
                    objCon.Open()
                    ' BeginTransaction starts a local transaction on this connection. The inner
                    ' Delete and Save overloads enlist their commands in it through tr.
                    objTran = objCon.BeginTransaction
                    Update(objTran, sStatusMessageDetail, strJobNumber, strCRNumber, strUserID, intErrorID)
                    ' Commit runs only when both the delete and the insert returned without an
                    ' exception.
                    objTran.Commit()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    ' The inner overloads have already logged this exception. On MySQL neither
                    ' level shows a message box, so after the rollback the method returns normally
                    ' and the caller cannot tell that the update did not happen.
                    If objTran IsNot Nothing Then objTran.Rollback()
                Catch ex As Exception
                    ' Any other exception is also rolled back, then rethrown to the caller with
                    ' its original stack trace.
                    If objTran IsNot Nothing Then objTran.Rollback()
                    Throw
                Finally
                    ' The connection is closed on every path: after a commit, after a rollback and
                    ' after a rethrow.
                    objCon.Close()
                End Try
            Case "SQLEXPRESS"
                Dim objConSQLEXPRESS As New SqlClient.SqlConnection(Utilities.CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim objTranSQLEXPRESS As SqlClient.SqlTransaction = Nothing
                Try
                    objConSQLEXPRESS.Open()
                    objTranSQLEXPRESS = objConSQLEXPRESS.BeginTransaction
                    Update(objTranSQLEXPRESS, sStatusMessageDetail, strJobNumber, strCRNumber, strUserID, intErrorID)
                    objTranSQLEXPRESS.Commit()
                Catch objSQL As SqlClient.SqlException
                    ' On SQL Server the inner overload has already shown a message box. The user
                    ' is told even though this catch rolls back without rethrowing.
                    If objTranSQLEXPRESS IsNot Nothing Then objTranSQLEXPRESS.Rollback()
                Catch ex As Exception
                    If objTranSQLEXPRESS IsNot Nothing Then objTranSQLEXPRESS.Rollback()
                    Throw
                Finally
                    objConSQLEXPRESS.Close()
                End Try
            Case "SQLite"
                Dim objConSQLite As New SQLite.SQLiteConnection(Utilities.CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim objTranSQLite As SQLite.SQLiteTransaction = Nothing
                Try
                    objConSQLite.Open()
                    objTranSQLite = objConSQLite.BeginTransaction
                    Update(objTranSQLite, sStatusMessageDetail, strJobNumber, strCRNumber, strUserID, intErrorID)
                    objTranSQLite.Commit()
                Catch objSQLite As SQLite.SQLiteException
                    ' SQLite failures are likewise shown by the inner overload, rolled back here
                    ' and not rethrown.
                    If objTranSQLite IsNot Nothing Then objTranSQLite.Rollback()
                Catch ex As Exception
                    If objTranSQLite IsNot Nothing Then objTranSQLite.Rollback()
                    Throw
                Finally
                    objConSQLite.Close()
                End Try
            Case Else
                ' For an unknown type neither the delete nor the insert runs, and the existing
                ' lines stay untouched.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Update
        ' The delete and insert share the caller's transaction, so a rollback by the caller undoes
        ' both. As in the other four-key overloads, every sequence line of the error ID is removed
        ' before one row is inserted.
        Delete(tr, strJobNumber, strCRNumber, strUserID, intErrorID)
        ' If Delete throws, Save is never reached. The structure's values are then not copied into
        ' this object's properties either.
        Save(tr, sStatusMessageDetail)
    End Sub

    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SqlClient.SqlTransaction, ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Update
        ' Both statements run on the caller's transaction and connection. Commit or rollback stays
        ' with the caller.
        Delete(tr, strJobNumber, strCRNumber, strUserID, intErrorID)
        ' The SQL Server Delete and Save overloads each show a message box before rethrowing. A
        ' failure here is reported to the user before the caller's rollback.
        Save(tr, sStatusMessageDetail)
    End Sub

    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SQLite.SQLiteTransaction, ByVal sStatusMessageDetail As QuareVel.Shared.Structures.structStatusMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal intErrorID As Integer) Implements QuareVel.Shared.Interfaces.IStatusMessageDetail.Update
        ' Both statements use the caller's SQLite transaction. Nothing is committed here.
        Delete(tr, strJobNumber, strCRNumber, strUserID, intErrorID)
        ' A failing SQLite Delete rethrows before Save runs, so each call shows at most one
        ' message box.
        Save(tr, sStatusMessageDetail)
    End Sub

#End Region


End Class
