Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports TradEConnectDC

Partial Public Class ItemCertificateDescriptionDC
    Inherits System.MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemDescription

#Region "Transaction Section"

    ''' <summary>
    ''' Saves the Certificate Description Table.
    ''' </summary>
    ''' <param name="dsItemDescription">The Certificate DataSet</param>
    ''' <param name="strJobNumber">The Job Number</param>
    ''' <param name="strCRNumber">The CR Number</param>
    ''' <param name="strUserID">The User ID</param>
    ''' <param name="intItemNumber">The Item Number</param>
    ''' <param name="strErrorMessage">Error Message</param>
    ''' <returns>Boolean</returns>
    Public Function SaveRecords(ByVal dsItemDescription As DataSet, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intItemNumber As Integer, _
                            ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.SaveRecords

        ' Any value other than "MySQL", "SQLEXPRESS" or "SQLite" goes to Case Else.
        Dim strType As String = CalnoRixRegReader.getDatabaseType
        Dim intResults As Integer = 0

        Select Case strType
            Case "MySQL"
                Dim myCmdBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder
                Dim strConnString As String = CalnoRixRegReader.getConnString(strType, "")
                Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim myConn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim myDA As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim myTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strErrorMessage = ""

                ' GetChanges returns a copy that holds only the changed rows, or Nothing when
                ' there are none. Update works on that copy, so the caller's DataSet keeps its
                ' row states.
                dsItemDescription = dsItemDescription.GetChanges()
                If Not IsNothing(dsItemDescription) Then
                    Try
                        myConn.Open()
                        With myCommand
                            .Connection = myConn
                            ' The value is in seconds. The overloads that take a transaction
                            ' keep the provider's default timeout.
                            .CommandTimeout = 120
                            ' MySQL parameters use the ?Name marker, while the SQL Server and
                            ' SQLite queries use @Name.
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                            ' The key arguments are passed ByRef but are never changed by this
                            ' method.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)
                        End With

                        myDA = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)
                        ' The builder is never read again, but creating it attaches it to the
                        ' adapter, so Update has an INSERT command for the added rows.
                        myCmdBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(myDA)
                        myTrans = myConn.BeginTransaction
                        ' The INSERT that the builder generates during Update is based on this
                        ' SELECT command, so the transaction must be set on it before Update
                        ' runs.
                        myCommand.Transaction = myTrans

                        ' Only rows in the Added state of the first table are sent. Modified
                        ' or deleted rows in the changes are ignored. The inserted values come
                        ' from the rows themselves, not from the SELECT parameters.
                        intResults += myDA.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                        If Not dsItemDescription.HasErrors Then
                            myTrans.Commit()
                        Else
                            myTrans.Rollback()
                            ' A row error cancels every insert made by this call, so the count
                            ' is reset to report nothing saved.
                            intResults = 0
                        End If
                    Catch ex As MySql.Data.MySqlClient.MySqlException
                        ' The exception is always written to the error database. The extra log
                        ' entry is made only when the current Windows user is in the
                        ' Administrators role.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                        ErrorDatabase.LogException(ex)
                        intResults = 0
                        ' Open or command setup can fail before BeginTransaction, which leaves
                        ' myTrans as Nothing.
                        If Not IsNothing(myTrans) Then myTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As System.Exception
                        ' General exceptions are not logged; their text reaches the caller
                        ' only through strErrorMessage.
                        intResults = 0
                        If Not IsNothing(myTrans) Then myTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' This runs after either commit or rollback, so this call never leaves
                        ' the connection open.
                        myConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLEXPRESS"
                Dim objCmdBuilder As SqlClient.SqlCommandBuilder
                Dim strConnString As String = CalnoRixRegReader.getConnString(strType, "")
                Dim objCommand As New SqlClient.SqlCommand
                Dim objConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim objDA As SqlClient.SqlDataAdapter
                Dim objTrans As SqlClient.SqlTransaction = Nothing

                strErrorMessage = ""

                ' The same GetChanges rule applies as in the MySQL branch: Nothing means there
                ' is nothing to save, and the caller's DataSet is left unchanged.
                dsItemDescription = dsItemDescription.GetChanges()
                If Not IsNothing(dsItemDescription) Then
                    Try
                        objConn.Open()
                        With objCommand
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With

                        objDA = New SqlClient.SqlDataAdapter(objCommand)
                        objCmdBuilder = New SqlClient.SqlCommandBuilder(objDA)
                        objTrans = objConn.BeginTransaction
                        objCommand.Transaction = objTrans

                        intResults += objDA.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                        If Not dsItemDescription.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intResults = 0
                        End If
                    Catch ex As SqlClient.SqlException
                        mstrErrorMessage = ""
                        ' The error number is looked up for readable text. An empty result
                        ' falls back to the general message below.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                        If (Len(mstrErrorMessage.Trim) = 0) Then
                            MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Save Item Description")
                        Else
                            MessageBox.Show("Item Description - " & mstrErrorMessage, "Save Item Description")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                        ErrorDatabase.LogException(ex)
                        intResults = 0
                        ' The transaction is Nothing if the connection failed to open, so the
                        ' rollback is guarded.
                        If Not IsNothing(objTrans) Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As System.Exception
                        intResults = 0
                        If Not IsNothing(objTrans) Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        objConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"
                Dim objCmdBuilder As SQLite.SQLiteCommandBuilder
                Dim strConnString As String = CalnoRixRegReader.getConnString(strType, "")
                Dim objCommand As New SQLite.SQLiteCommand
                Dim objConn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim objDA As SQLite.SQLiteDataAdapter
                Dim objTrans As SQLite.SQLiteTransaction = Nothing

                strErrorMessage = ""

                dsItemDescription = dsItemDescription.GetChanges()
                If Not IsNothing(dsItemDescription) Then
                    Try
                        objConn.Open()
                        With objCommand
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        End With

                        objDA = New SQLite.SQLiteDataAdapter(objCommand)
                        objCmdBuilder = New SQLite.SQLiteCommandBuilder(objDA)
                        objTrans = objConn.BeginTransaction
                        objCommand.Transaction = objTrans

                        intResults += objDA.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                        If Not dsItemDescription.HasErrors Then
                            objTrans.Commit()
                        Else
                            objTrans.Rollback()
                            intResults = 0
                        End If
                    Catch ex As SQLite.SQLiteException
                        ' SQLite errors are shown to the user as they are. The MySQL branch
                        ' shows no message box.
                        MessageBox.Show("Item Description - " & ex.Message, "Save Item Description")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                        ErrorDatabase.LogException(ex)
                        intResults = 0
                        If Not IsNothing(objTrans) Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As System.Exception
                        intResults = 0
                        If Not IsNothing(objTrans) Then objTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        objConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' An unrecognized database type saves nothing and leaves strErrorMessage as
                ' the caller passed it, and the result is False.
                MessageBox.Show("Please check configuration.")
        End Select
        ' True only when at least one row was inserted and committed. If the changes hold no
        ' added rows, an empty transaction is committed and the result is False with an empty
        ' error message.
        Return (intResults > 0)
    End Function

    ''' <summary>
    ''' Inserts the added rows inside the caller's MySQL transaction. Its connection must
    ''' already be open and is neither opened nor closed here. Nothing is committed; the
    ''' transaction is rolled back on a row error or exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                            ByVal dsItemDescription As DataSet, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intItemNumber As Integer, _
                            ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.SaveRecords

        Dim myCmdBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder
        Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand
        Dim myDA As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim intResults As Integer = 0

        strErrorMessage = ""

        dsItemDescription = dsItemDescription.GetChanges()
        If Not IsNothing(dsItemDescription) Then
            Try
                With myCommand
                    ' The command runs on the transaction's own connection, so it shares
                    ' whatever the caller has already done in that transaction.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)
                End With

                myDA = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)
                myCmdBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(myDA)
                intResults += myDA.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                If Not dsItemDescription.HasErrors Then
                Else
                    ' The commit is left to the caller, who owns the transaction, but a row
                    ' error rolls back that whole transaction here, including any work the
                    ' caller did in it before this call.
                    tr.Rollback()
                    intResults = 0
                End If
            Catch ex As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                ErrorDatabase.LogException(ex)
                intResults = 0
                ' The caller's transaction is rolled back here on any exception, so it is
                ' already finished when this returns False after a failure.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As System.Exception
                intResults = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (intResults > 0)
    End Function

    ''' <summary>
    ''' Inserts the added rows inside the caller's SQL Server transaction. Its connection must
    ''' already be open and is neither opened nor closed here. Nothing is committed; the
    ''' transaction is rolled back on a row error or exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
                            ByVal dsItemDescription As DataSet, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intItemNumber As Integer, _
                            ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.SaveRecords

        Dim objCmdBuilder As System.Data.SqlClient.SqlCommandBuilder
        Dim objCommand As New System.Data.SqlClient.SqlCommand
        Dim objDA As System.Data.SqlClient.SqlDataAdapter
        Dim intResults As Integer = 0

        strErrorMessage = ""

        dsItemDescription = dsItemDescription.GetChanges()
        If Not IsNothing(dsItemDescription) Then
            Try
                With objCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With

                objDA = New System.Data.SqlClient.SqlDataAdapter(objCommand)
                objCmdBuilder = New System.Data.SqlClient.SqlCommandBuilder(objDA)
                intResults += objDA.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                If Not dsItemDescription.HasErrors Then
                Else
                    ' As in the MySQL overload, this rollback also undoes the caller's earlier
                    ' work in the same transaction.
                    tr.Rollback()
                    intResults = 0
                End If
            Catch ex As System.Data.SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                If (Len(mstrErrorMessage.Trim) = 0) Then
                    MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Save Item Description")
                Else
                    MessageBox.Show("Item Description - " & mstrErrorMessage, "Save Item Description")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                ErrorDatabase.LogException(ex)
                intResults = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As System.Exception
                intResults = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (intResults > 0)
    End Function

    ''' <summary>
    ''' Inserts the added rows inside the caller's SQLite transaction. Its connection must
    ''' already be open and is neither opened nor closed here. Nothing is committed; the
    ''' transaction is rolled back on a row error or exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, _
                            ByVal dsItemDescription As DataSet, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intItemNumber As Integer, _
                            ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.SaveRecords

        Dim objCmdBuilder As System.Data.SQLite.SQLiteCommandBuilder
        Dim objCommand As New System.Data.SQLite.SQLiteCommand
        Dim objDA As System.Data.SQLite.SQLiteDataAdapter
        Dim intResults As Integer = 0

        strErrorMessage = ""

        dsItemDescription = dsItemDescription.GetChanges()
        If Not IsNothing(dsItemDescription) Then
            Try
                With objCommand
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With

                objDA = New System.Data.SQLite.SQLiteDataAdapter(objCommand)
                objCmdBuilder = New System.Data.SQLite.SQLiteCommandBuilder(objDA)
                intResults += objDA.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added))

                If Not dsItemDescription.HasErrors Then
                Else
                    ' As in the other overloads, this rollback also undoes the caller's
                    ' earlier work in the same transaction.
                    tr.Rollback()
                    intResults = 0
                End If
            Catch ex As System.Data.SQLite.SQLiteException
                MessageBox.Show("Item Description - " & ex.Message, "Save Item Description")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                ErrorDatabase.LogException(ex)
                intResults = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As System.Exception
                intResults = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If
        Return (intResults > 0)
    End Function

#End Region

End Class
