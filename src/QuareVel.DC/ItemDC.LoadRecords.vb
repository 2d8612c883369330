Imports System.Data.SqlClient
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixError
Imports TradEConnectDC
Imports System.Data.SQLite

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItem

#Region "IItem Implementation"

#Region "LoadRecords"
    ''' <summary>
    ''' Returns every column of the TTEC_TED_ITEM rows that match job, change request and user
    ''' together. When nothing matches, the DataSet holds one table with no rows rather than raising
    ''' an error.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItem.LoadRecords
        Dim DatabaseType As String = getDatabaseType()

        ' The DataSet is created before any branch so every path returns one. After a handled
        ' database error or an unknown database type, the caller gets it empty, never Nothing.
        Dim ds As New DataSet

        ' Database type names are matched exactly and case-sensitively. Any other value only shows
        ' a message and returns the empty DataSet.
        If DatabaseType = "MySQL" Then
            Dim strConnection = getConnString(DatabaseType)
            Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand
            Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

            Try
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnection)
                myConnection.Open()

                With myCommand
                    .Connection = myConnection
                    ' Allows 120 seconds per query. The transaction overloads keep the provider's
                    ' default timeout instead.
                    .CommandTimeout = 120
                    ' MySQL Connector/NET takes ?-prefixed parameter names here, while the SQL
                    ' Server and SQLite branches use @.
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                myDataAdapter.Fill(ds)
                myCommand = Nothing
                myConnection.Close()
            Catch objException As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
                End If
                ErrorDatabase.LogException(objException)
            Catch objException As Exception
                Throw objException
            Finally
                If myConnection IsNot Nothing Then myConnection.Close()
            End Try
        ElseIf DatabaseType = "SQLEXPRESS" Then
            Dim strConnection = getConnString(DatabaseType)
            Dim myConnection As SqlConnection
            Dim myCommand As New SqlCommand
            Dim myDataAdapter As New SqlDataAdapter(myCommand)

            Try
                myConnection = New SqlConnection(strConnection)
                myConnection.Open()

                With myCommand
                    .Connection = myConnection
                    .CommandTimeout = 120
                    ' WITH(NOLOCK) reads without taking shared locks. Rows from other sessions'
                    ' uncommitted transactions can appear, and rows being moved can be missed or
                    ' read twice.
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                myDataAdapter.Fill(ds)
                myCommand = Nothing
                myConnection.Close()
            Catch objException As SqlClient.SqlException
                mstrErrorMessage = ""
                ' The SQL Server error number selects a message through GetXMLMessage. An empty or
                ' blank result falls back to the generic text below.
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Load Item")
                Else
                    MessageBox.Show("Item - " & mstrErrorMessage, "Load Item")
                End If
                ' Only administrators get the extra log entry, while ErrorDatabase.LogException
                ' runs for every user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
                End If
                ErrorDatabase.LogException(objException)
            Catch objException As Exception
                Throw objException
            Finally
                If myConnection IsNot Nothing Then myConnection.Close()
            End Try
        ElseIf DatabaseType = "SQLite" Then
            Dim strConnection = getConnString(DatabaseType)
            Dim myConnection As SQLiteConnection
            Dim myCommand As New SQLiteCommand
            Dim myDataAdapter As New SQLiteDataAdapter(myCommand)

            Try
                myConnection = New SQLiteConnection(strConnection)
                myConnection.Open()

                With myCommand
                    .Connection = myConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                myDataAdapter.Fill(ds)
                myCommand = Nothing
                myConnection.Close()
            Catch objException As SQLiteException
                ' SQLite has no message lookup, so the provider's own exception text is shown to
                ' the user.
                MessageBox.Show("Item - " & objException.Message, "Load Item")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
                End If
                ErrorDatabase.LogException(objException)
            Catch objException As Exception
                Throw objException
            Finally
                If myConnection IsNot Nothing Then myConnection.Close()
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

        Return ds
    End Function

#Region "Database Transaction Overloads"

    <System.CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItem.LoadRecords
        Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)
        Dim ds As New DataSet

        Try
            With myCommand
                ' The connection and transaction belong to the caller. The connection must already
                ' be open and is left open here, and this read sees changes made earlier in the
                ' same transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            myDataAdapter.Fill(ds)
            myCommand = Nothing
        Catch objException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            ErrorDatabase.LogException(objException)
        Catch objException As Exception
            Throw objException
        End Try

        Return ds
    End Function

    <System.CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItem.LoadRecords
        Dim myCommand As New SqlClient.SqlCommand
        Dim myDataAdapter As New SqlClient.SqlDataAdapter(myCommand)
        Dim ds As New DataSet

        Try
            With myCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK still applies inside the caller's transaction, so other sessions'
                ' uncommitted rows can be returned here as well.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            myDataAdapter.Fill(ds)
            myCommand = Nothing
        Catch objException As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Load Item")
            Else
                MessageBox.Show("Item - " & mstrErrorMessage, "Load Item")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            ErrorDatabase.LogException(objException)
        Catch objException As Exception
            Throw objException
        End Try

        Return ds
    End Function

    <System.CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItem.LoadRecords
        Dim myCommand As New SQLiteCommand
        Dim myDataAdapter As New SQLiteDataAdapter(myCommand)
        Dim ds As New DataSet

        Try
            With myCommand
                ' Same ownership rule as the MySQL overload: the caller's connection must be open
                ' and stays open after this call.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            myDataAdapter.Fill(ds)
            myCommand = Nothing
        Catch objException As SQLite.SQLiteException
            MessageBox.Show("Item - " & objException.Message, "Load Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            ErrorDatabase.LogException(objException)
        Catch objException As Exception
            Throw objException
        End Try

        Return ds
    End Function
#End Region

#End Region

#End Region

End Class
