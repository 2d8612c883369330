Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Attributes
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities

''' <summary>
''' Data access for TTEC_LICENSE rows. Each method reads the configured database type and runs the
''' same statement on MySQL, SQL Server ("SQLEXPRESS") or SQLite. Any other value shows a
''' configuration message and touches no database. Inheriting MarshalByRefObject lets an instance be
''' used by reference across application domain boundaries.
''' </summary>
Public Class LicenseDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.ILicense

#Region " Business Rules "

    ''' <summary>
    ''' Holds the SQL Server message last looked up from the message table. It is cleared before
    ''' each lookup.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' The attributes state the rules for these public fields: License is required and at most 35
    ''' characters, and HSCode is at most 10.
    ''' </summary>
    <NotEmpty(), NotNull(), DisplayName("License"), MaxLength(35)> _
    Public License As String
    <DisplayName("HS Code"), MaxLength(10)> _
    Public HSCode As String
    <DisplayName("Time Stamp")> _
    Public TimeStamp As Date

    ''' <summary>
    ''' Validation receives this instance, so the rules apply to the values last copied in by Save
    ''' or Update, not to a structure the caller still holds.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements TradEConnectShared.Interfaces.IBaseInterface.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Removes the row whose License equals strLicense. A licence that does not exist deletes
    ''' nothing and reports nothing.
    ''' </summary>
    Public Sub Delete(ByVal strLicense As String) Implements TradEConnectShared.Interfaces.ILicense.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLCompact As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim sqlcommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    connSQLCompact.Open()

                    With sqlcommand
                        .Connection = connSQLCompact

                        .CommandText = "DELETE FROM TTEC_LICENSE WHERE (License = ?License)"
                        .Parameters.Add("?License", strLicense)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLCompact.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLExpress As SqlConnection = New SqlConnection(strConn)
                Dim sqlcommand As SqlCommand = New SqlCommand

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress
                        ' 2 * 60 gives a 120 second command timeout. The MySQL branches set none
                        ' and keep the provider's own setting.
                        .CommandTimeout = 2 * 60

                        .CommandText = "DELETE FROM TTEC_LICENSE WHERE (License = @License)"
                        .Parameters.AddWithValue("@License", strLicense)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLExpress.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error number is looked up in the XML message table under "SQLEXPRESS". A
                    ' blank result falls back to the general message. After logging, Delete
                    ' returns normally.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("License - Database SQL General Error.  Error has been logged.", "Delete License")
                    Else
                        MessageBox.Show("License - " & mstrErrorMessage, "Delete License")
                    End If

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' ErrorDatabase.LogException runs for every user. The extra LogNoPrompt call
                    ' above runs only when the current Windows user is in the Administrators role.
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLCompact As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim sqlcommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    connSQLCompact.Open()

                    With sqlcommand
                        .Connection = connSQLCompact
                        .CommandTimeout = 2 * 60

                        .CommandText = "DELETE FROM TTEC_LICENSE WHERE (License = @License)"
                        .Parameters.AddWithValue("@License", strLicense)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLCompact.Close()

                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no message-table
                    ' lookup as for SQL Server. The exception is logged and not rethrown.
                    MessageBox.Show("License - " & ex.Message, "Delete License")

                    'The following code was added for DB logging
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

#End Region

#Region " Load "

    ''' <summary>
    ''' Returns every licence row as the first table of a new DataSet.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements TradEConnectShared.Interfaces.ILicense.LoadProxy

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsRecord As New DataSet()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLExpress As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim sqlcommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim sqladapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlcommand)

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress

                        .CommandText = "SELECT * FROM TTEC_LICENSE"

                    End With

                    ' Fill leaves a connection it did not open itself still open, so the explicit
                    ' Close below is what releases it.
                    sqladapter.Fill(dsRecord)
                    sqlcommand = Nothing

                    connSQLExpress.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLExpress As SqlConnection = New SqlConnection(strConn)
                Dim sqlcommand As SqlCommand = New SqlCommand
                Dim sqladapter As SqlDataAdapter = New SqlDataAdapter(sqlcommand)

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress
                        .CommandTimeout = 2 * 60

                        ' WITH(NOLOCK) reads without taking shared locks, so the list does not
                        ' wait on writers but may include rows from transactions that are not yet
                        ' committed.
                        .CommandText = "SELECT * FROM TTEC_LICENSE WITH(NOLOCK)"

                    End With

                    sqladapter.Fill(dsRecord)
                    sqlcommand = Nothing

                    connSQLExpress.Close()
                Catch ex As SqlException
                    ' A SQL Server error is shown and logged here and is not rethrown. The method
                    ' then returns the DataSet as it stands, usually empty, so a caller cannot
                    ' tell a failure from an empty result.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("License - Database SQL General Error.  Error has been logged.", "Load License")
                    Else
                        MessageBox.Show("License - " & mstrErrorMessage, "Load License")
                    End If

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnSQLite As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLite As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnSQLite)
                Dim cmdSQLite As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim adpSQLite As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_LICENSE"
                    End With
                    adpSQLite.Fill(dsRecord)
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("License - " & ex.Message, "Load License")

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                ' An unrecognised database type returns Nothing rather than an empty DataSet, so
                ' callers must check for Nothing before reading Tables.
                dsRecord = Nothing
        End Select

        Return dsRecord

    End Function

    ''' <summary>
    ''' Returns the licences whose HS_Code equals strHSCode. No match gives an empty table rather
    ''' than Nothing.
    ''' </summary>
    Public Function LoadProxyByHSCode(ByVal strHSCode As String) As DataSet Implements TradEConnectShared.Interfaces.ILicense.LoadProxyByHSCode

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsRecord As New DataSet()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLExpress As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim sqlcommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim sqladapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlcommand)

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress

                        .CommandText = "SELECT * FROM TTEC_LICENSE WHERE (HS_Code = ?HS_Code)"
                        ' The HS code is bound as a String parameter and not joined into the
                        ' command text, so quotes in the value are compared as ordinary
                        ' characters.
                        .Parameters.Add("?HS_Code", MySql.Data.MySqlClient.MySqlDbType.String).Value = strHSCode

                    End With

                    sqladapter.Fill(dsRecord)
                    sqlcommand = Nothing

                    connSQLExpress.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLExpress As SqlConnection = New SqlConnection(strConn)
                Dim sqlcommand As SqlCommand = New SqlCommand
                Dim sqladapter As SqlDataAdapter = New SqlDataAdapter(sqlcommand)

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress
                        .CommandTimeout = 2 * 60

                        ' NOLOCK applies here as in LoadProxy, so rows written by a transaction
                        ' that is still open can appear.
                        .CommandText = "SELECT * FROM TTEC_LICENSE WITH(NOLOCK) WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)

                    End With

                    sqladapter.Fill(dsRecord)
                    sqlcommand = Nothing

                    connSQLExpress.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("License - Database SQL General Error.  Error has been logged.", "Load License")
                    Else
                        MessageBox.Show("License - " & mstrErrorMessage, "Load License")
                    End If

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnSQLite As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLite As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnSQLite)
                Dim cmdSQLite As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim adpSQLite As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_LICENSE WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    adpSQLite.Fill(dsRecord)
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("License - " & ex.Message, "Load License")

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                ' As in LoadProxy, an unrecognised database type returns Nothing instead of a
                ' DataSet.
                dsRecord = Nothing
        End Select

        Return dsRecord

    End Function

    ''' <summary>
    ''' Loads one licence, looked up by its License value, into a structLicense.
    ''' </summary>
    Public Function LoadRecord(ByVal strLicense As String) As TradEConnectShared.Structures.structLicense Implements TradEConnectShared.Interfaces.ILicense.LoadRecord

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsRecord As New DataSet()
        Dim mUser As New TradEConnectShared.Structures.structLicense

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLExpress As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim sqlcommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim sqladapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlcommand)

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress

                        .CommandText = "SELECT * FROM TTEC_LICENSE WHERE (License = ?License)"
                        .Parameters.Add("?License", MySql.Data.MySqlClient.MySqlDbType.String).Value = strLicense

                    End With

                    sqladapter.Fill(dsRecord)
                    sqlcommand = Nothing

                    connSQLExpress.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLExpress As SqlConnection = New SqlConnection(strConn)
                Dim sqlcommand As SqlCommand = New SqlCommand
                Dim sqladapter As SqlDataAdapter = New SqlDataAdapter(sqlcommand)

                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress
                        .CommandTimeout = 2 * 60

                        ' NOLOCK applies here too, so the returned record may come from a
                        ' transaction that is still open.
                        .CommandText = "SELECT * FROM TTEC_LICENSE WITH(NOLOCK) WHERE (License = @License)"
                        .Parameters.AddWithValue("@License", strLicense)

                    End With

                    sqladapter.Fill(dsRecord)
                    sqlcommand = Nothing

                    connSQLExpress.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("License - Database SQL General Error.  Error has been logged.", "Load License")
                    Else
                        MessageBox.Show("License - " & mstrErrorMessage, "Load License")
                    End If

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                End Try

            Case "SQLite"
                Dim strConnSQLite As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim connSQLite As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnSQLite)
                Dim cmdSQLite As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim adpSQLite As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    connSQLite.Open()
                    With cmdSQLite
                        .Connection = connSQLite
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_LICENSE WHERE (License = @License)"
                        .Parameters.AddWithValue("@License", strLicense)
                    End With
                    adpSQLite.Fill(dsRecord)
                    cmdSQLite = Nothing
                    connSQLite.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("License - " & ex.Message, "Load License")

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                End Try

            Case Else
                ' dsRecord is left as an empty DataSet here, so the row check below still works
                ' and an empty structLicense is returned.
                MessageBox.Show("Please check configuration.")
        End Select

        ' No matching row, an unknown database type or a handled error all return the structure
        ' with its default values. Only the first row is read, so License is expected to identify
        ' a single record.
        If dsRecord.Tables.Count > 0 AndAlso dsRecord.Tables(0).Rows.Count > 0 Then
            With dsRecord.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null License or
                ' HS_Code values come back as "".
                mUser.License = Convert.ToString(.Item("License"))
                mUser.HSCode = Convert.ToString(.Item("HS_Code"))

                If IsDBNull(.Item("Time_Stamp")) Then
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate(). Passing DBNull to
                    ' Convert.ToDateTime would throw instead.
                    mUser.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    mUser.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dsRecord = Nothing

        Return mUser

    End Function

#End Region

#Region " Save and Update "

    ''' <summary>
    ''' Inserts a new row built from sLicense. What a duplicate License does depends on the table's
    ''' keys.
    ''' </summary>
    Public Sub Save(ByVal sLicense As TradEConnectShared.Structures.structLicense, ByRef strLicense As String) Implements TradEConnectShared.Interfaces.ILicense.Save

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' The caller's strLicense is set before any database work, so it holds the new key even
        ' when the insert fails or the database type is not recognised.
        strLicense = sLicense.License
        Me.License = sLicense.License
        Me.HSCode = sLicense.HSCode

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLCompact As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim sqlcommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    connSQLCompact.Open()

                    With sqlcommand
                        .Connection = connSQLCompact

                        ' Time_Stamp always comes from this machine's local clock at insert time;
                        ' sLicense.TimeStamp is never used.
                        .CommandText = "INSERT INTO TTEC_LICENSE ( License, HS_Code, Time_Stamp) VALUES ( ?License, ?HS_Code, ?Time_Stamp)"
                        .Parameters.Add("?License", Me.License)
                        .Parameters.Add("?HS_Code", Me.HSCode)
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLCompact.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLExpress As SqlConnection = New SqlConnection(strConn)
                Dim sqlcommand As SqlCommand = New SqlCommand

                ' The SQL Server branch reports and logs its own errors, so Save returns normally
                ' after a failed insert.
                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress
                        .CommandTimeout = 2 * 60

                        .CommandText = "INSERT INTO TTEC_LICENSE ( License, HS_Code, Time_Stamp) VALUES ( @License, @HS_Code, @Time_Stamp)"
                        .Parameters.AddWithValue("@License", Me.License)
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLExpress.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("License - Database SQL General Error.  Error has been logged.", "Save License")
                    Else
                        MessageBox.Show("License - " & mstrErrorMessage, "Save License")
                    End If

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLCompact As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim sqlcommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    connSQLCompact.Open()

                    With sqlcommand
                        .Connection = connSQLCompact
                        .CommandTimeout = 2 * 60

                        .CommandText = "INSERT INTO TTEC_LICENSE ( License, HS_Code, Time_Stamp) VALUES ( @License, @HS_Code, @Time_Stamp)"
                        .Parameters.AddWithValue("@License", Me.License)
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLCompact.Close()

                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("License - " & ex.Message, "Save License")

                    'The following code was added for DB logging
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
    ''' Changes the HS code of the licence named by strLicense and refreshes its Time_Stamp.
    ''' </summary>
    Public Sub Update(ByVal sLicense As TradEConnectShared.Structures.structLicense, ByRef strLicense As String) Implements TradEConnectShared.Interfaces.ILicense.Update

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' Only HS_Code and Time_Stamp are written. sLicense.License is copied here, but the row is
        ' found by strLicense, so Update cannot rename a licence. If no row has that License,
        ' nothing changes and no message is shown.
        Me.License = sLicense.License
        Me.HSCode = sLicense.HSCode

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLCompact As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim sqlcommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    connSQLCompact.Open()

                    With sqlcommand
                        .Connection = connSQLCompact

                        ' Parameter names carry the provider's prefix: "?" for MySQL, "@" for SQL
                        ' Server and SQLite. Each name must match its placeholder in the command
                        ' text.
                        .CommandText = "UPDATE TTEC_LICENSE SET HS_Code = ?HS_Code, Time_Stamp = ?Time_Stamp WHERE (License = ?License)"
                        .Parameters.Add("?HS_Code", Me.HSCode)
                        ' As in Save, the new Time_Stamp is the local clock at the moment of the
                        ' update, not a value supplied by the caller.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?License", strLicense)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLCompact.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLExpress As SqlConnection = New SqlConnection(strConn)
                Dim sqlcommand As SqlCommand = New SqlCommand

                ' The SQL Server branch reports and logs its own errors, so Update returns
                ' normally after a failed update.
                Try
                    connSQLExpress.Open()

                    With sqlcommand
                        .Connection = connSQLExpress
                        .CommandTimeout = 2 * 60

                        .CommandText = "UPDATE TTEC_LICENSE SET HS_Code = @HS_Code, Time_Stamp = @Time_Stamp WHERE (License = @License)"
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@License", strLicense)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLExpress.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("License - Database SQL General Error.  Error has been logged.", "Update License")
                    Else
                        MessageBox.Show("License - " & mstrErrorMessage, "Update License")
                    End If

                    'The following code was added for DB logging
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connSQLCompact As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim sqlcommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                ' The SQLite branch shows and logs SQLiteException and returns normally. Other
                ' exceptions are thrown on to the caller.
                Try
                    connSQLCompact.Open()

                    With sqlcommand
                        .Connection = connSQLCompact
                        .CommandTimeout = 2 * 60

                        .CommandText = "UPDATE TTEC_LICENSE SET HS_Code = @HS_Code, Time_Stamp = @Time_Stamp WHERE (License = @License)"
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@License", strLicense)

                        .ExecuteNonQuery()
                    End With

                    sqlcommand = Nothing
                    connSQLCompact.Close()

                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("License - " & ex.Message, "Update License")

                    'The following code was added for DB logging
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

#End Region

End Class
