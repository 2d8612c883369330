Option Strict On
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Classes
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports TradEConnectDC
Imports CalnoRix.Utilities.PublicMethods
Imports QuareVel.Shared.Codes

Partial Public Class ItemCASCProductDC
    Inherits MarshalByRefObject
    Implements IItemCASCProduct

#Region " Public Functions "

    ''' <summary>
    ''' Runs inside the caller's SQL Server transaction. The command borrows tr.Connection, so the
    ''' caller owns the connection and the transaction, and nothing here opens, commits or closes
    ''' them. On a SqlException the error is logged and the DataSet is returned empty rather than
    ''' thrown. Any other exception is rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements IItemCASCProduct.LoadRecords

        Dim cmd As New SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter(cmd)
        Dim ds As New DataSet
        Dim sqlEx As SqlClient.SqlException
        Dim ex As Exception

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) lets SQL Server read rows other transactions have not yet
                ' committed, and it takes no shared locks. Only SQL Server accepts this hint, so
                ' the MySQL and SQLite statements leave it out.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            ' Fill loads the rows into one table named "Table". When nothing matches, that table
            ' is empty, not missing.
            da.Fill(ds)

        Catch sqlEx

            ' The extra exception log is written only for Administrator role level or higher.
            ' ErrorDatabase logs the error for every user either way.
            If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)

        Catch ex

            Throw ex

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Same query as the SQL Server overload, but for a SQLite transaction and without the NOLOCK
    ''' hint. A SQLiteException is logged and not shown to the user.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String) As DataSet Implements IItemCASCProduct.LoadRecords
        Dim cmd As New SQLite.SQLiteCommand
        Dim da As New SQLite.SQLiteDataAdapter(cmd)
        Dim ds As New DataSet
        Dim sqlEx As SQLite.SQLiteException
        Dim ex As Exception

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            da.Fill(ds)

        Catch sqlEx

            If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)

        Catch ex

            Throw ex

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Opens and uses its own connection. The provider is chosen from the configured database type.
    ''' If the type is not recognised, a message is shown and an empty DataSet is returned. Unlike
    ''' the transaction overloads, this one also filters on Item_Number.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProduct.LoadRecords
        Dim ds As New DataSet
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New MySql.Data.MySqlClient.MySqlConnection(sConnString)
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
                Dim sqlEx As MySql.Data.MySqlClient.MySqlException
                Dim ex As Exception

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        ' 120 seconds, instead of the provider default, before the query is
                        ' abandoned with an exception.
                        .CommandTimeout = 120
                        ' MySql.Data marks parameters with "?" rather than "@". Each name added
                        ' below must match the text exactly.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Item_Number is passed as an Integer, so the match is numeric rather than
                        ' on text.
                        .Parameters.Add("?Item_Number", intItemNumber)
                    End With

                    da.Fill(ds)

                    conn.Close()

                Catch sqlEx
                    ' Cleared before the lookup, so a message from an earlier call is never shown
                    ' for this error.
                    mstrErrorMessage = ""
                    ' The message text is looked up by provider key and error number. An empty
                    ' result falls back to the generic message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Load Item CASC Product")
                    Else
                        MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product")
                    End If

                    If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)

                Catch ex

                    Throw ex

                Finally
                    conn.Close()

                End Try

            ' In this branch a SqlException is only logged, with no message box. The caller gets
            ' back an empty DataSet and cannot tell an error from a job that has no rows.
            Case "SQLEXPRESS"
                Dim sConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlClient.SqlConnection(sConnString)
                Dim cmd As New SqlClient.SqlCommand
                Dim da As New SqlClient.SqlDataAdapter(cmd)
                Dim sqlEx As SqlClient.SqlException
                Dim ex As Exception

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) " & _
                                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    End With

                    da.Fill(ds)

                    conn.Close()

                Catch sqlEx

                    If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)

                Catch ex

                    Throw ex

                Finally
                    conn.Close()

                End Try

            Case "SQLite"
                Dim sConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SQLite.SQLiteConnection(sConnString)
                Dim cmd As New SQLite.SQLiteCommand
                Dim da As New SQLite.SQLiteDataAdapter(cmd)
                Dim sqlEx As SQLite.SQLiteException
                Dim ex As Exception

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    End With

                    da.Fill(ds)

                    conn.Close()

                Catch sqlEx

                    If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)

                Catch ex

                    Throw ex

                Finally
                    conn.Close()

                End Try

            ' Reached for any database type other than the three exact strings above. No query is
            ' run.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return ds

    End Function

    ''' <summary>
    ''' Filters by item number inside the caller's MySQL transaction. The caller owns the connection
    ''' and the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProduct.LoadRecords
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
        Dim ds As New DataSet
        Dim sqlEx As MySql.Data.MySqlClient.MySqlException
        Dim ex As Exception

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
            End With

            da.Fill(ds)

        Catch sqlEx

            If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)

        Catch ex

            Throw ex

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Filters by item number inside the caller's SQL Server transaction. Unlike the overload
    ''' without an item number, a SqlException here is also shown to the user.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlClient.SqlTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProduct.LoadRecords

        Dim cmd As New SqlClient.SqlCommand
        Dim da As New SqlClient.SqlDataAdapter(cmd)
        Dim ds As New DataSet
        Dim sqlEx As SqlClient.SqlException
        Dim ex As Exception

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With

            da.Fill(ds)

        Catch sqlEx
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Laod Item CASC Product")
            Else
                MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product")
            End If

            If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)

        Catch ex

            Throw ex

        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Filters by item number inside the caller's SQLite transaction. The raw provider message is
    ''' shown, since there is no lookup by error number for SQLite.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLite.SQLiteTransaction, _
                                ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProduct.LoadRecords
        Dim cmd As New SQLite.SQLiteCommand
        Dim da As New SQLite.SQLiteDataAdapter(cmd)
        Dim ds As New DataSet
        Dim sqlEx As SQLite.SQLiteException
        Dim ex As Exception

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With

            da.Fill(ds)

        Catch sqlEx

            MessageBox.Show("Item CASC Product - " & sqlEx.Message, "Load Item CASC Product")

            If (PublicMethods.ReturnUserRoleLevel() >= EnumUserRoleLevel.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)

        Catch ex

            Throw ex

        End Try

        Return ds

    End Function

#End Region


End Class
