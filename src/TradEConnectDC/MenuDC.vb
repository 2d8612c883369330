' Reads and writes menu rows in the TTEC_MENU table, plus one lookup on ttec_account, against
' MySQL, SQL Server or SQLite as chosen by configuration, and reads the menu layout itself from an
' XML file. Most database methods follow one path: fetch the configured type, build that engine's
' connection and command with named parameters, fill a DataSet or run a non-query, and close the
' connection in Finally. Save and Update copy the incoming structure into the public fields and
' bind their parameters from those fields, so the fields are state the methods share and it stays
' visible after each call. The lookups that return a structure, a Boolean or a caption read only
' the first returned row and, where they read Enabled or Got_Access, treat a null as False. MySQL
' errors go back to the caller, while SQL Server and SQLite provider errors are shown, logged and
' swallowed, so the caller then sees an empty result or an unchanged table.
Option Explicit On

Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base

''' <summary>
''' Each method reads the configured database type on every call and opens and closes its own
''' connection. No connection is kept between calls. Because of DebuggerStepThrough, the
''' debugger steps over every method here. Because the class derives from MarshalByRefObject,
''' callers in another application domain work through a proxy to this one object and share its
''' public fields.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> Public Class MenuDC
    Inherits MarshalByRefObject
    Implements Interfaces.IMenu

    ''' <summary>
    ''' Set only inside the SqlException handlers, where it is first cleared and then given the
    ''' message found for the error number; no other code in the class reads it. Because it is an
    ''' instance field on an object that callers can share through a proxy, two calls failing at
    ''' once on the same object write the same variable.
    ''' </summary>
    Dim mstrErrorMessage As String = ""

    ''' <summary>
    ''' Stays Nothing until GetMenuStructure runs, and no other method in the class reads it. Being
    ''' Protected, it can also be reached from derived classes, which would see the instance left by
    ''' the most recent GetMenuStructure call.
    ''' </summary>
    Protected daMenu As CalnoRixDataAccess
    ''' <summary>
    ''' These fields hold the last record passed to Save or Update. Nothing clears them between
    ''' calls.
    ''' </summary>
    Public AccountType As String
    Public MenuID As Int32
    Public MenuUnderID As Int32
    ''' <summary>
    ''' Only the SQL Server and SQLite inserts in Save write this value. LoadRecord never reads
    ''' Menu_Order back, so a structure it returns carries this member as New structMenu left it.
    ''' </summary>
    Public MenuOrder As Int32
    Public MenuCaption As String
    Public MenuName As String
    Public Description As String
    ''' <summary>
    ''' Save writes this to Menu_Shortcut on SQL Server and SQLite, but Update does not copy it.
    ''' After an Update, this field still shows the shortcut from the last Save on this object, or
    ''' Nothing if Save has not run.
    ''' </summary>
    Public MenuShortcut As String
    Public Enabled As Boolean
    Public GroupNumber As Int32
    ''' <summary>
    ''' Stored as a number rather than a flag. LoadAccessRights keeps a row only when the column
    ''' equals exactly 1, so a value of 2 or -1 saved through here leaves that row out of the
    ''' access-rights list.
    ''' </summary>
    Public ForUserMaintenance As Int32
    Public GotAccess As Boolean
    ''' <summary>
    ''' Removes every menu row for the account type in one statement. When no rows match,
    ''' nothing is removed and no error is raised.
    ''' </summary>
    Public Sub Delete(ByVal strAccountType As String) Implements Interfaces.IMenu.Delete
        ' The same type string is handed to getConnString in each branch, so the connection string
        ' always matches the engine the Select Case picks. Each Case declares its own connection
        ' and command, scoped to that branch.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                ' The connection object is built before the Try, so an exception from the
                ' constructor leaves the method before any handler or Finally runs. Failures from
                ' Open onward are covered by the block below.
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                ' In the MySQL branch nothing is shown or logged here. Both handlers rethrow,
                ' so every failure reaches the caller.
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        ' Rows for other account types are untouched because the WHERE clause
                        ' tests Account_Type alone. For example, with rows for account types A and
                        ' B, Delete("A") leaves every B row in place.
                        .CommandText = "DELETE FROM TTEC_MENU WHERE (Account_Type = ?Account_Type)"
                        ' MySQL placeholders use the ?name form, while SQL Server and SQLite
                        ' use @name. Each parameter name must match its placeholder in
                        ' CommandText.
                        .Parameters.Add("?Account_Type", strAccountType)
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    ' Close runs here on success and again in Finally. Closing an ADO.NET
                    ' connection that is already closed does nothing, so the second call has no
                    ' effect. Setting sqlComm to Nothing only drops the local reference.
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Finally also runs after either handler rethrows, so the connection is closed
                    ' before the exception reaches the caller.
                    sqlConn.Close()
                End Try

            ' In Delete the three branches send the same statement apart from the placeholder
            ' prefix, so a change to the SQL has to be made in each branch to keep the engines in
            ' step.
            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Try
                    ' A failure to open, such as a server that cannot be reached, also arrives as
                    ' a SqlException. It is therefore shown and swallowed in the same way as a
                    ' failed statement.
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        ' Gives long statements 120 seconds before timing out. The MySQL
                        ' branch sets no timeout and uses the connector default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_MENU WHERE (Account_Type = @Account_Type)"
                        ' AddWithValue takes its SQL type from the .NET value, so a String is sent
                        ' as nvarchar. If strAccountType is Nothing, SqlClient treats the
                        ' parameter as not supplied and the server rejects the command with a
                        ' SqlException, which the handler below shows and swallows.
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    ' On SQL Server a SqlException is not rethrown. The user sees the message
                    ' looked up by error number, or the generic text when that lookup comes
                    ' back blank or whitespace. The caller then carries on as if the command
                    ' had run. Any other exception type still reaches the caller.
                    mstrErrorMessage = ""
                    ' The error number is converted with ToString, so the lookup key is its
                    ' decimal text, taken together with the engine name "SQLEXPRESS".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Delete Menu")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Delete Menu")
                    End If
                    ' The event-log entry is written only when the Windows user is in the
                    ' Administrators role. ErrorDatabase records the exception for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Try
                    ' A database file that cannot be opened raises SQLiteException here, so an
                    ' opening failure is shown, logged and swallowed by the handler below like a
                    ' failed statement.
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_MENU WHERE (Account_Type = @Account_Type)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    ' SQLite has no lookup by error number, so the provider's own message is
                    ' shown. The exception is logged and then swallowed, as on SQL Server.
                    MessageBox.Show("Menu - " & Excep.Message, "Delete Menu")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            ' The configured type must equal one of the three Case values. Anything else only
            ' shows this message; nothing is deleted and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns all menu rows for the account type in the first table of the DataSet. After an
    ''' unknown database type or a handled SQL Server or SQLite error, the DataSet comes back
    ''' without those rows rather than throwing.
    ''' </summary>
    Public Function LoadProxy(ByVal strAccountType As String) As DataSet Implements Interfaces.IMenu.LoadProxy
        ' objDs exists before any branch runs, so it is returned on every path that does not
        ' throw. On an unknown type or a swallowed error it has no tables at all, so callers must
        ' check Tables.Count before reading Tables(0).
        Dim objDs As New DataSet
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                ' The adapter wraps the command before the command has a connection or text. Fill
                ' reads both when it runs, so setting them afterwards in the With block is enough.
                ' The connection is already open when Fill starts, and Fill leaves it open.
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = ?Account_Type)"
                        .Parameters.Add("?Account_Type", strAccountType)
                    End With
                    ' With zero matching rows, Fill still adds a table with the query's columns
                    ' and no rows. Callers can tell that apart from the no-table result of the
                    ' error and unknown-type paths.
                    sqlDa.Fill(objDs)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read go ahead without waiting on writers'
                        ' locks. The price is that it may see rows that are not yet committed.
                        .CommandText = "SELECT * FROM TTEC_MENU WITH(NOLOCK) WHERE (Account_Type = @Account_Type)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                    End With
                    ' Once filled, the DataSet is detached from the table, so later changes to
                    ' TTEC_MENU are not seen until LoadProxy is called again.
                    sqlDa.Fill(objDs)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load Menu")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load Menu")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' SQLite has no table-hint syntax, so this branch sends the plain SELECT
                        ' without the WITH(NOLOCK) used on SQL Server.
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = @Account_Type)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                    End With
                    sqlDa.Fill(objDs)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load Menu")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDs
    End Function

    ''' <summary>
    ''' Same shape as LoadProxy, but only rows flagged For_User_Maintenance = 1 are returned.
    ''' </summary>
    Public Function LoadAccessRights(ByVal strAccountType As String) As DataSet Implements Interfaces.IMenu.LoadAccessRights
        Dim objDs As New DataSet
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        ' Only the exact value 1 qualifies. Save's MySQL insert does not list
                        ' For_User_Maintenance among its columns, so rows inserted there get the
                        ' column's table default, or NULL where none is set, rather than the
                        ' structure's value.
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = ?Account_Type AND For_User_Maintenance = 1)"
                        .Parameters.Add("?Account_Type", strAccountType)
                    End With
                    sqlDa.Fill(objDs)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WITH(NOLOCK) WHERE (Account_Type = @Account_Type AND For_User_Maintenance = 1)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                    End With
                    sqlDa.Fill(objDs)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load Menu")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load Menu")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = @Account_Type AND For_User_Maintenance = 1)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                    End With
                    sqlDa.Fill(objDs)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load Menu")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDs
    End Function

    ''' <summary>
    ''' Matches on both Menu_ID and Account_Type, so the same Menu_ID under another account type
    ''' is never returned.
    ''' </summary>
    Public Function LoadRecord(ByVal intMenuID As Integer, ByVal strAccountType As String) As structMenu Implements Interfaces.IMenu.LoadRecord
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet
        Dim sMenu As New structMenu
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Menu_ID = ?Menu_ID AND Account_Type = ?Account_Type)"
                        .Parameters.Add("?Menu_ID", intMenuID)
                        .Parameters.Add("?Account_Type", strAccountType)
                    End With
                    ' Both parameters narrow the match to one account type's row. When the table
                    ' holds the same pair twice, Fill returns both rows and the code below reads
                    ' only the first.
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WITH(NOLOCK) WHERE (Menu_ID = @Menu_ID AND Account_Type = @Account_Type)"
                        .Parameters.AddWithValue("@Menu_ID", intMenuID)
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load Menu")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load Menu")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Menu_ID = @Menu_ID AND Account_Type = @Account_Type)"
                        .Parameters.AddWithValue("@Menu_ID", intMenuID)
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load Menu")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            ' After this message the code below still runs and finds no tables, so the caller gets
            ' the structure exactly as New structMenu created it.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Only the first matching row is used. With no match, the structure is returned with
        ' its default values. Convert.ToString turns a null text column into an empty string.
        ' Convert.ToInt32 throws InvalidCastException on a null Menu_ID or Menu_Under_ID, so
        ' those two columns must be filled.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' MenuOrder, MenuShortcut and ForUserMaintenance are not copied from the row, so
                ' they stay as New structMenu left them even when the table has values. A caller
                ' that needs them has to read LoadProxy's DataSet.
                sMenu.AccountType = Convert.ToString(.Item("Account_Type"))
                ' If the provider returns Menu_ID as a wider integer type, Convert.ToInt32 narrows
                ' it. It throws OverflowException for anything above 2147483647 or below
                ' -2147483648, so stored ids must fit Int32.
                sMenu.MenuID = Convert.ToInt32(.Item("Menu_ID"))
                sMenu.MenuUnderID = Convert.ToInt32(.Item("Menu_Under_ID"))
                sMenu.MenuCaption = Convert.ToString(.Item("Menu_Caption"))
                sMenu.MenuName = Convert.ToString(.Item("Menu_Name"))
                sMenu.Description = Convert.ToString(.Item("Description"))
                ' A null Enabled or Got_Access reads as False, and a null Group_Number reads
                ' as 0, so no DBNull reaches the structure.
                If IsDBNull(.Item("Enabled")) Then
                    sMenu.Enabled = False
                Else
                    ' Besides numbers, Convert.ToBoolean accepts the text "True" or "False" in any
                    ' letter case. A text value such as "1" or "Y" throws FormatException, so the
                    ' column must hold a number, a bit or one of those two words.
                    sMenu.Enabled = Convert.ToBoolean(.Item("Enabled"))
                End If
                If IsDBNull(.Item("Group_Number")) Then
                    sMenu.GroupNumber = 0
                Else
                    sMenu.GroupNumber = Convert.ToInt32(.Item("Group_Number"))
                End If

                If IsDBNull(.Item("Got_Access")) Then
                    sMenu.GotAccess = False
                Else
                    sMenu.GotAccess = Convert.ToBoolean(.Item("Got_Access"))
                End If
            End With
        End If
        ' Every member has already been copied into sMenu, so dropping the DataSet reference here
        ' has no effect on what is returned.
        ds = Nothing
        Return sMenu
    End Function

    ''' <summary>
    ''' The structure is copied into this instance's public fields first, and the parameters
    ''' below read those fields, so the values stay on the object after the call. Save only
    ''' inserts. An existing row is never changed here; Update does that.
    ''' </summary>
    Public Sub Save(ByVal sMenu As structMenu) Implements Interfaces.IMenu.Save
        Me.AccountType = sMenu.AccountType
        Me.MenuID = sMenu.MenuID
        Me.MenuUnderID = sMenu.MenuUnderID
        Me.MenuOrder = sMenu.MenuOrder
        Me.MenuCaption = sMenu.MenuCaption
        Me.MenuName = sMenu.MenuName
        Me.Description = sMenu.Description
        Me.MenuShortcut = sMenu.MenuShortcut
        Me.Enabled = sMenu.Enabled
        Me.GroupNumber = sMenu.GroupNumber
        Me.ForUserMaintenance = sMenu.ForUserMaintenance
        Me.GotAccess = sMenu.GotAccess

        ' The database type is read after the field copy, so the fields are updated even when the
        ' type is unknown and nothing is inserted.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandText = "INSERT INTO TTEC_MENU (Account_Type, Menu_Caption, Menu_Name, Description, " & _
                            "Menu_ID, Menu_Under_ID, Enabled, Group_Number, Checked) VALUES (?Account_Type, ?Menu_Caption, ?Menu_Name, ?Description, " & _
                            "?Menu_ID, ?Menu_Under_ID, ?Enabled, ?Group_Number, ?Checked)"
                        .Parameters.Add("?Account_Type", AccountType)
                        .Parameters.Add("?Menu_Caption", MenuCaption)
                        .Parameters.Add("?Menu_Name", MenuName)
                        .Parameters.Add("?Description", Description)
                        .Parameters.Add("?Menu_ID", MenuID)
                        .Parameters.Add("?Menu_Under_ID", MenuUnderID)
                        If Enabled Then
                            ' Flags are written as 1 or 0. LoadRecord reads them back with
                            ' Convert.ToBoolean, where any non-zero value gives True.
                            .Parameters.Add("?Enabled", 1)
                        Else
                            .Parameters.Add("?Enabled", 0)
                        End If
                        .Parameters.Add("?Group_Number", GroupNumber)

                        If GotAccess Then
                            .Parameters.Add("?Got_Access", 1)
                        Else
                            .Parameters.Add("?Got_Access", 0)
                        End If
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_MENU (User_ID,Account_Type, Menu_Caption, Menu_Name, Description, " & _
                            "Menu_ID, Menu_Under_ID, Enabled, Group_Number, Got_Access, Menu_Order, Menu_Shortcut, For_User_Maintenance) VALUES (@User_ID,@Account_Type, @Menu_Caption, @Menu_Name, @Description, " & _
                            "@Menu_ID, @Menu_Under_ID, @Enabled, @Group_Number, @Got_Access, @Menu_Order, @Menu_Shortcut, @For_User_Maintenance)"
                        ' User_ID is always bound to DBNull.Value, so every row this SQL Server
                        ' insert creates has a null User_ID. The parameters are added in a
                        ' different order from the placeholders; SqlClient matches @-named
                        ' parameters by name, so the order of the Add calls does not matter.
                        .Parameters.AddWithValue("@User_ID", DBNull.Value)
                        .Parameters.AddWithValue("@Menu_Order", MenuOrder)
                        ' A MenuShortcut of Nothing makes SqlClient treat @Menu_Shortcut as not
                        ' supplied, and the insert then fails with a SqlException that is shown
                        ' and swallowed. The same holds for the caption, name, description and
                        ' account type, so pass an empty string where there is no text.
                        .Parameters.AddWithValue("@Menu_Shortcut", MenuShortcut)
                        .Parameters.AddWithValue("@For_User_Maintenance", ForUserMaintenance)
                        .Parameters.AddWithValue("@Account_Type", AccountType)
                        .Parameters.AddWithValue("@Menu_Caption", MenuCaption)
                        .Parameters.AddWithValue("@Menu_Name", MenuName)
                        .Parameters.AddWithValue("@Description", Description)
                        .Parameters.AddWithValue("@Menu_ID", MenuID)
                        .Parameters.AddWithValue("@Menu_Under_ID", MenuUnderID)
                        If Enabled Then
                            .Parameters.AddWithValue("@Enabled", 1)
                        Else
                            .Parameters.AddWithValue("@Enabled", 0)
                        End If
                        .Parameters.AddWithValue("@Group_Number", GroupNumber)

                        If GotAccess Then
                            .Parameters.AddWithValue("@Got_Access", 1)
                        Else
                            .Parameters.AddWithValue("@Got_Access", 0)
                        End If
                        ' If the table enforces a unique key on these columns, a duplicate insert
                        ' fails here with a SqlException that is shown and swallowed. Save then
                        ' returns normally, and the caller cannot tell from the call that no row
                        ' was added.
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Save Menu")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Save Menu")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_MENU (User_ID,Account_Type, Menu_Caption, Menu_Name, Description, " & _
                            "Menu_ID, Menu_Under_ID, Enabled, Group_Number, Got_Access, Menu_Order, Menu_Shortcut, For_User_Maintenance) VALUES (@User_ID,@Account_Type, @Menu_Caption, @Menu_Name, @Description, " & _
                            "@Menu_ID, @Menu_Under_ID, @Enabled, @Group_Number, @Got_Access, @Menu_Order, @Menu_Shortcut, @For_User_Maintenance)"
                        ' System.Data.SQLite also binds @-named parameters by name, so the Add
                        ' order, which differs from the placeholder order, works here as it does
                        ' on SQL Server.
                        .Parameters.AddWithValue("@User_ID", DBNull.Value)
                        .Parameters.AddWithValue("@Menu_Order", MenuOrder)
                        .Parameters.AddWithValue("@Menu_Shortcut", MenuShortcut)
                        .Parameters.AddWithValue("@For_User_Maintenance", ForUserMaintenance)
                        .Parameters.AddWithValue("@Account_Type", AccountType)
                        .Parameters.AddWithValue("@Menu_Caption", MenuCaption)
                        .Parameters.AddWithValue("@Menu_Name", MenuName)
                        .Parameters.AddWithValue("@Description", Description)
                        .Parameters.AddWithValue("@Menu_ID", MenuID)
                        .Parameters.AddWithValue("@Menu_Under_ID", MenuUnderID)
                        If Enabled Then
                            .Parameters.AddWithValue("@Enabled", 1)
                        Else
                            .Parameters.AddWithValue("@Enabled", 0)
                        End If
                        .Parameters.AddWithValue("@Group_Number", GroupNumber)

                        If GotAccess Then
                            .Parameters.AddWithValue("@Got_Access", 1)
                        Else
                            .Parameters.AddWithValue("@Got_Access", 0)
                        End If
                        ' A constraint failure here raises SQLiteException, which the handler
                        ' below shows and logs and then swallows. The single statement adds no
                        ' row, and Save returns normally.
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Save Menu")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' The row is chosen by the intMenuID and strAccountType arguments, not by sMenu.MenuID and
    ''' sMenu.AccountType, although those are copied into the fields too. When no row matches,
    ''' nothing is written and no row is inserted.
    ''' </summary>
    Public Sub Update(ByVal sMenu As structMenu, ByVal intMenuID As Integer, ByVal strAccountType As String) Implements Interfaces.IMenu.Update
        Me.AccountType = sMenu.AccountType
        Me.MenuID = sMenu.MenuID
        Me.MenuUnderID = sMenu.MenuUnderID
        Me.MenuOrder = sMenu.MenuOrder
        Me.MenuCaption = sMenu.MenuCaption
        Me.MenuName = sMenu.MenuName
        Me.Description = sMenu.Description
        Me.Enabled = sMenu.Enabled
        Me.GroupNumber = sMenu.GroupNumber
        Me.ForUserMaintenance = sMenu.ForUserMaintenance
        Me.GotAccess = sMenu.GotAccess

        ' As in Save, the fields are refreshed before the type is checked, so they change even
        ' when the configured type is unknown and no row is touched.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandText = "UPDATE TTEC_MENU SET Enabled = ?Enabled, Checked = ?Checked WHERE (Account_Type = ?Account_Type) AND (Menu_ID = ?Menu_ID)"
                        If Enabled Then
                            .Parameters.Add("?Enabled", 1)
                        Else
                            .Parameters.Add("?Enabled", 0)
                        End If
                        If GotAccess Then
                            .Parameters.Add("?Got_Access", 1)
                        Else
                            .Parameters.Add("?Got_Access", 0)
                        End If
                        .Parameters.Add("?Account_Type", strAccountType)
                        .Parameters.Add("?Menu_ID", intMenuID)
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Only Enabled and Got_Access change; caption, name, description,
                        ' parent and group stay as stored.
                        .CommandText = "UPDATE TTEC_MENU SET Enabled = @Enabled,Got_Access = @Got_Access WHERE (Account_Type = @Account_Type) AND (Menu_ID = @Menu_ID)"
                        ' Both flags are recomputed from the fields just copied from sMenu and
                        ' sent as 1 or 0. For example, sMenu.Enabled True and sMenu.GotAccess
                        ' False store Enabled 1 and Got_Access 0.
                        If Enabled Then
                            .Parameters.AddWithValue("@Enabled", 1)
                        Else
                            .Parameters.AddWithValue("@Enabled", 0)
                        End If
                        If GotAccess Then
                            .Parameters.AddWithValue("@Got_Access", 1)
                        Else
                            .Parameters.AddWithValue("@Got_Access", 0)
                        End If
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .Parameters.AddWithValue("@Menu_ID", intMenuID)
                        ' The affected-row count from ExecuteNonQuery is discarded. A row must
                        ' already exist for this account type and id, for example one inserted by
                        ' Save, for the call to change anything.
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Update Menu")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Update Menu")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_MENU SET Enabled = @Enabled,Got_Access = @Got_Access WHERE (Account_Type = @Account_Type) AND (Menu_ID = @Menu_ID)"
                        If Enabled Then
                            .Parameters.AddWithValue("@Enabled", 1)
                        Else
                            .Parameters.AddWithValue("@Enabled", 0)
                        End If
                        If GotAccess Then
                            .Parameters.AddWithValue("@Got_Access", 1)
                        Else
                            .Parameters.AddWithValue("@Got_Access", 0)
                        End If
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .Parameters.AddWithValue("@Menu_ID", intMenuID)
                        ' As on SQL Server, this changes only rows matching both arguments, and a
                        ' result of zero rows is not reported to the caller.
                        .ExecuteNonQuery()
                    End With
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Update Menu")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Always opens a SqlConnection, the SQL Server client, whatever type is configured; the
    ''' configured type only chooses the connection string. No exception is caught here, so
    ''' failures reach the caller; the connection is closed either way.
    ''' </summary>
    Public Function GetMenuStructureFromMySQL() As DataSet
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
        Dim sqlConn As New SqlConnection(strConn)
        Dim sqlComm As New SqlCommand
        Dim sqlDA As New SqlDataAdapter(sqlComm)
        Dim ds As New DataSet
        Try
            sqlConn.Open()
            With sqlComm
                .Connection = sqlConn
                .CommandTimeout = 120
            End With
            sqlDA.Fill(ds)
            sqlComm = Nothing
        Finally
            sqlConn.Close()
        End Try
        ' Reached only when Fill completes, since there is no Catch. Any exception from Open or
        ' Fill leaves through Finally without a return value.
        Return ds
    End Function

    ''' <summary>
    ''' The menu layout is read from TECMenu.xml through CalnoRixDataAccess, not from the
    ''' database, and no account type takes part. Each call replaces daMenu with a new instance.
    ''' </summary>
    Public Function GetMenuStructure() As DataSet Implements TradEConnectShared.Interfaces.IMenu.GetMenuStructure
        Dim ds As New DataSet
        daMenu = New CalnoRixDataAccess
        ' The file name carries no folder, so where the file is found is left to
        ' CalnoRixDataAccess.
        daMenu.XMLFileName = "TECMenu.xml"
        ' The DataSet created on the first line is replaced here, so the caller receives exactly
        ' what GetData returns.
        ds = daMenu.GetData()
        Return ds
    End Function

    ''' <summary>
    ''' Checks the account with the fixed User_ID "SUPER". When no row comes back, blnAccRight
    ''' keeps its default of False.
    ''' </summary>
    Public Function getSPVCreated() As Boolean Implements Interfaces.IMenu.getSPVCreated
        Dim blnAccRight As Boolean
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet
        Dim dr As DataRow
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        ' Here and in the three rights lookups below, the MySQL branch also gets a
                        ' 120-second timeout. The MySQL branches of the earlier methods leave the
                        ' timeout at the connector default.
                        .CommandTimeout = 120
                        .CommandText = "SELECT Mailbox_ID FROM ttec_account WHERE (User_ID = ?User_ID)"
                        ' Only Mailbox_ID is fetched, and only the first row for User_ID "SUPER"
                        ' counts. Whether "super" also matches depends on the column's collation
                        ' on each engine.
                        .Parameters.Add("?User_ID", "SUPER")
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Same NOLOCK read as the menu queries. A mailbox id still being
                        ' written may already be seen here.
                        .CommandText = "SELECT Mailbox_ID FROM ttec_account WITH(NOLOCK) WHERE (User_ID = @User_ID)"
                        .Parameters.AddWithValue("@User_ID", "SUPER")
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load getSPVCreated")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load getSPVCreated")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT Mailbox_ID FROM ttec_account WHERE (User_ID = @User_ID)"
                        .Parameters.AddWithValue("@User_ID", "SUPER")
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load getSPVCreated")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' dr refers to the DataSet's first row. Setting it to Nothing after the length test
            ' only drops that reference.
            dr = ds.Tables(0).Rows(0)
            ' The mailbox counts as set up only when Mailbox_ID is longer than five
            ' characters. "ABCDE" gives False and "ABCDEF" gives True. Only the first row is
            ' examined.
            If Len(dr.Item("Mailbox_ID")) > 5 Then blnAccRight = True Else blnAccRight = False
            dr = Nothing
        End If

        ' An unknown type or a swallowed error leaves ds without tables, so those cases also give
        ' False. That is the same answer as when no SUPER row exists or its Mailbox_ID is five
        ' characters or fewer.
        If blnAccRight = True Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Returns True only when the first row for this account type and Menu_Caption has both
    ''' Enabled and Got_Access non-null and true.
    ''' </summary>
    Public Function GetAccessRight(ByVal strAccountType As String, ByVal strMenu_Caption As String) As Boolean Implements Interfaces.IMenu.GetAccessRight
        Dim sMenu As New structMenu
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = ?Account_Type AND Menu_Caption = ?Menu_Caption)"
                        .Parameters.Add("?Account_Type", strAccountType)
                        .Parameters.Add("?Menu_Caption", strMenu_Caption)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Matches on the exact Menu_Caption text, so a caption renamed in the
                        ' menu table no longer finds its row.
                        .CommandText = "SELECT * FROM TTEC_MENU WITH(NOLOCK) WHERE (Account_Type = @Account_Type AND Menu_Caption = @Menu_Caption)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .Parameters.AddWithValue("@Menu_Caption", strMenu_Caption)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load Menu Right")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load Menu Right")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = @Account_Type AND Menu_Caption = @Menu_Caption)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .Parameters.AddWithValue("@Menu_Caption", strMenu_Caption)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load Menu Right")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The caption read here goes into a ByVal argument, so the caller's string is not
        ' changed.
        Dim Enabled As Boolean = False
        Dim GotAccess As Boolean = False
        ' Worked case: a row with Enabled 1 and Got_Access NULL gives Enabled True and GotAccess
        ' False, so the result is False. Only two non-zero values, such as 1 and 1, give True.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                If IsDBNull(.Item("Enabled")) Then
                    Enabled = False
                Else
                    Enabled = Convert.ToBoolean(.Item("Enabled"))
                End If
                If IsDBNull(.Item("Got_Access")) Then
                    GotAccess = False
                Else
                    GotAccess = Convert.ToBoolean(.Item("Got_Access"))
                End If
                ' The row was found by equality on Menu_Caption, and in SQL a NULL never equals a
                ' value. This column is therefore non-null here, and the implicit conversion to
                ' String cannot meet DBNull.
                strMenu_Caption = .Item("Menu_Caption")
            End With
        End If

        ' Enabled and GotAccess are locals here that hide the instance fields. When no row
        ' matches, both stay False, so the answer is False.
        If Not (Enabled And GotAccess) Then
            Return False
        Else                'Got access
            Return True
        End If
    End Function

    ''' <summary>
    ''' The lookup filters on Menu_ID alone, with no account type. Only the first returned row
    ''' is read below, and with no ORDER BY it is up to the database which account type's row
    ''' that is.
    ''' </summary>
    Public Function GetRightByID(ByVal strMenuID As Integer) As String Implements Interfaces.IMenu.GetRightByID
        Dim sMenu As New structMenu
        Dim strMenuCaption As String = ""
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "select Enabled,Got_Access,Menu_Caption from ttec_menu where Menu_ID = ?Menu_ID"
                        .Parameters.Add("?Menu_ID", strMenuID)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Only the three columns read below are fetched, unlike the SELECT * used
                        ' by the other lookups. Code added below cannot read any other column from
                        ' this DataSet without widening the query.
                        .CommandText = "SELECT Enabled,Got_Access,Menu_Caption FROM ttec_menu WITH(NOLOCK) WHERE Menu_ID = @Menu_ID"
                        .Parameters.AddWithValue("@Menu_ID", strMenuID)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load Menu Right")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load Menu Right")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "select Enabled,Got_Access,Menu_Caption from ttec_menu where Menu_ID = @Menu_ID"
                        .Parameters.AddWithValue("@Menu_ID", strMenuID)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load Menu Right")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Same null handling as GetAccessRight: a null Enabled or Got_Access counts as False.
        Dim Enabled As Boolean = False
        Dim GotAccess As Boolean = False
        ' Worked case: if the first row for Menu_ID 12 has Enabled 1, Got_Access 0 and caption
        ' "Reports", the method returns "Reports". With both flags at 1 it returns "".
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                If IsDBNull(.Item("Enabled")) Then
                    Enabled = False
                Else
                    Enabled = Convert.ToBoolean(.Item("Enabled"))
                End If
                If IsDBNull(.Item("Got_Access")) Then
                    GotAccess = False
                Else
                    GotAccess = Convert.ToBoolean(.Item("Got_Access"))
                End If
                ' The row is chosen by Menu_ID alone, so the query does not ensure that
                ' Menu_Caption is filled. A DBNull there throws InvalidCastException on this
                ' implicit conversion to String, and no handler here catches it.
                strMenuCaption = .Item("Menu_Caption")
            End With
        End If

        ' The result runs the opposite way to GetAccessRight. The caption comes back when
        ' Enabled or Got_Access is false or null, and an empty string comes back when both are
        ' true. With no matching row, strMenuCaption is still empty, so the answer is an empty
        ' string either way.
        If Not (Enabled And GotAccess) Then
            Return strMenuCaption
        Else                'Got access
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Rows are matched on the Description column, even though the argument is named
    ''' strMenu_Caption. Only Got_Access decides the answer; Enabled is never read here.
    ''' </summary>
    Public Function GetRightForDelete(ByVal strAccountType As String, ByVal strMenu_Caption As String) As Boolean Implements Interfaces.IMenu.GetRightForDelete
        Dim sMenu As New structMenu
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim ds As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New MySqlCommand
                Dim sqlDa As New MySqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = ?Account_Type AND Description = ?Description)"
                        .Parameters.Add("?Account_Type", strAccountType)
                        .Parameters.Add("?Description", strMenu_Caption)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As MySqlException
                    Throw Excep
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim sqlConn As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WITH(NOLOCK) WHERE (Account_Type = @Account_Type AND Description = @Description)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .Parameters.AddWithValue("@Description", strMenu_Caption)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", Excep.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Menu - Database SQL General Error.  Error has been logged.", "Load Menu Right")
                    Else
                        MessageBox.Show("Menu - " & mstrErrorMessage, "Load Menu Right")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLite"
                Dim sqlConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim sqlComm As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlComm)
                Try
                    sqlConn.Open()
                    With sqlComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_MENU WHERE (Account_Type = @Account_Type AND Description = @Description)"
                        .Parameters.AddWithValue("@Account_Type", strAccountType)
                        .Parameters.AddWithValue("@Description", strMenu_Caption)
                    End With
                    sqlDa.Fill(ds)
                    sqlComm = Nothing
                    sqlConn.Close()
                Catch Excep As SQLiteException
                    MessageBox.Show("Menu - " & Excep.Message, "Load Menu Right")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Excep)
                    ErrorDatabase.LogException(Excep)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first row for this account type and Description is read. A null Got_Access
        ' counts as no access.
        Dim GotAccess As Boolean = False
        ' Worked case: a first row with Got_Access 1 and Enabled 0 returns True, since Enabled
        ' plays no part. Got_Access 0 or NULL returns False.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                If IsDBNull(.Item("Got_Access")) Then
                    GotAccess = False
                Else
                    GotAccess = Convert.ToBoolean(.Item("Got_Access"))
                End If
                ' The row was found by equality on Description, so that column is non-null here
                ' and the conversion to String cannot meet DBNull. The value lands only in the
                ' ByVal argument and does not reach the caller.
                strMenu_Caption = .Item("Description")
            End With
        End If

        ' GotAccess is a local here that hides the instance field, so with no matching row it
        ' stays False and this returns False.
        If GotAccess = False Then
            Return False
        Else                'Got access
            Return True
        End If
    End Function
End Class
