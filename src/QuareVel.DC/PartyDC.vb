' Reads and writes rows of the TTEC_TED_PARTY table, where a party is addressed by job number, CR
' number, user ID and type, against MySQL, SQL Server or SQLite according to the string
' getDatabaseType returns. Each operation has one form that opens, uses and closes its own
' connection and three forms that run a single command on the connection of a caller's MySQL, SQL
' Server or SQLite transaction, leaving commit and rollback to that caller. Writes first copy a
' structParty into the validated properties, so length rules are checked on the way in and
' failures are collected rather than thrown; reads turn the first matching row back into a
' structParty or hand back the raw DataSet. Database errors are always logged; the self-contained
' forms and the transactional reads then return normally, while the transactional Delete,
' DeleteRecords, Save and Update rethrow them.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports TradEConnectShared.Errors

''' <summary>
''' The private fields act as a staging area for the party being written: Save and Update push every
''' value of the incoming structParty through the property setters, then bind the properties, not
''' the structure, as command parameters. Because the class inherits MarshalByRefObject, a remote
''' caller works through a proxy and the staging fields, message boxes and database calls all live
''' on the side that hosts the object. Values staged by one call stay on the instance until the next
''' Save or Update replaces them.
''' </summary>
Public Class PartyDC
    Inherits MarshalByRefObject 'Allow Remoting
    Implements IParty

    ''' <summary>
    ''' Scratch text for SQL Server failures: each SQL Server catch clears it, fills it from
    ''' GetXMLMessage using the exception's error number, and shows it if non-blank, otherwise a
    ''' general message. It is not read anywhere else, so its value between calls carries no
    ''' meaning.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Receives one entry per failed property assignment, keyed by a readable field label and
    ''' holding the exception message. The shown code only adds to it and never clears it, so
    ''' entries from earlier Save or Update calls on the same instance remain alongside new ones.
    ''' </summary>
    Private mobjBusErr As New Errors.BusinessErrors
    Private mobjVal As Validate.Validation

    ''' <summary>
    ''' Backing store for the properties below. Each holds the last value that passed its setter's
    ''' checks; a rejected assignment leaves the previous value in place, which on a fresh instance
    ''' is Nothing, and that is the value Save and Update then bind.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrType As String
    Private mstrShortCode As String
    Private mstrICNumber As String
    Private mstrName1 As String
    Private mstrName2 As String
    Private mstrName3 As String
    Private mstrTelephoneNumber As String
    Private mstrPartyCRNumber As String
    Private mstrPartyName1 As String
    Private mstrPartyName2 As String
    Private mstrPartyName3 As String
    Private mstrPartyAddress1 As String
    Private mstrPartyAddress2 As String
    Private mstrPartyAddress3 As String

    ''' <summary>
    ''' Address fields, bounded like the rest: CityName, CountrySubentity 35 characters,
    ''' CountrySubentityCode and PostalZone 9, CountryCode 3.
    ''' </summary>
    Private mstrCityName As String
    Private mstrCountrySubentityCode As String
    Private mstrCountrySubentity As String
    Private mstrPostalZone As String
    Private mstrCountryCode As String

    ''' <summary>
    ''' Persisted as integer 1 or 0 rather than as a Boolean, and read back through
    ''' Convert.ToBoolean in Load.
    ''' </summary>
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    ''' <summary>
    ''' Filled from the structure by Save and Update, but every insert and update writes
    ''' DateTime.Now to Time_Stamp instead of this value.
    ''' </summary>
    Private mdteTimeStamp As DateTime

#Region "Properties"

    ''' <summary>
    ''' Every string setter follows the same pattern: checks raise exceptions that the setter itself
    ''' catches, so an invalid value never escapes to the caller but turns into an entry in
    ''' mobjBusErr and is not stored.
    ''' </summary>
    Public Property JobNumber() As String Implements Interfaces.IParty.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            '//Rule : It can not be NULL
            '// Max Size : 12
            Try
                ' The Nothing test comes first so that Value.Length is never evaluated on a null
                ' reference; the key fields JobNumber, CRNumber and UserID are the only ones that
                ' reject Nothing and the empty string.
                If Value Is Nothing Then Throw New ArgumentNullException("Job Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                ' A value of exactly 12 characters is stored; with 13 characters
                ' MaximumLengthException(12) is raised, the catch records it under "Job Number",
                ' and mstrJobNumber keeps whatever it held before.
                If Value.Length > 12 Then Throw New MaximumLengthException(12)
                mstrJobNumber = Value
            Catch ex As Exception
                ' Catches the three deliberate exceptions and anything else alike; the setter then
                ' returns normally, so Save and Update go on with the unchanged field value.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same three rules as JobNumber with a 20-character ceiling: Nothing and "" are rejected, 1 to
    ''' 20 characters are accepted, 21 or more are recorded under "CR Number".
    ''' </summary>
    Public Property CRNumber() As String Implements Interfaces.IParty.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            '//Rule : It can not be NULL
            '// Max Size : 20
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("CR Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 20 Then Throw New MaximumLengthException(20)
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same rules with an 18-character ceiling; the error label recorded is "User ID".
    ''' </summary>
    Public Property UserID() As String Implements Interfaces.IParty.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            '//Rule : It can not be NULL
            '// Max Size : 18
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("User ID")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 18 Then Throw New MaximumLengthException(18)
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike the key setters there is no Nothing or empty check: "" is accepted, and Nothing makes
    ''' Value.Length throw a NullReferenceException whose message is recorded under "Type" while
    ''' mstrType stays unchanged.
    ''' </summary>
    Public Property Type() As String Implements Interfaces.IParty.Type
        Get
            Return mstrType
        End Get
        Set(ByVal Value As String)
            '// Max Size : 2
            Try
                ' Two characters at most: "AB" is stored, "ABC" is rejected and logged as a
                ' business error.
                If Value.Length > 2 Then Throw New MaximumLengthException(2)
                mstrType = Value
            Catch ex As Exception
                mobjBusErr.Add("Type", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Optional field: the empty string passes, Nothing is recorded as an error through the
    ''' NullReferenceException from Value.Length, and anything over 20 characters is rejected.
    ''' </summary>
    Public Property ShortCode() As String Implements Interfaces.IParty.ShortCode
        Get
            Return mstrShortCode
        End Get
        Set(ByVal Value As String)
            '// Max Size : 20
            Try
                If Value.Length > 20 Then Throw New MaximumLengthException(20)
                mstrShortCode = Value
            Catch ex As Exception
                mobjBusErr.Add("ShortCode", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Limit of 17 characters, the same as PartyCRNumber; no Nothing or empty check.
    ''' </summary>
    Public Property ICNumber() As String Implements Interfaces.IParty.ICNumber
        Get
            Return mstrICNumber
        End Get
        Set(ByVal Value As String)
            '// Max Size : 17
            Try
                If Value.Length > 17 Then Throw New MaximumLengthException(17)
                mstrICNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("IC Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Name1 allows 100 characters while Name2 and Name3 allow 35, so a 50-character name is valid
    ''' here but would be rejected as a second or third name line.
    ''' </summary>
    Public Property Name1() As String Implements Interfaces.IParty.Name1
        Get
            Return mstrName1
        End Get
        Set(ByVal Value As String)
            '// Max Size : 100
            Try
                If Value.Length > 100 Then Throw New MaximumLengthException(100)
                mstrName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Name 1", ex.Message)
            End Try
        End Set

    End Property

    ''' <summary>
    ''' 35-character limit; a rejected value leaves the earlier Name2 in place, recorded under "Name
    ''' 2".
    ''' </summary>
    Public Property Name2() As String Implements Interfaces.IParty.Name2
        Get
            Return mstrName2
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Name 2", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 35-character limit, recorded under "Name 3" when exceeded.
    ''' </summary>
    Public Property Name3() As String Implements Interfaces.IParty.Name3
        Get
            Return mstrName3
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Name 3", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Limit of 25 characters; the value is treated purely as text, with no format check on digits
    ''' or separators.
    ''' </summary>
    Public Property TelephoneNumber() As String Implements Interfaces.IParty.TelephoneNumber
        Get
            Return mstrTelephoneNumber
        End Get
        Set(ByVal Value As String)
            '// Max Size : 25
            Try
                If Value.Length > 25 Then Throw New MaximumLengthException(25)
                mstrTelephoneNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Telephone Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 17 characters, three fewer than CRNumber's 20, so a 20-character CR number that passes
    ''' CRNumber would be rejected here.
    ''' </summary>
    Public Property PartyCRNumber() As String Implements Interfaces.IParty.PartyCRNumber
        Get
            Return mstrPartyCRNumber
        End Get
        Set(ByVal Value As String)
            '// Max Size : 17
            Try
                If Value.Length > 17 Then Throw New MaximumLengthException(17)
                mstrPartyCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Party CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' PartyName1 and PartyName2 allow 50 characters, PartyName3 only 35.
    ''' </summary>
    Public Property PartyName1() As String Implements Interfaces.IParty.PartyName1
        Get
            Return mstrPartyName1
        End Get
        Set(ByVal Value As String)
            '// Max Size : 50
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)
                mstrPartyName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Party Name 1", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 50-character limit, recorded under "Party Name 2" when exceeded.
    ''' </summary>
    Public Property PartyName2() As String Implements Interfaces.IParty.PartyName2
        Get
            Return mstrPartyName2
        End Get
        Set(ByVal Value As String)
            '// Max Size : 50
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)
                mstrPartyName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Party Name 2", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only 35 characters, unlike the 50 of the first two party name lines; a 40-character third
    ''' line is recorded as an error and not stored.
    ''' </summary>
    Public Property PartyName3() As String Implements Interfaces.IParty.PartyName3
        Get
            Return mstrPartyName3
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrPartyName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Party Name 3", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Each of the three address lines is capped at 35 characters.
    ''' </summary>
    Public Property PartyAddress1() As String Implements Interfaces.IParty.PartyAddress1
        Get
            Return mstrPartyAddress1
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrPartyAddress1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Party Address 1", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 35-character limit; errors recorded under "Party Address 2".
    ''' </summary>
    Public Property PartyAddress2() As String Implements Interfaces.IParty.PartyAddress2
        Get
            Return mstrPartyAddress2
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrPartyAddress2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Party Address 2", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 35-character limit; errors recorded under "Party Address 3".
    ''' </summary>
    Public Property PartyAddress3() As String Implements Interfaces.IParty.PartyAddress3
        Get
            Return mstrPartyAddress3
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrPartyAddress3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Party Address 3", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 35-character limit, recorded under "City Name".
    ''' </summary>
    Public Property CityName() As String Implements Interfaces.IParty.CityName
        Get
            Return mstrCityName
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrCityName = Value
            Catch ex As Exception
                mobjBusErr.Add("City Name", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 9 characters at most, the same bound as PostalZone.
    ''' </summary>
    Public Property CountrySubentityCode() As String Implements Interfaces.IParty.CountrySubentityCode
        Get
            Return mstrCountrySubentityCode
        End Get
        Set(ByVal Value As String)
            '// Max Size : 9
            Try
                If Value.Length > 9 Then Throw New MaximumLengthException(9)
                mstrCountrySubentityCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Country Subentity Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 35-character limit; the descriptive counterpart of CountrySubentityCode, which is held
    ''' separately with its own 9-character bound.
    ''' </summary>
    Public Property CountrySubentity() As String Implements Interfaces.IParty.CountrySubentity
        Get
            Return mstrCountrySubentity
        End Get
        Set(ByVal Value As String)
            '// Max Size : 35
            Try
                If Value.Length > 35 Then Throw New MaximumLengthException(35)
                mstrCountrySubentity = Value
            Catch ex As Exception
                mobjBusErr.Add("Country Subentity", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' 9 characters at most; no format check beyond length.
    ''' </summary>
    Public Property PostalZone() As String Implements Interfaces.IParty.PostalZone
        Get
            Return mstrPostalZone
        End Get
        Set(ByVal Value As String)
            '// Max Size : 9
            Try
                If Value.Length > 9 Then Throw New MaximumLengthException(9)
                mstrPostalZone = Value
            Catch ex As Exception
                mobjBusErr.Add("Postal Zone", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 3 characters; "ABCD" would be recorded as an error and the previous code kept.
    ''' </summary>
    Public Property CountryCode() As String Implements Interfaces.IParty.CountryCode
        Get
            Return mstrCountryCode
        End Get
        Set(ByVal Value As String)
            '// Max Size : 3
            Try
                If Value.Length > 3 Then Throw New MaximumLengthException(3)
                mstrCountryCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Country Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No validation: any Boolean is stored as given.
    ''' </summary>
    Public Property CompleteIndicator As Boolean Implements Interfaces.IParty.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' At most 10 characters; Nothing is recorded as an error through the Length call, "" is
    ''' accepted.
    ''' </summary>
    Public Property TaskID() As String Implements Interfaces.IParty.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            '// Max Size : 10
            Try
                If Value.Length > 10 Then Throw New MaximumLengthException(10)
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No validation; the stored value is not what the write commands put into Time_Stamp.
    ''' </summary>
    Public Property TimeStamp() As DateTime Implements Interfaces.IParty.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Delegates entirely to the shared Validation.GetBusinessRules, passing this instance; which
    ''' rules are checked and what the returned collection holds is decided there, not here.
    ''' </summary>
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements Interfaces.IParty.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every party row for one CR number and user, across all jobs and types, as a DataSet;
    ''' unlike Load it does not narrow to a single row or map columns.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        Dim strConnString As String
        ' Read on each call, before any connection exists; its value alone chooses which provider
        ' branch below runs.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' Created before the Select so that every path, including a failed query or an unknown
        ' database type, returns a DataSet, possibly holding no tables.
        Dim ds As New DataSet

        ' The string must equal one of these three labels; anything else falls through to Case
        ' Else.
        Select Case strDatabaseType
            Case "MySQL"
                ' The connection string is looked up per database type with an empty second
                ' argument; an exception here is outside the Try and reaches the caller directly.
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                ' The adapter holds a reference to the command, so it uses whatever text,
                ' connection and parameters the command has when Fill runs below.
                Dim daAdapter As New MySqlDataAdapter(clsCmd)
                Try
                    ' Opening inside the Try means a failure to connect is handled by the same
                    ' MySqlException catch as a failed query.
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        ' Two minutes, longer than the provider default, for this self-contained
                        ' query.
                        .CommandTimeout = 120
                        ' MySQL placeholders use the ?name form; both conditions must match, so a
                        ' row for the same CR number under another user is excluded.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' Values are bound by name, so the order of these Add calls does not have
                        ' to follow the order of the placeholders in the text.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' The connection is already open, so Fill leaves it open; the result lands in
                    ' a table named "Table", with no rows when nothing matches.
                    daAdapter.Fill(ds)

                    ' Closed here on success and again in Finally; closing a connection that is
                    ' already closed raises no error, so the double close is harmless.
                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    ' The MySQL branch shows no message box: the error is logged, the method
                    ' continues, and the caller receives a DataSet without tables.
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.                    
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    ' Runs on every exit from the Try, including when a non-MySQL exception is
                    ' rethrown, so the connection is never left open by this method.
                    clsConn.Close()
                End Try

            ' SQL Server branch: same query with @name parameters and the SqlClient classes.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Dim daAdapter As New SqlClient.SqlDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so this query does not
                        ' wait on writers and may return rows other transactions have not yet
                        ' committed.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue takes the parameter type from the .NET value, here strings.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    ' Cleared first, then filled with the text GetXMLMessage finds for the
                    ' server's error number, given as a string (for example "2627").
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' A blank lookup result means no mapped text exists for that error number,
                        ' so a general message is shown instead; MessageBox.Show is modal and
                        ' blocks this call until the user dismisses it.
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Load Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Load Party")
                    End If
                    ' Users in the built-in Administrators role get an extra log through
                    ' LogNoPrompt; the ErrorDatabase log below runs for every user.
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.                
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQLite branch: @name parameters with the System.Data.SQLite classes and no locking
            ' hint.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Dim daAdapter As New SQLiteDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch sqliteExcept As SQLiteException
                    ' SQLite failures show the provider's own message text, with no lookup by
                    ' error number.
                    MessageBox.Show("Party - " & sqliteExcept.Message, "Load Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    'Log all error messages.                    
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' No database access happens at all; the message box is the only effect and the empty
            ' DataSet is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Callers must check Tables.Count before reading Tables(0), because every failure path
        ' returns a DataSet with no tables.
        Return ds

    End Function

#Region "MySQLTransaction"

    ''' <summary>
    ''' Removes the rows matching all four key values on a connection of its own; a database error
    ''' is shown (SQL Server, SQLite) or only logged (MySQL), and the caller gets no sign that the
    ''' delete failed.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) Implements Interfaces.IParty.Delete

        Dim strConnString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' All four columns must match, so a row with the same job, CR number and
                        ' user but another Type is left in place; DeleteRecords drops the Type
                        ' condition.
                        .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Type = ?Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Type", strType)
                        ' The affected-row count is discarded, so deleting a key that matches no
                        ' row is indistinguishable from a successful delete.
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQL Server branch of the four-part delete; failures are shown with the message
            ' looked up by error number.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same four-part condition as the MySQL branch, written with @ parameters.
                        .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Type", strType)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Looks up display text for the SQL Server error number; the result decides
                    ' between the two message boxes below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Delete Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Delete Party")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQLite branch of the four-part delete, with the provider message shown directly on
            ' failure.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Four-part condition identical to the other branches.
                        .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Type", strType)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch sqliteExcept As SQLiteException
                    ' The SQLite message is shown before logging, so the log entry is written only
                    ' after the user closes the box.
                    MessageBox.Show("Party - " & sqliteExcept.Message, "Delete Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' An unrecognised database type deletes nothing and only shows the configuration
            ' message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Runs inside the caller's MySQL transaction: it opens and closes nothing, sets no command
    ''' timeout (so the provider default applies instead of 120 seconds), and the delete only
    ''' becomes permanent when the caller commits tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) Implements IParty.Delete
        Dim clsCmd As New MySqlCommand
        Try

            With clsCmd
                ' Requires tr to be live: a committed or rolled-back transaction no longer has a
                ' connection, and the command would then fail when executed.
                .Connection = tr.Connection
                ' Enlists the command in tr, so the delete is undone if the caller rolls back.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Type = ?Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Type", strType)
                ' As in the self-contained form, a key matching no row removes nothing and raises
                ' no error.
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As MySqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' The bare Throw passes the original MySqlException up unchanged after logging, so the
            ' caller's error handling sees the database failure.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLTransaction"

    ''' <summary>
    ''' SQL Server form bound to the caller's transaction; like the MySQL form it leaves the
    ''' connection as it found it and uses the default command timeout.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) Implements IParty.Delete
        Dim clsCmd As New SqlCommand
        Try

            With clsCmd
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set to it, so this assignment is
                ' required, not optional.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Type", strType)
                ' Executes within tr; the deleted rows stay locked by that transaction until the
                ' caller commits or rolls back.
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As SqlClient.SqlException
            ' The error is reported, logged and rethrown, so the caller can roll back tr.
            mstrErrorMessage = ""
            ' Message text is chosen by SQL Server error number, as in the self-contained form.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Delete Party")
            Else
                MessageBox.Show("Party - " & mstrErrorMessage, "Delete Party")
            End If
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' Rethrown after the message and the logging, so the caller sees the failure even
            ' though the user has already been told about it.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLiteTransaction"

    ''' <summary>
    ''' SQLite form on the caller's transaction; same four-part key, no connection handling and no
    ''' timeout setting.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) Implements IParty.Delete
        Dim clsCmd As New SQLiteCommand
        Try

            With clsCmd
                .Connection = tr.Connection
                ' Attaches the command to tr so the delete shares its fate with the caller's other
                ' statements.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Type", strType)
                ' A non-matching key deletes nothing without raising an error.
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch sqliteExcept As SQLiteException
            ' The error is shown, logged and rethrown, so the caller can roll back tr.
            MessageBox.Show("Party - " & sqliteExcept.Message, "Delete Party")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
            ' Rethrows the same SQLiteException after it has been shown and logged.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Removes every Type for one job, CR number and user: with rows of Type "01" and "02" under
    ''' job J1, both disappear, whereas Delete with Type "01" would keep the "02" row.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements Interfaces.IParty.DeleteRecords

        Dim strConnString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Three-part condition only; the Type column is deliberately absent from
                        ' the WHERE clause.
                        .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Returns normally whether zero, one or many rows were removed.
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQL Server branch of the three-part delete.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same three-part condition with @ parameters.
                        .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The error number selects the message text; a blank result leads to the
                    ' general message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Delete Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Delete Party")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQLite branch of the three-part delete.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Three-part condition, matching the other branches.
                        .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch sqliteExcept As SQLiteException
                    ' Shows the provider's own message text before logging.
                    MessageBox.Show("Party - " & sqliteExcept.Message, "Delete Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' An unknown database type removes nothing and only shows the configuration message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#Region "MySQLTransaction"

    ''' <summary>
    ''' Transactional form of the three-part delete for MySQL; it depends on tr for the connection
    ''' and leaves commit or rollback to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IParty.DeleteRecords
        Dim clsCmd As New MySqlCommand
        Try

            With clsCmd
                ' tr.Connection must still be open; no Open or Close is done here.
                .Connection = tr.Connection
                .Transaction = tr
                ' Same three-part condition as the self-contained form, so all Types for the job
                ' go at once.
                .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As MySqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' Rethrows after logging so the caller's transaction handling sees the failure.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLTransaction"

    ''' <summary>
    ''' SQL Server transactional three-part delete; unlike the SQL Server transactional Delete, its
    ''' catch shows no message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IParty.DeleteRecords
        Dim clsCmd As New SqlCommand
        Try

            With clsCmd
                .Connection = tr.Connection
                ' Mandatory for SqlClient when the connection has a pending transaction.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As SqlClient.SqlException
            ' The error is logged and rethrown; the caller shows it and rolls back tr.
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' The original SqlException continues to the caller unchanged.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLiteTransaction"

    ''' <summary>
    ''' SQLite transactional three-part delete; its catch logs and rethrows without a message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IParty.DeleteRecords
        Dim clsCmd As New SQLiteCommand
        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the delete in tr so a rollback restores the rows.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch sqliteExcept As SQLiteException
            ' The error is logged and rethrown; the caller shows it and rolls back tr.
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
            ' Rethrown after logging, as in the other transactional DeleteRecords forms.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Fetches the row for the full four-part key on its own connection and maps it into a
    ''' structParty; when no row matches or the query fails the caller gets a default structParty,
    ''' so a missing row and a failed read look the same.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) As Structures.structParty Implements Interfaces.IParty.Load

        Dim strConnString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim ds As New DataSet
        ' Returned as is whenever the mapping block below is skipped, so its members keep their
        ' default values.
        Dim sParty As New Structures.structParty

        Select Case strDatabaseType
            Case "MySQL"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                Dim daAdapter As New MySqlDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Four-part key including Type, so at most the rows of one party type come
                        ' back.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Type = ?Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Type", strType)
                    End With

                    ' Fills a table named "Table" on the already-open connection; the mapping
                    ' below reads from it after the connection is closed.
                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQL Server branch of the single-party read.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Dim daAdapter As New SqlDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' NOLOCK lets this read run without waiting on writers, at the cost of
                        ' possibly seeing another transaction's uncommitted row.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Type", strType)
                    End With

                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Text for the message box is chosen by SQL Server error number; a blank
                    ' result gives the general wording.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Load Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Load Party")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQLite branch of the single-party read.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Dim daAdapter As New SQLiteDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same four-part condition as the other branches.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Type", strType)
                    End With

                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLiteExcept As SQLiteException
                    ' Provider message shown directly; afterwards ds has no tables and the default
                    ' structParty is returned.
                    MessageBox.Show("Party - " & SQLiteExcept.Message, "Load Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLiteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' No query runs, so the guard below finds no tables and the empty structure is
            ' returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Guards both failure shapes: no table at all (error or unknown database type) and a table
        ' with zero rows (no matching key).
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row is used; with no ORDER BY, if several rows shared the key, which
            ' one is taken is up to the database.
            With ds.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into the empty string, so every text
                ' member comes back as "" rather than Nothing when the column is null.
                sParty.JobNumber = Convert.ToString(.Item("Job_Number"))
                sParty.CRNumber = Convert.ToString(.Item("CR_Number"))
                sParty.UserID = Convert.ToString(.Item("User_ID"))
                sParty.Type = Convert.ToString(.Item("Type"))
                sParty.ShortCode = Convert.ToString(.Item("Short_Code"))
                sParty.ICNumber = Convert.ToString(.Item("IC_Number"))
                sParty.Name1 = Convert.ToString(.Item("Name_1"))
                sParty.Name2 = Convert.ToString(.Item("Name_2"))
                sParty.Name3 = Convert.ToString(.Item("Name_3"))
                sParty.TelephoneNumber = Convert.ToString(.Item("Telephone_Number"))
                sParty.PartyCRNumber = Convert.ToString(.Item("Party_CR_Number"))
                sParty.PartyName1 = Convert.ToString(.Item("Party_Name_1"))
                sParty.PartyName2 = Convert.ToString(.Item("Party_Name_2"))
                sParty.PartyName3 = Convert.ToString(.Item("Party_Name_3"))
                sParty.PartyAddress1 = Convert.ToString(.Item("Party_Address_1"))
                sParty.PartyAddress2 = Convert.ToString(.Item("Party_Address_2"))
                sParty.PartyAddress3 = Convert.ToString(.Item("Party_Address_3"))


                ' Address columns are mapped the same way; a null city or postal zone becomes "".
                sParty.CityName = Convert.ToString(.Item("City_Name"))
                sParty.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                sParty.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                sParty.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                sParty.CountryCode = Convert.ToString(.Item("Country_Code"))

                ' A null flag is read as False, so "not yet set" and "explicitly not complete"
                ' cannot be told apart after loading.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sParty.CompleteIndicator = False
                Else
                    ' Save and Update store 1 or 0; Convert.ToBoolean turns a stored 1 into True
                    ' and 0 into False, and any other non-zero number also into True.
                    sParty.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' Task_ID follows the same null-to-empty rule as the other text columns.
                sParty.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp is replaced with CalnoRixConstant.MinDate(), so the DateTime
                ' field always holds a value.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sParty.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    ' Converted from whatever the provider returns for the column, a DateTime or a
                    ' value Convert can parse into one.
                    sParty.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        ' Releases the reference to the DataSet once its values have been copied into the
        ' structure.
        ds = Nothing

        ' A structure is a value type, so the caller receives its own copy of the mapped values.
        Return sParty

    End Function

#Region "MySQLTransaction"

    ''' <summary>
    ''' MySQL read inside the caller's transaction, so it sees that transaction's own uncommitted
    ''' writes; a MySqlException here is logged and absorbed, and the default structParty is
    ''' returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) As Structures.structParty Implements IParty.Load

        Dim clsCmd As New MySqlCommand
        Dim daAdapter As New MySqlDataAdapter(clsCmd)
        Dim ds As New DataSet
        Dim sParty As New Structures.structParty

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the read in tr so it runs on the same connection state as the caller's
                ' earlier statements.
                .Transaction = tr
                .CommandText = "SELECT * " & _
                               "FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Type = ?Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Type", strType)
            End With

            ' tr's connection is already open, so Fill neither opens nor closes it.
            daAdapter.Fill(ds)

            clsCmd = Nothing

        Catch SQLExcept As MySqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


        ' Same guard as the self-contained Load: no table after an error, no rows when the key
        ' does not match.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Mapping identical to the self-contained Load: nulls become "" through
                ' Convert.ToString.
                sParty.JobNumber = Convert.ToString(.Item("Job_Number"))
                sParty.CRNumber = Convert.ToString(.Item("CR_Number"))
                sParty.UserID = Convert.ToString(.Item("User_ID"))
                sParty.Type = Convert.ToString(.Item("Type"))
                sParty.ShortCode = Convert.ToString(.Item("Short_Code"))
                sParty.ICNumber = Convert.ToString(.Item("IC_Number"))
                sParty.Name1 = Convert.ToString(.Item("Name_1"))
                sParty.Name2 = Convert.ToString(.Item("Name_2"))
                sParty.Name3 = Convert.ToString(.Item("Name_3"))
                sParty.TelephoneNumber = Convert.ToString(.Item("Telephone_Number"))
                sParty.PartyCRNumber = Convert.ToString(.Item("Party_CR_Number"))
                sParty.PartyName1 = Convert.ToString(.Item("Party_Name_1"))
                sParty.PartyName2 = Convert.ToString(.Item("Party_Name_2"))
                sParty.PartyName3 = Convert.ToString(.Item("Party_Name_3"))
                sParty.PartyAddress1 = Convert.ToString(.Item("Party_Address_1"))
                sParty.PartyAddress2 = Convert.ToString(.Item("Party_Address_2"))
                sParty.PartyAddress3 = Convert.ToString(.Item("Party_Address_3"))


                sParty.CityName = Convert.ToString(.Item("City_Name"))
                sParty.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                sParty.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                sParty.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                sParty.CountryCode = Convert.ToString(.Item("Country_Code"))

                ' Null flag becomes False; stored 1 or 0 maps to True or False.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sParty.CompleteIndicator = False
                Else
                    sParty.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sParty.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp becomes the value CalnoRixConstant.MinDate returns, so the
                ' DateTime member is never left unset by a null column.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sParty.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    sParty.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        ' Drops the reference to the DataSet after mapping.
        ds = Nothing

        Return sParty

    End Function

#End Region

#Region "SQLTransaction"

    ''' <summary>
    ''' SQL Server read within the caller's transaction; on error it shows a message, logs, and
    ''' returns the default structParty without rethrowing.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) As Structures.structParty Implements IParty.Load

        Dim clsCmd As New SqlCommand
        Dim daAdapter As New SqlDataAdapter(clsCmd)
        Dim ds As New DataSet
        Dim sParty As New Structures.structParty

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Required by SqlClient because the connection carries a pending transaction.
                .Transaction = tr
                ' The NOLOCK hint still applies inside the transaction: rows written earlier in tr
                ' are visible, and so may be rows other transactions have not committed.
                .CommandText = "SELECT * " & _
                               "FROM TTEC_TED_PARTY WITH(NOLOCK) " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Type", strType)
            End With

            daAdapter.Fill(ds)

            clsCmd = Nothing

        Catch SQLExcept As SqlClient.SqlException
            mstrErrorMessage = ""
            ' Message text is chosen by the SQL Server error number, with a general message when
            ' the lookup is blank.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Load Party")
            Else
                MessageBox.Show("Party - " & mstrErrorMessage, "Load Party")
            End If
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


        ' Skips mapping when the read failed or found nothing.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Same column-to-member mapping as the other Load forms.
                sParty.JobNumber = Convert.ToString(.Item("Job_Number"))
                sParty.CRNumber = Convert.ToString(.Item("CR_Number"))
                sParty.UserID = Convert.ToString(.Item("User_ID"))
                sParty.Type = Convert.ToString(.Item("Type"))
                sParty.ShortCode = Convert.ToString(.Item("Short_Code"))
                sParty.ICNumber = Convert.ToString(.Item("IC_Number"))
                sParty.Name1 = Convert.ToString(.Item("Name_1"))
                sParty.Name2 = Convert.ToString(.Item("Name_2"))
                sParty.Name3 = Convert.ToString(.Item("Name_3"))
                sParty.TelephoneNumber = Convert.ToString(.Item("Telephone_Number"))
                sParty.PartyCRNumber = Convert.ToString(.Item("Party_CR_Number"))
                sParty.PartyName1 = Convert.ToString(.Item("Party_Name_1"))
                sParty.PartyName2 = Convert.ToString(.Item("Party_Name_2"))
                sParty.PartyName3 = Convert.ToString(.Item("Party_Name_3"))
                sParty.PartyAddress1 = Convert.ToString(.Item("Party_Address_1"))
                sParty.PartyAddress2 = Convert.ToString(.Item("Party_Address_2"))
                sParty.PartyAddress3 = Convert.ToString(.Item("Party_Address_3"))


                sParty.CityName = Convert.ToString(.Item("City_Name"))
                sParty.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                sParty.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                sParty.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                sParty.CountryCode = Convert.ToString(.Item("Country_Code"))

                ' Null flag read as False.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sParty.CompleteIndicator = False
                Else
                    sParty.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sParty.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Null Time_Stamp replaced with the MinDate value, as in the other Load forms.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sParty.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    sParty.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        ds = Nothing

        Return sParty

    End Function

#End Region

#Region "SQLiteTransaction"

    ''' <summary>
    ''' SQLite read on the caller's transaction; its catch shows and logs the error and falls
    ''' through to return the default structParty.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strType As String) As Structures.structParty Implements IParty.Load

        Dim clsCmd As New SQLiteCommand
        Dim daAdapter As New SQLiteDataAdapter(clsCmd)
        Dim ds As New DataSet
        Dim sParty As New Structures.structParty

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the read in tr so it sees the transaction's own pending changes.
                .Transaction = tr
                .CommandText = "SELECT * " & _
                               "FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Type", strType)
            End With

            daAdapter.Fill(ds)

            clsCmd = Nothing

        Catch sqliteExcept As SQLiteException
            ' Provider message shown; the method then continues to the mapping guard, which finds
            ' no table.
            MessageBox.Show("Party - " & sqliteExcept.Message, "Load Party")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


        ' Same two-way guard: no table or no rows leaves sParty at its defaults.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Mapping identical to the other Load forms.
                sParty.JobNumber = Convert.ToString(.Item("Job_Number"))
                sParty.CRNumber = Convert.ToString(.Item("CR_Number"))
                sParty.UserID = Convert.ToString(.Item("User_ID"))
                sParty.Type = Convert.ToString(.Item("Type"))
                sParty.ShortCode = Convert.ToString(.Item("Short_Code"))
                sParty.ICNumber = Convert.ToString(.Item("IC_Number"))
                sParty.Name1 = Convert.ToString(.Item("Name_1"))
                sParty.Name2 = Convert.ToString(.Item("Name_2"))
                sParty.Name3 = Convert.ToString(.Item("Name_3"))
                sParty.TelephoneNumber = Convert.ToString(.Item("Telephone_Number"))
                sParty.PartyCRNumber = Convert.ToString(.Item("Party_CR_Number"))
                sParty.PartyName1 = Convert.ToString(.Item("Party_Name_1"))
                sParty.PartyName2 = Convert.ToString(.Item("Party_Name_2"))
                sParty.PartyName3 = Convert.ToString(.Item("Party_Name_3"))
                sParty.PartyAddress1 = Convert.ToString(.Item("Party_Address_1"))
                sParty.PartyAddress2 = Convert.ToString(.Item("Party_Address_2"))
                sParty.PartyAddress3 = Convert.ToString(.Item("Party_Address_3"))


                sParty.CityName = Convert.ToString(.Item("City_Name"))
                sParty.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                sParty.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                sParty.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                sParty.CountryCode = Convert.ToString(.Item("Country_Code"))

                ' Null flag read as False; 1 and 0 map to True and False.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sParty.CompleteIndicator = False
                Else
                    sParty.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sParty.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Null timestamps become the MinDate value.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sParty.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    sParty.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        ds = Nothing

        ' Returned whether or not a row was found.
        Return sParty

    End Function

#End Region

    ''' <summary>
    ''' Returns all rows for one job, CR number and user, every Type included, as a raw DataSet; on
    ''' failure or an unknown database type the DataSet has no tables.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements Interfaces.IParty.LoadRecords

        Dim ds As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                Dim daAdapter As New MySqlDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Three-part condition, the read counterpart of DeleteRecords.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Several rows may come back, one per Type stored for the job.
                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    ' MySQL errors are logged without a message box and leave ds empty.
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQL Server branch of the multi-row read.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Dim daAdapter As New SqlClient.SqlDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' NOLOCK: reads without waiting on writers and may include uncommitted
                        ' rows.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Error number selects the message text shown to the user.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Load Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Load Party")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQLite branch of the multi-row read.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Dim daAdapter As New SQLiteDataAdapter(clsCmd)
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same three-part condition as the other branches.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_PARTY " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daAdapter.Fill(ds)

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLiteExcept As SQLiteException
                    ' Shows the provider message; ds is returned without tables.
                    MessageBox.Show("Party - " & SQLiteExcept.Message, "Load Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLiteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' No query runs; the empty DataSet is returned after the message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Callers must check Tables.Count before using Tables(0).
        Return ds

    End Function

#Region "MySQLTransaction"

    ''' <summary>
    ''' MySQL multi-row read inside the caller's transaction; errors are logged and absorbed,
    ''' returning a DataSet with no tables.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IParty.LoadRecords

        Dim clsCmd As New MySqlCommand
        Dim daAdapter As New MySqlDataAdapter(clsCmd)
        Dim ds As New DataSet

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the read in tr, so rows inserted earlier in the same transaction are
                ' included.
                .Transaction = tr
                .CommandText = "SELECT * " & _
                               "FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            ' Runs on tr's open connection without opening or closing it.
            daAdapter.Fill(ds)

            clsCmd = Nothing

        Catch SQLExcept As MySqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try

        ' The caller cannot tell a failed read from a key with no rows unless it checks
        ' Tables.Count.
        Return ds

    End Function

#End Region

#Region "SQLTransaction"

    ''' <summary>
    ''' SQL Server multi-row read within the caller's transaction; on error it shows and logs, then
    ''' returns an empty DataSet.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IParty.LoadRecords

        Dim clsCmd As New SqlCommand
        Dim daAdapter As New SqlDataAdapter(clsCmd)
        Dim ds As New DataSet

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Required by SqlClient when the connection has a pending transaction.
                .Transaction = tr
                ' NOLOCK also applies here, inside the caller's transaction.
                .CommandText = "SELECT * " & _
                               "FROM TTEC_TED_PARTY WITH(NOLOCK) " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            daAdapter.Fill(ds)

            clsCmd = Nothing

        Catch SQLExcept As SqlClient.SqlException
            mstrErrorMessage = ""
            ' Message chosen by error number, general text if the lookup is blank.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Load Party")
            Else
                MessageBox.Show("Party - " & mstrErrorMessage, "Load Party")
            End If
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try

        ' Empty DataSet after an error, a "Table" with zero or more rows otherwise.
        Return ds

    End Function

#End Region

#Region "SQLiteTransaction"

    ''' <summary>
    ''' SQLite multi-row read within the caller's transaction; errors are shown, logged and
    ''' absorbed.
    ''' </summary>
    <CLSCompliant(False)> _
       Public Overloads Function LoadRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IParty.LoadRecords

        Dim clsCmd As New SQLiteCommand
        Dim daAdapter As New SQLiteDataAdapter(clsCmd)
        Dim ds As New DataSet

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the read in tr.
                .Transaction = tr
                .CommandText = "SELECT * " & _
                               "FROM TTEC_TED_PARTY " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            daAdapter.Fill(ds)

            clsCmd = Nothing

        Catch sqliteExcept As SQLiteException
            ' Provider message shown; execution continues to the Return with an empty DataSet.
            MessageBox.Show("Party - " & sqliteExcept.Message, "Load Party")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try

        ' Returned on every path.
        Return ds

    End Function

#End Region

    ''' <summary>
    ''' Inserts one new row built from sParty on a connection of its own; validation failures do not
    ''' stop the insert, and a database error is shown or logged and then absorbed.
    ''' </summary>
    Public Overloads Sub Save(ByVal sParty As Structures.structParty) Implements Interfaces.IParty.Save

        Dim strConnString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' Assigning through the properties runs each setter's checks: a 13-character JobNumber is
        ' recorded in mobjBusErr and not stored, so the insert below binds the previous field
        ' value, Nothing on a new instance, instead of the rejected text.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        ' Order of these assignments does not matter; each setter touches only its own field.
        ShortCode = sParty.ShortCode
        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        ' Staged but never bound: the insert below writes DateTime.Now to Time_Stamp.
        TimeStamp = sParty.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' The column list and the VALUES list must stay aligned position by
                        ' position; adding a column means adding it at the same position in both.
                        .CommandText = "INSERT INTO TTEC_TED_PARTY " & _
                                       "( Job_Number, CR_Number, User_ID, Type, Short_Code, IC_Number, Name_1, Name_2, " & _
                                       " Name_3, Telephone_Number, Party_CR_Number, Party_Name_1, Party_Name_2, " & _
                                       "Party_Name_3, Party_Address_1, Party_Address_2, Party_Address_3, " & _
                                       "City_Name, Country_Subentity_Code, Country_Subentity, Postal_Zone, Country_Code, " & _
                                       "Complete_Indicator, Task_ID, Time_Stamp) " & _
                                       "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Type, ?Short_Code, ?IC_Number, " & _
                                       "?Name_1, ?Name_2, ?Name_3, ?Telephone_Number, ?Party_CR_Number, " & _
                                       "?Party_Name_1, ?Party_Name_2, ?Party_Name_3, ?Party_Address_1, ?Party_Address_2, " & _
                                       "?Party_Address_3, ?City_Name, ?Country_Subentity_Code, ?Country_Subentity, ?Postal_Zone, ?Country_Code, " & _
                                       "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        ' Bound by name, so the Add order here, which differs from the column
                        ' order, has no effect on which value lands in which column.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?Short_Code", ShortCode)
                        .Parameters.Add("?City_Name", CityName)
                        .Parameters.Add("?Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.Add("?Country_Subentity", CountrySubentity)
                        .Parameters.Add("?Postal_Zone", PostalZone)
                        .Parameters.Add("?Country_Code", CountryCode)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Type", Type)
                        .Parameters.Add("?IC_Number", ICNumber)
                        .Parameters.Add("?Name_1", Name1)
                        .Parameters.Add("?Name_2", Name2)
                        .Parameters.Add("?Name_3", Name3)
                        .Parameters.Add("?Telephone_Number", TelephoneNumber)
                        .Parameters.Add("?Party_CR_Number", PartyCRNumber)
                        .Parameters.Add("?Party_Name_1", PartyName1)
                        .Parameters.Add("?Party_Name_2", PartyName2)
                        .Parameters.Add("?Party_Name_3", PartyName3)
                        .Parameters.Add("?Party_Address_1", PartyAddress1)
                        .Parameters.Add("?Party_Address_2", PartyAddress2)
                        .Parameters.Add("?Party_Address_3", PartyAddress3)
                        ' The flag is bound as integer 1 or 0, which Load turns back into a
                        ' Boolean through Convert.ToBoolean.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored time is the local clock of the machine running this code at
                        ' the moment of the insert.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' If the database rejects the row, for example on a constraint violation,
                        ' the MySqlException goes to the catch below and the caller is not told.
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQL Server branch of the insert.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same columns as the MySQL insert; the VALUES placeholders follow the
                        ' column list in the same order.
                        .CommandText = "INSERT INTO TTEC_TED_PARTY " & _
                                       "( Job_Number, CR_Number, User_ID, Type, Short_Code, IC_Number, Name_1, Name_2, " & _
                                       "Name_3, Telephone_Number, Party_CR_Number, Party_Name_1, Party_Name_2, Party_Name_3, " & _
                                       "Party_Address_1, Party_Address_2, Party_Address_3, " & _
                                       "City_Name, Country_Subentity_Code, " & _
                                       "Country_Subentity, Postal_Zone, Country_Code, " & _
                                       "Complete_Indicator, Task_ID, Time_Stamp) " & _
                                       "VALUES ( @Job_Number, @CR_Number, @User_ID, @Type, @Short_Code, @IC_Number, " & _
                                       "@Name_1, @Name_2, @Name_3, @Telephone_Number, @Party_CR_Number, @Party_Name_1, @Party_Name_2, @Party_Name_3, " & _
                                       "@Party_Address_1, @Party_Address_2, @Party_Address_3, " & _
                                       "@City_Name, @Country_Subentity_Code, " & _
                                       "@Country_Subentity, @Postal_Zone, @Country_Code, " & _
                                       "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' Parameters are added in column order here, though binding is by name
                        ' either way.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Type", Type)
                        .Parameters.AddWithValue("@Short_Code", ShortCode)
                        .Parameters.AddWithValue("@IC_Number", ICNumber)
                        .Parameters.AddWithValue("@Name_1", Name1)
                        .Parameters.AddWithValue("@Name_2", Name2)
                        .Parameters.AddWithValue("@Name_3", Name3)
                        .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                        .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                        .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                        .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                        .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                        .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                        .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                        .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' 1 or 0 as an integer, matching what Load expects.
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Current local time, not the staged TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Message text looked up by SQL Server error number; a blank result gives the
                    ' general message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Save Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Save Party")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' SQLite branch of the insert.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Column and VALUES lists aligned position by position, as in the other
                        ' branches.
                        .CommandText = "INSERT INTO TTEC_TED_PARTY " & _
                                       "( Job_Number, CR_Number, User_ID, Type, Short_Code, IC_Number, Name_1, Name_2, " & _
                                       "Name_3, Telephone_Number, Party_CR_Number, Party_Name_1, Party_Name_2, Party_Name_3, " & _
                                       "Party_Address_1, Party_Address_2, Party_Address_3, " & _
                                       "City_Name, Country_Subentity_Code, " & _
                                       "Country_Subentity, Postal_Zone, Country_Code, " & _
                                       "Complete_Indicator, Task_ID, Time_Stamp) " & _
                                       "VALUES ( @Job_Number, @CR_Number, @User_ID, @Type, @Short_Code, @IC_Number, " & _
                                       "@Name_1, @Name_2, @Name_3, @Telephone_Number, @Party_CR_Number, @Party_Name_1, @Party_Name_2, @Party_Name_3, " & _
                                       "@Party_Address_1, @Party_Address_2, @Party_Address_3, " & _
                                       "@City_Name, @Country_Subentity_Code, " & _
                                       "@Country_Subentity, @Postal_Zone, @Country_Code, " & _
                                       "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Type", Type)
                        .Parameters.AddWithValue("@Short_Code", ShortCode)
                        .Parameters.AddWithValue("@IC_Number", ICNumber)
                        .Parameters.AddWithValue("@Name_1", Name1)
                        .Parameters.AddWithValue("@Name_2", Name2)
                        .Parameters.AddWithValue("@Name_3", Name3)
                        .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                        .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                        .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                        .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                        .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                        .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                        .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                        .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' Integer 1 or 0, read back as True or False by Load.
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Current local time is written regardless of the structure's TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch sqliteExcept As SQLiteException
                    ' Provider message shown before logging; the insert is not retried.
                    MessageBox.Show("Party - " & sqliteExcept.Message, "Save Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' An unknown database type inserts nothing and only shows the message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#Region "MySQLTransaction"

    ''' <summary>
    ''' MySQL insert inside the caller's transaction: it stages and validates sParty like the
    ''' self-contained Save, uses tr's connection without opening or closing it, and rethrows
    ''' database errors after logging.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sParty As Structures.structParty) Implements IParty.Save

        Dim clsCmd As New MySqlCommand

        ' Same staging through validated setters; rejected values are recorded and the earlier
        ' field values are bound.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        TimeStamp = sParty.TimeStamp

        Try

            With clsCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' Column and VALUES lists aligned position by position.
                .CommandText = "INSERT INTO TTEC_TED_PARTY " & _
                               "( Job_Number, CR_Number, User_ID, Type, Short_Code, IC_Number, Name_1, Name_2, " & _
                               " Name_3, Telephone_Number, Party_CR_Number, Party_Name_1, Party_Name_2, " & _
                               "Party_Name_3, Party_Address_1, Party_Address_2, Party_Address_3, " & _
                               "City_Name, Country_Subentity_Code, Country_Subentity, Postal_Zone, Country_Code, " & _
                               "Complete_Indicator, Task_ID, Time_Stamp) " & _
                               "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Type, ?Short_Code, ?IC_Number, " & _
                               "?Name_1, ?Name_2, ?Name_3, ?Telephone_Number, ?Party_CR_Number, " & _
                               "?Party_Name_1, ?Party_Name_2, ?Party_Name_3, ?Party_Address_1, ?Party_Address_2, " & _
                               "?Party_Address_3, ?City_Name, ?Country_Subentity_Code, ?Country_Subentity, ?Postal_Zone, ?Country_Code, " & _
                               "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                ' Bound by name; the Add order need not follow the column order.
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?Short_Code", ShortCode)
                .Parameters.Add("?City_Name", CityName)
                .Parameters.Add("?Country_Subentity_Code", CountrySubentityCode)
                .Parameters.Add("?Country_Subentity", CountrySubentity)
                .Parameters.Add("?Postal_Zone", PostalZone)
                .Parameters.Add("?Country_Code", CountryCode)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Type", Type)
                .Parameters.Add("?IC_Number", ICNumber)
                .Parameters.Add("?Name_1", Name1)
                .Parameters.Add("?Name_2", Name2)
                .Parameters.Add("?Name_3", Name3)
                .Parameters.Add("?Telephone_Number", TelephoneNumber)
                .Parameters.Add("?Party_CR_Number", PartyCRNumber)
                .Parameters.Add("?Party_Name_1", PartyName1)
                .Parameters.Add("?Party_Name_2", PartyName2)
                .Parameters.Add("?Party_Name_3", PartyName3)
                .Parameters.Add("?Party_Address_1", PartyAddress1)
                .Parameters.Add("?Party_Address_2", PartyAddress2)
                .Parameters.Add("?Party_Address_3", PartyAddress3)
                ' Integer 1 or 0 for the flag.
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Current local time, not the staged TimeStamp.
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                ' Runs inside tr, so the new row becomes permanent only when the caller commits.
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As MySqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' Rethrown unchanged so the caller sees the failure and can decide what to do with tr.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLTransaction"

    ''' <summary>
    ''' SQL Server insert within the caller's transaction; its catch logs and rethrows without a
    ''' message box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal sParty As Structures.structParty) Implements IParty.Save

        Dim clsCmd As New SqlCommand

        ' Staging through the validated setters, as in the other Save forms.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        TimeStamp = sParty.TimeStamp

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Mandatory for SqlClient when the connection holds a pending transaction.
                .Transaction = tr
                ' Here the column list puts Complete_Indicator, Task_ID and Time_Stamp before the
                ' address columns, and the VALUES list follows the same order, so positions still
                ' line up.
                .CommandText = "INSERT INTO TTEC_TED_PARTY " & _
                               "( Job_Number, CR_Number, User_ID, Type, Short_Code, IC_Number, Name_1, Name_2, " & _
                               "Name_3, " & _
                               " Telephone_Number, Party_CR_Number, Party_Name_1, Party_Name_2, Party_Name_3, " & _
                               "Party_Address_1, " & _
                               " Party_Address_2, Party_Address_3, Complete_Indicator, Task_ID, Time_Stamp, " & _
                               "City_Name, Country_Subentity_Code, Country_Subentity, Postal_Zone, Country_Code) " & _
                               "VALUES ( @Job_Number, @CR_Number, @User_ID, @Type, @Short_Code, @IC_Number, " & _
                               "@Name_1, @Name_2, @Name_3, @Telephone_Number, @Party_CR_Number, @Party_Name_1, @Party_Name_2, @Party_Name_3, @Party_Address_1, " & _
                               "@Party_Address_2, " & _
                               "@Party_Address_3, @Complete_Indicator, @Task_ID, @Time_Stamp, " & _
                               "@City_Name, @Country_Subentity_Code, @Country_Subentity, @Postal_Zone, @Country_Code)"
                ' Named binding makes the Add order independent of the column order above.
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Type", Type)
                .Parameters.AddWithValue("@Short_Code", ShortCode)
                .Parameters.AddWithValue("@IC_Number", ICNumber)
                .Parameters.AddWithValue("@Name_1", Name1)
                .Parameters.AddWithValue("@Name_2", Name2)
                .Parameters.AddWithValue("@Name_3", Name3)
                .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                .Parameters.AddWithValue("@City_Name", CityName)
                .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                .Parameters.AddWithValue("@Country_Code", CountryCode)
                ' Integer 1 or 0 for the flag.
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Current local time rather than the staged TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As SqlClient.SqlException
            ' The error is logged and rethrown; the caller shows it and rolls back tr.
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' Original SqlException rethrown after logging.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLiteTransaction"

    ''' <summary>
    ''' SQLite insert within the caller's transaction; its catch logs and rethrows without a message
    ''' box.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sParty As Structures.structParty) Implements IParty.Save

        Dim clsCmd As New SQLiteCommand

        ' Same validated staging as the other Save forms.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        TimeStamp = sParty.TimeStamp

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the insert in tr so it is undone on rollback.
                .Transaction = tr
                ' Column and VALUES lists aligned position by position; the line breaks differ
                ' from the other inserts but not the order.
                .CommandText = "INSERT INTO TTEC_TED_PARTY " & _
                               "( Job_Number, CR_Number, User_ID, Type, " & _
                               "Short_Code, IC_Number, Name_1, Name_2, " & _
                               " Name_3, " & _
                               "Telephone_Number, Party_CR_Number, Party_Name_1, Party_Name_2, Party_Name_3, " & _
                               "Party_Address_1, Party_Address_2, Party_Address_3, " & _
                               "City_Name, Country_Subentity_Code, " & _
                               "Country_Subentity, Postal_Zone, " & _
                               "Country_Code, Complete_Indicator, " & _
                               "Task_ID, Time_Stamp) " & _
                               "VALUES ( @Job_Number, @CR_Number, @User_ID, @Type, " & _
                               "@Short_Code, @IC_Number, " & _
                               " @Name_1, @Name_2, @Name_3, @Telephone_Number, @Party_CR_Number, @Party_Name_1, @Party_Name_2, @Party_Name_3, " & _
                               "@Party_Address_1, @Party_Address_2, @Party_Address_3, " & _
                               "@City_Name, @Country_Subentity_Code, @Country_Subentity, @Postal_Zone, @Country_Code, " & _
                               "@Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Type", Type)
                .Parameters.AddWithValue("@Short_Code", ShortCode)
                .Parameters.AddWithValue("@IC_Number", ICNumber)
                .Parameters.AddWithValue("@Name_1", Name1)
                .Parameters.AddWithValue("@Name_2", Name2)
                .Parameters.AddWithValue("@Name_3", Name3)
                .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                .Parameters.AddWithValue("@City_Name", CityName)
                .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                .Parameters.AddWithValue("@Country_Code", CountryCode)
                ' Integer 1 or 0 for the flag.
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Current local time is written.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch sqliteExcept As SQLiteException
            ' The error is logged and rethrown; the caller shows it and rolls back tr.
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
            ' Rethrown unchanged after logging.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Overwrites the non-key columns of the row identified by the four key arguments, on a
    ''' connection of its own; the key arguments are declared ByRef but never assigned, so callers
    ''' see them unchanged.
    ''' </summary>
    Public Overloads Sub Update(ByVal sParty As Structures.structParty, ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, ByRef strUserID As String, _
                               ByRef strType As String) Implements Interfaces.IParty.Update

        Dim strConnString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' The key members of sParty are staged and validated here, but the SET list below does not
        ' include them, so a new job number in sParty does not move the row; only the strJobNumber
        ' argument decides which row changes.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        ' Staged but not written: Time_Stamp is set to DateTime.Now below.
        TimeStamp = sParty.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New MySqlConnection(strConnString)
                Dim clsCmd As New MySqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' SET covers every column except Job_Number, CR_Number, User_ID and Type,
                        ' which only appear in the WHERE clause.
                        .CommandText = "UPDATE TTEC_TED_PARTY " & _
                                        "SET IC_Number = ?IC_Number, " & _
                                        "Short_Code = ?Short_Code, " & _
                                        "Name_1 = ?Name_1, Name_2 = ?Name_2, Name_3 = ?Name_3, Telephone_Number = ?Telephone_Number, " & _
                                        "Party_CR_Number = ?Party_CR_Number, Party_Name_1 = ?Party_Name_1, Party_Name_2 = ?Party_Name_2, " & _
                                        "Party_Name_3 = ?Party_Name_3, Party_Address_1 = ?Party_Address_1, Party_Address_2 = ?Party_Address_2, " & _
                                        "Party_Address_3 = ?Party_Address_3, " & _
                                        "City_Name = ?City_Name, Country_Subentity_Code = ?Country_Subentity_Code, " & _
                                        "Country_Subentity = ?Country_Subentity, Postal_Zone = ?Postal_Zone, Country_Code = ?Country_Code, " & _
                                        "Complete_Indicator = ?Complete_Indicator, " & _
                                        "Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " & _
                                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Type = ?Type)"
                        ' Bound by name, so this Add order, which differs from the SET order, does
                        ' not matter.
                        .Parameters.Add("?IC_Number", ICNumber)
                        .Parameters.Add("?City_Name", CityName)
                        .Parameters.Add("?Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.Add("?Country_Subentity", CountrySubentity)
                        .Parameters.Add("?Postal_Zone", PostalZone)
                        .Parameters.Add("?Country_Code", CountryCode)
                        .Parameters.Add("?Short_Code", ShortCode)
                        .Parameters.Add("?Name_1", Name1)
                        .Parameters.Add("?Name_2", Name2)
                        .Parameters.Add("?Name_3", Name3)
                        .Parameters.Add("?Telephone_Number", TelephoneNumber)
                        .Parameters.Add("?Party_CR_Number", PartyCRNumber)
                        .Parameters.Add("?Party_Name_1", PartyName1)
                        .Parameters.Add("?Party_Name_2", PartyName2)
                        .Parameters.Add("?Party_Name_3", PartyName3)
                        .Parameters.Add("?Party_Address_1", PartyAddress1)
                        .Parameters.Add("?Party_Address_2", PartyAddress2)
                        .Parameters.Add("?Party_Address_3", PartyAddress3)
                        ' Integer 1 or 0 for the flag.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Every update refreshes Time_Stamp to the current local time.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' The WHERE values come from the arguments, not from sParty; with a key
                        ' that matches no row nothing is updated and no error is raised.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Type", strType)
                        ' Affected-row count discarded, so the caller cannot tell whether a row
                        ' was changed.
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As MySqlException
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try

            ' SQL Server branch of the update.
            Case "SQLEXPRESS"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SqlConnection(strConnString)
                Dim clsCmd As New SqlCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same SET list and four-part WHERE as the MySQL branch, with @
                        ' parameters.
                        .CommandText = "UPDATE TTEC_TED_PARTY " & _
                                       "SET IC_Number = @IC_Number, " & _
                                       "Short_Code = @Short_Code, " & _
                                       "Name_1 = @Name_1, Name_2 = @Name_2, Name_3 = @Name_3, Telephone_Number = @Telephone_Number, " & _
                                       "Party_CR_Number = @Party_CR_Number, Party_Name_1 = @Party_Name_1, Party_Name_2 = @Party_Name_2, " & _
                                       "Party_Name_3 = @Party_Name_3, Party_Address_1 = @Party_Address_1, Party_Address_2 = @Party_Address_2, " & _
                                       "Party_Address_3 = @Party_Address_3, " & _
                                       "City_Name = @City_Name, " & _
                                       "Country_Subentity_Code = @Country_Subentity_Code, " & _
                                       "Country_Subentity = @Country_Subentity, " & _
                                       "Postal_Zone = @Postal_Zone, " & _
                                       "Country_Code = @Country_Code, " & _
                                       "Complete_Indicator = @Complete_Indicator, " & _
                                       "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                        ' Named binding; order is independent of the SET list.
                        .Parameters.AddWithValue("@IC_Number", ICNumber)
                        .Parameters.AddWithValue("@Short_Code", ShortCode)
                        .Parameters.AddWithValue("@Name_1", Name1)
                        .Parameters.AddWithValue("@Name_2", Name2)
                        .Parameters.AddWithValue("@Name_3", Name3)
                        .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                        .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                        .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                        .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                        .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                        .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                        .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                        .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' Integer 1 or 0 for the flag.
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Current local time replaces the stored timestamp.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' Key values taken from the arguments, not from the staged properties.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Type", strType)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Message text chosen by SQL Server error number, general text if blank.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Update Party")
                    Else
                        MessageBox.Show("Party - " & mstrErrorMessage, "Update Party")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' SQLite branch of the update.
            Case "SQLite"
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim clsConn As New SQLiteConnection(strConnString)
                Dim clsCmd As New SQLiteCommand
                Try
                    clsConn.Open()

                    With clsCmd
                        .Connection = clsConn
                        .CommandTimeout = 120
                        ' Same SET list and four-part WHERE as the other branches.
                        .CommandText = "UPDATE TTEC_TED_PARTY " & _
                                       "SET IC_Number = @IC_Number, " & _
                                       "Short_Code = @Short_Code, " & _
                                       "Name_1 = @Name_1, Name_2 = @Name_2, Name_3 = @Name_3, Telephone_Number = @Telephone_Number, " & _
                                       "Party_CR_Number = @Party_CR_Number, Party_Name_1 = @Party_Name_1, Party_Name_2 = @Party_Name_2, " & _
                                       "Party_Name_3 = @Party_Name_3, Party_Address_1 = @Party_Address_1, Party_Address_2 = @Party_Address_2, " & _
                                       "Party_Address_3 = @Party_Address_3, " & _
                                       "City_Name = @City_Name, " & _
                                       "Country_Subentity_Code = @Country_Subentity_Code, " & _
                                       "Country_Subentity = @Country_Subentity, " & _
                                       "Postal_Zone = @Postal_Zone, " & _
                                       "Country_Code = @Country_Code, " & _
                                       "Complete_Indicator = @Complete_Indicator, " & _
                                       "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                                       "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                        .Parameters.AddWithValue("@IC_Number", ICNumber)
                        .Parameters.AddWithValue("@Short_Code", ShortCode)
                        .Parameters.AddWithValue("@Name_1", Name1)
                        .Parameters.AddWithValue("@Name_2", Name2)
                        .Parameters.AddWithValue("@Name_3", Name3)
                        .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                        .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                        .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                        .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                        .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                        .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                        .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                        .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' Integer 1 or 0 for the flag.
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Current local time is written.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' Row is located by the argument keys; no match means no change and no
                        ' error.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Type", strType)
                        .ExecuteNonQuery()
                    End With

                    clsCmd = Nothing
                    clsConn.Close()
                Catch SQLiteExcept As SQLiteException
                    ' Provider message shown, then logged; the update is not retried.
                    MessageBox.Show("Party - " & SQLiteExcept.Message, "Update Party")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        'Admin can see the real error message.
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If
                    'Log all error messages.
                    TradEConnectDC.ErrorDatabase.LogException(SQLiteExcept)
                Catch ex As Exception
                    'Do not catch nothing. Throw error to client.
                    Throw ex
                Finally
                    clsConn.Close()
                End Try
            ' An unknown database type updates nothing and only shows the message.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#Region "MySQLTransaction"

    ''' <summary>
    ''' MySQL update within the caller's transaction; same key handling as the self-contained form,
    ''' with database errors logged and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sParty As Structures.structParty, _
                               ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, ByRef strUserID As String, _
                               ByRef strType As String) Implements IParty.Update

        Dim clsCmd As New MySqlCommand

        ' Validated staging; the key members are checked but not written.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        TimeStamp = sParty.TimeStamp

        Try

            With clsCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' SET excludes the four key columns, which only select the row.
                .CommandText = "UPDATE TTEC_TED_PARTY " & _
                                "SET IC_Number = ?IC_Number, " & _
                                "Short_Code = ?Short_Code, " & _
                                "Name_1 = ?Name_1, Name_2 = ?Name_2, Name_3 = ?Name_3, Telephone_Number = ?Telephone_Number, " & _
                                "Party_CR_Number = ?Party_CR_Number, Party_Name_1 = ?Party_Name_1, Party_Name_2 = ?Party_Name_2, " & _
                                "Party_Name_3 = ?Party_Name_3, Party_Address_1 = ?Party_Address_1, Party_Address_2 = ?Party_Address_2, " & _
                                "Party_Address_3 = ?Party_Address_3, " & _
                                "City_Name = ?City_Name, Country_Subentity_Code = ?Country_Subentity_Code, " & _
                                "Country_Subentity = ?Country_Subentity, Postal_Zone = ?Postal_Zone, Country_Code = ?Country_Code, " & _
                                "Complete_Indicator = ?Complete_Indicator, " & _
                                "Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Type = ?Type)"
                ' Named binding; the Add order does not follow the SET order.
                .Parameters.Add("?IC_Number", ICNumber)
                .Parameters.Add("?City_Name", CityName)
                .Parameters.Add("?Country_Subentity_Code", CountrySubentityCode)
                .Parameters.Add("?Country_Subentity", CountrySubentity)
                .Parameters.Add("?Postal_Zone", PostalZone)
                .Parameters.Add("?Country_Code", CountryCode)
                .Parameters.Add("?Short_Code", ShortCode)
                .Parameters.Add("?Name_1", Name1)
                .Parameters.Add("?Name_2", Name2)
                .Parameters.Add("?Name_3", Name3)
                .Parameters.Add("?Telephone_Number", TelephoneNumber)
                .Parameters.Add("?Party_CR_Number", PartyCRNumber)
                .Parameters.Add("?Party_Name_1", PartyName1)
                .Parameters.Add("?Party_Name_2", PartyName2)
                .Parameters.Add("?Party_Name_3", PartyName3)
                .Parameters.Add("?Party_Address_1", PartyAddress1)
                .Parameters.Add("?Party_Address_2", PartyAddress2)
                .Parameters.Add("?Party_Address_3", PartyAddress3)
                ' Integer 1 or 0 for the flag.
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Current local time replaces Time_Stamp.
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                ' Row located by the argument keys.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Type", strType)
                ' Runs inside tr; a key with no matching row updates nothing without an error.
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As MySqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' Rethrown unchanged after logging.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try

    End Sub

#End Region

#Region "SQLTransaction"

    ''' <summary>
    ''' SQL Server update within the caller's transaction; the error is looked up, shown, logged and
    ''' rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal sParty As Structures.structParty, _
                               ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, ByRef strUserID As String, _
                               ByRef strType As String) Implements IParty.Update

        Dim clsCmd As New SqlCommand

        ' Validated staging, as in the other Update forms.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        TimeStamp = sParty.TimeStamp

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Required by SqlClient for a connection with a pending transaction.
                .Transaction = tr
                ' Short_Code comes first in SET here, unlike the other update texts; with named
                ' parameters the order has no effect.
                .CommandText = "UPDATE TTEC_TED_PARTY " & _
                               "SET Short_Code = @Short_Code, IC_Number = @IC_Number, " & _
                               "Name_1 = @Name_1, Name_2 = @Name_2, Name_3 = @Name_3, Telephone_Number = @Telephone_Number, " & _
                               "Party_CR_Number = @Party_CR_Number, Party_Name_1 = @Party_Name_1, Party_Name_2 = @Party_Name_2, " & _
                               "Party_Name_3 = @Party_Name_3, Party_Address_1 = @Party_Address_1, Party_Address_2 = @Party_Address_2, " & _
                               "Party_Address_3 = @Party_Address_3, " & _
                               "City_Name = @City_Name, " & _
                               "Country_Subentity_Code = @Country_Subentity_Code, " & _
                               "Country_Subentity = @Country_Subentity, " & _
                               "Postal_Zone = @Postal_Zone, " & _
                               "Country_Code = @Country_Code, " & _
                               "Complete_Indicator = @Complete_Indicator, " & _
                               "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                ' Named binding.
                .Parameters.AddWithValue("@Short_Code", ShortCode)
                .Parameters.AddWithValue("@IC_Number", ICNumber)
                .Parameters.AddWithValue("@Name_1", Name1)
                .Parameters.AddWithValue("@Name_2", Name2)
                .Parameters.AddWithValue("@Name_3", Name3)
                .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                .Parameters.AddWithValue("@City_Name", CityName)
                .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                .Parameters.AddWithValue("@Country_Code", CountryCode)
                ' Integer 1 or 0 for the flag.
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Current local time.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                ' Key values from the arguments select the row.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Type", strType)
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch SQLExcept As SqlClient.SqlException
            ' The error is reported, logged and rethrown, so the caller can roll back tr.
            mstrErrorMessage = ""
            ' Error number selects the message shown.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Party - Database SQL General Error.  Error has been logged.", "Update Party")
            Else
                MessageBox.Show("Party - " & mstrErrorMessage, "Update Party")
            End If
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
            ' Rethrown after the message and logging.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

#Region "SQLiteTransaction"

    ''' <summary>
    ''' SQLite update within the caller's transaction; errors are shown, logged and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sParty As Structures.structParty, _
                               ByRef strJobNumber As String, _
                               ByRef strCRNumber As String, ByRef strUserID As String, _
                               ByRef strType As String) Implements IParty.Update

        Dim clsCmd As New SQLiteCommand

        ' Validated staging, as in the other Update forms.
        JobNumber = sParty.JobNumber
        CRNumber = sParty.CRNumber
        UserID = sParty.UserID
        Type = sParty.Type
        ShortCode = sParty.ShortCode
        ICNumber = sParty.ICNumber
        Name1 = sParty.Name1
        Name2 = sParty.Name2
        Name3 = sParty.Name3
        TelephoneNumber = sParty.TelephoneNumber

        PartyCRNumber = sParty.PartyCRNumber
        PartyName1 = sParty.PartyName1
        PartyName2 = sParty.PartyName2
        PartyName3 = sParty.PartyName3
        PartyAddress1 = sParty.PartyAddress1
        PartyAddress2 = sParty.PartyAddress2
        PartyAddress3 = sParty.PartyAddress3

        CityName = sParty.CityName
        CountrySubentityCode = sParty.CountrySubentityCode
        CountrySubentity = sParty.CountrySubentity
        PostalZone = sParty.PostalZone
        CountryCode = sParty.CountryCode

        CompleteIndicator = sParty.CompleteIndicator
        TaskID = sParty.TaskID
        TimeStamp = sParty.TimeStamp

        Try

            With clsCmd
                .Connection = tr.Connection
                ' Enlists the update in tr so a rollback restores the previous values.
                .Transaction = tr
                ' Same SET list and four-part WHERE as the SQL Server transactional form.
                .CommandText = "UPDATE TTEC_TED_PARTY " & _
                               "SET Short_Code = @Short_Code, IC_Number = @IC_Number, " & _
                               "Name_1 = @Name_1, Name_2 = @Name_2, Name_3 = @Name_3, Telephone_Number = @Telephone_Number, " & _
                               "Party_CR_Number = @Party_CR_Number, Party_Name_1 = @Party_Name_1, Party_Name_2 = @Party_Name_2, " & _
                               "Party_Name_3 = @Party_Name_3, Party_Address_1 = @Party_Address_1, Party_Address_2 = @Party_Address_2, " & _
                               "Party_Address_3 = @Party_Address_3, " & _
                               "City_Name = @City_Name, " & _
                               "Country_Subentity_Code = @Country_Subentity_Code, " & _
                               "Country_Subentity = @Country_Subentity, " & _
                               "Postal_Zone = @Postal_Zone, " & _
                               "Country_Code = @Country_Code, " & _
                               "Complete_Indicator = @Complete_Indicator, " & _
                               "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Type = @Type)"
                ' Named binding; order is free.
                .Parameters.AddWithValue("@Short_Code", ShortCode)
                .Parameters.AddWithValue("@IC_Number", ICNumber)
                .Parameters.AddWithValue("@Name_1", Name1)
                .Parameters.AddWithValue("@Name_2", Name2)
                .Parameters.AddWithValue("@Name_3", Name3)
                .Parameters.AddWithValue("@Telephone_Number", TelephoneNumber)
                .Parameters.AddWithValue("@Party_CR_Number", PartyCRNumber)
                .Parameters.AddWithValue("@Party_Name_1", PartyName1)
                .Parameters.AddWithValue("@Party_Name_2", PartyName2)
                .Parameters.AddWithValue("@Party_Name_3", PartyName3)
                .Parameters.AddWithValue("@Party_Address_1", PartyAddress1)
                .Parameters.AddWithValue("@Party_Address_2", PartyAddress2)
                .Parameters.AddWithValue("@Party_Address_3", PartyAddress3)
                .Parameters.AddWithValue("@City_Name", CityName)
                .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                .Parameters.AddWithValue("@Country_Code", CountryCode)
                ' Integer 1 or 0 for the flag.
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Current local time.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                ' Row located by the argument keys, not by sParty.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Type", strType)
                ' A key with no matching row changes nothing and raises no error.
                .ExecuteNonQuery()
            End With

            clsCmd = Nothing

        Catch sqliteExcept As SQLiteException
            ' The SQLite message is shown, logged and rethrown, so the caller can roll back tr.
            MessageBox.Show("Party - " & sqliteExcept.Message, "Update Party")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                'Admin can see the real error message.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
            End If
            'Log all error messages.
            TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
            ' Rethrown unchanged after the message and logging.
            Throw
        Catch ex As Exception
            'Do not catch nothing. Throw error to client.
            Throw ex
        End Try


    End Sub

#End Region

End Class
