Imports System.Data
Imports System.Windows.Forms
Imports QuareVel.Shared.ValueObjects
Imports TradEConnectDC

Partial Public Class ItemDescriptionDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemDescription

    ''' <summary>
    ''' Saves the added and changed rows of the first table through a connection and transaction
    ''' this method opens itself, picked by the configured database type. It returns True only when
    ''' at least one row was written and committed. Every rollback path zeroes the count, so it
    ''' returns False.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsItemDescription As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords

        Dim intUpdates As Integer
        ' The value must be one of "MySQL", "SQLEXPRESS" or "SQLite". Any other value only shows a
        ' message: strErrorMessage keeps whatever the caller passed in, and the method returns
        ' False.
        Dim myDB As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        intUpdates = 0

        Select Case myDB

            Case "MySQL"

                Dim mysqlconnect As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(myDB, "")
                Dim mysqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlconn As New MySql.Data.MySqlClient.MySqlConnection(mysqlconnect)
                Dim mysqltrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strErrorMessage = ""
                ' GetChanges gives a copy holding only changed rows, or Nothing when there are
                ' none. Update accepts changes on that copy only, so the caller's DataSet keeps
                ' its Added and Modified row states after a commit.
                dsItemDescription = dsItemDescription.GetChanges ' find updated rows in the dataset. 

                If Not dsItemDescription Is Nothing Then ' are there any changes? 
                    Try
                        mysqlconn.Open()

                        With mysqlcmd
                            .Connection = mysqlconn
                            ' Seconds. The generated INSERT and UPDATE commands copy this from the
                            ' select command, so each row statement gets the same limit.
                            .CommandTimeout = 120 ' 10/06/08
                            ' The four keys only bind this SELECT, which the builder runs to read
                            ' the table schema. Update writes every added or modified row in the
                            ' copy whether or not it matches them.
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                            ' Connector/NET marks parameters with ?name here; the SQL Server and
                            ' SQLite branches use @name.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)
                        End With

                        Dim mysqldata As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlcmd)
                        ' This builder is needed although it is never read. Creating it attaches
                        ' it to the adapter, which then generates the INSERT and UPDATE commands
                        ' from the SELECT. Without it Update has no commands for added or modified
                        ' rows. The generated UPDATE needs a primary key or unique column in the
                        ' selected table.
                        Dim mysqlBuilder As New MySql.Data.MySqlClient.MySqlCommandBuilder(mysqldata)

                        mysqltrans = mysqlconn.BeginTransaction
                        ' Set after BeginTransaction so the generated commands, which take their
                        ' connection, transaction and timeout from this command, run inside the
                        ' transaction.
                        mysqlcmd.Transaction = mysqltrans
                        ' Deleted rows are not selected, so deletions are never written. Tables
                        ' other than the first are ignored. With the adapter's default settings a
                        ' failed row throws instead of being skipped.
                        intUpdates = intUpdates + mysqldata.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' Any row in the copy carrying an error undoes the whole batch, not just
                        ' that row.
                        If dsItemDescription.HasErrors Then
                            mysqltrans.Rollback()
                            intUpdates = 0
                        Else ' 02/14/08
                            mysqltrans.Commit()
                        End If

                    Catch sqlerror As MySql.Data.MySqlClient.MySqlException
                        ' Only administrators get the event-log entry. ErrorDatabase.LogException
                        ' below runs for every user.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            ' quash Vista warning for non-administrators
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlerror)
                        End If
                        ErrorDatabase.LogException(sqlerror)
                        intUpdates = 0
                        If Not mysqltrans Is Nothing Then mysqltrans.Rollback() ' 02/14/08
                        strErrorMessage = sqlerror.Message ' 09/02/10
                    Catch ex As Exception
                        intUpdates = 0
                        If Not mysqltrans Is Nothing Then mysqltrans.Rollback() ' 02/14/08
                        strErrorMessage = ex.Message ' 09/02/10
                    Finally
                        ' Runs on every path, including after a commit or rollback.
                        mysqlconn.Close()
                    End Try

                Else

                    ' Reported when the DataSet had nothing added, changed or deleted. The method
                    ' then returns False, the same as a failure.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"
                Dim sqlconnect As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(myDB, "")
                Dim sqlcmd As New SqlClient.SqlCommand
                Dim sqlconn As New SqlClient.SqlConnection(sqlconnect)
                Dim sqltrans As SqlClient.SqlTransaction = Nothing

                strErrorMessage = ""
                dsItemDescription = dsItemDescription.GetChanges ' find updated rows in the dataset. 

                If Not dsItemDescription Is Nothing Then ' are there any changes? 
                    Try
                        sqlconn.Open()
                        With sqlcmd
                            .Connection = sqlconn
                            .CommandTimeout = 120 ' 10/06/08
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With

                        Dim sqldata As New SqlClient.SqlDataAdapter(sqlcmd)
                        Dim sqlBuilder As New System.Data.SqlClient.SqlCommandBuilder(sqldata)

                        sqltrans = sqlconn.BeginTransaction
                        sqlcmd.Transaction = sqltrans
                        intUpdates = intUpdates + sqldata.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsItemDescription.HasErrors Then
                            sqltrans.Rollback() ' 02/14/08
                            intUpdates = 0
                        Else
                            sqltrans.Commit() ' 02/14/08
                        End If

                    Catch sqlerror As SqlClient.SqlException
                        ' Shared by every call on this instance, so it is cleared before each
                        ' lookup.
                        mstrErrorMessage = ""

                        ' Looks up a friendly text by SQL Server error number. A blank result
                        ' falls back to the general message below.
                        mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlerror.Number.ToString())

                        If Len(mstrErrorMessage.Trim()) = 0 Then
                            MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
                        Else
                            MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            ' quash Vista warning for non-administrators
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlerror)
                        End If
                        ErrorDatabase.LogException(sqlerror)
                        intUpdates = 0
                        If Not sqltrans Is Nothing Then sqltrans.Rollback() ' 02/14/08
                        ' Returns the provider's own text, not the looked-up text shown in the
                        ' message box.
                        strErrorMessage = sqlerror.Message
                    Catch ex As Exception
                        intUpdates = 0
                        If Not sqltrans Is Nothing Then sqltrans.Rollback() ' 02/14/08
                        strErrorMessage = ex.Message
                    Finally
                        sqlconn.Close()
                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim liteconnect As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(myDB, "")
                Dim litecmd As New SQLite.SQLiteCommand
                Dim liteconn As New SQLite.SQLiteConnection(liteconnect)
                Dim litetrans As SQLite.SQLiteTransaction = Nothing

                strErrorMessage = ""
                dsItemDescription = dsItemDescription.GetChanges ' find updated rows in the dataset. 

                If Not dsItemDescription Is Nothing Then ' are there any changes? 
                    Try
                        liteconn.Open()
                        With litecmd
                            .Connection = liteconn
                            .CommandTimeout = 120 ' 10/06/08
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With

                        Dim liteData As New SQLite.SQLiteDataAdapter(litecmd)
                        Dim liteBuilder As New System.Data.SQLite.SQLiteCommandBuilder(liteData)

                        litetrans = liteconn.BeginTransaction
                        litecmd.Transaction = litetrans
                        intUpdates = intUpdates + liteData.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsItemDescription.HasErrors Then
                            litetrans.Rollback() ' 02/14/08
                            intUpdates = 0
                        Else
                            litetrans.Commit() ' 02/14/08
                        End If

                    Catch sqlerror As System.Data.SQLite.SQLiteException
                        ' SQLite has no message lookup, so the provider text is shown as is.
                        MessageBox.Show("Item Description - " & sqlerror.Message, "Update Item Description")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            ' quash Vista warning for non-administrators
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlerror)
                        End If
                        ErrorDatabase.LogException(sqlerror)
                        intUpdates = 0
                        If Not litetrans Is Nothing Then litetrans.Rollback() ' 02/14/08
                        strErrorMessage = sqlerror.Message
                    Catch ex As Exception
                        intUpdates = 0
                        If Not litetrans Is Nothing Then litetrans.Rollback() ' 02/14/08
                        strErrorMessage = ex.Message ' 09/02/10
                    Finally
                        liteconn.Close()
                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' A zero count after a successful commit also returns False. This happens when no rows
        ' were added or modified, for example when the only changes were deletions.
        Return (intUpdates > 0)

    End Function

    ''' <summary>
    ''' The caller owns the transaction and its open connection; tr must not be Nothing. This method
    ''' never commits. On errors it rolls back the caller's transaction, which then cannot be used
    ''' again, so the caller should check the return value before committing. No timeout is set, so
    ''' the provider's default applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsItemDescription As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords

        Dim mysqlcmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim mysqldata As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim mysqlBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder

        Dim intUpdates As Integer = 0
        strErrorMessage = ""
        dsItemDescription = dsItemDescription.GetChanges ' find updated rows in the dataset. 

        If Not dsItemDescription Is Nothing Then ' are there any changes? 
            Try

                With mysqlcmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)
                End With

                mysqldata = New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlcmd)
                mysqlBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(mysqldata)
                intUpdates = intUpdates + mysqldata.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                If dsItemDescription.HasErrors Then
                    ' Rolling back here ends the caller's transaction as well as this batch.
                    tr.Rollback()
                    intUpdates = 0
                End If

            Catch sqlerror As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    ' quash Vista warning for non-administrators
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlerror)
                End If
                ErrorDatabase.LogException(sqlerror) ' 05/03/07
                intUpdates = 0
                ' The caller's transaction is ended on any failure, not only on database errors.
                tr.Rollback()
                strErrorMessage = sqlerror.Message
            Catch ex As Exception
                intUpdates = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return (intUpdates > 0)

    End Function

    ''' <summary>
    ''' Same rules as the MySQL overload: never commits, rolls back the caller's transaction on
    ''' failure, and shows and logs SQL Server errors.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SqlClient.SqlTransaction, ByVal dsItemDescription As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords

        Dim sqlcmd As New SqlClient.SqlCommand
        Dim sqldata As SqlClient.SqlDataAdapter
        Dim sqlBuilder As SqlClient.SqlCommandBuilder

        Dim intUpdates As Integer = 0
        strErrorMessage = ""
        dsItemDescription = dsItemDescription.GetChanges ' find updated rows in the dataset. 

        If Not dsItemDescription Is Nothing Then ' are there any changes? 
            Try

                With sqlcmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With

                sqldata = New SqlClient.SqlDataAdapter(sqlcmd)
                sqlBuilder = New System.Data.SqlClient.SqlCommandBuilder(sqldata)
                ' The builder's commands take tr from this select command, so they join the
                ' caller's transaction.
                intUpdates = intUpdates + sqldata.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                If dsItemDescription.HasErrors Then
                    tr.Rollback()
                    intUpdates = 0
                End If

            Catch sqlerror As SqlClient.SqlException
                mstrErrorMessage = ""

                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlerror.Number.ToString())

                If Len(mstrErrorMessage.Trim()) = 0 Then
                    MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
                Else
                    MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    ' quash Vista warning for non-administrators
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlerror)
                End If
                ErrorDatabase.LogException(sqlerror) ' 05/03/07
                intUpdates = 0
                tr.Rollback()
                strErrorMessage = sqlerror.Message
            Catch ex As Exception
                intUpdates = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return (intUpdates > 0)

    End Function

    ''' <summary>
    ''' Same rules as the other transaction overloads: the caller commits, and any failure rolls
    ''' back the caller's transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal dsItemDescription As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords

        Dim litecmd As New SQLite.SQLiteCommand
        Dim liteData As SQLite.SQLiteDataAdapter
        Dim liteBuilder As SQLite.SQLiteCommandBuilder

        Dim intUpdates As Integer = 0
        strErrorMessage = ""
        dsItemDescription = dsItemDescription.GetChanges ' find updated rows in the dataset. 

        If Not dsItemDescription Is Nothing Then ' are there any changes? 
            Try

                With litecmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With

                liteData = New SQLite.SQLiteDataAdapter(litecmd)
                liteBuilder = New System.Data.SQLite.SQLiteCommandBuilder(liteData)
                intUpdates = intUpdates + liteData.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                If dsItemDescription.HasErrors Then
                    tr.Rollback()
                    intUpdates = 0
                End If

            Catch sqlerror As System.Data.SQLite.SQLiteException
                MessageBox.Show("Item Description - " & sqlerror.Message, "Update Item Description")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    ' quash Vista warning for non-administrators
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlerror)
                End If
                ErrorDatabase.LogException(sqlerror) ' 05/03/07
                intUpdates = 0
                tr.Rollback()
                strErrorMessage = sqlerror.Message
            Catch ex As Exception
                intUpdates = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return (intUpdates > 0)

    End Function
End Class
