Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Constants

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements IItemCASCProductAdditional


#Region "Item CASC Product Additional Update"

    ''' <summary>
    ''' This method was written originally used in PLICS, but we only used it in here for 
    ''' pulling the project from UAT/Training to production for rollout.
    ''' </summary>
    ''' <remarks>Need to select "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number 
    ''' AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Product_Included_Flag = ?Product_Included_Flag AND Sequence_Number = ?Sequence_Number)" 
    ''' if return parameters do not work correctly</remarks>
    Public Overloads Function UpdateRecords(ByVal dsCASCProductAdditional As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, _
                                  ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean _
                                  Implements IItemCASCProductAdditional.UpdateRecords
        ' Saves the added and modified rows of the first table only, in a transaction that is
        ' opened, committed or rolled back, and closed within this call.
        Dim intReturnValue As Integer, strConnectionString As String
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        intReturnValue = 0

        ' The type string must be exactly "MySQL", "SQLEXPRESS" or "SQLite". Any other value
        ' matches no case, leaves strErrorMessage as the caller passed it, and returns False.
        Select Case strDatabaseType
            Case "MySQL"
                Dim mySQLCommandBuilderObj As MySqlCommandBuilder
                Dim mySQLCommand As New MySqlCommand
                Dim mySQLConnection As MySqlConnection
                Dim mySQLDataAdapter As MySqlDataAdapter
                Dim mySQLTransaction As MySqlTransaction = Nothing

                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                mySQLConnection = New MySqlConnection(strConnectionString)

                strErrorMessage = ""

                ' GetChanges returns a copy, so the caller's DataSet keeps its Added and
                ' Modified row states after a successful save. Unless the caller accepts its
                ' own changes, a later call would send the same rows again. GetChanges returns
                ' Nothing when nothing changed, which gives the "No changes" message and a
                ' False result.
                dsCASCProductAdditional = dsCASCProductAdditional.GetChanges()

                If dsCASCProductAdditional IsNot Nothing Then
                    Try
                        mySQLConnection.Open()

                        With mySQLCommand
                            .Connection = mySQLConnection
                            .CommandTimeout = 120
                            ' MySQL Connector/NET names parameters with a "?" prefix, while
                            ' the SQL Server and SQLite branches use "@".
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number " _
                                            & "AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)

                        End With

                        mySQLDataAdapter = New MySqlDataAdapter(mySQLCommand)

                        ' The builder derives INSERT and UPDATE statements from the select's
                        ' schema, so the select has to return the table's primary key or a
                        ' unique column for updates to be built. The WHERE values here do not
                        ' limit which rows get written, because each generated update matches
                        ' on the row's own key and original values. A row whose original
                        ' values no longer match in the database raises a concurrency
                        ' exception, which the general catch handles by rolling back.
                        mySQLCommandBuilderObj = New MySqlCommandBuilder(mySQLDataAdapter)

                        mySQLTransaction = mySQLConnection.BeginTransaction()

                        ' The generated commands take their connection and transaction from
                        ' this select command, so the transaction has to be attached here
                        ' before Update runs.
                        mySQLCommand.Transaction = mySQLTransaction

                        ' Only modified and added rows are sent. Deleted rows are filtered out
                        ' here, so they are never removed from the table. ModifiedCurrent (16)
                        ' plus Added (4) gives 20, which equals combining the two flags with
                        ' Or because they share no bits. If the change set holds only
                        ' deletions, or changes in other tables, Update writes 0 rows, the
                        ' empty transaction commits, and the method returns False with an
                        ' empty error message.
                        intReturnValue += mySQLDataAdapter.Update(dsCASCProductAdditional.Tables(0).Select(String.Empty, _
                                                                    String.Empty, DataViewRowState.ModifiedCurrent + DataViewRowState.Added))

                        ' A row error anywhere in the change set rolls back the whole batch,
                        ' so a save is all or nothing. The result is then False even though
                        ' rows were sent.
                        If dsCASCProductAdditional.HasErrors = False Then
                            mySQLTransaction.Commit()
                        Else
                            mySQLTransaction.Rollback()
                            intReturnValue = 0
                        End If

                    Catch sqlEx As MySqlException
                        ' The event log entry is written only for users in the Windows
                        ' Administrators role, while ErrorDatabase.LogException runs for every
                        ' user.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                        End If
                        ErrorDatabase.LogException(sqlEx)

                        intReturnValue = 0
                        ' The transaction is Nothing when Open or an earlier step failed
                        ' before BeginTransaction, so there is nothing to roll back.
                        If mySQLTransaction IsNot Nothing Then
                            mySQLTransaction.Rollback()
                        End If
                        strErrorMessage = sqlEx.Message
                    Catch ex As Exception
                        ' Exceptions caught here are neither shown nor logged. Only the
                        ' rollback and the text in strErrorMessage report them.
                        intReturnValue = 0
                        If mySQLTransaction IsNot Nothing Then
                            mySQLTransaction.Rollback()
                        End If
                        strErrorMessage = ex.Message
                    Finally
                        ' Closing in Finally releases the connection on every path, including
                        ' after Commit, after Rollback, and after a failed Open.
                        mySQLConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLEXPRESS"
                Dim mySQLCommandBuilderObj As SqlClient.SqlCommandBuilder
                Dim mySQLCommand As New SqlClient.SqlCommand
                Dim mySQLConnection As SqlClient.SqlConnection
                Dim mySQLDataAdapter As SqlClient.SqlDataAdapter
                Dim mySQLTransaction As SqlClient.SqlTransaction = Nothing

                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                mySQLConnection = New SqlClient.SqlConnection(strConnectionString)

                strErrorMessage = ""

                dsCASCProductAdditional = dsCASCProductAdditional.GetChanges()

                If dsCASCProductAdditional IsNot Nothing Then
                    Try
                        mySQLConnection.Open()

                        With mySQLCommand
                            .Connection = mySQLConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number " _
                                           & "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With

                        mySQLDataAdapter = New SqlClient.SqlDataAdapter(mySQLCommand)

                        mySQLCommandBuilderObj = New SqlClient.SqlCommandBuilder(mySQLDataAdapter)

                        mySQLTransaction = mySQLConnection.BeginTransaction()

                        mySQLCommand.Transaction = mySQLTransaction

                        intReturnValue += mySQLDataAdapter.Update(dsCASCProductAdditional.Tables(0).Select(String.Empty, _
                                        String.Empty, DataViewRowState.ModifiedCurrent + DataViewRowState.Added))

                        If dsCASCProductAdditional.HasErrors = False Then
                            mySQLTransaction.Commit()
                        Else
                            mySQLTransaction.Rollback()
                            intReturnValue = 0
                        End If

                    Catch sqlEx As SqlClient.SqlException

                        mstrErrorMessage = ""
                        ' The SQL Server error number selects a configured message. An empty
                        ' lookup falls back to the general text, and the raw exception message
                        ' still goes back through strErrorMessage.
                        mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", _
                                            "Update Item CASC Product Additional")
                        Else
                            MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Update Item CASC Product Additional")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                        End If
                        ErrorDatabase.LogException(sqlEx)

                        intReturnValue = 0

                        If mySQLTransaction IsNot Nothing Then
                            mySQLTransaction.Rollback()
                        End If

                        strErrorMessage = sqlEx.Message
                    Catch ex As Exception
                        intReturnValue = 0

                        If mySQLTransaction IsNot Nothing Then
                            mySQLTransaction.Rollback()
                        End If

                        strErrorMessage = ex.Message
                    Finally
                        mySQLConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"
                Dim sqliteCommandBuilderObj As SQLite.SQLiteCommandBuilder
                Dim sqliteCommand As New SQLite.SQLiteCommand
                Dim sqliteConnection As SQLite.SQLiteConnection
                Dim sqliteDataAdapter As SQLite.SQLiteDataAdapter
                Dim sqliteTransaction As SQLite.SQLiteTransaction = Nothing

                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqliteConnection = New SQLite.SQLiteConnection(strConnectionString)

                strErrorMessage = ""

                dsCASCProductAdditional = dsCASCProductAdditional.GetChanges()

                If dsCASCProductAdditional IsNot Nothing Then
                    Try
                        sqliteConnection.Open()

                        With sqliteCommand
                            .Connection = sqliteConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number " _
                                           & "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With

                        sqliteDataAdapter = New SQLite.SQLiteDataAdapter(sqliteCommand)

                        sqliteCommandBuilderObj = New SQLite.SQLiteCommandBuilder(sqliteDataAdapter)

                        sqliteTransaction = sqliteConnection.BeginTransaction()

                        sqliteCommand.Transaction = sqliteTransaction

                        intReturnValue += sqliteDataAdapter.Update(dsCASCProductAdditional.Tables(0).Select(String.Empty, _
                                            String.Empty, DataViewRowState.ModifiedCurrent + DataViewRowState.Added))

                        If dsCASCProductAdditional.HasErrors = False Then
                            sqliteTransaction.Commit()
                        Else
                            sqliteTransaction.Rollback()
                            intReturnValue = 0
                        End If

                    Catch sqlEx As SQLite.SQLiteException
                        ' SQLite errors show the raw exception message, with no lookup as in
                        ' the SQL Server branch.
                        MessageBox.Show("Item CASC Product Additional - " & sqlEx.Message, "Update Item CASC Product Additional")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                        End If
                        ErrorDatabase.LogException(sqlEx)

                        intReturnValue = 0

                        If sqliteTransaction IsNot Nothing Then
                            sqliteTransaction.Rollback()
                        End If

                        strErrorMessage = sqlEx.Message
                    Catch ex As Exception
                        intReturnValue = 0

                        If sqliteTransaction IsNot Nothing Then
                            sqliteTransaction.Rollback()
                        End If

                        strErrorMessage = ex.Message
                    Finally
                        sqliteConnection.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
        End Select
        ' True only when at least one row was written and committed. Every failure path resets
        ' the count to 0 first.
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This method was written originally used in PLICS, but we only used it in here for 
    ''' pulling the project from UAT/Training to production for rollout.  
    ''' </summary>
    ''' <remarks>"SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number 
    ''' AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Product_Included_Flag = ?Product_Included_Flag AND Sequence_Number = ?Sequence_Number)" 
    ''' if return parameters do not work correctly</remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsCASCProductAdditional As DataSet, _
                                    ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                    ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProductAdditional.UpdateRecords
        ' Saves the first table's added and modified rows on the caller's MySQL transaction
        ' and never commits it.
        Dim mySQLCommandBuilderObj As MySqlCommandBuilder
        Dim mySQLCommand As New MySqlCommand
        Dim mySQLDataAdapter As MySqlDataAdapter
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""

        dsCASCProductAdditional = dsCASCProductAdditional.GetChanges()

        If dsCASCProductAdditional IsNot Nothing Then
            Try
                With mySQLCommand
                    ' The command runs on the connection the caller's transaction was begun
                    ' on. No timeout is set, so the provider's default applies.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number " _
                                    & "AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)
                End With

                mySQLDataAdapter = New MySqlDataAdapter(mySQLCommand)

                mySQLCommandBuilderObj = New MySqlCommandBuilder(mySQLDataAdapter)

                intReturnValue += mySQLDataAdapter.Update(dsCASCProductAdditional.Tables(0).Select(String.Empty, _
                                                String.Empty, DataViewRowState.ModifiedCurrent + DataViewRowState.Added))

                ' On success the caller's transaction is left open and uncommitted, and
                ' committing it is the caller's job. Only the error branch ends it here.
                If dsCASCProductAdditional.HasErrors = False Then
                Else
                    ' Rolling back here ends the caller's transaction and discards the
                    ' caller's earlier work in it as well. The caller must check the result
                    ' before using tr again.
                    tr.Rollback()
                    intReturnValue = 0
                End If

            Catch sqlEx As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                End If
                ErrorDatabase.LogException(sqlEx)

                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = sqlEx.Message
            Catch ex As Exception
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intReturnValue > 0
    End Function


    ''' <summary>
    ''' This method was written originally used in PLICS, but we only used it in here for pulling 
    ''' the project from UAT/Training to production for rollout.
    ''' </summary>
    ''' <remarks>"SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number 
    ''' AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Product_Included_Flag = ?Product_Included_Flag AND Sequence_Number = ?Sequence_Number)" 
    ''' if return parameters do not work correctly</remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SqlClient.SqlTransaction, ByVal dsCASCProductAdditional As DataSet, _
                                     ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                     ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProductAdditional.UpdateRecords
        ' Saves the first table's added and modified rows on the caller's SQL Server
        ' transaction and never commits it.
        Dim mySQLCommandBuilderObj As SqlClient.SqlCommandBuilder
        Dim mySQLCommand As New SqlClient.SqlCommand
        Dim mySQLDataAdapter As SqlClient.SqlDataAdapter
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""

        dsCASCProductAdditional = dsCASCProductAdditional.GetChanges()

        If dsCASCProductAdditional IsNot Nothing Then
            Try
                With mySQLCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number " _
                                    & "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                mySQLDataAdapter = New SqlClient.SqlDataAdapter(mySQLCommand)

                mySQLCommandBuilderObj = New SqlClient.SqlCommandBuilder(mySQLDataAdapter)

                intReturnValue += mySQLDataAdapter.Update(dsCASCProductAdditional.Tables(0).Select(String.Empty, _
                                        String.Empty, DataViewRowState.ModifiedCurrent + DataViewRowState.Added))

                If dsCASCProductAdditional.HasErrors = False Then
                Else
                    tr.Rollback()
                    ' Rolling back here ends the caller's transaction and discards the
                    ' caller's earlier work in it as well. The caller must check the result
                    ' before using tr again.
                    intReturnValue = 0
                End If

            Catch sqlEx As SqlClient.SqlException
                mstrErrorMessage = ""
                ' The SQL Server error number selects a configured message. An empty lookup
                ' falls back to the general text, and the raw exception message still goes
                ' back through strErrorMessage.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", _
                                    "Update Item CASC Product Additional")
                Else
                    MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Update Item CASC Product Additional")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                End If
                ErrorDatabase.LogException(sqlEx)

                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = sqlEx.Message
            Catch ex As Exception
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intReturnValue > 0
    End Function

    ''' <summary>
    ''' This method was written originally used in PLICS, but we only used it in here for pulling 
    ''' the project from UAT/Training to production for rollout.
    ''' </summary>
    ''' <remarks>"SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number 
    ''' AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Product_Included_Flag = ?Product_Included_Flag AND Sequence_Number = ?Sequence_Number)" 
    ''' if return parameters do not work correctly</remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal dsCASCProductAdditional As DataSet, _
                                     ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                     ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProductAdditional.UpdateRecords
        ' Saves the first table's added and modified rows on the caller's SQLite transaction
        ' and never commits it.
        Dim mySQLCommandBuilderObj As SQLite.SQLiteCommandBuilder
        Dim mySQLCommand As New SQLite.SQLiteCommand
        Dim mySQLDataAdapter As SQLite.SQLiteDataAdapter
        Dim intReturnValue As Integer = 0

        strErrorMessage = ""

        dsCASCProductAdditional = dsCASCProductAdditional.GetChanges()

        If dsCASCProductAdditional IsNot Nothing Then
            Try
                With mySQLCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number " _
                                   & "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                mySQLDataAdapter = New SQLite.SQLiteDataAdapter(mySQLCommand)

                mySQLCommandBuilderObj = New SQLite.SQLiteCommandBuilder(mySQLDataAdapter)

                intReturnValue += mySQLDataAdapter.Update(dsCASCProductAdditional.Tables(0).Select(String.Empty, _
                                        String.Empty, DataViewRowState.ModifiedCurrent + DataViewRowState.Added))

                If dsCASCProductAdditional.HasErrors = False Then
                Else
                    tr.Rollback()
                    ' Rolling back here ends the caller's transaction and discards the
                    ' caller's earlier work in it as well. The caller must check the result
                    ' before using tr again.
                    intReturnValue = 0
                End If

            Catch sqlEx As SQLite.SQLiteException
                MessageBox.Show("Item CASC Product Additional - " & sqlEx.Message, "Update Item CASC Product Additional")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                End If
                ErrorDatabase.LogException(sqlEx)

                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = sqlEx.Message
            Catch ex As Exception
                intReturnValue = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return intReturnValue > 0
    End Function

#End Region

End Class
