Imports System.Data.SqlClient
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.MyExceptions
Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode


    ''' <summary>
    ''' Deletes one code and its product links. Rows are removed from
    ''' TTEC_HARMONISE_SYSTEM_CODE_AHTN2022, not from TTEC_HARMONISE_SYSTEM_CODE, which is the table
    ''' the load functions below read. Commit happens only after both deletes have run.
    ''' </summary>
    Public Sub DeleteNewHSCode(ByVal strInhouseShortCode As String) Implements IHarmoniseSystemCode.DeleteNewHSCode
        Dim strCS As String
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' Branches are chosen by exact match on "MySQL", "SQLEXPRESS" or "SQLite". Each branch
        ' builds its own connection string from the same type value.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strMYSQLCS As String
                strMYSQLCS = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mySQLConnection As New MySqlConnection(strMYSQLCS)
                Dim mySQLTransaction As MySqlTransaction = Nothing
                Dim myCommand As New MySqlCommand

                Try
                    mySQLConnection.Open()
                    mySQLTransaction = mySQLConnection.BeginTransaction()

                    With myCommand
                        .Connection = mySQLConnection
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'delete from product link
                    Dim dcCASCProductLinkHS As ICASCProductLinkHS = New CASCProductLinkHSDC
                    dcCASCProductLinkHS.DeleteRecords(mySQLTransaction, strInhouseShortCode)
                    dcCASCProductLinkHS = Nothing


                    mySQLTransaction.Commit()
                    mySQLTransaction = Nothing
                    myCommand = Nothing
                    mySQLConnection.Close()
                Catch exMySql As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exMySql)
                    End If
                    ErrorDatabase.LogException(exMySql)
                    If mySQLTransaction IsNot Nothing Then mySQLTransaction.Rollback()
                    mySQLTransaction = Nothing
                    mySQLConnection.Close()
                    Throw exMySql
                Catch exclass As Exception
                    If mySQLTransaction IsNot Nothing Then mySQLTransaction.Rollback()
                    mySQLTransaction = Nothing
                    mySQLConnection.Close()
                    Throw exclass


                End Try

            Case "SQLEXPRESS"

                ' --- SQL Server Database
                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlConnection As New SqlConnection(strCS)
                Dim sqlTransaction As SqlTransaction = Nothing
                Dim sqlCommand As New SqlCommand

                Try
                    sqlConnection.Open()
                    sqlTransaction = sqlConnection.BeginTransaction()

                    With sqlCommand
                        .Connection = sqlConnection
                        ' 120 seconds replaces the provider default. The MySQL branches never set
                        ' CommandTimeout, so they keep the MySql.Data default.
                        .CommandTimeout = 120
                        .Transaction = sqlTransaction
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        ' AddWithValue infers the parameter type from the .NET string, so no
                        ' length limit is applied here, unlike the VarChar(10) parameters in
                        ' LoadProxy.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'delete from product link
                    Dim dcCASCProductLinkHS As ICASCProductLinkHS = New CASCProductLinkHSDC
                    ' The link delete is handed the open transaction, so on SQL Server it commits
                    ' or rolls back together with the code delete above. If it throws, the catch
                    ' below undoes the code delete as well.
                    dcCASCProductLinkHS.DeleteRecords(sqlTransaction, strInhouseShortCode)
                    dcCASCProductLinkHS = Nothing


                    ' Commit must stay after DeleteRecords. Moving it earlier would leave a code
                    ' deleted with its product links still present if the link delete failed.
                    sqlTransaction.Commit()
                    sqlTransaction = Nothing
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by database type and by the SQL Server error number
                    ' as text. An empty or whitespace-only result falls back to the generic text
                    ' below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Delete Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Delete Harmonise System Code")
                    End If
                    ' Only users in the local Administrator role get the no-prompt event log
                    ' entry. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ErrorDatabase.LogException(exSQL)
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()
                    sqlTransaction = Nothing
                    sqlConnection.Close()
                    ' Rethrown after rollback so the caller still sees the failure. The user has
                    ' already been shown a message box by this point.
                    Throw exSQL
                Catch exclass As Exception
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()
                    sqlTransaction = Nothing
                    sqlConnection.Close()
                    Throw exclass
                End Try

            Case "SQLite"

                ' --- SQLite database

                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqliteConnection As New SQLiteConnection(strCS)
                Dim sqliteTransaction As SQLiteTransaction = Nothing
                Dim sqliteCommand As New SQLiteCommand

                Try
                    sqliteConnection.Open()
                    sqliteTransaction = sqliteConnection.BeginTransaction()

                    With sqliteCommand
                        .Connection = sqliteConnection
                        .CommandTimeout = 120
                        .Transaction = sqliteTransaction
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'delete from product link
                    Dim dcCASCProductLinkHS As ICASCProductLinkHS = New CASCProductLinkHSDC
                    ' As on SQL Server, the link delete runs inside this transaction. If it fails,
                    ' the deleted code row is rolled back with it.
                    dcCASCProductLinkHS.DeleteRecords(sqliteTransaction, strInhouseShortCode)
                    dcCASCProductLinkHS = Nothing


                    sqliteTransaction.Commit()
                    sqliteTransaction = Nothing
                    sqliteCommand = Nothing
                    sqliteConnection.Close()
                Catch exSQLite As SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by error
                    ' number.
                    MessageBox.Show("Harmonise System Code - " & exSQLite.Message, "Delete Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                    If sqliteTransaction IsNot Nothing Then sqliteTransaction.Rollback()
                    sqliteTransaction = Nothing
                    sqliteConnection.Close()
                    Throw exSQLite
                Catch exclass As Exception
                    If sqliteTransaction IsNot Nothing Then sqliteTransaction.Rollback()
                    sqliteTransaction = Nothing
                    sqliteConnection.Close()
                    Throw exclass
                End Try

            ' An unrecognised database type deletes nothing and raises no exception. The caller
            ' cannot tell this apart from a successful delete.
            Case Else
                ' --- Unknown type???
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
    ''' <summary>
    ''' Returns all rows of TTEC_HARMONISE_SYSTEM_CODE as the first table of a new DataSet.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements TradEConnectShared.Interfaces.IBaseInterface.LoadProxy
        Dim strCS As String
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' Created before the Select so that every branch, including the error paths, returns a
        ' DataSet and never Nothing.
        Dim ds As DataSet = New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strMYSQLCS As String
                strMYSQLCS = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mySQLConnection As New MySqlConnection(strMYSQLCS)
                Dim myCommand As New MySqlCommand
                Dim mySQLAdapter As New MySqlDataAdapter(myCommand)
                Try
                    mySQLConnection.Open()
                    With myCommand
                        .Connection = mySQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE"
                    End With
                    ' The connection is already open, so Fill leaves it open; it is closed
                    ' explicitly on the next lines.
                    mySQLAdapter.Fill(ds)
                    myCommand = Nothing
                    mySQLConnection.Close()
                Catch exMySql As MySqlException
                    Throw exMySql
                Catch exclass As Exception
                    Throw exclass
                Finally
                    mySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"

                ' --- SQL Server Database
                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlConnection As New SqlConnection(strCS)
                Dim sqlCommand As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlCommand)

                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE"
                    End With
                    sqlAdapter.Fill(ds)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ErrorDatabase.LogException(exSQL)
                Catch exclass As Exception
                    Throw exclass
                Finally
                    sqlConnection.Close()
                End Try

            Case "SQLite"

                ' --- SQLite database

                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqliteConnection As New SQLiteConnection(strCS)
                Dim sqliteCommand As New SQLiteCommand
                Dim sqliteSQLAdapter As New SQLiteDataAdapter(sqliteCommand)

                Try
                    sqliteConnection.Open()
                    With sqliteCommand
                        .Connection = sqliteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE"
                    End With
                    sqliteSQLAdapter.Fill(ds)
                    sqliteCommand = Nothing
                    sqliteConnection.Close()
                Catch exSQLite As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & exSQLite.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                Catch exclass As Exception
                    Throw exclass
                Finally
                    sqliteConnection.Close()
                End Try
            ' An unrecognised database type returns an empty DataSet after the message box.
            Case Else
                ' --- Unknown type???
                MessageBox.Show("Please check configuration.")
        End Select
        Return ds
    End Function

    ''' <summary>
    ''' Returns every code except the given one. Rows whose Inhouse_Short_Code is NULL are also left
    ''' out, because NULL &lt;&gt; value is never true in SQL.
    ''' </summary>
    Public Function LoadProxy(ByVal strInhouseShortCode As String) As DataSet Implements IHarmoniseSystemCode.LoadProxy
        Dim strCS As String
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Dim ds As DataSet = New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strMYSQLCS As String
                strMYSQLCS = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mySQLConnection As New MySqlConnection(strMYSQLCS)
                Dim myCommand As New MySqlCommand
                Dim mySQLAdapter As New MySqlDataAdapter(myCommand)
                Try
                    mySQLConnection.Open()
                    With myCommand
                        .Connection = mySQLConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (Inhouse_Short_Code <> ?Inhouse_Short_Code)"
                        ' The MySQL parameter is declared with the same VarChar(10) shape as on
                        ' SQL Server.
                        .Parameters.Add("?Inhouse_Short_Code", MySqlDbType.VarChar, 10)
                        .Parameters("?Inhouse_Short_Code").Value = strInhouseShortCode
                    End With
                    mySQLAdapter.Fill(ds)
                    myCommand = Nothing
                    mySQLConnection.Close()
                Catch exMySql As MySqlException
                    Throw exMySql
                Catch exclass As Exception
                    Throw exclass
                Finally
                    mySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"

                ' --- SQL Server Database
                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlConnection As New SqlConnection(strCS)
                Dim sqlCommand As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlCommand)

                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include rows that another transaction has written but not yet committed,
                        ' such as a code in the middle of being deleted. Only the SQL Server
                        ' branch reads this way.
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WITH(NOLOCK) WHERE (Inhouse_Short_Code <> @Inhouse_Short_Code)"
                        ' The parameter is declared as VarChar(10), and SqlClient sends at most 10
                        ' characters of a longer string. Codes are therefore expected to fit in 10
                        ' characters.
                        .Parameters.Add("@Inhouse_Short_Code", SqlDbType.VarChar, 10)
                        .Parameters("@Inhouse_Short_Code").Value = strInhouseShortCode
                    End With
                    sqlAdapter.Fill(ds)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ErrorDatabase.LogException(exSQL)
                Catch exclass As Exception
                    Throw exclass
                Finally
                    sqlConnection.Close()
                End Try

            Case "SQLite"

                ' --- SQLite database

                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqliteConnection As New SQLiteConnection(strCS)
                Dim sqliteCommand As New SQLiteCommand
                Dim sqliteSQLAdapter As New SQLiteDataAdapter(sqliteCommand)

                Try
                    sqliteConnection.Open()
                    With sqliteCommand
                        .Connection = sqliteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (Inhouse_Short_Code <> @Inhouse_Short_Code)"
                        ' SQLite binds the value without a declared size, so the full string is
                        ' compared.
                        Dim sqlPar As New SQLiteParameter("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add(sqlPar)
                    End With
                    sqliteSQLAdapter.Fill(ds)
                    sqliteCommand = Nothing
                    sqliteConnection.Close()
                Catch exSQLite As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & exSQLite.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                Catch exclass As Exception
                    Throw exclass
                Finally
                    sqliteConnection.Close()
                End Try
            ' An unrecognised database type returns an empty DataSet, just as when no other code
            ' exists.
            Case Else
                ' --- Unknown type???
                MessageBox.Show("Please check configuration.")
        End Select
        Return ds
    End Function

    ''' <summary>
    ''' Returns every row whose HS_Code equals strHSCode exactly, not only the first one. When
    ''' nothing matches, the DataSet holds a table with zero rows.
    ''' </summary>
    Public Function LoadProxyByCode(ByVal strHSCode As String) As DataSet Implements IHarmoniseSystemCode.LoadProxyByCode
        Dim strCS As String
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Dim ds As DataSet = New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strMYSQLCS As String
                strMYSQLCS = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mySQLConnection As New MySqlConnection(strMYSQLCS)
                Dim myCommand As New MySqlCommand
                Dim mySQLAdapter As New MySqlDataAdapter(myCommand)
                Try
                    mySQLConnection.Open()
                    With myCommand
                        .Connection = mySQLConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = ?HS_Code)"
                        .Parameters.Add("?HS_Code", strHSCode)
                    End With
                    mySQLAdapter.Fill(ds)
                    myCommand = Nothing
                    mySQLConnection.Close()
                Catch exMySql As MySqlException
                    Throw exMySql
                Catch exclass As Exception
                    Throw exclass
                Finally
                    mySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"

                ' --- SQL Server Database
                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlConnection As New SqlConnection(strCS)
                Dim sqlCommand As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlCommand)

                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        ' This is the same NOLOCK read as in LoadProxy, and it can see uncommitted
                        ' rows. The MySQL and SQLite branches do not change locking.
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WITH(NOLOCK) WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    sqlAdapter.Fill(ds)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch exSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ErrorDatabase.LogException(exSQL)
                Catch exclass As Exception
                    Throw exclass
                Finally
                    sqlConnection.Close()
                End Try

            Case "SQLite"

                ' --- SQLite database

                strCS = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqliteConnection As New SQLiteConnection(strCS)
                Dim sqliteCommand As New SQLiteCommand
                Dim sqliteSQLAdapter As New SQLiteDataAdapter(sqliteCommand)

                Try
                    sqliteConnection.Open()
                    With sqliteCommand
                        .Connection = sqliteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    sqliteSQLAdapter.Fill(ds)
                    sqliteCommand = Nothing
                    sqliteConnection.Close()
                Catch exSQLite As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & exSQLite.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                Catch exclass As Exception
                    Throw exclass
                Finally
                    sqliteConnection.Close()
                End Try
            ' An unrecognised database type returns an empty DataSet, which looks the same as no
            ' code matching.
            Case Else
                ' --- Unknown type???
                MessageBox.Show("Please check configuration.")
        End Select
        Return ds
    End Function
End Class
