' Reads and writes certificate header rows in TTEC_TED_CERTIFICATE on MySQL, SQL Server or SQLite,
' and reaches their child rows through CertificateDetailsDC and CertificateDetailsOthersDC.
' Overloads without a transaction ask CalnoRixRegReader for the configured database type and open
' a connection for each call; on a provider error they show a message or log it, and they do not
' rethrow. Overloads that take a transaction run on the caller's connection and rethrow after
' logging, so the caller decides whether to commit or roll back. Save and Update first copy the
' incoming structCertificate through this instance's validating property setters, and the SQL then
' reads those properties back. Load builds a structCertificate from the header row plus its detail
' rows and its "ADD" and "TRA" others rows. The SQL Server and SQLite transactional Save overloads
' write a struct of that shape back, one child row at a time.
Option Explicit On 

Imports TradEConnectShared.Errors
Imports QuareVel.Shared
Imports QuareVel.Shared.Enums
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Constants
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports MySql.Data
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms

''' <summary>
''' Data-access class behind ICertificate. It inherits MarshalByRefObject, so when it is exposed
''' through .NET remoting the caller holds a proxy, and every property set and method call runs on
''' the instance where it lives. The instance fields keep the last struct copied in by Save or
''' Update. On a reused instance, any field whose setter rejects a new value therefore keeps the
''' value from an earlier call.
''' </summary>
Public Class CertificateDC
    Inherits MarshalByRefObject
    Implements ICertificate

    ''' <summary>
    ''' Holds the text that CalnoRixError.GetXMLMessage returns in the SQL Server catch blocks. Each
    ''' of those blocks resets it to empty before the lookup, and nothing clears it on success, so
    ''' it reflects only the most recent SQL Server failure seen by this instance.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Collects validation failures from the property setters as pairs of field label and exception
    ''' message. The setters never throw to their caller; they add an entry here instead. An entry
    ''' here and an unchanged backing field are therefore the only signs that a value was rejected.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

#Region "Declarations"
    ''' <summary>
    ''' Backing fields for the ICertificate properties. Each scalar field mirrors one column of
    ''' TTEC_TED_CERTIFICATE, and the Save, Update and Load SQL binds or reads them under the
    ''' matching column names.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrApplicationProductType As String
    Private mintEntryYear As Integer
    Private mstrGSPDonorCountry As String
    Private mintPreferenceContentPercent As Integer
    Private mstrCurrencyCode As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date
    ''' <summary>
    ''' Child row arrays for the detail and others tables. The transactional Save overloads for SQL
    ''' Server and SQLite loop over these by Length, so there they must be non-Nothing arrays. Load
    ''' always sets both with ReDim, possibly to zero length, so a struct returned by Load meets
    ''' that rule.
    ''' </summary>
    Private msCertificateDetails() As structCertificateDetails
    Private msCertificateDetailsOthers() As structCertificateDetailsOthers

#End Region

#Region "Properties"
    ''' <summary>
    ''' Required, at most 12 characters. An 11-character value is stored. Nothing, an empty string
    ''' or a 13-character value is refused: the exception thrown for it is caught at once, and its
    ''' message goes into mobjBusErr under "Job Number", leaving mstrJobNumber as it was.
    ''' </summary>
    Public Property JobNumber() As String Implements ICertificate.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Throwing and catching inside the setter is only a way to signal failures. Every rule
            ' failure goes through the single mobjBusErr.Add call in the Catch, and none reaches
            ' the code that assigned the property.
            Try
                If Value Is Nothing Then
                    Throw New System.ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As System.Exception
                ' Catches any exception, not only the three thrown above, and records its Message
                ' under the display label. A rejected value never replaces the stored one.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as JobNumber with a limit of 20 characters: Nothing and empty strings are
    ''' refused, and a 21-character value is recorded as a failure under "CR Number" and not stored.
    ''' </summary>
    Public Property CRNumber() As String Implements ICertificate.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New System.ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As System.Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as JobNumber with a limit of 18 characters. Failures are recorded under "User
    ''' ID", and the previous value stays in mstrUserID.
    ''' </summary>
    Public Property UserID() As String Implements ICertificate.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New System.ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch ex As System.Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only a maximum of 2 characters is checked, and an empty string is accepted. A Nothing value
    ''' makes Value.Length raise an exception, which the Catch records under "Application Product
    ''' Type" just like a length failure, so Nothing never replaces an existing value here.
    ''' </summary>
    Public Property ApplicationProductType() As String Implements ICertificate.ApplicationProductType
        Get
            Return mstrApplicationProductType
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrApplicationProductType = Value
                End If
            Catch ex As System.Exception
                mobjBusErr.Add("Application Product Type", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The limit applies to the decimal text, not to a numeric range. 2024 gives "2024", four
    ''' characters, and is kept; 12345 is refused. The minus sign counts as a character, so -999
    ''' passes while -1000, five characters, is refused. Zero, the Integer default, is accepted.
    ''' </summary>
    Public Property EntryYear() As Integer Implements ICertificate.EntryYear
        Get
            Return mintEntryYear
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString.Length > 4 Then
                    Throw New MaximumLengthException(4)
                Else
                    mintEntryYear = Value
                End If
            Catch ex As System.Exception
                mobjBusErr.Add("Entry Year", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same rule as ApplicationProductType: at most 2 characters, empty accepted. A Nothing value
    ''' fails on Length, and the Catch records it under "GSP Donor Country" without changing the
    ''' stored value.
    ''' </summary>
    Public Property GSPDonorCountry() As String Implements ICertificate.GSPDonorCountry
        Get
            Return mstrGSPDonorCountry
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrGSPDonorCountry = Value
                End If
            Catch ex As System.Exception
                mobjBusErr.Add("GSP Donor Country", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Like EntryYear, this counts characters of the decimal text. 0 to 999 pass, so 100 and 999
    ''' are kept while 1000 is refused. For negatives, -99 passes and -100 ("-100", four characters)
    ''' is refused.
    ''' </summary>
    Public Property PreferenceContentPercent() As Integer Implements ICertificate.PreferenceContentPercent
        Get
            Return mintPreferenceContentPercent
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString.Length > 3 Then
                    Throw New MaximumLengthException(3)
                Else
                    mintPreferenceContentPercent = Value
                End If

            Catch ex As System.Exception
                mobjBusErr.Add("Preference Content Percent", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 3 characters; empty is accepted. As with the other optional strings, a Nothing value
    ''' ends in the Catch and is recorded under "Currency Code" instead of being stored.
    ''' </summary>
    Public Property CurrencyCode() As String Implements ICertificate.CurrencyCode
        Get
            Return mstrCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                Else
                    mstrCurrencyCode = Value
                End If
            Catch ex As System.Exception
                mobjBusErr.Add("Currency Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No check. Every write path turns this into the integer 1 or 0 for Complete_Indicator, and
    ''' every read path maps a NULL column to False.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements ICertificate.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' At most 10 characters, so an 11-character task id is recorded under "Task ID" and not
    ''' stored. Empty is accepted.
    ''' </summary>
    Public Property TaskID() As String Implements ICertificate.TaskID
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
            Catch ex As System.Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stored without checks. Save and Update copy it in from the struct but bind Date.Now to
    ''' Time_Stamp, so the value held here is not the one that reaches the database.
    ''' </summary>
    Public Property TimeStamp() As Date Implements ICertificate.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Get and Set pass the array reference itself. A caller that changes elements of the returned
    ''' array therefore changes what this instance holds, and what a later transactional Save
    ''' writes.
    ''' </summary>
    Public Property CertificateDetails() As structCertificateDetails() Implements ICertificate.CertificateDetails
        Get
            Return msCertificateDetails
        End Get
        Set(ByVal Value As structCertificateDetails())
            msCertificateDetails = Value
        End Set
    End Property

    ''' <summary>
    ''' Same reference semantics as CertificateDetails. This single array carries both the "ADD" and
    ''' "TRA" others rows that Load places back to back.
    ''' </summary>
    Public Property CertificateDetailsOthers() As structCertificateDetailsOthers() Implements ICertificate.CertificateDetailsOthers
        Get
            Return msCertificateDetailsOthers
        End Get
        Set(ByVal Value As structCertificateDetailsOthers())
            msCertificateDetailsOthers = Value
        End Set
    End Property


#End Region

#Region "Methods"
    ''' <summary>
    ''' Passes this whole instance to Validation.GetBusinessRules. Whatever the properties hold at
    ''' the moment of the call is what the rules see, so it reflects the last struct copied in by
    ''' Save or Update on this instance.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements ICertificate.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function


    ''' <summary>
    ''' Returns the raw DataSet of header rows that match CR_Number and User_ID. Job_Number is not
    ''' part of the filter, so one call can return rows for several jobs. It builds no struct and
    ''' reads no child tables. After a provider exception, or when the configured type is none of
    ''' the three, the method still returns normally, and the DataSet may then have no tables, so
    ''' read Tables.Count before Tables(0).
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                                ByVal strUserID As String) As System.Data.DataSet Implements ICertificate.LoadProxy

        ' The configured type is compared with the three literals "MySQL", "SQLEXPRESS" and
        ' "SQLite". Any other value skips every query and ends in the configuration message.
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()
        Dim data As New System.Data.DataSet()

        ' On MySQL a provider error is only logged. No message is shown and nothing is rethrown,
        ' so to the caller a failed query looks like an empty result.
        If dbType = "MySQL" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connString)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()
            ' The adapter keeps cmd as its select command. Setting the connection, text and
            ' parameters on cmd after this line is therefore what Fill uses.
            Dim adp As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    ' Gives each statement up to 120 seconds before the provider times it out. The
                    ' transactional overloads do not set this and use the provider default.
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE " & _
                                   "WHERE (CR_Number = ?CR_Number AND " & _
                                   "User_ID = ?User_ID)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)

                End With
                ' Because conn is already open, Fill leaves it open after adding one table of
                ' matching rows to data. That is why the explicit Close follows on the success
                ' path, while the Finally disposes the connection on every path.
                adp.Fill(data)
                cmd = Nothing
                conn.Close()

            Catch ex As MySqlException
                ' This extra log call runs only when the current user is in the built-in
                ' Administrator role. ErrorDatabase.LogException below runs for every user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            Catch ex As System.Exception
                ' Exceptions other than the provider's own type are rethrown to the caller, and
                ' the Finally still disposes conn before they leave the method.
                Throw ex
            Finally
                ' Runs on success, on a swallowed provider error and on a rethrown exception
                ' alike, so the connection opened above is released on every path.
                conn.Dispose()
            End Try

        ElseIf dbType = "SQLEXPRESS" Then
            ' The SQL Server branch is the only one that maps the error number to a configured
            ' text before showing it. The existing catch comment below describes how that lookup
            ' falls back to the general text.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SqlClient.SqlConnection(connString)
            Dim cmd As New SqlClient.SqlCommand()
            Dim adp As New SqlDataAdapter(cmd)

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    ' WITH(NOLOCK) is a SQL Server table hint that reads without waiting for row
                    ' locks held by other sessions, so the result may include rows that another
                    ' transaction has not yet committed.
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE WITH(NOLOCK) " & _
                                   "WHERE (CR_Number = @CR_Number AND " & _
                                   "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adp.Fill(data)
                cmd = Nothing
                conn.Close()

            Catch ex As SqlClient.SqlException
                ' Only SqlException gets a user message. ex.Number is looked up through
                ' CalnoRixError.GetXMLMessage, and a blank result falls back to the general
                ' text. The exception is not rethrown, so the method returns normally and the
                ' caller receives whatever DataSet was filled, possibly empty.
                mstrErrorMessage = ""

                'define custom message based on Certificateor
                mstrErrorMessage = CalnoRixError.GetXMLMessage(dbType, ex.Number.ToString())

                'if mstrErrorMessage is empty Then use default
                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' MessageBox.Show is modal, so the logging below and the return to the caller
                    ' both wait until the user closes the box.
                    MessageBox.Show("Certificate - Database SQL General Error.  Error has been logged.", "Load Certificate")
                Else
                    MessageBox.Show("Certificate - " & mstrErrorMessage, "Load Certificate")
                End If

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLite" Then
            ' The SQLite branch shows the provider's own message instead of a looked-up one, then
            ' logs it. Like the other two branches, it does not rethrow provider errors.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SQLite.SQLiteConnection(connString)
            Dim cmd As New SQLite.SQLiteCommand()
            Dim adp As New SQLite.SQLiteDataAdapter(cmd)

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    ' Uses the same @-named markers as SQL Server but omits the WITH(NOLOCK) hint,
                    ' which SQLite does not accept.
                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE " & _
                                   "WHERE (CR_Number = @CR_Number AND " & _
                                   "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adp.Fill(data)
                cmd = Nothing
                conn.Close()

            Catch ex As System.Data.SQLite.SQLiteException
                ' The box text is the exception's Message prefixed with "Certificate - ", and the
                ' title names the operation, so the user can tell which call failed.
                MessageBox.Show("Certificate - " & ex.Message, "Load Certificate")

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        Else
            ' Reached when the configured type matches none of the three. Nothing is queried, and
            ' the new, empty DataSet is returned.
            MessageBox.Show("Please check configuration.")
        End If

        ' data is created before the branch, so every path returns a DataSet, never Nothing.
        Return data

    End Function


    ''' <summary>
    ''' Delete the Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements ICertificate.Delete

        ' Removes the header row that matches all three keys from TTEC_TED_CERTIFICATE, on a
        ' connection of its own. This overload does not touch child rows; the SQL Server and
        ' SQLite transactional overloads are the ones that call the detail classes. A key that
        ' matches no row is not an error: the delete simply affects zero rows.
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()

        ' MySQL errors are logged and swallowed, so the caller gets no sign that the delete
        ' failed.
        If dbType = "MySQL" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connString)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()

            Try
                conn.Open()

                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE " & _
                                   "WHERE (Job_Number =  ?Job_Number AND " & _
                                   "CR_Number = ?CR_Number AND " & _
                                   "User_ID = ?User_ID)"

                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    ' The affected-row count from ExecuteNonQuery is discarded, so a delete that
                    ' found nothing and one that removed a row look the same to the caller.
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As MySqlException
                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try

        ElseIf dbType = "SQLEXPRESS" Then
            ' SQL Server branch: it uses @-named markers with AddWithValue, and on error it looks
            ' up a message by number, shows it and logs it, without rethrowing.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SqlConnection(connString)
            Dim cmd As New SqlCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE " & _
                                    "WHERE (Job_Number =  @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As SqlClient.SqlException
                ' The field is cleared before the lookup. If GetXMLMessage itself throws, no text
                ' from an earlier failure stays behind, and that new exception leaves this Catch
                ' for the caller once the Finally has disposed conn.
                mstrErrorMessage = ""

                'define custom message based on Certificateor
                mstrErrorMessage = CalnoRixError.GetXMLMessage(dbType, ex.Number.ToString())

                'if mstrErrorMessage is empty Then use default
                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' The message box title names the operation, which is the only part that
                    ' differs from the matching blocks in Load, Save and Update.
                    MessageBox.Show("Certificate - Database SQL General Error.  Error has been logged.", "Delete Certificate")
                Else
                    MessageBox.Show("Certificate - " & mstrErrorMessage, "Delete Certificate")
                End If

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLite" Then
            ' SQLite branch of the non-transactional delete. It shows the provider message, logs
            ' it and swallows the error, the same as the other operations in this class.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SQLite.SQLiteConnection(connString)
            Dim cmd As New SQLite.SQLiteCommand

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE " & _
                                   "WHERE (Job_Number =  @Job_Number AND " & _
                                   "CR_Number = @CR_Number AND " & _
                                   "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As System.Data.SQLite.SQLiteException
                ' The SQLite exception text is shown as it is, with no lookup by error code as in
                ' the SQL Server branch.
                MessageBox.Show("Certificate - " & ex.Message, "Delete Certificate")

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        Else
            ' With no recognised type, nothing is deleted. The user sees this message, and the
            ' caller returns normally.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Delete the Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements ICertificate.Delete

        ' Deletes the header row on the caller's transaction. The command borrows tr.Connection
        ' and tr, and this method neither opens, closes nor commits anything, which leaves commit
        ' or rollback to the caller. This overload removes only the TTEC_TED_CERTIFICATE row.
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE " & _
                               "WHERE (Job_Number =  ?Job_Number AND " & _
                               "CR_Number = ?CR_Number AND " & _
                               "User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As MySqlException
            'log the exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' A bare Throw rethrows the provider exception as it was, after logging, so the
            ' caller's transaction handling sees the original error.
            Throw
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Delete the Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Delete(ByVal tr As SqlClient.SqlTransaction, _
                      ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements ICertificate.Delete

        ' Runs on tr's connection, first deleting the header row and then the child rows through
        ' CertificateDetailsDC and CertificateDetailsOthersDC on the same transaction. If the
        ' header delete fails, the rethrow skips the child deletes and leaves tr to the caller.
        Dim cmd As New SqlClient.SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE " & _
                                "WHERE (Job_Number =  @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try


        ' These calls sit after the Try, not inside it. An exception from a child delete therefore
        ' reaches the caller directly and skips the administrator and database logging used for
        ' the header delete.
        Dim objCertificateDetails As ICertificateDetails
        objCertificateDetails = New CertificateDetailsDC
        objCertificateDetails.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCertificateDetails = Nothing

        Dim objCertificateDetailsOthers As ICertificateDetailsOthers
        objCertificateDetailsOthers = New CertificateDetailsOthersDC
        ' The others rows are removed in two calls, first with "ADD" and then with "TRA". These
        ' are the same two literals that Load passes to LoadRecords.
        objCertificateDetailsOthers.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "ADD")
        objCertificateDetailsOthers.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "TRA")
        objCertificateDetailsOthers = Nothing

    End Sub

    ''' <summary>
    ''' SQLite counterpart of the SQL Server transactional delete. It deletes the header row on tr,
    ''' logs and rethrows a SQLiteException, and then deletes the detail rows and the "ADD" and
    ''' "TRA" others rows on the same transaction.
    ''' </summary>
    Public Sub Delete(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.ICertificate.Delete
        Dim cmd As New SQLite.SQLiteCommand()

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_CERTIFICATE " & _
                               "WHERE (Job_Number =  @Job_Number AND " & _
                               "CR_Number = @CR_Number AND " & _
                               "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As System.Data.SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As System.Exception
            Throw ex
        End Try

        ' As in the SQL Server overload, the child deletes run outside the Try and only after the
        ' header delete has succeeded, all on the same tr.
        Dim objCertificateDetails As ICertificateDetails
        objCertificateDetails = New CertificateDetailsDC
        objCertificateDetails.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCertificateDetails = Nothing

        Dim objCertificateDetailsOthers As ICertificateDetailsOthers
        objCertificateDetailsOthers = New CertificateDetailsOthersDC
        objCertificateDetailsOthers.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "ADD")
        objCertificateDetailsOthers.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "TRA")
        objCertificateDetailsOthers = Nothing
    End Sub

    ''' <summary>
    ''' Builds a structCertificate from the header row that matches all three keys, then fills
    ''' CertificateDetails from CertificateDetailsDC.LoadRecords and CertificateDetailsOthers from
    ''' two CertificateDetailsOthersDC.LoadRecords calls. If no header row matches, or the query
    ''' fails and the error is swallowed, the struct comes back as created with New: no header
    ''' fields are set and the child arrays are not built.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String) As structCertificate Implements ICertificate.Load

        Dim dbType As String = CalnoRixRegReader.getDatabaseType()
        Dim data As New System.Data.DataSet()
        ' Created before the provider branch, so the failed and unconfigured paths still have a
        ' struct to return.
        Dim structCertificateReturn As New structCertificate

        ' MySQL errors are logged only. If Fill never ran, data has no tables, which the
        ' Tables.Count check further down relies on.
        If dbType = "MySQL" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connString)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()
            Dim adp As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE " & _
                                   "WHERE (Job_Number = ?Job_Number AND " & _
                                   "CR_Number = ?CR_Number AND " & _
                                   "User_ID = ?User_ID)"

                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)

                End With
                adp.Fill(data)
                cmd = Nothing
                conn.Close()
            Catch ex As MySqlException
                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLEXPRESS" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SqlClient.SqlConnection(connString)
            Dim cmd As New SqlClient.SqlCommand()
            Dim adp As New SqlDataAdapter(cmd)

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE WITH(NOLOCK) " & _
                                    "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adp.Fill(data)
                cmd = Nothing
                conn.Close()

            Catch ex As SqlClient.SqlException
                mstrErrorMessage = ""

                'define custom message based on Certificateor
                mstrErrorMessage = CalnoRixError.GetXMLMessage(dbType, ex.Number.ToString())

                'if mstrErrorMessage is empty Then use default
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate - Database SQL General Error.  Error has been logged.", "Load Certificate")
                Else
                    MessageBox.Show("Certificate - " & mstrErrorMessage, "Load Certificate")
                End If

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLite" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SQLite.SQLiteConnection(connString)
            Dim cmd As New SQLite.SQLiteCommand()
            Dim adp As New SQLite.SQLiteDataAdapter(cmd)

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE " & _
                                   "WHERE (Job_Number = @Job_Number AND " & _
                                   "CR_Number = @CR_Number AND " & _
                                   "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                adp.Fill(data)
                cmd = Nothing
                conn.Close()
            Catch ex As System.Data.SQLite.SQLiteException
                MessageBox.Show("Certificate - " & ex.Message, "Load Certificate")

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

        ' A swallowed provider error or an unrecognised type leaves data without tables, so the
        ' count is checked before Tables(0) is read. With a table but zero rows, the loop body
        ' never runs.
        If data.Tables.Count > 0 Then
        ' The WHERE clause names all three keys, so normally at most one row arrives. If several
        ' did, each pass would overwrite the same struct fields and rebuild the child arrays,
        ' leaving the last row's values.
        For Each dt As System.Data.DataRow In data.Tables(0).Rows
            structCertificateReturn.JobNumber = Convert.ToString(dt.Item("Job_Number"))
            structCertificateReturn.CRNumber = Convert.ToString(dt.Item("CR_Number"))
            structCertificateReturn.UserID = Convert.ToString(dt.Item("User_ID"))
            structCertificateReturn.ApplicationProductType = Convert.ToString(dt.Item("Application_Product_Type"))
            ' Convert.ToInt32 is applied here with no DBNull check, unlike Complete_Indicator and
            ' Time_Stamp below. A NULL Entry_Year or Preference_Content_Percent makes
            ' Convert.ToInt32 throw, while Convert.ToString turns a NULL string column into an
            ' empty string.
            structCertificateReturn.EntryYear = Convert.ToInt32(dt.Item("Entry_Year"))
            structCertificateReturn.GSPDonorCountry = Convert.ToString(dt.Item("GSP_Donor_Country"))
            structCertificateReturn.PreferenceContentPercent = Convert.ToInt32(dt.Item("Preference_Content_Percent"))
            structCertificateReturn.CurrencyCode = Convert.ToString(dt.Item("Currency_Code"))

            ' A NULL Complete_Indicator reads as False. Otherwise Convert.ToBoolean accepts either
            ' a Boolean or a number, where 0 gives False and any other number True, which matches
            ' the 1 or 0 that Save and Update write.
            If IsDBNull(dt.Item("Complete_Indicator")) Then
                structCertificateReturn.CompleteIndicator = False
            Else
                structCertificateReturn.CompleteIndicator = Convert.ToBoolean(dt.Item("Complete_Indicator"))
            End If

            structCertificateReturn.TaskID = Convert.ToString(dt.Item("Task_ID"))

            ' A NULL Time_Stamp is replaced by CalnoRixConstant.MinDate() so the Date field
            ' always holds a value.
            If IsDBNull(dt.Item("Time_Stamp")) Then
                structCertificateReturn.TimeStamp = CalnoRixConstant.MinDate()
            Else
                structCertificateReturn.TimeStamp = Convert.ToDateTime(dt.Item("Time_Stamp"))
            End If

            ' The child rows are fetched with the method's own key parameters, not with key values
            ' read from the header row.
            Dim data1 As System.Data.DataSet
            Dim objCertificateDetails As ICertificateDetails
            objCertificateDetails = New CertificateDetailsDC
            data1 = objCertificateDetails.LoadRecords(strJobNumber, strCRNumber, strUserID)
            ' If LoadRecords returns a DataSet with no tables, an empty table is added so that
            ' Tables(0) exists with Rows.Count equal to 0 and the code below needs no second
            ' branch.
            If data1.Tables.Count = 0 Then data1.Tables.Add()
            objCertificateDetails = Nothing

            ' Sizing to Rows.Count - 1 gives exactly Rows.Count elements. With 3 rows this is
            ' ReDim (2), indexes 0 to 2; with 0 rows it is ReDim (-1), a zero-length array, so
            ' later Length-based loops in Save write nothing. Without Preserve, any earlier array
            ' is discarded.
            ReDim structCertificateReturn.CertificateDetails(data1.Tables(0).Rows.Count - 1)
            Dim i As Integer = 0
            For Each dt1 As System.Data.DataRow In data1.Tables(0).Rows
                structCertificateReturn.CertificateDetails(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                structCertificateReturn.CertificateDetails(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                structCertificateReturn.CertificateDetails(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                structCertificateReturn.CertificateDetails(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                structCertificateReturn.CertificateDetails(i).CertificateType = Convert.ToString(dt1.Item("Certificate_Type"))
                structCertificateReturn.CertificateDetails(i).CopiesNumeric = Convert.ToInt32(dt1.Item("Copies_Numeric"))

                If IsDBNull(dt1.Item("Complete_Indicator")) Then
                    structCertificateReturn.CertificateDetails(i).CompleteIndicator = False
                Else
                    structCertificateReturn.CertificateDetails(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                End If

                structCertificateReturn.CertificateDetails(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                If IsDBNull(dt1.Item("Time_Stamp")) Then
                    structCertificateReturn.CertificateDetails(i).TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCertificateReturn.CertificateDetails(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                End If
                i = i + 1
            Next


            ' The others rows come from two separate LoadRecords calls, "ADD" first and "TRA"
            ' second. Each result gets the same empty-table guard as the detail rows.
            Dim data2 As System.Data.DataSet
            Dim data3 As System.Data.DataSet
            Dim objCertificateDetailsOthers As ICertificateDetailsOthers
            objCertificateDetailsOthers = New CertificateDetailsOthersDC
            data2 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "ADD")
            If data2.Tables.Count = 0 Then data2.Tables.Add()
            objCertificateDetails = Nothing

            objCertificateDetailsOthers = New CertificateDetailsOthersDC
            data3 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "TRA")
            If data3.Tables.Count = 0 Then data3.Tables.Add()
            objCertificateDetails = Nothing

            ' Each counter ends as its table's Rows.Count and is 0 when the table is empty, so the
            ' combined size below can never be negative beyond -1.
            Dim icountData2 As Integer = 0
            If data2.Tables(0).Rows.Count > 0 Then
                icountData2 = data2.Tables(0).Rows.Count
            End If

            Dim icountData3 As Integer = 0
            If data3.Tables(0).Rows.Count > 0 Then
                icountData3 = data3.Tables(0).Rows.Count
            End If

            ' One array holds both types back to back. With 2 "ADD" rows and 3 "TRA" rows this is
            ' ReDim (2 + 3 - 1) = (4), five slots: the ADD rows fill 0 and 1, and the TRA rows
            ' fill 2, 3 and 4. With no rows of either type, ReDim (-1) leaves it empty.
            ReDim structCertificateReturn.CertificateDetailsOthers(icountData2 + icountData3 - 1)
            ' i is reset once and then shared by both loops. Resetting it between them would make
            ' the TRA rows overwrite the ADD rows at the start of the array.
            i = 0

            For Each dt1 As System.Data.DataRow In data2.Tables(0).Rows
                structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                If IsDBNull(dt1.Item("Complete_Indicator")) Then
                    structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                Else
                    structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                End If

                structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                If IsDBNull(dt1.Item("Time_Stamp")) Then
                    structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                End If
                i = i + 1
            Next

            ' Continues from the index where the ADD loop stopped. After this loop, i equals
            ' icountData2 + icountData3, one past the last slot.
            For Each dt1 As System.Data.DataRow In data3.Tables(0).Rows
                structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                If IsDBNull(dt1.Item("Complete_Indicator")) Then
                    structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                Else
                    structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                End If

                structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                If IsDBNull(dt1.Item("Time_Stamp")) Then
                    structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                End If
                i = i + 1
            Next
            data3 = Nothing
        Next
        End If
        ' The struct returned below no longer refers to data, and the header DataSet is not used
        ' again.
        data = Nothing

        Return structCertificateReturn


    End Function


    ''' <summary>
    ''' Reads the header row through the caller's transaction, so it sees rows that transaction has
    ''' written but not committed. There is no Try: any exception, including one from Fill, goes
    ''' straight to the caller. Tables(0) is read without a count check, relying on Fill creating a
    ''' result table for the SELECT even when no row matches.
    ''' </summary>
    Public Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                    ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String) As structCertificate Implements ICertificate.Load

        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim adp As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
        Dim data As New System.Data.DataSet
        Dim structCertificateReturn As New structCertificate

        With cmd
            .Connection = tr.Connection
            .Transaction = tr

            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE " & _
                           "WHERE (Job_Number = ?Job_Number AND " & _
                           "CR_Number = ?CR_Number AND " & _
                           "User_ID = ?User_ID)"

            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)

        End With
        ' Fill runs on tr's already-open connection and leaves it open, so connection ownership
        ' stays with the caller.
        adp.Fill(data)
        cmd = Nothing

        ' An empty result skips all child loading, and the struct is returned as created with New.
        If data.Tables(0).Rows.Count > 0 Then
            For Each dt As System.Data.DataRow In data.Tables(0).Rows
                structCertificateReturn.JobNumber = Convert.ToString(dt.Item("Job_Number"))
                structCertificateReturn.CRNumber = Convert.ToString(dt.Item("CR_Number"))
                structCertificateReturn.UserID = Convert.ToString(dt.Item("User_ID"))
                structCertificateReturn.ApplicationProductType = Convert.ToString(dt.Item("Application_Product_Type"))
                structCertificateReturn.EntryYear = Convert.ToInt32(dt.Item("Entry_Year"))
                structCertificateReturn.GSPDonorCountry = Convert.ToString(dt.Item("GSP_Donor_Country"))
                structCertificateReturn.PreferenceContentPercent = Convert.ToInt32(dt.Item("Preference_Content_Percent"))
                structCertificateReturn.CurrencyCode = Convert.ToString(dt.Item("Currency_Code"))

                If IsDBNull(dt.Item("Complete_Indicator")) Then
                    structCertificateReturn.CompleteIndicator = False
                Else
                    structCertificateReturn.CompleteIndicator = Convert.ToBoolean(dt.Item("Complete_Indicator"))
                End If

                structCertificateReturn.TaskID = Convert.ToString(dt.Item("Task_ID"))

                If IsDBNull(dt.Item("Time_Stamp")) Then
                    structCertificateReturn.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCertificateReturn.TimeStamp = Convert.ToDateTime(dt.Item("Time_Stamp"))
                End If


                Dim data1 As System.Data.DataSet
                Dim objCertificateDetails As ICertificateDetails
                objCertificateDetails = New CertificateDetailsDC
                ' This call is given only the keys, not tr. How it reaches the database is decided
                ' inside CertificateDetailsDC.LoadRecords, not by this method's transaction.
                data1 = objCertificateDetails.LoadRecords(strJobNumber, strCRNumber, strUserID)
                If data1.Tables.Count = 0 Then data1.Tables.Add()
                objCertificateDetails = Nothing

                ' Same sizing as in the non-transactional Load: Rows.Count slots, and a
                ' zero-length array when there are no detail rows.
                ReDim structCertificateReturn.CertificateDetails(data1.Tables(0).Rows.Count - 1)
                Dim i As Integer = 0
                For Each dt1 As System.Data.DataRow In data1.Tables(0).Rows
                    structCertificateReturn.CertificateDetails(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetails(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetails(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetails(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetails(i).CertificateType = Convert.ToString(dt1.Item("Certificate_Type"))
                    structCertificateReturn.CertificateDetails(i).CopiesNumeric = Convert.ToInt32(dt1.Item("Copies_Numeric"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetails(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetails(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetails(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetails(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetails(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next

                Dim data2 As System.Data.DataSet
                Dim data3 As System.Data.DataSet
                Dim objCertificateDetailsOthers As ICertificateDetailsOthers
                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                ' Like the detail load, both others loads take the keys and a details type but not
                ' tr.
                data2 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "ADD")
                If data2.Tables.Count = 0 Then data2.Tables.Add()
                objCertificateDetails = Nothing

                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                data3 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "TRA")
                If data3.Tables.Count = 0 Then data3.Tables.Add()
                objCertificateDetails = Nothing

                Dim icountData2 As Integer = 0
                If data2.Tables(0).Rows.Count > 0 Then
                    icountData2 = data2.Tables(0).Rows.Count
                End If
                Dim icountData3 As Integer = 0
                If data3.Tables(0).Rows.Count > 0 Then
                    icountData3 = data3.Tables(0).Rows.Count
                End If

                ' For example, with 0 "ADD" rows and 1 "TRA" row this is ReDim (0), one slot. The
                ' ADD loop does nothing, and the TRA row lands at index 0.
                ReDim structCertificateReturn.CertificateDetailsOthers(icountData2 + icountData3 - 1)
                i = 0

                For Each dt1 As System.Data.DataRow In data2.Tables(0).Rows
                    structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                    structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next

                For Each dt1 As System.Data.DataRow In data3.Tables(0).Rows
                    structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                    structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next
                data3 = Nothing
            Next

        End If
        data = Nothing

        Return structCertificateReturn

    End Function


    ''' <summary>
    ''' SQL Server counterpart of the transactional Load. The header SELECT runs on tr with the
    ''' NOLOCK hint, and the child arrays are built exactly as in the other Load overloads from
    ''' key-only LoadRecords calls. Like the MySQL overload, it has no Try, so every exception
    ''' propagates to the caller.
    ''' </summary>
    Public Function Load(ByVal tr As SqlClient.SqlTransaction, _
                                    ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String) As structCertificate Implements ICertificate.Load

        Dim cmd As New SqlClient.SqlCommand
        Dim adp As New SqlClient.SqlDataAdapter(cmd)
        Dim data As New System.Data.DataSet
        Dim structCertificateReturn As New structCertificate

        With cmd
            .Connection = tr.Connection
            .Transaction = tr

            ' The NOLOCK hint is kept even inside the caller's transaction. Rows written earlier
            ' in tr itself are visible anyway, since they belong to the same session.
            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE WITH(NOLOCK) " & _
                            "WHERE (Job_Number = @Job_Number AND " & _
                            "CR_Number = @CR_Number AND " & _
                            "User_ID = @User_ID)"

            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
        End With
        adp.Fill(data)
        cmd = Nothing

        ' With no matching header row, nothing further is queried, and both child arrays stay as
        ' they were in the newly created struct.
        If data.Tables(0).Rows.Count > 0 Then
            For Each dt As System.Data.DataRow In data.Tables(0).Rows
                structCertificateReturn.JobNumber = Convert.ToString(dt.Item("Job_Number"))
                structCertificateReturn.CRNumber = Convert.ToString(dt.Item("CR_Number"))
                structCertificateReturn.UserID = Convert.ToString(dt.Item("User_ID"))
                structCertificateReturn.ApplicationProductType = Convert.ToString(dt.Item("Application_Product_Type"))
                structCertificateReturn.EntryYear = Convert.ToInt32(dt.Item("Entry_Year"))
                structCertificateReturn.GSPDonorCountry = Convert.ToString(dt.Item("GSP_Donor_Country"))
                structCertificateReturn.PreferenceContentPercent = Convert.ToInt32(dt.Item("Preference_Content_Percent"))
                structCertificateReturn.CurrencyCode = Convert.ToString(dt.Item("Currency_Code"))

                If IsDBNull(dt.Item("Complete_Indicator")) Then
                    structCertificateReturn.CompleteIndicator = False
                Else
                    structCertificateReturn.CompleteIndicator = Convert.ToBoolean(dt.Item("Complete_Indicator"))
                End If

                structCertificateReturn.TaskID = Convert.ToString(dt.Item("Task_ID"))

                If IsDBNull(dt.Item("Time_Stamp")) Then
                    structCertificateReturn.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCertificateReturn.TimeStamp = Convert.ToDateTime(dt.Item("Time_Stamp"))
                End If


                Dim data1 As System.Data.DataSet
                Dim objCertificateDetails As ICertificateDetails


                objCertificateDetails = New CertificateDetailsDC
                data1 = objCertificateDetails.LoadRecords(strJobNumber, strCRNumber, strUserID)
                If data1.Tables.Count = 0 Then data1.Tables.Add()
                objCertificateDetails = Nothing


                ' Three detail rows give ReDim (2) and fill indexes 0, 1 and 2 in the order
                ' LoadRecords returned them.
                ReDim structCertificateReturn.CertificateDetails(data1.Tables(0).Rows.Count - 1)
                Dim i As Integer = 0
                For Each dt1 As System.Data.DataRow In data1.Tables(0).Rows
                    structCertificateReturn.CertificateDetails(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetails(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetails(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetails(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetails(i).CertificateType = Convert.ToString(dt1.Item("Certificate_Type"))
                    structCertificateReturn.CertificateDetails(i).CopiesNumeric = Convert.ToInt32(dt1.Item("Copies_Numeric"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetails(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetails(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetails(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetails(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetails(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next

                Dim data2 As System.Data.DataSet
                Dim data3 As System.Data.DataSet
                Dim objCertificateDetailsOthers As ICertificateDetailsOthers
                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                data2 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "ADD")
                If data2.Tables.Count = 0 Then data2.Tables.Add()
                objCertificateDetails = Nothing

                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                data3 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "TRA")
                If data3.Tables.Count = 0 Then data3.Tables.Add()
                objCertificateDetails = Nothing

                Dim icountData2 As Integer = 0
                If data2.Tables(0).Rows.Count > 0 Then
                    icountData2 = data2.Tables(0).Rows.Count

                End If
                Dim icountData3 As Integer = 0
                If data3.Tables(0).Rows.Count > 0 Then
                    icountData3 = data3.Tables(0).Rows.Count

                End If

                ' With 4 "ADD" rows and no "TRA" rows this is ReDim (3), four slots filled
                ' entirely by the ADD loop, and the TRA loop does nothing.
                ReDim structCertificateReturn.CertificateDetailsOthers(icountData2 + icountData3 - 1)
                i = 0

                For Each dt1 As System.Data.DataRow In data2.Tables(0).Rows
                    structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                    structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next

                For Each dt1 As System.Data.DataRow In data3.Tables(0).Rows
                    structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                    structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next
                data3 = Nothing
            Next

        End If
        data = Nothing

        Return structCertificateReturn

    End Function

    ''' <summary>
    ''' SQLite counterpart of the transactional Load. It selects the header on tr without a locking
    ''' hint and then builds the child arrays with the same key-only LoadRecords calls and the same
    ''' empty-table guards.
    ''' </summary>
    Public Function Load(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structCertificate Implements QuareVel.Shared.Interfaces.ICertificate.Load
        Dim cmd As New SQLite.SQLiteCommand
        Dim adp As New SQLite.SQLiteDataAdapter(cmd)
        Dim data As New System.Data.DataSet
        Dim structCertificateReturn As New structCertificate

        With cmd
            .Connection = tr.Connection
            .Transaction = tr

            .CommandText = "SELECT * FROM TTEC_TED_CERTIFICATE " & _
                            "WHERE (Job_Number = @Job_Number AND " & _
                            "CR_Number = @CR_Number AND " & _
                            "User_ID = @User_ID)"

            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
        End With
        adp.Fill(data)
        cmd = Nothing

        ' If no header row matches, Rows.Count is 0, the loop is skipped, and the caller gets an
        ' unfilled struct without any error.
        If data.Tables(0).Rows.Count > 0 Then
            For Each dt As System.Data.DataRow In data.Tables(0).Rows
                structCertificateReturn.JobNumber = Convert.ToString(dt.Item("Job_Number"))
                structCertificateReturn.CRNumber = Convert.ToString(dt.Item("CR_Number"))
                structCertificateReturn.UserID = Convert.ToString(dt.Item("User_ID"))
                structCertificateReturn.ApplicationProductType = Convert.ToString(dt.Item("Application_Product_Type"))
                structCertificateReturn.EntryYear = Convert.ToInt32(dt.Item("Entry_Year"))
                structCertificateReturn.GSPDonorCountry = Convert.ToString(dt.Item("GSP_Donor_Country"))
                structCertificateReturn.PreferenceContentPercent = Convert.ToInt32(dt.Item("Preference_Content_Percent"))
                structCertificateReturn.CurrencyCode = Convert.ToString(dt.Item("Currency_Code"))

                If IsDBNull(dt.Item("Complete_Indicator")) Then
                    structCertificateReturn.CompleteIndicator = False
                Else
                    structCertificateReturn.CompleteIndicator = Convert.ToBoolean(dt.Item("Complete_Indicator"))
                End If

                structCertificateReturn.TaskID = Convert.ToString(dt.Item("Task_ID"))

                If IsDBNull(dt.Item("Time_Stamp")) Then
                    structCertificateReturn.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCertificateReturn.TimeStamp = Convert.ToDateTime(dt.Item("Time_Stamp"))
                End If

                Dim data1 As System.Data.DataSet
                Dim objCertificateDetails As ICertificateDetails

                objCertificateDetails = New CertificateDetailsDC
                data1 = objCertificateDetails.LoadRecords(strJobNumber, strCRNumber, strUserID)
                If data1.Tables.Count = 0 Then data1.Tables.Add()
                objCertificateDetails = Nothing

                ' A zero-length table yields ReDim (-1), an empty array, so the following For Each
                ' and any later Save loop do nothing for detail rows.
                ReDim structCertificateReturn.CertificateDetails(data1.Tables(0).Rows.Count - 1)
                Dim i As Integer = 0
                For Each dt1 As System.Data.DataRow In data1.Tables(0).Rows
                    structCertificateReturn.CertificateDetails(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetails(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetails(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetails(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetails(i).CertificateType = Convert.ToString(dt1.Item("Certificate_Type"))
                    structCertificateReturn.CertificateDetails(i).CopiesNumeric = Convert.ToInt32(dt1.Item("Copies_Numeric"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetails(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetails(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetails(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetails(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetails(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next

                Dim data2 As System.Data.DataSet
                Dim data3 As System.Data.DataSet
                Dim objCertificateDetailsOthers As ICertificateDetailsOthers
                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                data2 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "ADD")
                If data2.Tables.Count = 0 Then data2.Tables.Add()
                objCertificateDetails = Nothing

                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                data3 = objCertificateDetailsOthers.LoadRecords(strJobNumber, strCRNumber, strUserID, "TRA")
                If data3.Tables.Count = 0 Then data3.Tables.Add()
                objCertificateDetails = Nothing

                Dim icountData2 As Integer = 0
                If data2.Tables(0).Rows.Count > 0 Then
                    icountData2 = data2.Tables(0).Rows.Count
                End If

                Dim icountData3 As Integer = 0
                If data3.Tables(0).Rows.Count > 0 Then
                    icountData3 = data3.Tables(0).Rows.Count
                End If

                ' Same combined layout as the other overloads: ADD rows first, then TRA rows, in
                ' one array of icountData2 + icountData3 elements.
                ReDim structCertificateReturn.CertificateDetailsOthers(icountData2 + icountData3 - 1)
                i = 0

                For Each dt1 As System.Data.DataRow In data2.Tables(0).Rows
                    structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                    structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next

                For Each dt1 As System.Data.DataRow In data3.Tables(0).Rows
                    structCertificateReturn.CertificateDetailsOthers(i).JobNumber = Convert.ToString(dt1.Item("Job_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).CRNumber = Convert.ToString(dt1.Item("CR_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).UserID = Convert.ToString(dt1.Item("User_ID"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsType = Convert.ToString(dt1.Item("Details_Type"))
                    structCertificateReturn.CertificateDetailsOthers(i).SequenceNumber = Convert.ToInt32(dt1.Item("Sequence_Number"))
                    structCertificateReturn.CertificateDetailsOthers(i).DetailsItem = Convert.ToString(dt1.Item("Details_Item"))

                    If IsDBNull(dt1.Item("Complete_Indicator")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = False
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).CompleteIndicator = Convert.ToBoolean(dt1.Item("Complete_Indicator"))
                    End If

                    structCertificateReturn.CertificateDetailsOthers(i).TaskID = Convert.ToString(dt1.Item("Task_ID"))

                    If IsDBNull(dt1.Item("Time_Stamp")) Then
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCertificateReturn.CertificateDetailsOthers(i).TimeStamp = Convert.ToDateTime(dt1.Item("Time_Stamp"))
                    End If
                    i = i + 1
                Next
                data3 = Nothing
            Next

        End If
        data = Nothing

        Return structCertificateReturn
    End Function


    ''' <summary>
    ''' Save the Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Save(ByVal sCertificate As structCertificate) Implements ICertificate.Save

        ' Copies the struct into this instance through the property setters, then inserts one
        ' header row on a connection of its own. The child arrays are copied in but not written by
        ' this overload; only the SQL Server and SQLite transactional Save overloads insert them.
        ' A validation failure does not stop the insert: a rejected field keeps its previous
        ' value, and that value is bound.
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()

        ' Assigning through the properties rather than the backing fields runs each setter's
        ' checks and records any failure in mobjBusErr. The INSERT reads the properties back, so
        ' what is written is what the setters accepted.
        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        ' On MySQL, a failed insert, for example one rejected by a table constraint, is only
        ' logged. The caller cannot tell it apart from a success.
        If dbType = "MySQL" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connString)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    ' A plain INSERT with no existence check. Saving a key that already exists
                    ' depends on the table's constraints to be refused, and the code does not turn
                    ' it into an update.
                    .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE " & _
                                  "( Job_Number, " & _
                                  "CR_Number, " & _
                                  "User_ID, " & _
                                  "Application_Product_Type, " & _
                                  "Entry_Year, " & _
                                  "GSP_Donor_Country, " & _
                                  "Preference_Content_Percent, " & _
                                  "Currency_Code, " & _
                                  "Complete_Indicator, " & _
                                  "Task_ID, " & _
                                  "Time_Stamp) " & _
                                  "VALUES " & _
                                  "( ?Job_Number, " & _
                                  "?CR_Number, " & _
                                  "?User_ID, " & _
                                  "?Application_Product_Type, " & _
                                  "?Entry_Year, " & _
                                  "?GSP_Donor_Country, " & _
                                  "?Preference_Content_Percent, " & _
                                  "?Currency_Code, " & _
                                  "?Complete_Indicator, " & _
                                  "?Task_ID, " & _
                                  "?Time_Stamp)"

                    .Parameters.Add("?Job_Number", JobNumber)
                    .Parameters.Add("?CR_Number", CRNumber)
                    .Parameters.Add("?User_ID", UserID)
                    .Parameters.Add("?Application_Product_Type", ApplicationProductType)
                    .Parameters.Add("?Entry_Year", EntryYear)
                    .Parameters.Add("?GSP_Donor_Country", GSPDonorCountry)
                    .Parameters.Add("?Preference_Content_Percent", PreferenceContentPercent)
                    .Parameters.Add("?Currency_Code", CurrencyCode)
                    ' The Boolean is always sent as the integer 1 or 0, so every provider receives
                    ' the same representation for Complete_Indicator.
                    If CompleteIndicator = True Then
                        .Parameters.Add("?Complete_Indicator", 1)
                    Else
                        .Parameters.Add("?Complete_Indicator", 0)
                    End If
                    .Parameters.Add("?Task_ID", TaskID)
                    ' Time_Stamp is always the local clock at the moment of the insert; the
                    ' TimeStamp copied from the struct above is not used.
                    .Parameters.Add("?Time_Stamp", Date.Now)
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As MySqlException
                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ' After this logging the method returns normally, and any caller that expects the
                ' row to exist will not find it.
                ErrorDatabase.LogException(ex)
            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLEXPRESS" Then
            ' SQL Server branch of the plain Save. It binds the same eleven values with
            ' AddWithValue, so each parameter's type is inferred from the .NET value, for example
            ' an Integer for Entry_Year.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SqlClient.SqlConnection(connString)
            Dim cmd As New SqlClient.SqlCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE " & _
                                   "( Job_Number, " & _
                                   "CR_Number, " & _
                                   "User_ID, " & _
                                   "Application_Product_Type, " & _
                                   "Entry_Year, " & _
                                   "GSP_Donor_Country, " & _
                                   "Preference_Content_Percent, " & _
                                   "Currency_Code, " & _
                                   "Complete_Indicator, " & _
                                   "Task_ID, " & _
                                   "Time_Stamp) " & _
                                   "VALUES " & _
                                   "( @Job_Number, " & _
                                   "@CR_Number, " & _
                                   "@User_ID, " & _
                                   "@Application_Product_Type, " & _
                                   "@Entry_Year, " & _
                                   "@GSP_Donor_Country, " & _
                                   "@Preference_Content_Percent, " & _
                                   "@Currency_Code, " & _
                                   "@Complete_Indicator, " & _
                                   "@Task_ID, " & _
                                   "@Time_Stamp)"

                    .Parameters.AddWithValue("@Job_Number", JobNumber)
                    .Parameters.AddWithValue("@CR_Number", CRNumber)
                    .Parameters.AddWithValue("@User_ID", UserID)
                    .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                    .Parameters.AddWithValue("@Entry_Year", EntryYear)
                    .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                    .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                    .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                    If CompleteIndicator = True Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As SqlClient.SqlException
                ' Same reset-then-lookup sequence as in Load and Delete. Only the message box
                ' title differs.
                mstrErrorMessage = ""

                'define custom message based on Certificateor
                mstrErrorMessage = CalnoRixError.GetXMLMessage(dbType, ex.Number.ToString())

                'if mstrErrorMessage is empty Then use default
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate - Database SQL General Error.  Error has been logged.", "Save Certificate")
                Else
                    MessageBox.Show("Certificate - " & mstrErrorMessage, "Save Certificate")
                End If

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLite" Then
            ' SQLite branch with the same column list and 1 or 0 for Complete_Indicator. Its
            ' errors are shown with the provider message and then swallowed.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SQLite.SQLiteConnection(connString)
            Dim cmd As New SQLite.SQLiteCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE " & _
                                    "( Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Application_Product_Type, " & _
                                    "Entry_Year, " & _
                                    "GSP_Donor_Country, " & _
                                    "Preference_Content_Percent, " & _
                                    "Currency_Code, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp) " & _
                                    "VALUES " & _
                                    "( @Job_Number, " & _
                                    "@CR_Number, " & _
                                    "@User_ID, " & _
                                    "@Application_Product_Type, " & _
                                    "@Entry_Year, " & _
                                    "@GSP_Donor_Country, " & _
                                    "@Preference_Content_Percent, " & _
                                    "@Currency_Code, " & _
                                    "@Complete_Indicator, " & _
                                    "@Task_ID, " & _
                                    "@Time_Stamp)"

                    .Parameters.AddWithValue("@Job_Number", JobNumber)
                    .Parameters.AddWithValue("@CR_Number", CRNumber)
                    .Parameters.AddWithValue("@User_ID", UserID)
                    .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                    .Parameters.AddWithValue("@Entry_Year", EntryYear)
                    .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                    .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                    .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                    If CompleteIndicator = True Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As System.Data.SQLite.SQLiteException
                ' After this message and the logging below, the method returns normally, so a
                ' caller cannot tell from the call alone that no row was inserted.
                MessageBox.Show("Certificate - " & ex.Message, "Save Certificate")

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        Else
            ' With no recognised type, nothing is inserted. The property assignments above have
            ' still run and may have added entries to mobjBusErr.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Save the Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCertificate As structCertificate) Implements ICertificate.Save

        ' Inserts only the header row on the caller's transaction, after copying the struct
        ' through the setters. This overload does not write the copied child arrays. A provider
        ' error is logged and rethrown with no message box, and tr is left for the caller.
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()

        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE " & _
                               "( Job_Number, " & _
                               "CR_Number, " & _
                               "User_ID, " & _
                               "Application_Product_Type, " & _
                               "Entry_Year, " & _
                               "GSP_Donor_Country, " & _
                               "Preference_Content_Percent, " & _
                               "Currency_Code, " & _
                               "Complete_Indicator, " & _
                               "Task_ID, " & _
                               "Time_Stamp) " & _
                               "VALUES " & _
                               "( ?Job_Number, " & _
                               "?CR_Number, " & _
                               "?User_ID, " & _
                               "?Application_Product_Type, " & _
                               "?Entry_Year, " & _
                               "?GSP_Donor_Country, " & _
                               "?Preference_Content_Percent, " & _
                               "?Currency_Code, " & _
                               "?Complete_Indicator, " & _
                               "?Task_ID, " & _
                               "?Time_Stamp)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Application_Product_Type", ApplicationProductType)
                .Parameters.Add("?Entry_Year", EntryYear)
                .Parameters.Add("?GSP_Donor_Country", GSPDonorCountry)
                .Parameters.Add("?Preference_Content_Percent", PreferenceContentPercent)
                .Parameters.Add("?Currency_Code", CurrencyCode)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As MySqlException
            'log the exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' A bare Throw keeps the original MySqlException for the caller, which still owns tr
            ' and decides whether to roll back.
            Throw
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Inserts the header row and then every child row on tr, so header and children commit or roll
    ''' back together under the caller's control. Both arrays must be non-Nothing because their
    ''' Length is read without a check. A Nothing array raises an exception that the general Catch
    ''' rethrows after the header insert has already run inside tr.
    ''' </summary>
    Public Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sCertificate As structCertificate) Implements ICertificate.Save

        Dim cmd As New SqlClient.SqlCommand()

        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE " & _
                               "( Job_Number, " & _
                               "CR_Number, " & _
                               "User_ID, " & _
                               "Application_Product_Type, " & _
                               "Entry_Year, " & _
                               "GSP_Donor_Country, " & _
                               "Preference_Content_Percent, " & _
                               "Currency_Code, " & _
                               "Complete_Indicator, " & _
                               "Task_ID, " & _
                               "Time_Stamp) " & _
                               "VALUES " & _
                               "( @Job_Number, " & _
                               "@CR_Number, " & _
                               "@User_ID, " & _
                               "@Application_Product_Type, " & _
                               "@Entry_Year, " & _
                               "@GSP_Donor_Country, " & _
                               "@Preference_Content_Percent, " & _
                               "@Currency_Code, " & _
                               "@Complete_Indicator, " & _
                               "@Task_ID, " & _
                               "@Time_Stamp)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                .Parameters.AddWithValue("@Entry_Year", EntryYear)
                .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With

            ' A new CertificateDetailsDC is created for each element and given the same tr, and
            ' element i becomes one row. An array from Load with three detail rows means three
            ' Save calls, for indexes 0 to 2; a zero-length array means none.
            Dim objCertificateDetails As ICertificateDetails
            Dim i As Integer
            For i = 0 To CertificateDetails.Length - 1
                objCertificateDetails = New CertificateDetailsDC
                objCertificateDetails.Save(tr, CertificateDetails(i))
                objCertificateDetails = Nothing
            Next

            Dim objCertificateDetailsOthers As ICertificateDetailsOthers
            ' The others array holds ADD and TRA rows together, each carrying its own DetailsType,
            ' so this single loop writes both types in array order.
            For i = 0 To CertificateDetailsOthers.Length - 1
                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                objCertificateDetailsOthers.Save(tr, CertificateDetailsOthers(i))
                objCertificateDetailsOthers = Nothing
            Next
            cmd = Nothing
        Catch ex As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' SQLite counterpart of the SQL Server transactional Save. It copies the struct through the
    ''' setters, inserts the header on tr, then saves each detail and each others element on the
    ''' same transaction. A SQLiteException is logged and rethrown, and other exceptions, including
    ''' a Nothing child array, are rethrown as they are.
    ''' </summary>
    Public Sub Save(ByVal tr As SQLite.SQLiteTransaction, ByVal sCertificate As QuareVel.Shared.Structures.structCertificate) Implements QuareVel.Shared.Interfaces.ICertificate.Save
        Dim cmd As New SQLite.SQLiteCommand

        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "INSERT INTO TTEC_TED_CERTIFICATE " & _
                               "( Job_Number, " & _
                               "CR_Number, " & _
                               "User_ID, " & _
                               "Application_Product_Type, " & _
                               "Entry_Year, " & _
                               "GSP_Donor_Country, " & _
                               "Preference_Content_Percent, " & _
                               "Currency_Code, " & _
                               "Complete_Indicator, " & _
                               "Task_ID, " & _
                               "Time_Stamp) " & _
                               "VALUES " & _
                               "( @Job_Number, " & _
                               "@CR_Number, " & _
                               "@User_ID, " & _
                               "@Application_Product_Type, " & _
                               "@Entry_Year, " & _
                               "@GSP_Donor_Country, " & _
                               "@Preference_Content_Percent, " & _
                               "@Currency_Code, " & _
                               "@Complete_Indicator, " & _
                               "@Task_ID, " & _
                               "@Time_Stamp)"


                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                .Parameters.AddWithValue("@Entry_Year", EntryYear)
                .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With

            Dim objCertificateDetails As ICertificateDetails
            ' Declaring the counter in the For statement scopes it to this loop, so the others
            ' loop below starts its own counter at 0.
            For i As Integer = 0 To CertificateDetails.Length - 1
                objCertificateDetails = New CertificateDetailsDC
                objCertificateDetails.Save(tr, CertificateDetails(i))
                objCertificateDetails = Nothing
            Next

            Dim objCertificateDetailsOthers As ICertificateDetailsOthers
            ' Each element of the combined others array is saved on tr in the order Load placed
            ' them: all ADD rows first, then all TRA rows.
            For i As Integer = 0 To CertificateDetailsOthers.Length - 1
                objCertificateDetailsOthers = New CertificateDetailsOthersDC
                objCertificateDetailsOthers.Save(tr, CertificateDetailsOthers(i))
                objCertificateDetailsOthers = Nothing
            Next
            cmd = Nothing
        Catch ex As System.Data.SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub



    ''' <summary>
    ''' UPDATE Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Update(ByVal sCertificate As structCertificate, _
                        ByRef strJobNumber As String, _
                        ByRef strCRNumber As String, _
                        ByRef strUserID As String) Implements ICertificate.Update

        ' Rewrites the non-key columns of the header row matched by the ByRef key arguments, on a
        ' connection of its own. The keys in sCertificate pass through the setters but are not
        ' written: the SET list leaves out Job_Number, CR_Number and User_ID, and the WHERE uses
        ' strJobNumber, strCRNumber and strUserID, which this method only reads. The child arrays
        ' are copied in but not updated.
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()

        ' These assignments run the setters, so a rejected value, such as a 4-character
        ' CurrencyCode, leaves the previous field value in place to be bound in the SET list.
        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        If dbType = "MySQL" Then
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New MySql.Data.MySqlClient.MySqlConnection(connString)
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    ' Only the header row is changed. Detail and others rows keep their contents
                    ' unless the caller updates them separately.
                    .CommandText = "UPDATE TTEC_TED_CERTIFICATE " & _
                                    "SET Application_Product_Type = ?Application_Product_Type, " & _
                                    "Entry_Year = ?Entry_Year, " & _
                                    "GSP_Donor_Country = ?GSP_Donor_Country, " & _
                                    "Preference_Content_Percent = ?Preference_Content_Percent, " & _
                                    "Currency_Code = ?Currency_Code, " & _
                                    "Complete_Indicator = ?Complete_Indicator, " & _
                                    "Task_ID = ?Task_ID, " & _
                                    "Time_Stamp = ?Time_Stamp " & _
                                    "WHERE (Job_Number = ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID)"

                    .Parameters.Add("?Application_Product_Type", ApplicationProductType)
                    .Parameters.Add("?Entry_Year", EntryYear)
                    .Parameters.Add("?GSP_Donor_Country", GSPDonorCountry)
                    .Parameters.Add("?Preference_Content_Percent", PreferenceContentPercent)
                    .Parameters.Add("?Currency_Code", CurrencyCode)
                    If CompleteIndicator = True Then
                        .Parameters.Add("?Complete_Indicator", 1)
                    Else
                        .Parameters.Add("?Complete_Indicator", 0)
                    End If
                    .Parameters.Add("?Task_ID", TaskID)
                    ' Each update stamps Time_Stamp with the current local time, whatever
                    ' TimeStamp the struct carried.
                    .Parameters.Add("?Time_Stamp", Date.Now)
                    ' Parameters are bound by name, so adding the three key values after the SET
                    ' values does not have to match their position in the command text.
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    ' If no row matches the three keys, zero rows are updated and nothing reports
                    ' it. Update never falls back to an insert.
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As MySqlException
                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLEXPRESS" Then
            ' SQL Server branch of the plain Update. Errors are translated, shown and logged, then
            ' swallowed like those in the other non-transactional methods.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SqlClient.SqlConnection(connString)
            Dim cmd As New SqlClient.SqlCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "UPDATE TTEC_TED_CERTIFICATE " & _
                                    "SET Application_Product_Type = @Application_Product_Type, " & _
                                    "Entry_Year = @Entry_Year, " & _
                                    "GSP_Donor_Country = @GSP_Donor_Country, " & _
                                    "Preference_Content_Percent = @Preference_Content_Percent, " & _
                                    "Currency_Code = @Currency_Code, " & _
                                    "Complete_Indicator = @Complete_Indicator, " & _
                                    "Task_ID = @Task_ID, " & _
                                    "Time_Stamp = @Time_Stamp " & _
                                    "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID)"

                    .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                    .Parameters.AddWithValue("@Entry_Year", EntryYear)
                    .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                    .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                    .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                    If CompleteIndicator = True Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As SqlClient.SqlException
                ' Reset before the lookup so that a failure inside GetXMLMessage cannot leave text
                ' from an earlier error in the field.
                mstrErrorMessage = ""

                'define custom message based on Certificateor
                mstrErrorMessage = CalnoRixError.GetXMLMessage(dbType, ex.Number.ToString())

                'if mstrErrorMessage is empty Then use default
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Certificate - Database SQL General Error.  Error has been logged.", "Update Certificate")
                Else
                    MessageBox.Show("Certificate - " & mstrErrorMessage, "Update Certificate")
                End If

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        ElseIf dbType = "SQLite" Then
            ' SQLite branch of the plain Update. It uses the same SET and WHERE lists and shows
            ' the provider's message on error without rethrowing.
            Dim connString As String = CalnoRixRegReader.getConnString(dbType, "")
            Dim conn As New SQLite.SQLiteConnection(connString)
            Dim cmd As New SQLite.SQLiteCommand()

            Try
                conn.Open()
                With cmd
                    .Connection = conn
                    .CommandTimeout = 120

                    .CommandText = "UPDATE TTEC_TED_CERTIFICATE " & _
                                    "SET Application_Product_Type = @Application_Product_Type, " & _
                                    "Entry_Year = @Entry_Year, " & _
                                    "GSP_Donor_Country = @GSP_Donor_Country, " & _
                                    "Preference_Content_Percent = @Preference_Content_Percent, " & _
                                    "Currency_Code = @Currency_Code, " & _
                                    "Complete_Indicator = @Complete_Indicator, " & _
                                    "Task_ID = @Task_ID, " & _
                                    "Time_Stamp = @Time_Stamp " & _
                                    "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID)"


                    .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                    .Parameters.AddWithValue("@Entry_Year", EntryYear)
                    .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                    .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                    .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                    If CompleteIndicator = True Then
                        .Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        .Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    .Parameters.AddWithValue("@Task_ID", TaskID)
                    .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .ExecuteNonQuery()
                End With
                cmd = Nothing
                conn.Close()

            Catch ex As System.Data.SQLite.SQLiteException
                ' The title "Update Certificate" is shared with the SQL Server branch, so the box
                ' alone does not show which provider failed.
                MessageBox.Show("Certificate - " & ex.Message, "Update Certificate")

                'log the exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

            Catch ex As System.Exception
                Throw ex
            Finally
                conn.Dispose()
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If
    End Sub


    ''' <summary>
    ''' UPDATE Certificate record in TTEC_TED_CERTIFIATE
    ''' </summary>
    Public Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                        ByVal sCertificate As structCertificate, _
                        ByRef strJobNumber As String, _
                        ByRef strCRNumber As String, _
                        ByRef strUserID As String) Implements ICertificate.Update

        ' Header-only update on the caller's MySQL transaction. It copies the struct through the
        ' setters, updates the non-key columns of the row matched by the ByRef keys, and logs and
        ' rethrows a MySqlException without showing a message.
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()

        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_CERTIFICATE " & _
                                "SET Application_Product_Type = ?Application_Product_Type, " & _
                                "Entry_Year = ?Entry_Year, " & _
                                "GSP_Donor_Country = ?GSP_Donor_Country, " & _
                                "Preference_Content_Percent = ?Preference_Content_Percent, " & _
                                "Currency_Code = ?Currency_Code, " & _
                                "Complete_Indicator = ?Complete_Indicator, " & _
                                "Task_ID = ?Task_ID, " & _
                                "Time_Stamp = ?Time_Stamp " & _
                                "WHERE (Job_Number = ?Job_Number AND " & _
                                "CR_Number = ?CR_Number AND " & _
                                "User_ID = ?User_ID)"

                .Parameters.Add("?Application_Product_Type", ApplicationProductType)
                .Parameters.Add("?Entry_Year", EntryYear)
                .Parameters.Add("?GSP_Donor_Country", GSPDonorCountry)
                .Parameters.Add("?Preference_Content_Percent", PreferenceContentPercent)
                .Parameters.Add("?Currency_Code", CurrencyCode)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As MySqlException
            'log the exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' Rethrown after logging so that the caller, which owns tr, sees the failure and can
            ' roll back.
            Throw
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Header-only update on the caller's SQL Server transaction. A SqlException is shown,
    ''' logged and rethrown.
    ''' </summary>
    Public Sub Update(ByVal tr As SqlClient.SqlTransaction, ByVal sCertificate As structCertificate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ICertificate.Update

        ' The setters run here exactly as in the other Update overloads. The keys used in the
        ' WHERE come only from the three ByRef arguments.
        Dim cmd As New SqlClient.SqlCommand()

        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_CERTIFICATE " & _
                                "SET Application_Product_Type = @Application_Product_Type, " & _
                                "Entry_Year = @Entry_Year, " & _
                                "GSP_Donor_Country = @GSP_Donor_Country, " & _
                                "Preference_Content_Percent = @Preference_Content_Percent, " & _
                                "Currency_Code = @Currency_Code, " & _
                                "Complete_Indicator = @Complete_Indicator, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                .Parameters.AddWithValue("@Entry_Year", EntryYear)
                .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SqlClient.SqlException
            mstrErrorMessage = ""

            'define custom message based on Certificateor
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

            'if mstrErrorMessage is empty Then use default
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Certificate - Database SQL General Error.  Error has been logged.", "Update Certificate")
            Else
                MessageBox.Show("Certificate - " & mstrErrorMessage, "Update Certificate")
            End If

            'log the exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' The rethrow comes after the modal message box, so the caller sees the exception only
            ' once the user has closed the box.
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite counterpart of the transactional Update. It rewrites the header's non-key columns on
    ''' tr for the row matched by the ByRef keys, leaves the child rows alone, and shows, logs and
    ''' rethrows a SQLiteException.
    ''' </summary>
    Public Sub Update(ByVal tr As SQLite.SQLiteTransaction, ByVal sCertificate As QuareVel.Shared.Structures.structCertificate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.ICertificate.Update
        Dim cmd As New SQLite.SQLiteCommand

        JobNumber = sCertificate.JobNumber
        CRNumber = sCertificate.CRNumber
        UserID = sCertificate.UserID
        ApplicationProductType = sCertificate.ApplicationProductType
        EntryYear = sCertificate.EntryYear
        GSPDonorCountry = sCertificate.GSPDonorCountry
        PreferenceContentPercent = sCertificate.PreferenceContentPercent
        CurrencyCode = sCertificate.CurrencyCode
        CompleteIndicator = sCertificate.CompleteIndicator
        TaskID = sCertificate.TaskID
        TimeStamp = sCertificate.TimeStamp
        CertificateDetails = sCertificate.CertificateDetails
        CertificateDetailsOthers = sCertificate.CertificateDetailsOthers

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_CERTIFICATE " & _
                                "SET Application_Product_Type = @Application_Product_Type, " & _
                                "Entry_Year = @Entry_Year, " & _
                                "GSP_Donor_Country = @GSP_Donor_Country, " & _
                                "Preference_Content_Percent = @Preference_Content_Percent, " & _
                                "Currency_Code = @Currency_Code, " & _
                                "Complete_Indicator = @Complete_Indicator, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Application_Product_Type", ApplicationProductType)
                .Parameters.AddWithValue("@Entry_Year", EntryYear)
                .Parameters.AddWithValue("@GSP_Donor_Country", GSPDonorCountry)
                .Parameters.AddWithValue("@Preference_Content_Percent", PreferenceContentPercent)
                .Parameters.AddWithValue("@Currency_Code", CurrencyCode)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As System.Data.SQLite.SQLiteException
            ' Unlike the MySQL transactional Update, this overload shows the provider message
            ' before logging and rethrowing, so a user sees the error even if the caller handles
            ' the exception quietly.
            MessageBox.Show("Certificate - " & ex.Message, "Update Certificate")

            'log the exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
