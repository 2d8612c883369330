' Reads and writes TTEC_TED_UPDATE rows, each keyed by job number, CR number and user ID, on
' whichever of MySQL, SQL Server or SQLite the configured provider name selects. Each operation
' has one form that opens and disposes its own connection, plus one overload per provider that
' runs on a transaction the caller already holds. Save and Update copy a structUpdate through the
' validating setters into instance fields and then bind those fields as parameters, so state
' carries from one call to the next. Load returns a new structUpdate and leaves the fields alone.
' Provider SQL errors are logged and not rethrown, with a message box for SQL Server and SQLite;
' other exceptions propagate.
Imports System.Data
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' Data component for the TTEC_TED_UPDATE table. Each operation comes in one form that opens its
''' own connection for the configured provider, plus one form per provider that runs on a caller's
''' transaction. Inheriting MarshalByRefObject lets code in another application domain use an
''' instance through a proxy rather than a copy.
''' </summary>
Public Class UpdateDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IUpdate

#Region " Properties "

#Region " Declarations "
    ''' <summary>
    ''' Holds the message looked up for the most recent SQL Server error.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects field-level validation failures raised inside the property setters. The setters add
    ''' an entry here instead of letting the exception reach the caller.
    ''' </summary>
    Private mobjBusErr As New Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation
#End Region

#Region " Data Items "

#Region " Primary Keys "

    ''' <summary>
    ''' Job_Number, CR_Number and User_ID together identify a row: every Load, Delete and Update
    ''' filters on all three.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String

    ''' <summary>
    ''' These fields hold one row's non-key columns between calls. Save and Update overwrite them
    ''' from a structUpdate through the setters and then bind them. Load never assigns them, so
    ''' after a Load they still hold whatever the last Save or Update copied. A new instance starts
    ''' with Nothing strings, zero and False.
    ''' </summary>
    Private mstrCertificateNumber As String
    Private mstrUpdateIndicatorCode As String
    ''' <summary>
    ''' Zero on a new instance. Any Integer the structure carries is kept, and Load reads the column
    ''' back with Convert.ToInt32, so a stored value must fit in an Integer.
    ''' </summary>
    Private mintUpdateRequestNumber As Integer
    Private mstrUpdatePermitNumber As String
    Private mstrReplacementPermitNumber As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime

    ''' <summary>
    ''' Holds a RefundDC that a caller attaches through the Refund property. None of the Load, Save,
    ''' Update or Delete methods in this class reads it, so writing an update row does not also
    ''' write the attached refund.
    ''' </summary>
    Private mobjRefundDC As RefundDC
    ''' <summary>
    ''' Works like the refund reference: it is set and read only through the Amendment property, and
    ''' no database method in this class consults it.
    ''' </summary>
    Private mobjAmendmentDC As AmendmentDC

#End Region

#End Region

#Region " Property Procedures "

    ''' <summary>
    ''' Job Number must be non-empty and at most 12 characters. A rejected value is not stored, so
    ''' the field keeps its previous value, and the failure is recorded under "Job Number". For
    ''' example, a 13-character value adds a maximum-length error and leaves the old job number in
    ''' place.
    ''' </summary>
    Public Property JobNumber() As String
        Get
            ' Returns Nothing, the default for a String field, until a valid value has been
            ' assigned. The Load methods do not change it, because they fill the structure they
            ' return instead.
            JobNumber = mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Each check throws only to reach the Catch below, which turns the exception into a
            ' named business error.
            Try
                ' Nothing is tested before Length so that a null value produces the
                ' ArgumentNullException text for the error entry. Testing Length first would fail
                ' on a null reference instead.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    ' Rejecting the empty string is what separates the three key setters from the
                    ' other text setters, which store an empty string without complaint.
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(12)
                Else
                    ' Reached only after all three checks pass. Once this property has been set
                    ' successfully, the field therefore always holds 1 to 12 characters. A value
                    ' of exactly 12 characters is stored, because the test above is strictly
                    ' greater than 12.
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                ' The exception message is recorded against the field's display name and the
                ' setter returns normally. Callers that copy several fields never see an exception
                ' and must read the error collection afterwards. Add is called once for each
                ' rejected assignment.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CR Number must be non-empty and at most 20 characters. A rejected value leaves the field
    ''' unchanged and is recorded under "CR Number".
    ''' </summary>
    Public Property CRNumber() As String
        Get
            CRNumber = mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' The CR number goes through the same three checks as the job number, differing
                ' only in its display name and its 20-character limit. A change to the key rule
                ' belongs in all three key setters together.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(20)
                Else
                    ' After a successful set the field holds 1 to 20 characters. A 21-character
                    ' value takes the maximum-length branch above, so this assignment is skipped
                    ' and the old CR number stays.
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' User ID must be non-empty and at most 18 characters. A rejected value leaves the field
    ''' unchanged and is recorded under "User ID".
    ''' </summary>
    Public Property UserID() As String
        Get
            UserID = mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                ' User ID is the third key setter. Like the other two, it refuses Nothing and the
                ' empty string before it looks at the length.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                Else
                    ' Holds 1 to 18 characters once set. For example, a 19-character ID is
                    ' rejected, an error is added under "User ID", and the previously stored ID
                    ' stays in place.
                    mstrUserID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only the 3-character maximum is checked, so an empty string is accepted. A Nothing value
    ''' raises on Length; the Catch records that message under "Update Indicator Code" and the field
    ''' keeps its old value.
    ''' </summary>
    Public Property UpdateIndicatorCode() As String
        Get
            ' Returns Nothing until a code of at most 3 characters has been stored.
            UpdateIndicatorCode = mstrUpdateIndicatorCode
        End Get
        Set(ByVal Value As String)
            Try
                ' A worked boundary: "ABC" has length 3 and is stored, while "ABCD" has length 4
                ' and takes the maximum-length branch. Unlike the key setters, this one makes no
                ' Nothing test before reading Length.
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    ' An empty string passes and is stored. Save and Update then write it as an
                    ' empty string, not as a database NULL.
                    mstrUpdateIndicatorCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Update Indicator Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 17 characters, and empty is accepted. A Nothing value is handled like an over-long
    ''' one: the field is left unchanged and an error is recorded.
    ''' </summary>
    Public Property CertificateNumber() As String
        Get
            CertificateNumber = mstrCertificateNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' Seventeen characters is the longest certificate number accepted. An 18-character
                ' value is recorded as an error under "Certificate Number", and the field keeps
                ' its old value.
                If Value.Length > 17 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(17)
                Else
                    ' An empty certificate number is stored as given. Only the length is
                    ' constrained.
                    mstrCertificateNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Certificate Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted with no range check, so zero and negative numbers are stored as
    ''' given.
    ''' </summary>
    Public Property UpdateRequestNumber() As Integer
        Get
            UpdateRequestNumber = mintUpdateRequestNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Assigning one Integer to another cannot raise, so this setter never adds an
                ' entry to the error collection.
                mintUpdateRequestNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Update Request Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 11 characters, and empty is accepted. A rejected or Nothing value leaves the
    ''' previous permit number in place.
    ''' </summary>
    Public Property UpdatePermitNumber() As String
        Get
            UpdatePermitNumber = mstrUpdatePermitNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' A permit number of 11 characters is stored, and one of 12 characters is
                ' rejected. A Nothing value fails on Length and is caught by the same handler.
                If Value.Length > 11 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(11)
                Else
                    mstrUpdatePermitNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Update Permit Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same 11-character limit as the update permit number, with errors recorded under "Replacement
    ''' Permit Number".
    ''' </summary>
    Public Property ReplacementPermitNumber() As String
        Get
            ReplacementPermitNumber = mstrReplacementPermitNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' This field is checked independently of the update permit number. The two may be
                ' equal, different or empty.
                If Value.Length > 11 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(11)
                Else
                    mstrReplacementPermitNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Replacement Permit Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No validation applies. The value is written to the database as 1 or 0.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean
        Get
            CompleteIndicator = mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' There is no check here and no error entry, so every value copied from a structUpdate
            ' is kept. Save and Update convert it to 1 or 0 only when they bind it.
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' At most 10 characters, and empty is accepted. A rejected value leaves the field unchanged.
    ''' </summary>
    Public Property TaskID() As String
        Get
            TaskID = mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Task IDs of up to 10 characters are stored. An 11-character value is rejected
                ' and recorded under "Task ID", and the field keeps its previous value.
                If Value.Length > 10 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                Else
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Holds the value copied from the structure, but Save and Update always write the current
    ''' local time instead. Load fills the returned structure, not this property.
    ''' </summary>
    Public Property TimeStamp() As DateTime
        Get
            TimeStamp = mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' A plain accessor with no validation. Nothing may be assigned and is returned as is.
    ''' </summary>
    Public Property Refund() As RefundDC
        Get
            Refund = mobjRefundDC
        End Get
        Set(ByVal Value As RefundDC)
            mobjRefundDC = Value
        End Set
    End Property

    ''' <summary>
    ''' A plain accessor like Refund, with no validation and no effect on the statements this class
    ''' runs.
    ''' </summary>
    Public Property Amendment() As AmendmentDC
        Get
            Amendment = mobjAmendmentDC
        End Get
        Set(ByVal Value As AmendmentDC)
            mobjAmendmentDC = Value
        End Set
    End Property

#End Region

#End Region

#Region " New Validate Procedure "

    ''' <summary>
    ''' Runs the shared validation rules against this instance's current property values and returns
    ''' the errors found.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.IBaseInterface.GetBusinessRules

        ' Passes this instance to the shared rule checker, so the rules work from the values the
        ' properties currently return. A value that a setter rejected never reached the field, so
        ' the rules never see it.
        GetBusinessRules = Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)

    End Function

#End Region

#Region " Proxy Server "

    ''' <summary>
    ''' Returns every row for the given CR number and user ID, across all job numbers, as an untyped
    ''' DataSet. After a caught SQL error, or when the configured provider is not recognised, the
    ''' DataSet may contain no tables. Callers should check Tables.Count before indexing into it.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IBaseInterface.LoadProxy

        ' The provider name is fetched at the start of every call rather than kept on the
        ' instance. Each call therefore follows the configuration in force at that moment.
        Dim strDatabaseProvider As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Created before the Select so that every branch has a DataSet to return, including an
        ' unknown provider and a caught SQL error.
        Dim omd As New DataSet

        ' Only the names MySQL, SQLEXPRESS and SQLite select a database. Any other configured
        ' value shows a configuration message and runs no statement.
        Select Case strDatabaseProvider

            ' This branch differs from the other two only in its connection types, its ?name
            ' markers and its error handling, which shows no message box.
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                ' Creating the connection before the Try lets the Finally dispose it whether Open,
                ' building the command or Fill fails.
                Dim cn As New MySqlConnection(strConn)
                Dim cm As New MySqlCommand
                ' The adapter is handed the command object itself. The text and parameters set on
                ' cm afterwards are therefore exactly what Fill runs.
                Dim da As New MySqlDataAdapter(cm)

                Try
                    ' Because Open is inside the Try, a MySqlException raised while connecting
                    ' goes to the same logging Catch as a failed query, and the caller still
                    ' receives the DataSet.
                    cn.Open()

                    With cm
                        .Connection = cn
                        ' The timeout is 120 seconds. The transaction overloads set no timeout and
                        ' so use the provider's default.
                        .CommandTimeout = 120
                        ' MySql.Data marks parameters with a leading question mark. The SQL Server
                        ' and SQLite branches use the @ form for the same columns, so a copied
                        ' statement must have its markers changed to match its provider.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The CR number and user ID are bound as parameter values and are not
                        ' concatenated into the text. Characters such as quotes inside them
                        ' therefore cannot change the statement.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds one table holding every column of TTEC_TED_UPDATE. The table is
                    ' added only when the query succeeds.
                    da.Fill(omd)

                    ' Close runs only when the query succeeded. After a failure, the connection is
                    ' released by Dispose in the Finally instead.
                    cm = Nothing
                    cn.Close()

                Catch sqlError As MySqlException
                    ' No MySQL error in this class is shown to the user. The only trace is the log
                    ' entries, so to the caller a failed MySQL load looks the same as a CR number
                    ' with no rows.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    ' Any exception other than the provider's SQL exception leaves the method, and
                    ' the Finally disposes the connection before it does.
                    Throw ex
                Finally
                    ' Dispose runs after success and failure alike, so each call releases exactly
                    ' the connection it opened.
                    cn.Dispose()
                End Try

            ' This branch has the same shape as the MySQL one, but uses SqlClient types and @name
            ' markers and shows a message box on failure.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SqlConnection(strConn)
                Dim cm As New SqlCommand
                Dim da As New SqlDataAdapter(cm)

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this SQL Server read proceed without waiting for locks
                        ' held by writers. It can return rows from transactions that are later
                        ' rolled back.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue takes the parameter type from the .NET String, so both keys
                        ' are sent to SQL Server as Unicode text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    ' The adapter finds cn already open, so it leaves it open after filling. The
                    ' explicit Close below is what ends the session on success.
                    da.Fill(omd)

                    cm = Nothing
                    cn.Close()

                Catch sqlError As SqlException

                    ' The SQL Server error number is looked up through GetXMLMessage. A blank
                    ' result falls back to the general message below. The field is cleared first
                    ' so that text left from an earlier failure is never shown.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                    ' Trim makes a whitespace-only lookup result count as blank. For example, a
                    ' result of three spaces trims to length 0, so the general message is shown
                    ' instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                               "Update 'Update Information'")
                    Else
                        MessageBox.Show("Update Information- " & mstrErrorMessage, _
                                "Update 'Update Information'")
                    End If

                    ' The event-log entry is written only when the current Windows user is in the
                    ' built-in Administrators role. LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    ' MessageBox.Show is modal, so this logging happens only after the user has
                    ' dismissed the message above.
                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    ' Exceptions other than the provider's SQL exception are passed on to the
                    ' caller.
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            ' System.Data.SQLite accepts the same @name markers as SqlClient. This statement
            ' therefore matches the SQL Server text apart from the NOLOCK hint.
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SQLiteConnection(strConn)
                Dim cm As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cm)

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        ' CommandTimeout is given in seconds for every provider, and 120 matches
                        ' the other two branches.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    da.Fill(omd)

                    cm = Nothing
                    cn.Close()

                Catch sqlError As SQLiteException
                    ' SQLite errors show the provider's own message text. Only SQL Server errors
                    ' go through the message lookup.
                    MessageBox.Show("Update Information- " & sqlError.Message, _
                                    "Update 'Update Information'")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case Else
                ' Nothing is logged for an unrecognised provider. This message box is the only
                ' signal, and the DataSet returned below has no tables.
                MessageBox.Show("Please check configuration.")

        End Select

        ' The DataSet is returned even after a SQL error has been reported. For errors this method
        ' catches, callers receive an empty result instead of an exception.
        LoadProxy = omd

    End Function
#End Region

#Region " Public Functions "

#Region " Delete "

    ''' <summary>
    ''' Removes every row matching all three key columns through a connection opened and closed
    ''' here. The affected-row count is not checked, so deleting a key that does not exist completes
    ''' silently.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Delete

        ' As in LoadProxy, the provider is chosen on every call. Each branch runs the same
        ' three-key DELETE, written with its provider's parameter markers.
        Dim strDatabaseProvider As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseProvider

            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                ' The connection and command exist only for this call. The transaction overloads
                ' below are the ones to use when the delete must commit or roll back together with
                ' other statements.
                Dim cn As New MySqlConnection(strConn)
                Dim cm As New MySqlCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn

                        .CommandTimeout = 120
                        ' LoadProxy matches on CR number and user ID only, but this filter also
                        ' requires the job number. Rows for other jobs under the same CR number
                        ' and user are therefore kept.
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The affected-row count from ExecuteNonQuery is discarded. Deleting zero,
                        ' one or several matching rows all end the same way.
                        .ExecuteNonQuery()

                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As MySqlException
                    ' A failed MySQL delete is only logged and the method returns normally, so the
                    ' caller cannot tell it apart from a successful delete.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SqlConnection(strConn)
                Dim cm As New SqlCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' A SqlException raised here, such as a constraint that blocks the delete,
                        ' is shown with the looked-up text, and the method still returns normally.
                        .ExecuteNonQuery()

                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As SqlException

                    mstrErrorMessage = ""
                    ' The error number, not the message, is the lookup key. Two SQL Server errors
                    ' with the same number therefore show the same text.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                            "Delete 'Update Information'")
                    Else
                        MessageBox.Show("Update Information - " & mstrErrorMessage, _
                            "Delete 'Update Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SQLiteConnection(strConn)
                Dim cm As New SQLiteCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_UPDATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' A statement failure here raises SQLiteException, and the Catch below
                        ' shows the provider's own message for it.
                        .ExecuteNonQuery()

                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As SQLiteException
                    MessageBox.Show("Update Information - " & sqlError.Message, _
                               "Delete 'Update Information'")


                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case Else
                ' An unknown provider runs no delete and logs nothing. This message is the only
                ' thing the user sees.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Runs on the caller's MySQL transaction and uses that transaction's connection, which must
    ''' already be open. This method never commits, rolls back or closes anything; the delete
    ''' becomes permanent only when the caller commits. No CommandTimeout is set, so the provider
    ''' default applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As MySqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Delete

        ' The command takes its connection from the transaction, so this method opens, closes and
        ' disposes no connection.
        Dim cm As New MySqlCommand

        Try
            With cm
                ' Taking the connection from tr keeps the command on the transaction's own
                ' session, and the providers require the two to match. If tr is Nothing, reading
                ' tr.Connection raises a NullReferenceException, which the general Catch rethrows
                ' to the caller.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()

            End With
            ' There is no Close here, because the connection belongs to the transaction's owner.
            ' Closing it would end the caller's transaction.
            cm = Nothing

        Catch sqlError As MySqlException
            ' After a logged MySqlException the method returns normally and the caller's
            ' transaction stays open. A later commit would then commit the caller's other
            ' statements without this delete.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the caller's SQL Server transaction and that transaction's open connection. Commit,
    ''' rollback and closing stay with the caller. A SQL error is shown and logged here and not
    ''' passed back, so the caller's transaction can still be committed after a failed delete.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Delete

        ' Same flow as the MySQL transaction overload, with the SQL Server message lookup added to
        ' the error path.
        Dim cm As New SqlCommand

        Try
            With cm
                ' SqlClient requires the Transaction property to be set whenever the command's
                ' connection has a pending local transaction. Without the next line,
                ' ExecuteNonQuery would fail instead of deleting.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' No CommandTimeout is assigned, so SqlCommand's default of 30 seconds applies
                ' here rather than the 120 seconds used by the connection-owning Delete.
                .ExecuteNonQuery()

            End With
            cm = Nothing

        Catch sqlError As SqlException

            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                                        "Update 'Update Information'")
            Else
                MessageBox.Show("Update Information - " & mstrErrorMessage, _
                                        "Update 'Update Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the caller's SQLite transaction and that transaction's connection. Commit, rollback
    ''' and closing stay with the caller. A SQLiteException is shown and logged here and not passed
    ''' back to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Delete

        ' Same pattern as the other transaction overloads. tr must be a live transaction whose
        ' connection is open.
        Dim cm As New SQLiteCommand

        Try
            With cm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_UPDATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()

            End With
            cm = Nothing

        Catch sqlError As SQLiteException
            ' The caller's transaction stays open while this modal message box waits for the user.
            MessageBox.Show("Update Information - " & sqlError.Message, _
                       "Update 'Update Information'")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' Reads the row for one Job, CR and user key through a connection opened and closed here.
    ''' After a SQL error is reported and logged, the method continues and builds its result from
    ''' whatever the DataSet holds.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String) As QuareVel.Shared.Structures.structUpdate Implements QuareVel.Shared.Interfaces.IUpdate.Load

        Dim strDatabaseProvider As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Dim omd As New DataSet

        ' Created before the query so that there is always a structure to return, whether the
        ' provider is unknown, the query fails or no row matches.
        Dim objStructUpdate As New QuareVel.Shared.Structures.structUpdate

        Select Case strDatabaseProvider

            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New MySqlConnection(strConn)
                Dim cm As New MySqlCommand
                Dim da As New MySqlDataAdapter(cm)

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' All three keys are matched here, while LoadProxy leaves out the job
                        ' number. A CR number and user that have rows only under other job numbers
                        ' therefore yield no row in this Load.
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' If several rows share the key, only the first is used below. Which row comes
                    ' first is up to the database, because the SELECT has no ORDER BY.
                    da.Fill(omd)

                    cm = Nothing
                    cn.Close()

                Catch sqlError As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SqlConnection(strConn)
                Dim cm As New SqlCommand
                Dim da As New SqlDataAdapter(cm)

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    da.Fill(omd)

                    cm = Nothing
                    cn.Close()

                Catch sqlError As SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Update - Database SQL General Error.  Error has been logged.", _
                                "Load 'Update Information'")
                    Else
                        MessageBox.Show("Update - " & mstrErrorMessage, _
                                "Load 'Update Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SQLiteConnection(strConn)
                Dim cm As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cm)

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_UPDATE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    da.Fill(omd)

                    cm = Nothing
                    cn.Close()

                Catch sqlError As SQLiteException
                    MessageBox.Show("Update - " & sqlError.Message, _
                            "Load 'Update Information'")


                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case Else
                ' With an unknown provider omd has no tables, so the row check below is skipped
                ' and the fresh structure is returned.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Only the first matching row is read. When no row matches, the method returns the
        ' structUpdate created at the start unchanged. An empty result is therefore recognised by
        ' its key fields still holding a new structure's initial values, not by an exception.
        If omd.Tables.Count > 0 AndAlso omd.Tables(0).Rows.Count > 0 Then

            With omd.Tables(0).Rows(0)
                ' Convert.ToString turns a NULL column into an empty string, so a NULL text field
                ' loads as an empty string and never as Nothing.
                objStructUpdate.JobNumber = Convert.ToString(.Item("Job_Number"))
                ' The key fields are taken from the stored row, not copied from the arguments, so
                ' the structure reports each key exactly as the database holds it.
                objStructUpdate.CRNumber = Convert.ToString(.Item("CR_Number"))
                objStructUpdate.UserID = Convert.ToString(.Item("User_ID"))
                ' Each column is looked up by name, so the table's column order does not matter
                ' but every name must exist. A missing column makes Item throw ArgumentException.
                objStructUpdate.UpdateIndicatorCode = Convert.ToString(.Item("Update_Indicator_Code"))
                ' Unlike the text columns, Convert.ToInt32 throws on a NULL Update_Request_Number.
                ' Every row must hold a value in this column for Load to succeed.
                objStructUpdate.UpdateRequestNumber = Convert.ToInt32(.Item("Update_Request_Number"))
                objStructUpdate.UpdatePermitNumber = Convert.ToString(.Item("Update_Permit_Number"))
                objStructUpdate.ReplacementPermitNumber = Convert.ToString(.Item("Replacement_Permit_Number"))
                objStructUpdate.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                ' A NULL flag loads as False. Otherwise any nonzero stored number converts to
                ' True, which matches the 1 or 0 that Save and Update write.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    objStructUpdate.CompleteIndicator = False
                Else
                    objStructUpdate.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                objStructUpdate.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A NULL Time_Stamp loads as the shared MinDate constant, so callers compare
                ' against that constant rather than testing for DBNull.
                If IsDBNull(.Item("Time_Stamp")) Then
                    objStructUpdate.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    ' Convert.ToDateTime passes a DateTime value through unchanged. A stored value
                    ' of another type is converted by Convert's rules and throws if it cannot be
                    ' converted.
                    objStructUpdate.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With

        End If

        ' The structure holds the values read from the row, not a reference to the row, so
        ' releasing the DataSet here leaves the returned result intact.
        omd = Nothing

        Load = objStructUpdate

    End Function

    ''' <summary>
    ''' Reads through the caller's transaction, so rows inserted or changed earlier in the same
    ''' transaction are visible. The caller keeps ownership of the connection and the transaction;
    ''' nothing is committed or closed here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As MySqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As QuareVel.Shared.Structures.structUpdate Implements QuareVel.Shared.Interfaces.IUpdate.Load

        ' The adapter is built on objCommand, so the transaction and parameters set on objCommand
        ' below are the ones Fill uses.
        Dim objCommand As New MySqlCommand
        Dim objDataAdapter As New MySqlDataAdapter(objCommand)
        Dim omd As New DataSet

        Dim objStructUpdate As New QuareVel.Shared.Structures.structUpdate

        Try
            With objCommand
                ' Both the connection and the transaction come from tr, and nothing here opens or
                ' closes the connection. A Nothing tr fails at this line and the general Catch
                ' rethrows the exception.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            ' The caller's connection is already open when Fill begins, so the adapter leaves it
            ' open afterwards.
            objDataAdapter.Fill(omd)

            objCommand = Nothing

        Catch sqlError As MySqlException
            ' A logged MySqlException is not passed on, so the caller's transaction carries on.
            ' The row check below then decides what is returned.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex

        End Try

        ' This mapping repeats the connection-owning Load field for field. A column change must be
        ' made in all four Load methods, or they will return different structures for the same
        ' row.
        If omd.Tables.Count > 0 AndAlso omd.Tables(0).Rows.Count > 0 Then

            With omd.Tables(0).Rows(0)
                objStructUpdate.JobNumber = Convert.ToString(.Item("Job_Number"))
                objStructUpdate.CRNumber = Convert.ToString(.Item("CR_Number"))
                objStructUpdate.UserID = Convert.ToString(.Item("User_ID"))

                objStructUpdate.UpdateIndicatorCode = Convert.ToString(.Item("Update_Indicator_Code"))
                ' Convert.ToInt32 also throws when the stored number is outside the Integer range.
                ' That exception is raised after the Try has ended, so it goes straight to the
                ' caller once the query has already run.
                objStructUpdate.UpdateRequestNumber = Convert.ToInt32(.Item("Update_Request_Number"))
                objStructUpdate.UpdatePermitNumber = Convert.ToString(.Item("Update_Permit_Number"))
                objStructUpdate.ReplacementPermitNumber = Convert.ToString(.Item("Replacement_Permit_Number"))
                objStructUpdate.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    objStructUpdate.CompleteIndicator = False
                Else
                    objStructUpdate.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                objStructUpdate.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    objStructUpdate.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    objStructUpdate.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With

        End If

        omd = Nothing

        Load = objStructUpdate

    End Function

    ''' <summary>
    ''' The NOLOCK hint in the statement below is kept even inside the caller's transaction. The
    ''' read can therefore also see rows from other transactions that have not been committed.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As QuareVel.Shared.Structures.structUpdate Implements QuareVel.Shared.Interfaces.IUpdate.Load

        ' Same flow as the MySQL transaction Load, with @name markers and the SQL Server message
        ' lookup on error.
        Dim objCommand As New SqlCommand
        Dim objDataAdapter As New SqlDataAdapter(objCommand)
        Dim omd As New DataSet

        Dim objStructUpdate As New QuareVel.Shared.Structures.structUpdate

        Try
            With objCommand
                .Connection = tr.Connection
                ' Because the command runs on the caller's session, this read also sees the
                ' caller's own earlier writes that are not yet committed.
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            objDataAdapter.Fill(omd)

            objCommand = Nothing

        Catch sqlError As SqlException

            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                        "Update 'Update Information'")
            Else
                MessageBox.Show("Update Information - " & mstrErrorMessage, _
                        "Update 'Update Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex

        End Try

        ' This check runs after the Try whether or not an error was caught. AndAlso stops before
        ' Tables(0) when Fill added no table, so an empty DataSet never raises here.
        If omd.Tables.Count > 0 AndAlso omd.Tables(0).Rows.Count > 0 Then

            With omd.Tables(0).Rows(0)
                objStructUpdate.JobNumber = Convert.ToString(.Item("Job_Number"))
                objStructUpdate.CRNumber = Convert.ToString(.Item("CR_Number"))
                objStructUpdate.UserID = Convert.ToString(.Item("User_ID"))

                objStructUpdate.UpdateIndicatorCode = Convert.ToString(.Item("Update_Indicator_Code"))
                ' As in the other Loads, a NULL or out-of-range Update_Request_Number throws here,
                ' outside the Try, so the exception reaches the caller.
                objStructUpdate.UpdateRequestNumber = Convert.ToInt32(.Item("Update_Request_Number"))
                objStructUpdate.UpdatePermitNumber = Convert.ToString(.Item("Update_Permit_Number"))
                objStructUpdate.ReplacementPermitNumber = Convert.ToString(.Item("Replacement_Permit_Number"))
                objStructUpdate.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    objStructUpdate.CompleteIndicator = False
                Else
                    objStructUpdate.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                objStructUpdate.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    objStructUpdate.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    objStructUpdate.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With

        End If

        omd = Nothing

        Load = objStructUpdate

    End Function

    ''' <summary>
    ''' Reads one row through the caller's SQLite transaction, so it sees that transaction's own
    ''' uncommitted changes, and maps the row exactly as the other Load methods do. The caller keeps
    ''' ownership of the connection and the transaction. A SQLiteException is shown with the
    ''' provider's message and logged but not passed back, and the fresh structure is then returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SQLiteTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As QuareVel.Shared.Structures.structUpdate Implements QuareVel.Shared.Interfaces.IUpdate.Load

        Dim objCommand As New SQLiteCommand
        Dim objDataAdapter As New SQLiteDataAdapter(objCommand)
        Dim omd As New DataSet

        Dim objStructUpdate As New QuareVel.Shared.Structures.structUpdate

        Try
            With objCommand
                ' The connection and transaction both come from tr, so the connection must already
                ' be open. Nothing here opens, closes or disposes it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_UPDATE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            objDataAdapter.Fill(omd)

            objCommand = Nothing

        Catch sqlError As SQLiteException
            MessageBox.Show("Update Information - " & sqlError.Message, _
                    "Update 'Update Information'")


            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex

        End Try

        ' The row mapping is identical to the other three Load methods. The fresh structure comes
        ' back unchanged when no row matched or when the read failed.
        If omd.Tables.Count > 0 AndAlso omd.Tables(0).Rows.Count > 0 Then

            With omd.Tables(0).Rows(0)
                objStructUpdate.JobNumber = Convert.ToString(.Item("Job_Number"))
                objStructUpdate.CRNumber = Convert.ToString(.Item("CR_Number"))
                objStructUpdate.UserID = Convert.ToString(.Item("User_ID"))

                objStructUpdate.UpdateIndicatorCode = Convert.ToString(.Item("Update_Indicator_Code"))
                objStructUpdate.UpdateRequestNumber = Convert.ToInt32(.Item("Update_Request_Number"))
                objStructUpdate.UpdatePermitNumber = Convert.ToString(.Item("Update_Permit_Number"))
                objStructUpdate.ReplacementPermitNumber = Convert.ToString(.Item("Replacement_Permit_Number"))
                objStructUpdate.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    objStructUpdate.CompleteIndicator = False
                Else
                    objStructUpdate.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                objStructUpdate.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    objStructUpdate.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    objStructUpdate.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With

        End If

        omd = Nothing

        Load = objStructUpdate

    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Always inserts a new row and never updates an existing one, through a connection opened and
    ''' closed here. Saving a key that already exists depends on the table's constraints and is not
    ''' checked in this method.
    ''' </summary>
    Public Overloads Sub Save(ByVal sUpdate As QuareVel.Shared.Structures.structUpdate) Implements QuareVel.Shared.Interfaces.IUpdate.Save

        Dim strDatabaseProvider As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Copying through the setters applies the length checks, but a failure only adds an entry
        ' to the business error collection. The insert below still runs, and any rejected field is
        ' written with the value this instance held before the copy. Call GetBusinessRules or
        ' inspect the error collection to learn whether the copy was complete.
        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Example: this instance last saved job "J1", and the new structure carries an empty
            ' job number. The setter records an error, and the insert below writes "J1" together
            ' with the new CR number and user ID.
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            ' The request number bypasses every check, so whatever Integer the struct holds is
            ' written.
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            ' The replacement permit number is copied after the certificate number. The order is
            ' irrelevant, because each setter checks only its own field.
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' The validating copy above runs before the provider is checked. Even an unrecognised
        ' provider therefore leaves the instance fields and the error collection updated.
        Select Case strDatabaseProvider

            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New MySqlConnection(strConn)
                Dim cm As New MySqlCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' The eleven columns, the eleven ?name placeholders and the eleven
                        ' parameters below must stay in step. A column added or renamed here has
                        ' to change in the placeholder list, in the Add calls and in the other
                        ' five Save statements.
                        .CommandText = "INSERT INTO TTEC_TED_UPDATE ( " & _
                                            "Job_Number, " & _
                                            "CR_Number, " & _
                                            "User_ID, " & _
                                            "Update_Indicator_Code, " & _
                                            "Update_Request_Number, " & _
                                            "Update_Permit_Number, " & _
                                            "Replacement_Permit_Number, " & _
                                            "Complete_Indicator, " & _
                                            "Task_ID, " & _
                                            "Time_Stamp, " & _
                                            "Certificate_Number" & _
                                        ") VALUES (" & _
                                            " ?Job_Number, " & _
                                            " ?CR_Number, " & _
                                            " ?User_ID, " & _
                                            " ?Update_Indicator_Code, " & _
                                            " ?Update_Request_Number, " & _
                                            " ?Update_Permit_Number, " & _
                                            " ?Replacement_Permit_Number, " & _
                                            " ?Complete_Indicator, " & _
                                            " ?Task_ID, " & _
                                            " ?Time_Stamp, " & _
                                            " ?Certificate_Number" & _
                                        ")"

                        ' MySql.Data binds these values to the ?name placeholders by name, so the
                        ' order of the Add calls need not follow the column list.
                        ' Certificate_Number is added before Complete_Indicator here even though
                        ' it is the last column in the statement.
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)


                        .Parameters.Add("?Update_Indicator_Code", Me.UpdateIndicatorCode)
                        .Parameters.Add("?Update_Request_Number", Me.UpdateRequestNumber)
                        .Parameters.Add("?Update_Permit_Number", Me.UpdatePermitNumber)
                        .Parameters.Add("?Replacement_Permit_Number", Me.ReplacementPermitNumber)
                        .Parameters.Add("?Certificate_Number", Me.CertificateNumber)
                        ' The flag is sent as the integer 1 or 0. Load turns the stored value back
                        ' into a Boolean with Convert.ToBoolean and treats NULL as False.
                        If Me.CompleteIndicator = True Then
                            ' The literal 1 or 0 is boxed as an Integer, so the provider sends a
                            ' number and not a Boolean.
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' Time_Stamp is always the local time at the moment of the insert. The
                        ' TimeStamp property copied from the struct is not sent to the database.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' If the key already exists and the table enforces it, the resulting
                        ' MySqlException is logged below and Save returns normally without
                        ' inserting a row.
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                ' The SQL Server form of the same insert. Its text differs from the MySQL branch
                ' only in the parameter markers.
                Dim cn As New SqlConnection(strConn)
                Dim cm As New SqlCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_UPDATE ( " & _
                                            "Job_Number, " & _
                                            "CR_Number, " & _
                                            "User_ID, " & _
                                            "Update_Indicator_Code, " & _
                                            "Update_Request_Number, " & _
                                            "Update_Permit_Number, " & _
                                            "Replacement_Permit_Number, " & _
                                            "Complete_Indicator, " & _
                                            "Task_ID, " & _
                                            "Time_Stamp, " & _
                                            "Certificate_Number" & _
                                        ") VALUES (" & _
                                            " @Job_Number, " & _
                                            " @CR_Number, " & _
                                            " @User_ID, " & _
                                            " @Update_Indicator_Code, " & _
                                            " @Update_Request_Number, " & _
                                            " @Update_Permit_Number, " & _
                                            " @Replacement_Permit_Number, " & _
                                            " @Complete_Indicator, " & _
                                            " @Task_ID, " & _
                                            " @Time_Stamp, " & _
                                            " @Certificate_Number" & _
                                        ")"
                        ' AddWithValue infers each SQL type from the .NET value: the Integer
                        ' request number becomes int, DateTime.Now becomes a datetime and the
                        ' completion flag becomes int. Changing a property's .NET type changes the
                        ' parameter type sent.
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                        .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                        .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                        .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                        .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' If the table rejects a duplicate key, the failure arrives as a
                        ' SqlException, and its error number selects the message shown below.
                        .ExecuteNonQuery()

                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                            "Save 'Update Information'")
                    Else
                        MessageBox.Show("Update Information - " & mstrErrorMessage, _
                            "Save 'Update Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SQLiteConnection(strConn)
                Dim cm As New SQLiteCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' The SQLite insert text is the SQL Server text unchanged, since both
                        ' providers use @name markers.
                        .CommandText = "INSERT INTO TTEC_TED_UPDATE ( " & _
                                            "Job_Number, " & _
                                            "CR_Number, " & _
                                            "User_ID, " & _
                                            "Update_Indicator_Code, " & _
                                            "Update_Request_Number, " & _
                                            "Update_Permit_Number, " & _
                                            "Replacement_Permit_Number, " & _
                                            "Complete_Indicator, " & _
                                            "Task_ID, " & _
                                            "Time_Stamp, " & _
                                            "Certificate_Number" & _
                                        ") VALUES (" & _
                                            " @Job_Number, " & _
                                            " @CR_Number, " & _
                                            " @User_ID, " & _
                                            " @Update_Indicator_Code, " & _
                                            " @Update_Request_Number, " & _
                                            " @Update_Permit_Number, " & _
                                            " @Replacement_Permit_Number, " & _
                                            " @Complete_Indicator, " & _
                                            " @Task_ID, " & _
                                            " @Time_Stamp, " & _
                                            " @Certificate_Number" & _
                                        ")"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                        .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                        .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                        .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                        .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)

                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' A SQLiteException raised here, such as a constraint failure, is shown
                        ' with the provider's message and logged, and Save still returns normally.
                        .ExecuteNonQuery()

                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As SQLiteException
                    MessageBox.Show("Update Information - " & sqlError.Message, _
                               "Save 'Update Information'")


                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case Else
                ' With an unknown provider the values have already been copied into this instance,
                ' but nothing is written and nothing is logged.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Inserts on the caller's MySQL transaction. The row becomes permanent only when the caller
    ''' commits, and the connection stays open for the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As MySqlTransaction, _
                                        ByVal sUpdate As QuareVel.Shared.Structures.structUpdate) Implements QuareVel.Shared.Interfaces.IUpdate.Save

        Dim cm As New MySqlCommand

        ' The copy runs before the Try. Every setter that can fail catches its own exception, so
        ' the copy cannot stop this method.
        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With cm
                ' The connection and transaction come from tr. This method opens, closes and
                ' commits nothing.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_UPDATE ( " & _
                                    "Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Update_Indicator_Code, " & _
                                    "Update_Request_Number, " & _
                                    "Update_Permit_Number, " & _
                                    "Replacement_Permit_Number, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp, " & _
                                    "Certificate_Number" & _
                                ") VALUES (" & _
                                    " ?Job_Number, " & _
                                    " ?CR_Number, " & _
                                    " ?User_ID, " & _
                                    " ?Update_Indicator_Code, " & _
                                    " ?Update_Request_Number, " & _
                                    " ?Update_Permit_Number, " & _
                                    " ?Replacement_Permit_Number, " & _
                                    " ?Complete_Indicator, " & _
                                    " ?Task_ID, " & _
                                    " ?Time_Stamp, " & _
                                    " ?Certificate_Number" & _
                                ")"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Update_Indicator_Code", Me.UpdateIndicatorCode)
                .Parameters.Add("?Update_Request_Number", Me.UpdateRequestNumber)
                .Parameters.Add("?Update_Permit_Number", Me.UpdatePermitNumber)
                .Parameters.Add("?Replacement_Permit_Number", Me.ReplacementPermitNumber)
                .Parameters.Add("?Certificate_Number", Me.CertificateNumber)
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' Time_Stamp is the local time at which this statement runs, not the time the
                ' caller later commits.
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()
            End With
            ' No Close follows, because the connection belongs to the caller's transaction.
            cm = Nothing

        Catch sqlError As MySqlException
            ' A logged MySqlException leaves the caller's transaction open and unaware of the
            ' failed insert. The caller's commit would go ahead without this row.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts on the caller's SQL Server transaction. A SQL error is reported and logged here and
    ''' not passed back, so the caller cannot learn of the failure from this call.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SqlTransaction, _
                                       ByVal sUpdate As QuareVel.Shared.Structures.structUpdate) Implements QuareVel.Shared.Interfaces.IUpdate.Save

        Dim cm As New SqlCommand

        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With cm
                ' Both values come from tr, so this insert is committed or rolled back together
                ' with whatever else the caller ran on that transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_UPDATE ( " & _
                                    "Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Update_Indicator_Code, " & _
                                    "Update_Request_Number, " & _
                                    "Update_Permit_Number, " & _
                                    "Replacement_Permit_Number, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp, " & _
                                    "Certificate_Number" & _
                                ") VALUES (" & _
                                    " @Job_Number, " & _
                                    " @CR_Number, " & _
                                    " @User_ID, " & _
                                    " @Update_Indicator_Code, " & _
                                    " @Update_Request_Number, " & _
                                    " @Update_Permit_Number, " & _
                                    " @Replacement_Permit_Number, " & _
                                    " @Complete_Indicator, " & _
                                    " @Task_ID, " & _
                                    " @Time_Stamp, " & _
                                    " @Certificate_Number" & _
                                ")"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .ExecuteNonQuery()

            End With
            cm = Nothing

        Catch sqlError As SqlException

            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                                        "Save 'Update Information'")
            Else
                MessageBox.Show("Update Information - " & mstrErrorMessage, _
                                        "Save 'Update Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts on the caller's SQLite transaction. The caller commits or rolls back, and a
    ''' SQLiteException is reported and logged here and not passed back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SQLiteTransaction, _
                                        ByVal sUpdate As QuareVel.Shared.Structures.structUpdate) Implements QuareVel.Shared.Interfaces.IUpdate.Save

        Dim cm As New SQLiteCommand

        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID


            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With cm
                ' The caller's transaction supplies the connection, which must already be open.
                ' Nothing here disposes it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_UPDATE ( " & _
                                    "Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Update_Indicator_Code, " & _
                                    "Update_Request_Number, " & _
                                    "Update_Permit_Number, " & _
                                    "Replacement_Permit_Number, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp, " & _
                                    "Certificate_Number" & _
                                ") VALUES (" & _
                                    " @Job_Number, " & _
                                    " @CR_Number, " & _
                                    " @User_ID, " & _
                                    " @Update_Indicator_Code, " & _
                                    " @Update_Request_Number, " & _
                                    " @Update_Permit_Number, " & _
                                    " @Replacement_Permit_Number, " & _
                                    " @Complete_Indicator, " & _
                                    " @Task_ID, " & _
                                    " @Time_Stamp, " & _
                                    " @Certificate_Number" & _
                                ")"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)

                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                ' Within the caller's transaction, the new row is visible to later statements on
                ' the same connection before commit, such as the SQLite transaction Load.
                .ExecuteNonQuery()

            End With
            cm = Nothing

        Catch sqlError As SQLiteException
            MessageBox.Show("Update Information - " & sqlError.Message, _
                       "Save 'Update Information'")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " Update "

    ''' <summary>
    ''' Updates the row whose key is given by the three ByRef arguments, not by the key fields
    ''' inside sUpdate. The SET clause leaves Job_Number, CR_Number and User_ID untouched, so this
    ''' method cannot change a row's key. The ByRef arguments are never assigned here, so the
    ''' caller's variables come back unchanged. When no row matches, nothing is written and no error
    ''' is raised, because the affected-row count is not checked.
    ''' </summary>
    Public Overloads Sub Update(ByVal sUpdate As QuareVel.Shared.Structures.structUpdate, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Update

        Dim strDatabaseProvider As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' The struct is copied through the property setters so each field passes the same checks
        ' as a direct assignment. A failing setter records the problem in the business error
        ' collection and does not stop the update. The rejected field keeps whatever value this
        ' instance held before, and that value is what gets written.
        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' The key properties are copied and validated even though the UPDATE below never binds
            ' them. An empty key in the structure therefore adds an error entry but does not
            ' change which row is updated.
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' As in Save, the copy above has already changed the instance fields before an unknown
        ' provider is detected.
        Select Case strDatabaseProvider

            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New MySqlConnection(strConn)
                Dim cm As New MySqlCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' Eight columns are set and three keys filter the row, eleven placeholders
                        ' in all. Each needs a matching parameter below, and the same text must be
                        ' kept in step across all six Update statements.
                        .CommandText = "UPDATE TTEC_TED_UPDATE SET " & _
                                                        "Update_Indicator_Code = ?Update_Indicator_Code, " & _
                                                        "Update_Request_Number = ?Update_Request_Number, " & _
                                                        "Update_Permit_Number = ?Update_Permit_Number, " & _
                                                        "Replacement_Permit_Number = ?Replacement_Permit_Number, " & _
                                                        "Complete_Indicator = ?Complete_Indicator, " & _
                                                        "Task_ID = ?Task_ID, " & _
                                                        "Time_Stamp = ?Time_Stamp, " & _
                                                        "Certificate_Number = ?Certificate_Number " & _
                                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"


                        .Parameters.Add("?Update_Indicator_Code", Me.UpdateIndicatorCode)
                        .Parameters.Add("?Update_Request_Number", Me.UpdateRequestNumber)
                        .Parameters.Add("?Update_Permit_Number", Me.UpdatePermitNumber)
                        .Parameters.Add("?Replacement_Permit_Number", Me.ReplacementPermitNumber)
                        .Parameters.Add("?Certificate_Number", Me.CertificateNumber)
                        If Me.CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' Time_Stamp is reset to the local clock on every update, so after an
                        ' update it records the last write rather than the time the row was first
                        ' inserted.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        ' The WHERE keys come from the method arguments. The key properties copied
                        ' from sUpdate above play no part in this statement, so a struct whose key
                        ' differs from the arguments still updates the row named by the arguments.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SqlConnection(strConn)
                Dim cm As New SqlCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' The SQL Server form of the same statement. SqlClient also binds by name,
                        ' so the parameter order below need not follow the SET list.
                        .CommandText = "UPDATE TTEC_TED_UPDATE SET " & _
                                            "Update_Indicator_Code = @Update_Indicator_Code, " & _
                                            "Update_Request_Number = @Update_Request_Number, " & _
                                            "Update_Permit_Number = @Update_Permit_Number, " & _
                                            "Replacement_Permit_Number = @Replacement_Permit_Number, " & _
                                            "Complete_Indicator = @Complete_Indicator, " & _
                                            "Task_ID = @Task_ID, " & _
                                            "Time_Stamp = @Time_Stamp, " & _
                                            "Certificate_Number = @Certificate_Number " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                        .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                        .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                        .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                        .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' The WHERE values again come from the ByRef arguments, and AddWithValue
                        ' reads them once, when they are bound.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                                       "Update 'Update Information'")
                    Else
                        MessageBox.Show("Update Information - " & mstrErrorMessage, _
                                "Update 'Update Information'")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseProvider, "")

                Dim cn As New SQLiteConnection(strConn)
                Dim cm As New SQLiteCommand

                Try
                    cn.Open()

                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_UPDATE SET " & _
                                             "Update_Indicator_Code = @Update_Indicator_Code, " & _
                                             "Update_Request_Number = @Update_Request_Number, " & _
                                             "Update_Permit_Number = @Update_Permit_Number, " & _
                                             "Replacement_Permit_Number = @Replacement_Permit_Number, " & _
                                             "Complete_Indicator = @Complete_Indicator, " & _
                                             "Task_ID = @Task_ID, " & _
                                             "Time_Stamp = @Time_Stamp, " & _
                                             "Certificate_Number = @Certificate_Number " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                        .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                        .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                        .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                        .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' A SQLiteException raised here is shown and logged, and Update returns
                        ' normally.
                        .ExecuteNonQuery()

                    End With
                    cm = Nothing
                    cn.Close()

                Catch sqlError As SQLiteException
                    MessageBox.Show("Update Information - " & sqlError.Message, _
                                   "Update 'Update Information'")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlError)

                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try

            Case Else
                ' An unknown provider writes nothing, and this configuration message is the only
                ' thing the user sees.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Updates through the caller's MySQL transaction with the same key rules as the
    ''' connection-owning Update. The ByRef key arguments select the row and are never changed here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySqlTransaction, _
                                            ByVal sUpdate As QuareVel.Shared.Structures.structUpdate, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Update

        Dim cm As New MySqlCommand

        ' Copying first means the instance keeps the structure's values even when the statement
        ' below fails.
        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With cm
                ' The statement joins the caller's MySQL transaction, so a later rollback by the
                ' caller also undoes this update.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_UPDATE SET " & _
                                                        "Update_Indicator_Code = ?Update_Indicator_Code, " & _
                                                        "Update_Request_Number = ?Update_Request_Number, " & _
                                                        "Update_Permit_Number = ?Update_Permit_Number, " & _
                                                        "Replacement_Permit_Number = ?Replacement_Permit_Number, " & _
                                                        "Complete_Indicator = ?Complete_Indicator, " & _
                                                        "Task_ID = ?Task_ID, " & _
                                                        "Time_Stamp = ?Time_Stamp, " & _
                                                        "Certificate_Number = ?Certificate_Number " & _
                                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"


                .Parameters.Add("?Update_Indicator_Code", Me.UpdateIndicatorCode)
                .Parameters.Add("?Update_Request_Number", Me.UpdateRequestNumber)
                .Parameters.Add("?Update_Permit_Number", Me.UpdatePermitNumber)
                .Parameters.Add("?Replacement_Permit_Number", Me.ReplacementPermitNumber)
                .Parameters.Add("?Certificate_Number", Me.CertificateNumber)
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                .Parameters.Add("?Time_Stamp", DateTime.Now)

                ' The key values are bound last, from the ByRef arguments, and MySql.Data matches
                ' them to the WHERE markers by name.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            ' There is no Close and no commit here; the caller decides whether this change is
            ' kept.
            cm = Nothing

        Catch sqlError As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Updates through the caller's SQL Server transaction. The row is chosen by the key arguments,
    ''' and a SQL error is reported and logged here and not passed back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlTransaction, _
                                            ByVal sUpdate As QuareVel.Shared.Structures.structUpdate, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Update

        Dim cm As New SqlCommand

        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With cm
                ' The caller's connection is used as is, so this update commits or rolls back
                ' together with the rest of the caller's work on tr.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_UPDATE SET " & _
                                                        "Update_Indicator_Code = @Update_Indicator_Code, " & _
                                                        "Update_Request_Number = @Update_Request_Number, " & _
                                                        "Update_Permit_Number = @Update_Permit_Number, " & _
                                                        "Replacement_Permit_Number = @Replacement_Permit_Number, " & _
                                                        "Complete_Indicator = @Complete_Indicator, " & _
                                                        "Task_ID = @Task_ID, " & _
                                                        "Time_Stamp = @Time_Stamp, " & _
                                                        "Certificate_Number = @Certificate_Number " & _
                                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"


                .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cm = Nothing

        Catch sqlError As SqlException

            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Update Information - Database SQL General Error.  Error has been logged.", _
                                   "Update 'Update Information'")
            Else
                MessageBox.Show("Update Information - " & mstrErrorMessage, _
                        "Update 'Update Information'")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Updates through the caller's SQLite transaction. The row is chosen by the key arguments, and
    ''' a SQLiteException is reported and logged here and not passed back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, _
                                            ByVal sUpdate As QuareVel.Shared.Structures.structUpdate, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IUpdate.Update

        Dim cm As New SQLiteCommand

        With sUpdate
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            Me.UserID = .UserID

            Me.UpdateIndicatorCode = .UpdateIndicatorCode
            Me.UpdateRequestNumber = .UpdateRequestNumber
            Me.UpdatePermitNumber = .UpdatePermitNumber
            Me.CertificateNumber = .CertificateNumber
            Me.ReplacementPermitNumber = .ReplacementPermitNumber
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        Try
            With cm
                ' The caller's transaction supplies the open connection, and nothing here closes
                ' or disposes it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_UPDATE SET " & _
                                                        "Update_Indicator_Code = @Update_Indicator_Code, " & _
                                                        "Update_Request_Number = @Update_Request_Number, " & _
                                                        "Update_Permit_Number = @Update_Permit_Number, " & _
                                                        "Replacement_Permit_Number = @Replacement_Permit_Number, " & _
                                                        "Complete_Indicator = @Complete_Indicator, " & _
                                                        "Task_ID = @Task_ID, " & _
                                                        "Time_Stamp = @Time_Stamp, " & _
                                                        "Certificate_Number = @Certificate_Number " & _
                                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"


                .Parameters.AddWithValue("@Update_Indicator_Code", Me.UpdateIndicatorCode)
                .Parameters.AddWithValue("@Update_Request_Number", Me.UpdateRequestNumber)
                .Parameters.AddWithValue("@Update_Permit_Number", Me.UpdatePermitNumber)
                .Parameters.AddWithValue("@Replacement_Permit_Number", Me.ReplacementPermitNumber)
                .Parameters.AddWithValue("@Certificate_Number", Me.CertificateNumber)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' The affected-row count is ignored. An update whose keys match no row leaves the
                ' caller's transaction in the same state as a successful one.
                .ExecuteNonQuery()
            End With
            cm = Nothing

        Catch sqlError As SQLiteException
            ' This modal message box waits for the user while the caller's transaction is still
            ' open.
            MessageBox.Show("Update Information - " & sqlError.Message, _
                       "Update 'Update Information'")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#End Region

End Class
