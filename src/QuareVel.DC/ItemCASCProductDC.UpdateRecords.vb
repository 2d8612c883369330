#Region " Imports "

Imports System.Data
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixError
Imports System.Data.SqlClient
Imports System.Data.SQLite

#End Region

Partial Public Class ItemCASCProductDC
    Inherits System.MarshalByRefObject
    Implements IItemCASCProduct

#Region " Declarations "

#End Region


#Region " Methods "

#Region " Update "

#Region " UpdateRecords - with DataSet "

    ''' <summary>Update records in the Item CASC Product database table.</summary>
    ''' <param name="dsItemCASCProduct">Uses a DataSet containing all the records to update.</param>
    ''' <returns>True if the update was successful.</returns>
    Public Overloads Function UpdateRecords(ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.UpdateRecords

        ' Counts the rows written. The method returns True only when this is above zero after
        ' a commit: two added rows and one changed row give 3 and True. Any rollback resets it
        ' to 0.
        Dim intRecordsAffected As Integer = 0

        ' The configured type picks the provider. Any other value falls to Case Else, which
        ' shows a prompt, leaves strErrorMessage as the caller passed it and returns False.
        Dim strDatabaseType As String = getDatabaseType()

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = getConnString(strDatabaseType, "")

                Dim myCommand As New MySqlCommand
                Dim myConnection As New MySqlConnection(strConnString)

                Dim trMySQL As MySqlTransaction = Nothing

                strErrorMessage = ""

                ' GetChanges returns a copy holding only the changed rows, or Nothing when
                ' there are none. The caller's DataSet therefore keeps its row states after
                ' the save. The key parameters are ByRef but are never changed here.
                dsItemCASCProduct = dsItemCASCProduct.GetChanges

                If Not dsItemCASCProduct Is Nothing Then

                    Try

                        myConnection.Open()

                        With myCommand
                            .Connection = myConnection
                            .CommandTimeout = 120
                            ' The command builder derives the INSERT and UPDATE statements
                            ' from this SELECT's table schema. The WHERE clause only narrows
                            ' what the SELECT would read and does not limit which rows are
                            ' written.
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                                            " WHERE (Job_Number = ?Job_Number" & _
                                            " AND CR_Number = ?CR_Number" & _
                                            " AND User_ID = ?User_ID" & _
                                            " AND Item_Number = ?Item_Number)"


                            ' MySQL Connector/NET takes the ? prefix for named parameters. The
                            ' SQL Server and SQLite branches use @.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)

                        End With

                        Dim daMySql As New MySqlDataAdapter(myCommand)
                        Dim OdaMySql As New MySqlCommandBuilder(daMySql)

                        ' The transaction starts after the connection opens and is set on the
                        ' select command before Update, so the builder's statements run inside
                        ' it.
                        trMySQL = myConnection.BeginTransaction
                        myCommand.Transaction = trMySQL

                        ' Only the first table is saved, and only its added and modified rows.
                        ' Deleted rows are not selected, so deletions are never sent to the
                        ' database.
                        intRecordsAffected += daMySql.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' A row error from Update rolls back every row in this batch and
                        ' resets the count, so the method returns False.
                        If Not dsItemCASCProduct.HasErrors Then

                            trMySQL.Commit()

                        Else

                            trMySQL.Rollback()
                            intRecordsAffected = 0

                        End If

                    Catch mySQLEx As MySqlException

                        ' Only users in the Administrator role get the local log entry. Every
                        ' user's error goes to the error database.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(mySQLEx)
                        TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                        intRecordsAffected = 0
                        If Not trMySQL Is Nothing Then trMySQL.Rollback()

                        strErrorMessage = mySQLEx.Message

                    Catch ex As Exception

                        ' Errors other than MySqlException are not logged. Only their message
                        ' goes back through strErrorMessage.
                        intRecordsAffected = 0
                        If Not trMySQL Is Nothing Then trMySQL.Rollback()

                        strErrorMessage = ex.Message

                    Finally

                        ' This runs on success and on failure, so the connection is closed on
                        ' every path after it was created.
                        myConnection.Close()

                    End Try

                Else

                    ' An empty change set is reported as a message with a False return, not as
                    ' an exception.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"

                Dim strConnString As String = getConnString(strDatabaseType, "")

                Dim myCommand As New SqlClient.SqlCommand
                Dim myConnection As New SqlClient.SqlConnection(strConnString)

                Dim tr As SqlClient.SqlTransaction = Nothing

                strErrorMessage = ""

                dsItemCASCProduct = dsItemCASCProduct.GetChanges

                If Not dsItemCASCProduct Is Nothing Then

                    Try

                        myConnection.Open()

                        With myCommand
                            .Connection = myConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID" & _
                                            " AND Item_Number = @Item_Number)"


                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        Dim da As New SqlClient.SqlDataAdapter(myCommand)
                        Dim ocb As New SqlClient.SqlCommandBuilder(da)

                        tr = myConnection.BeginTransaction
                        myCommand.Transaction = tr

                        intRecordsAffected += da.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsItemCASCProduct.HasErrors Then

                            tr.Commit()

                        Else

                            tr.Rollback()
                            intRecordsAffected = 0

                        End If

                    Catch SQLEx As SqlException

                        mstrErrorMessage = ""
                        ' The lookup is keyed on the SQL Server error number. An empty result
                        ' falls back to the general message in the prompt below.
                        mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLEx.Number.ToString())

                        If Len(mstrErrorMessage.Trim()) = 0 Then
                            MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Update Item CASC Product")
                        Else
                            MessageBox.Show("Item CASC Product - " + mstrErrorMessage, "Update Item CASC Product")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLEx)
                        TradEConnectDC.ErrorDatabase.LogException(SQLEx)

                        intRecordsAffected = 0
                        If Not tr Is Nothing Then tr.Rollback()

                        ' The raw provider message goes back to the caller even when the
                        ' looked-up text was shown.
                        strErrorMessage = SQLEx.Message

                    Catch ex As Exception

                        intRecordsAffected = 0
                        If Not tr Is Nothing Then tr.Rollback()

                        strErrorMessage = ex.Message

                    Finally

                        myConnection.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim strConnString As String = getConnString(strDatabaseType, "")

                Dim myCommand As New SQLite.SQLiteCommand
                Dim myConnection As New SQLite.SQLiteConnection(strConnString)

                Dim tr As SQLite.SQLiteTransaction = Nothing

                strErrorMessage = ""

                dsItemCASCProduct = dsItemCASCProduct.GetChanges

                If Not dsItemCASCProduct Is Nothing Then

                    Try

                        myConnection.Open()

                        With myCommand
                            .Connection = myConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID" & _
                                            " AND Item_Number = @Item_Number)"


                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        Dim da As New SQLite.SQLiteDataAdapter(myCommand)
                        Dim ocb As New SQLite.SQLiteCommandBuilder(da)

                        tr = myConnection.BeginTransaction
                        myCommand.Transaction = tr

                        intRecordsAffected += da.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsItemCASCProduct.HasErrors Then

                            tr.Commit()

                        Else

                            tr.Rollback()
                            intRecordsAffected = 0

                        End If

                    Catch SQLEx As SQLite.SQLiteException

                        ' SQLite errors show the provider message directly, with no lookup by
                        ' error number.
                        MessageBox.Show("Item CASC Product - " + SQLEx.Message, "Update Item CASC Product")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLEx)
                        TradEConnectDC.ErrorDatabase.LogException(SQLEx)

                        intRecordsAffected = 0
                        If Not tr Is Nothing Then tr.Rollback()

                        strErrorMessage = SQLEx.Message

                    Catch ex As Exception

                        intRecordsAffected = 0
                        If Not tr Is Nothing Then tr.Rollback()

                        strErrorMessage = ex.Message

                    Finally

                        myConnection.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' This is also False when there was nothing to save or any error occurred.
        ' strErrorMessage tells these cases apart, except on the Case Else path.
        Return intRecordsAffected > 0

    End Function

    ''' <summary>
    ''' Overload for a MySQL transaction the caller owns. It never commits and never closes the
    ''' connection, because both belong to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As MySqlTransaction, ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.UpdateRecords

        Dim myCommand As New MySqlCommand
        Dim intRecordsAffected As Integer = 0

        strErrorMessage = ""

        dsItemCASCProduct = dsItemCASCProduct.GetChanges

        If Not dsItemCASCProduct Is Nothing Then

            Try

                With myCommand
                    ' The connection comes from the transaction, so the command runs on the
                    ' caller's open connection. No CommandTimeout is set here, unlike the
                    ' overload that opens its own connection.
                    .Connection = tr.Connection
                    .Transaction = tr

                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                                            " WHERE (Job_Number = ?Job_Number" & _
                                            " AND CR_Number = ?CR_Number" & _
                                            " AND User_ID = ?User_ID" & _
                                            " AND Item_Number = ?Item_Number)"

                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)


                End With

                Dim daMySql As New MySqlDataAdapter(myCommand)
                Dim OdaMySql As New MySqlCommandBuilder(daMySql)

                intRecordsAffected += daMySql.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' On row errors the caller's transaction is rolled back here, which also
                ' undoes any earlier work the caller did in it. The caller must not commit it
                ' afterwards.
                If dsItemCASCProduct.HasErrors Then
                    tr.Rollback() : intRecordsAffected = 0
                End If

            Catch mySQLEx As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(mySQLEx)
                TradEConnectDC.ErrorDatabase.LogException(mySQLEx)

                intRecordsAffected = 0
                ' The same rollback rule applies as for row errors: the caller gets False and
                ' an ended transaction.
                tr.Rollback()

                strErrorMessage = mySQLEx.Message

            Catch ex As Exception

                intRecordsAffected = 0
                tr.Rollback()

                strErrorMessage = ex.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        ' True means the rows were written inside the caller's transaction, not that they are
        ' committed.
        Return intRecordsAffected > 0

    End Function

    ''' <summary>
    ''' Same contract as the MySQL overload, for SQL Server. It also shows a prompt on a
    ''' SqlException.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SqlClient.SqlTransaction, ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.UpdateRecords

        Dim myCommand As New SqlClient.SqlCommand
        Dim intRecordsAffected As Integer = 0

        strErrorMessage = ""

        dsItemCASCProduct = dsItemCASCProduct.GetChanges

        If Not dsItemCASCProduct Is Nothing Then

            Try

                With myCommand
                    .Connection = tr.Connection
                    .Transaction = tr

                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID" & _
                                            " AND Item_Number = @Item_Number)"


                    ' Parameter names must match the @ placeholders in the SELECT above.
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                Dim da As New SqlClient.SqlDataAdapter(myCommand)
                Dim ocb As New SqlClient.SqlCommandBuilder(da)

                ' Only added and modified rows of the first table are written, as in the
                ' overload that opens its own connection.
                intRecordsAffected += da.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' A row error rolls back the caller's transaction and resets the count to 0.
                If dsItemCASCProduct.HasErrors Then
                    tr.Rollback() : intRecordsAffected = 0
                End If

            Catch SQLEx As SqlException

                mstrErrorMessage = ""
                ' The message is looked up by SQL Server error number. An empty result shows
                ' the general text instead.
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", SQLEx.Number.ToString())

                If Len(mstrErrorMessage.Trim()) = 0 Then
                    MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Update Item CASC Product")
                Else
                    MessageBox.Show("Item CASC Product - " + mstrErrorMessage, "Update Item CASC Product")
                End If


                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLEx)
                TradEConnectDC.ErrorDatabase.LogException(SQLEx)

                intRecordsAffected = 0
                ' This rollback ends the caller's transaction, so the caller must not commit
                ' or roll it back again.
                tr.Rollback()

                strErrorMessage = SQLEx.Message

            Catch ex As Exception

                intRecordsAffected = 0
                tr.Rollback()

                strErrorMessage = ex.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intRecordsAffected > 0

    End Function

    ''' <summary>
    ''' Same contract as the MySQL overload, for SQLite. It shows the provider message on a
    ''' SQLiteException.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SQLiteTransaction, ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.UpdateRecords

        Dim myCommand As New SQLiteCommand
        Dim intRecordsAffected As Integer = 0

        strErrorMessage = ""

        dsItemCASCProduct = dsItemCASCProduct.GetChanges

        If Not dsItemCASCProduct Is Nothing Then

            Try

                With myCommand
                    .Connection = tr.Connection
                    .Transaction = tr

                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                                            " WHERE (Job_Number = @Job_Number" & _
                                            " AND CR_Number = @CR_Number" & _
                                            " AND User_ID = @User_ID" & _
                                            " AND Item_Number = @Item_Number)"


                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                Dim da As New SQLiteDataAdapter(myCommand)
                Dim ocb As New SQLiteCommandBuilder(da)

                ' Only added and modified rows of the first table are written. Deleted rows
                ' are not sent.
                intRecordsAffected += da.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                If dsItemCASCProduct.HasErrors Then
                    ' A row error rolls back the caller's transaction and resets the count to
                    ' 0.
                    tr.Rollback() : intRecordsAffected = 0
                End If

            Catch SQLEx As SQLiteException

                MessageBox.Show("Item CASC Product - " + SQLEx.Message, "Update Item CASC Product")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(SQLEx)
                TradEConnectDC.ErrorDatabase.LogException(SQLEx)

                intRecordsAffected = 0
                ' This rollback ends the caller's transaction, so the caller gets False and
                ' must not commit it.
                tr.Rollback()

                strErrorMessage = SQLEx.Message

            Catch ex As Exception

                intRecordsAffected = 0
                tr.Rollback()

                strErrorMessage = ex.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        ' True means rows were written inside the caller's transaction. Committing stays with
        ' the caller.
        Return intRecordsAffected > 0

    End Function

#End Region

#End Region

#End Region

End Class
