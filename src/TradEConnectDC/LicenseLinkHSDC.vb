' Reads and writes rows of the license-link table on MySQL, SQL Server or SQLite. The
' non-transactional methods branch on the configured engine name, and the transactional overloads
' are picked by the provider type of the transaction passed in. Each branch builds a parameterised
' command with that provider's marker syntax. Save and Update first copy the incoming
' structLicenseLinkHS into the public fields, so a later GetBusinessRules call checks whatever the
' last write left there. MySQL errors mostly surface as exceptions, while SQL Server and SQLite
' errors are shown in a message box, logged and swallowed. As a MarshalByRefObject, under .NET
' Remoting those fields live in the server-side object behind the proxy.
Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports System.CLSCompliantAttribute
Imports System.Data
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports Business.Rules.Base

''' <summary>
''' Data access for TTEC_LICENSE_LINK_HS, which links in-house short codes to licenses. The engine
''' is chosen on each call from CalnoRixRegReader.getDatabaseType and matched against "MySQL",
''' "SQLEXPRESS" and "SQLite". Methods without a transaction open their own connection. Overloads
''' taking a provider transaction run on the caller's connection and leave commit and rollback to
''' the caller.
''' </summary>
Public Class LicenseLinkHSDC
    Inherits MarshalByRefObject
    Implements Interfaces.ILicenseLinkHS

#Region "Data"
    ''' <summary>
    ''' Holds the text that CalnoRixError.GetXMLMessage returns in the SqlException handlers; it is
    ''' read only right after being set in the same handler, so no message carries from one call
    ''' into another.
    ''' </summary>
    Dim mstrErrorMessage As String = ""

    Dim mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Dim mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' Declared required, non-empty and at most 10 characters, matching the varchar(10) column;
    ''' every Save and Update assigns it from the struct so GetBusinessRules can check the written
    ''' value.
    ''' </summary>
    <Business.Rules.Base.Attributes.NotNullAttribute(), _
     Business.Rules.Base.Attributes.NotEmptyAttribute(),
     Business.Rules.Base.Attributes.MaxLengthAttribute(10), _
     Business.Rules.Base.Attributes.DisplayNameAttribute("Inhouse Short Code")> Public InhouseShortCode As String 'varchar 10

    ''' <summary>
    ''' Required, non-empty and at most 35 characters to fit the varchar(35) column; Update and the
    ''' transactional Save overloads bind this field, not a method argument, as the License value.
    ''' </summary>
    <Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.NotEmptyAttribute(),
    Business.Rules.Base.Attributes.MaxLengthAttribute(35),
    Business.Rules.Base.Attributes.DisplayNameAttribute("License")> Public License As String 'varchar 35

    ''' <summary>
    ''' Optional, up to 255 characters; the MySQL transactional Save and Update never assign it, so
    ''' after those calls it still holds whatever an earlier call on this instance stored.
    ''' </summary>
    <Business.Rules.Base.Attributes.MaxLengthAttribute(255),
     Business.Rules.Base.Attributes.DisplayNameAttribute("Remarks")> Public Remarks As String 'varchar 255

    ''' <summary>
    ''' Set only by the transactional Save and Update from the struct, while the rows they write get
    ''' DateTime.Now, so this field and the stored Time_Stamp can differ.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> Public TimeStamp As DateTime 'datetime 8
#End Region

    ''' <summary>
    ''' Passes this instance to the validation library, so the result reflects the field values left
    ''' by the most recent Save or Update; before any write the string fields are still Nothing.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements Interfaces.ILicenseLinkHS.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#Region "Delete"

    ''' <summary>
    ''' Removes a link row. The MySQL branch matches on short code and license and ignores
    ''' strRemarks, while SQL Server and SQLite also require Remarks to equal strRemarks; as SQL
    ''' equality is never true against NULL, a row with NULL Remarks is not removed there. The
    ''' affected-row count from ExecuteNonQuery is discarded, so deleting a missing row is not
    ''' reported.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal strRemarks As String) Implements Interfaces.ILicenseLinkHS.Delete
        ' Read at the start of each call and compared with the three exact names "MySQL",
        ' "SQLEXPRESS" and "SQLite"; any other value falls to Case Else.
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case DatabaseType
            Case "MySQL"
                ' The connection string is fetched for the same engine name, and each call opens
                ' its own connection and closes it after the statement succeeds.
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' MySQL Connector/NET accepts the ?name marker form used in every MySQL
                        ' branch here; each marker must match a name added to Parameters.
                        .CommandText = "DELETE FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND License = ?License)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?License", strLicense)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' CommandTimeout is in seconds, so the statement may run for up to two
                        ' minutes before the provider gives up; the MySQL branches keep the
                        ' provider default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND License = @License AND Remarks = @Remarks)"

                        ' AddWithValue infers each parameter's type from the .NET value, so all
                        ' three are bound as strings.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                        .Parameters.AddWithValue("@Remarks", strRemarks)

                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number, together with the engine name, selects a
                    ' message through GetXMLMessage; a number with no entry yields blank text,
                    ' which the next test turns into the generic message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    ' A zero length after Trim means the lookup gave nothing usable, so the fixed
                    ' "general error" text is shown instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Delete License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Delete License Link HS")
                    End If
                    ' Administrators get an extra entry through CalnoRixExceptionEvent, whereas
                    ' ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' No rethrow follows, so after a SQL Server failure Delete returns normally
                    ' and the message box is the only sign of it.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            ' System.Data.SQLite accepts the same @name markers and statement text as the SQL
            ' Server branch.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND License = @License AND Remarks = @Remarks)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                        .Parameters.AddWithValue("@Remarks", strRemarks)

                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    ' SQLite errors skip the number-to-message lookup and show the provider's own
                    ' message text.
                    MessageBox.Show("License Link HS - " & ex.Message, "Delete License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            ' An unrecognised engine name only produces a prompt; nothing is deleted and no
            ' exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Deletes every link for the short code, whatever its license, inside the caller's MySQL
    ''' transaction. The transaction's connection must already be open, and commit or rollback stays
    ''' with the caller. A MySqlException is logged but neither shown nor rethrown; any other
    ''' exception propagates.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.DeleteRecords
        Dim cmdSQL As MySqlCommand = New MySqlCommand()

        Try
            With cmdSQL
                ' The command borrows the transaction's connection, so nothing is opened or closed
                ' in this method.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        cmdSQL = Nothing
    End Sub

    ''' <summary>
    ''' SQL Server counterpart of the MySQL DeleteRecords: the same short-code-wide delete in the
    ''' caller's transaction, but a SqlException is shown with the looked-up or generic message,
    ''' logged, and not rethrown.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.DeleteRecords
        Dim cmdSQL As SqlCommand = New SqlCommand()

        Try
            With cmdSQL
                .Connection = tr.Connection
                ' SqlClient requires a command on a connection with a pending local transaction to
                ' carry that transaction; without this assignment ExecuteNonQuery throws
                ' InvalidOperationException.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' This overload has no DatabaseType local, so the engine name for the lookup is given
            ' as the same literal the non-transactional SQL Server branches pass.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Delete License Link HS")
            Else
                MessageBox.Show("License Link HS - " & mstrErrorMessage, "Delete License Product")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        cmdSQL = Nothing
    End Sub

    ''' <summary>
    ''' SQLite counterpart: deletes all links for the short code within the caller's transaction,
    ''' shows the provider message on a SQLiteException, logs it and returns normally.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.DeleteRecords
        Dim cmdSQL As SQLiteCommand = New SQLiteCommand()

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With
        Catch ex As SQLiteException
            MessageBox.Show("License Link HS - " & ex.Message, "Delete License Product")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        cmdSQL = Nothing
    End Sub
#End Region

#Region "Load"

    ''' <summary>
    ''' Returns every link row, all columns, ordered by License. On success the DataSet holds one
    ''' table with the adapter's default name "Table". It is Nothing for an unrecognised engine.
    ''' After a swallowed SQL Server or SQLite error it is returned as Fill left it, with no table
    ''' at all if Open failed.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements Interfaces.ILicenseLinkHS.LoadProxy
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim data As DataSet = New DataSet

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()
                ' The adapter wraps the command before its text and connection are set; it reads
                ' them only when Fill runs, so this order works.
                Dim objDa As MySqlDataAdapter = New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS ORDER BY License ASC"
                    End With
                    ' Fill finds the connection already open and leaves it open, which is why an
                    ' explicit Close follows; with a closed connection Fill would have opened and
                    ' closed it itself.
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()
                Dim objDa As SqlDataAdapter = New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The NOLOCK hint reads without taking shared locks, so the result does
                        ' not wait on writers but may include uncommitted changes from other
                        ' sessions; only the SQL Server branches use it.
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WITH(NOLOCK) ORDER BY License ASC"
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Load License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Load License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()
                Dim objDa As SQLiteDataAdapter = New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQLite compares text with its default BINARY collation, so mixed-case
                        ' License values may sort differently here than under the column collation
                        ' the other engines use.
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS ORDER BY License ASC"
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Load License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                ' Callers must handle Nothing here, whereas the recognised engines return a
                ' DataSet object unless an exception propagates.
                data = Nothing
        End Select

        Return (data)
    End Function

    ''' <summary>
    ''' Returns all link rows for one short code, one per license linked to it; with no ORDER BY the
    ''' row order is whatever the engine produces. Handling of errors and unknown engines matches
    ''' LoadProxy.
    ''' </summary>
    Public Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As System.Data.DataSet Implements Interfaces.ILicenseLinkHS.LoadProxyByInhouseShortCode
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim data As DataSet = New DataSet

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()
                Dim objDa As MySqlDataAdapter = New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()
                Dim objDa As SqlDataAdapter = New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Load License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Load License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()
                Dim objDa As SQLiteDataAdapter = New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Load License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                data = Nothing
        End Select

        Return (data)
    End Function

    ''' <summary>
    ''' Builds a structLicenseLinkHS from the first row matching both short code and license. Only
    ''' InhouseShortCode, License and TimeStamp are copied, and Remarks keeps its default. When
    ''' nothing matches, the struct comes back with default members, so its InhouseShortCode is
    ''' Nothing.
    ''' </summary>
    Public Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strLicense As String) As structLicenseLinkHS Implements Interfaces.ILicenseLinkHS.LoadRecord
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim LicenseLinkHS As New structLicenseLinkHS
        ' Starts with no tables; the mapping after the Select Case reads Tables(0), which Fill
        ' creates when the query runs.
        Dim data As DataSet = New DataSet
        Dim drRow As DataRow

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()
                Dim objDa As MySqlDataAdapter = New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND License = ?License)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?License", strLicense)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()
                Dim objDa As SqlDataAdapter = New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND License = @License)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Load License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Load License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()
                Dim objDa As SQLiteDataAdapter = New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND License = @License)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Load License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first row is mapped, so any further rows with the same short code and license
        ' would be ignored.
        If (data.Tables(0).Rows.Count > 0) Then
            drRow = data.Tables(0).Rows(0)

            ' Convert.ToString turns DBNull into an empty string before Trim, so a NULL column
            ' gives "" instead of an exception; a stored " AB12 " becomes "AB12".
            LicenseLinkHS.InhouseShortCode = Convert.ToString(drRow("Inhouse_Short_Code")).Trim
            LicenseLinkHS.License = Convert.ToString(drRow("License")).Trim

            ' Convert.ToDateTime throws on DBNull, so a NULL Time_Stamp is mapped to
            ' CalnoRixConstant.MinDate instead.
            If IsDBNull(drRow("Time_Stamp")) = True Then
                LicenseLinkHS.TimeStamp = CalnoRixConstant.MinDate
            Else
                LicenseLinkHS.TimeStamp = Convert.ToDateTime(drRow("Time_Stamp"))
            End If

            drRow = Nothing
        End If

        data = Nothing
        Return (LicenseLinkHS)
    End Function

    ''' <summary>
    ''' Same mapping as the two-argument LoadRecord, but the SQL Server and SQLite branches also
    ''' require Remarks to equal strRemarks, so a NULL Remarks never matches there; the MySQL branch
    ''' ignores strRemarks and matches on short code and license only.
    ''' </summary>
    Public Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal strRemarks As String) As structLicenseLinkHS Implements Interfaces.ILicenseLinkHS.LoadRecord
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim LicenseLinkHS As New structLicenseLinkHS
        Dim data As DataSet = New DataSet
        Dim drRow As DataRow

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()
                Dim objDa As MySqlDataAdapter = New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND License = ?License)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?License", strLicense)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()
                Dim objDa As SqlDataAdapter = New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND License = @License AND Remarks = @Remarks)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                        .Parameters.AddWithValue("@Remarks", strRemarks)
                    End With
                    ' Fill adds every row that matches; the mapping below keeps only the first.
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Load License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Load License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()
                Dim objDa As SQLiteDataAdapter = New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_LICENSE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND License = @License AND Remarks = @Remarks)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                        .Parameters.AddWithValue("@Remarks", strRemarks)
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Load License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        If (data.Tables(0).Rows.Count > 0) Then
            drRow = data.Tables(0).Rows(0)

            LicenseLinkHS.InhouseShortCode = Convert.ToString(drRow("Inhouse_Short_Code")).Trim
            LicenseLinkHS.License = Convert.ToString(drRow("License")).Trim

            ' A NULL Time_Stamp becomes CalnoRixConstant.MinDate, because converting DBNull would
            ' throw.
            If IsDBNull(drRow("Time_Stamp")) = True Then
                LicenseLinkHS.TimeStamp = CalnoRixConstant.MinDate
            Else
                LicenseLinkHS.TimeStamp = Convert.ToDateTime(drRow("Time_Stamp"))
            End If

            drRow = Nothing
        End If

        data = Nothing
        Return (LicenseLinkHS)
    End Function

    ''' <summary>
    ''' Returns three columns ordered by License: License_List joins License and Remarks with a
    ''' vertical bar, followed by the raw Inhouse_Short_Code and License. For License "L-100" with
    ''' Remarks NULL the list value is "L-100|", and with Remarks "Bonded" it is "L-100|Bonded".
    ''' Handling of errors and unknown engines matches LoadProxy.
    ''' </summary>
    Public Function LoadLicenseCode() As System.Data.DataSet Implements [Interfaces].ILicenseLinkHS.LoadLicenseCode
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim data As DataSet = New DataSet

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()
                Dim objDa As MySqlDataAdapter = New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' MySQL's CONCAT returns NULL if any argument is NULL, so each column is
                        ' wrapped in IFNULL to keep the separator and the other half.
                        .CommandText = "SELECT CONCAT(IFNULL(License,''), '|', IFNULL(Remarks,'')) as License_List,Inhouse_Short_Code,License FROM TTEC_LICENSE_LINK_HS ORDER BY License ASC"
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()
                Dim objDa As SqlDataAdapter = New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' With the default CONCAT_NULL_YIELDS_NULL setting, SQL Server's + yields
                        ' NULL when either operand is NULL, hence ISNULL on both columns.
                        .CommandText = "SELECT ISNULL(License,'') + '|' + ISNULL(Remarks,'') as License_List,Inhouse_Short_Code,License FROM TTEC_LICENSE_LINK_HS WITH(NOLOCK) ORDER BY License ASC"
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Load License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Load License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()
                Dim objDa As SQLiteDataAdapter = New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQLite's || operator also yields NULL on a NULL operand, so IFNULL is
                        ' applied to each side in the same way.
                        .CommandText = "SELECT IFNULL(License,'') || '|' || IFNULL(Remarks,'') as License_List,Inhouse_Short_Code,License FROM TTEC_LICENSE_LINK_HS ORDER BY License ASC"
                    End With
                    objDa.Fill(data)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Load License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                data = Nothing
        End Select

        Return (data)
    End Function

#End Region

#Region "Save"

    ''' <summary>
    ''' Inserts one link row on a connection of its own. The three string arguments are overwritten
    ''' from the struct before use, so only sLicenseLinkHS decides what is written. The struct's
    ''' TimeStamp is ignored, and Time_Stamp gets the current local time. The values are copied into
    ''' the public fields for GetBusinessRules, but no validation runs here.
    ''' </summary>
    Public Sub Save(ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal strRemarks As String) Implements Interfaces.ILicenseLinkHS.Save
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Being ByVal, these reassignments leave the caller's variables unchanged; from here on
        ' the locals equal the struct members.
        strInhouseShortCode = sLicenseLinkHS.InhouseShortCode
        strLicense = sLicenseLinkHS.License
        strRemarks = sLicenseLinkHS.Remarks

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        Remarks = sLicenseLinkHS.Remarks

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "INSERT INTO TTEC_LICENSE_LINK_HS ( Inhouse_Short_Code, License,Remarks, Time_Stamp) VALUES ( ?Inhouse_Short_Code, ?License,?Remarks, ?Time_Stamp)"

                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?License", strLicense)
                        .Parameters.Add("?Remarks", strRemarks)
                        ' DateTime.Now is local time, not UTC, taken as the statement is prepared,
                        ' so the stored stamp is the moment of the insert.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    ' MySQL failures reach the caller as exceptions, while the SQL Server and
                    ' SQLite branches below report and swallow them.
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_LICENSE_LINK_HS ( Inhouse_Short_Code, License,Remarks, Time_Stamp) VALUES (@Inhouse_Short_Code, @License,@Remarks, @Time_Stamp)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                        .Parameters.AddWithValue("@Remarks", strRemarks)
                        ' This is the same local-time stamp as the MySQL branch, but typed by
                        ' AddWithValue from the DateTime value.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Save License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Save License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()

                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_LICENSE_LINK_HS ( Inhouse_Short_Code, License,Remarks, Time_Stamp) VALUES (@Inhouse_Short_Code, @License,@Remarks, @Time_Stamp)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@License", strLicense)
                        .Parameters.AddWithValue("@Remarks", strRemarks)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Save License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Inserts within the caller's MySQL transaction with no Remarks column, so this statement
    ''' never writes Remarks. The short code comes from the argument, not the struct. With
    ''' sLicenseLinkHS.InhouseShortCode "A1" and the argument "B2", the row is stored under "B2"
    ''' while the InhouseShortCode field holds "A1". License comes from the struct via the field.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Save(ByVal tr As MySqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.Save
        Dim cmdSQL As MySqlCommand = New MySqlCommand()

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        ' TimeStamp is recorded on the instance only; the statement binds DateTime.Now.
        TimeStamp = sLicenseLinkHS.TimeStamp

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_LICENSE_LINK_HS ( Inhouse_Short_Code, License, Time_Stamp) VALUES ( ?Inhouse_Short_Code, ?License, ?Time_Stamp)"

                .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.Add("?License", License)
                .Parameters.Add("?Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With
            ' This line runs only when the insert succeeds; on a MySqlException the error is
            ' logged and the method returns with the transaction still open for the caller to
            ' resolve.
            cmdSQL = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server transactional insert; unlike the MySQL overload it also writes Remarks from the
    ''' struct, and the short code again comes from the argument. A SqlException is shown, logged
    ''' and swallowed, so no exception reaches the caller deciding between commit and rollback.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Save(ByVal tr As SqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.Save
        Dim cmdSQL As SqlCommand = New SqlCommand()

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        Remarks = sLicenseLinkHS.Remarks
        TimeStamp = sLicenseLinkHS.TimeStamp

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_LICENSE_LINK_HS ( Inhouse_Short_Code, License,Remarks, Time_Stamp) VALUES ( @Inhouse_Short_Code, @License,@Remarks, @Time_Stamp)"

                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@License", License)
                .Parameters.AddWithValue("@Remarks", Remarks)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Save License Link HS")
            Else
                MessageBox.Show("License Link HS - " & mstrErrorMessage, "Save License Link HS")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite transactional insert matching the SQL Server one: Remarks included, short code from
    ''' the argument, the provider's message shown on failure, and no rethrow.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.Save
        Dim cmdSQL As SQLiteCommand = New SQLiteCommand()

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        Remarks = sLicenseLinkHS.Remarks
        TimeStamp = sLicenseLinkHS.TimeStamp

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_LICENSE_LINK_HS ( Inhouse_Short_Code, License,Remarks, Time_Stamp) VALUES ( @Inhouse_Short_Code, @License,@Remarks, @Time_Stamp)"

                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@License", License)
                .Parameters.AddWithValue("@Remarks", Remarks)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("License Link HS - " & ex.Message, "Save License Link HS")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Update"

    ''' <summary>
    ''' Rewrites License, plus Remarks on SQL Server and SQLite, for every row whose
    ''' Inhouse_Short_Code equals strInhouseShortCode, and stamps the current time. The license is
    ''' not in the WHERE clause, so a code linked to "L1" and "L2" ends with both rows holding the
    ''' new License. strLicense and strRemarks are never read, and the MySQL branch leaves Remarks
    ''' unchanged.
    ''' </summary>
    Public Sub Update(ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal strRemarks As String) Implements Interfaces.ILicenseLinkHS.Update
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Values are bound from these fields, so the struct supplies the new License and Remarks
        ' while the argument picks which rows change.
        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        Remarks = sLicenseLinkHS.Remarks

        Select Case DatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strConnString)
                Dim objCmd As MySqlCommand = New MySqlCommand()
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "UPDATE TTEC_LICENSE_LINK_HS SET License = ?License, Time_Stamp = ?Time_Stamp WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        ' The provider binds by name, so the order in which parameters are added
                        ' need not follow their order in the statement.
                        .Parameters.Add("?License", License)
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strConnString)
                Dim objCmd As SqlCommand = New SqlCommand()
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Unlike the MySQL branch, this statement also overwrites Remarks with the
                        ' struct's value.
                        .CommandText = "UPDATE TTEC_LICENSE_LINK_HS SET License = @License, Remarks = @Remarks, Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        .Parameters.AddWithValue("@License", License)
                        .Parameters.AddWithValue("@Remarks", Remarks)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(DatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Update License Link HS")
                    Else
                        MessageBox.Show("License Link HS - " & mstrErrorMessage, "Update License Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim objConn As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objCmd As SQLiteCommand = New SQLiteCommand()
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_LICENSE_LINK_HS SET License = @License, Remarks = @Remarks, Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        .Parameters.AddWithValue("@License", License)
                        .Parameters.AddWithValue("@Remarks", Remarks)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("License Link HS - " & ex.Message, "Update License Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Runs the MySQL update inside the caller's transaction: License and Time_Stamp change for
    ''' every row of the short code, while Remarks is neither assigned to the field nor written.
    ''' strInhouseShortCode is ByRef but only read, so the caller's variable never changes. A
    ''' MySqlException is logged and not rethrown.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Update(ByVal tr As MySqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByRef strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.Update
        Dim cmdSQL As MySqlCommand = New MySqlCommand()

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        TimeStamp = sLicenseLinkHS.TimeStamp

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_LICENSE_LINK_HS SET License = ?License, Time_Stamp = ?Time_Stamp WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                .Parameters.Add("?License", License)
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server transactional update that writes License and Remarks from the struct to all rows
    ''' of the short code within the caller's transaction. Errors are shown with the looked-up or
    ''' generic message, logged and swallowed.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Update(ByVal tr As SqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByRef strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.Update
        Dim cmdSQL As SqlCommand = New SqlCommand()

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        Remarks = sLicenseLinkHS.Remarks
        TimeStamp = sLicenseLinkHS.TimeStamp

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_LICENSE_LINK_HS SET License = @License, Remarks = @Remarks, Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                .Parameters.AddWithValue("@License", License)
                .Parameters.AddWithValue("@Remarks", Remarks)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
            ' The local reference is cleared only on success; either way the connection and
            ' transaction remain the caller's to finish.
            cmdSQL = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("License Link HS - Database SQL General Error.  Error has been logged.", "Update License Link HS")
            Else
                MessageBox.Show("License Link HS - " & mstrErrorMessage, "Update License Link HS")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite transactional update with the same columns and row selection as the SQL Server
    ''' overload; failures show the provider's message and are logged without a rethrow.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByRef strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ILicenseLinkHS.Update
        Dim cmdSQL As SQLiteCommand = New SQLiteCommand()

        InhouseShortCode = sLicenseLinkHS.InhouseShortCode
        License = sLicenseLinkHS.License
        Remarks = sLicenseLinkHS.Remarks
        TimeStamp = sLicenseLinkHS.TimeStamp

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_LICENSE_LINK_HS SET License = @License, Remarks = @Remarks, Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                .Parameters.AddWithValue("@License", License)
                .Parameters.AddWithValue("@Remarks", Remarks)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("License Link HS - " & ex.Message, "Update License Link HS")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
