Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Data.Common
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Windows.Forms

Partial Public Class PermitApprovalConditionDC
    Inherits System.MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition

#Region " Public Methods "

    ''' <summary>
    '''     Insert, update or delete the specified record(s).  Uses its' own connection to the database.
    ''' </summary>
    ''' <param name="dsPermitApprovalCondition"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strErrorMessage"></param>
    ''' <param name="strConditionType"></param>
    ''' <returns></returns>
    Public Overloads Function UpdateRecords(ByVal dsPermitApprovalCondition As System.Data.DataSet, _
                                  ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, _
                                  ByRef strUserID As String, _
                                  ByRef strErrorMessage As String, _
                                  ByVal strConditionType As String) As Boolean _
        Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.UpdateRecords

        ' The database type read here picks the provider branch. A value other than "MySQL",
        ' "SQLEXPRESS" or "SQLite" matches no branch. The function then returns False and
        ' leaves strErrorMessage exactly as the caller passed it.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Counts the rows the adapter reports as written; the function returns True only when
        ' this ends above zero.
        Dim intUpdate As Integer = 0

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmdUpdate As New MySqlCommand
                Dim cnUpdate As New MySqlConnection(strConnString)
                Dim da As MySqlDataAdapter
                Dim cb As MySqlCommandBuilder
                Dim tr As MySqlTransaction = Nothing

                strErrorMessage = ""

                ' GetChanges returns a copy that holds only the changed rows, or Nothing when
                ' there are none. Update accepts changes and records row errors on this copy,
                ' not on the caller's DataSet. After a successful save, the caller's rows are
                ' therefore still marked as changed.
                dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges

                ' With no changes the connection is never opened, and the function returns
                ' False with this message set.
                If Not dsPermitApprovalCondition Is Nothing Then


                    Try

                        'Open a connection to the database.
                        cnUpdate.Open()

                        'Associate the connection with the command object.
                        With cmdUpdate
                            .Connection = cnUpdate
                            ' Value is in seconds and is set only on the own-connection path.
                            .CommandTimeout = 120
                            ' The command builder derives the INSERT and UPDATE statements
                            ' from this SELECT's table and columns. Generating UPDATE needs
                            ' the SELECT to return a primary key or unique column. The WHERE
                            ' values do not limit which rows are written; every row passed to
                            ' Update is sent.
                            .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Condition_Type = ?Condition_Type)"
                            ' MySQL parameter names use the ? prefix to match the command
                            ' text; the SQL Server and SQLite branches use @.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Condition_Type", strConditionType)
                        End With

                        'A SqlDataAdapter object works like a connector between a Command object and a DataSet.
                        da = New MySqlDataAdapter(cmdUpdate)

                        'Use its' MySqlCommandBuilder object to generate Transact-SQL statements automatically.
                        cb = New MySqlCommandBuilder(da)

                        'Start a local transaction.
                        tr = cnUpdate.BeginTransaction

                        'Assign the transaction to the command object.
                        cmdUpdate.Transaction = tr

                        'Flag the appropriate record(s) for the spcified action.
                        intUpdate += da.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' Only rows in Added or ModifiedCurrent state were passed to Update,
                        ' so rows marked Deleted are never written. Example: two added rows,
                        ' one modified row and one deleted row give a count of 3 and True. A
                        ' copy that holds only one deleted row gives 0 and False, with an
                        ' empty error message. The commit happens only when no row in the copy
                        ' carries an error.
                        If Not dsPermitApprovalCondition.HasErrors Then

                            'Commit the transaction.
                            tr.Commit()

                        Else

                            'Rollback the transaction.
                            tr.Rollback()
                            ' Zeroing the count makes the function return False even though
                            ' rows reached the database before the rollback.
                            intUpdate = 0

                        End If

                    Catch mySQLEx As MySqlException

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)

                        ErrorDatabase.LogException(mySQLEx)

                        intUpdate = 0

                        'Rollback the transaction.
                        If tr IsNot Nothing Then tr.Rollback()

                        strErrorMessage = mySQLEx.Message

                    Catch ex As Exception

                        'Return the appropriate value.
                        intUpdate = 0

                        'Rollback the transaction.
                        If tr IsNot Nothing Then tr.Rollback()

                        strErrorMessage = ex.Message

                    Finally

                        'Close the connection to the database.
                        cnUpdate.Close()

                    End Try

                Else

                    'Indicate that there are no changes to process.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmdUpdate As New SqlCommand
                Dim cnUpdate As New SqlConnection(strConnString)
                Dim da As SqlDataAdapter
                Dim cb As SqlCommandBuilder
                Dim tr As SqlTransaction = Nothing

                strErrorMessage = ""

                dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges

                If Not dsPermitApprovalCondition Is Nothing Then


                    Try

                        'Open a connection to the database.
                        cnUpdate.Open()

                        'Associate the connection with the command object.
                        With cmdUpdate
                            .Connection = cnUpdate
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        End With

                        'A SqlDataAdapter object works like a connector between a Command object and a DataSet.
                        da = New SqlDataAdapter(cmdUpdate)

                        'Use its' SqlCommandBuilder object to generate Transact-SQL statements automatically.
                        cb = New SqlCommandBuilder(da)

                        'Start a local transaction.
                        tr = cnUpdate.BeginTransaction

                        'Assign the transaction to the command object.
                        cmdUpdate.Transaction = tr

                        'Flag the appropriate record(s) for the spcified action.
                        intUpdate += da.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsPermitApprovalCondition.HasErrors Then

                            'Commit the transaction.
                            tr.Commit()

                        Else

                            'Rollback the transaction.
                            tr.Rollback()
                            intUpdate = 0

                        End If

                    Catch sqlEx As SqlException

                        'Get the error message.
                        mstrErrorMessage = ""
                        ' The message is looked up by database type and SQL Server error
                        ' number. A blank result falls back to the general error text.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, sqlEx.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' The dialog is modal and appears before logging and rollback, so
                            ' the transaction stays open until the user closes it.
                            MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Update Permit Approval Condition")
                        Else
                            MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Update Permit Approval Condition")
                        End If

                        ' LogNoPrompt runs only for members of the built-in Windows
                        ' Administrators role. ErrorDatabase.LogException runs for every user.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                        ErrorDatabase.LogException(sqlEx)
                        ' tr is still Nothing when the failure comes before BeginTransaction,
                        ' for example when Open fails. That is why the rollback below is
                        ' guarded.
                        intUpdate = 0

                        'Rollback the transaction.
                        If tr IsNot Nothing Then tr.Rollback()

                        ' The caller receives the raw exception text, not the looked-up
                        ' message shown in the dialog.
                        strErrorMessage = sqlEx.Message

                    Catch ex As Exception


                        'Return the appropriate value.
                        intUpdate = 0

                        'Rollback the transaction.
                        If tr IsNot Nothing Then tr.Rollback()

                        strErrorMessage = ex.Message

                    Finally

                        'Close the connection to the database.
                        cnUpdate.Close()

                    End Try

                Else

                    'Indicate that there are no changes to process.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnUpdate As New SQLiteConnection(strConnString)
                Dim cmdUpdate As New SQLiteCommand
                Dim da As SQLiteDataAdapter
                Dim cb As SQLiteCommandBuilder
                Dim tr As SQLiteTransaction = Nothing

                strErrorMessage = ""

                dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges

                If Not dsPermitApprovalCondition Is Nothing Then


                    Try

                        'Open a connection to the database.
                        cnUpdate.Open()

                        'Associate the connection with the command object.
                        With cmdUpdate
                            .Connection = cnUpdate
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        End With

                        'A SqlDataAdapter object works like a connector between a Command object and a DataSet.
                        da = New SQLiteDataAdapter(cmdUpdate)

                        'Use its' SqlCommandBuilder object to generate Transact-SQL statements automatically.
                        cb = New SQLiteCommandBuilder(da)

                        'Start a local transaction.
                        tr = cnUpdate.BeginTransaction

                        'Assign the transaction to the command object.
                        cmdUpdate.Transaction = tr

                        'Flag the appropriate record(s) for the spcified action.
                        intUpdate += da.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If Not dsPermitApprovalCondition.HasErrors Then

                            'Commit the transaction.
                            tr.Commit()

                        Else

                            'Rollback the transaction.
                            tr.Rollback()
                            intUpdate = 0

                        End If

                    Catch sqlliteEx As SQLiteException

                        'Get the error message.
                        MessageBox.Show("Permit Approval Condition - " & sqlliteEx.Message, "Update Permit Approval Condition")

                        ' The SQLite branch shows the exception text directly with no lookup,
                        ' and its dialog also appears before the rollback.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlliteEx)
                        ErrorDatabase.LogException(sqlliteEx)
                        intUpdate = 0

                        'Rollback the transaction.
                        If tr IsNot Nothing Then tr.Rollback()

                        strErrorMessage = sqlliteEx.Message

                    Catch ex As Exception


                        'Return the appropriate value.
                        intUpdate = 0

                        'Rollback the transaction.
                        If tr IsNot Nothing Then tr.Rollback()

                        strErrorMessage = ex.Message

                    Finally

                        'Close the connection to the database.
                        cnUpdate.Close()

                    End Try

                Else

                    'Indicate that there are no changes to process.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

        End Select

        'Return the appropriate value.
        Return intUpdate > 0

    End Function

    ''' <summary>
    '''     Insert, update of delete the specified record in a transaction.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="dsPermitApprovalCondition"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strErrorMessage"></param>
    ''' <param name="strConditionType"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''     Insert, update of delete the specified record in a transaction.
    ''' </remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As MySqlTransaction, _
                                            ByVal dsPermitApprovalCondition As System.Data.DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef strErrorMessage As String, _
                                            ByVal strConditionType As String) As Boolean Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.UpdateRecords

        ' This overload writes inside the caller's MySQL transaction and never commits it;
        ' committing after True is the caller's job. On failure it rolls the transaction back
        ' itself, so the caller must not commit or roll it back again. tr must not be Nothing,
        ' because the catch blocks call tr.Rollback without a guard.
        Dim cmdUpdate As New MySqlCommand
        Dim da As MySqlDataAdapter
        Dim cb As MySqlCommandBuilder
        Dim intInsert As Integer

        intInsert = 0
        strErrorMessage = ""

        dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges

        If Not dsPermitApprovalCondition Is Nothing Then

            Try

                'Associate the command object with the connection.
                With cmdUpdate
                    ' The connection comes from the transaction, so the caller must have
                    ' opened it; this method neither opens nor closes it. No CommandTimeout is
                    ' set here, so the provider default applies instead of the 120 seconds
                    ' used by the own-connection path.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Condition_Type = ?Condition_Type)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Condition_Type", strConditionType)
                End With

                'A SqlDataAdapter object works like a connector between a Command object and a DataSet.
                da = New MySqlDataAdapter(cmdUpdate)

                'Use its' MySqlCommandBuilder object to generate Transact-SQL statements automatically.
                cb = New MySqlCommandBuilder(da)

                'Flag the appropriate record(s) for deletion or insert or update as necessary.
                intInsert += da.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                ' On success nothing happens here; the transaction stays open for the caller.
                If Not dsPermitApprovalCondition.HasErrors Then
                Else 'If Not dsPermitApprovalCondition.HasErrors Then
                    tr.Rollback()
                    ' The zero count makes this call return False after the rollback.
                    intInsert = 0
                End If 'If Not dsPermitApprovalCondition.HasErrors Then

            Catch mySqlEx As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlEx)
                ErrorDatabase.LogException(mySqlEx)
                intInsert = 0
                tr.Rollback()
                strErrorMessage = mySqlEx.Message

            Catch ex As Exception

                intInsert = 0
                tr.Rollback()
                strErrorMessage = ex.Message

            End Try

        Else 'If Not dsPermitApprovalCondition Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        End If 'If Not dsPermitApprovalCondition Is Nothing Then

        ' False alone does not tell the caller whether the transaction was rolled back. A copy
        ' holding only deleted rows also returns False, with an empty message, and leaves the
        ' transaction open.
        Return intInsert > 0

    End Function

    ''' <summary>
    '''     Insert, update of delete the specified record in a transaction.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="dsPermitApprovalCondition"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strErrorMessage"></param>
    ''' <param name="strConditionType"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''     Insert, update of delete the specified record in a transaction.
    ''' </remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
                                            ByVal dsPermitApprovalCondition As System.Data.DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef strErrorMessage As String, _
                                            ByVal strConditionType As String) As Boolean Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.UpdateRecords

        ' Same contract as the MySQL overload, for SQL Server: the caller owns and commits tr,
        ' and this method rolls it back on any failure.
        Dim cmdUpdate As New SqlCommand
        Dim da As SqlDataAdapter
        Dim cb As SqlCommandBuilder
        Dim intInsert As Integer

        intInsert = 0
        strErrorMessage = ""

        dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges

        If Not dsPermitApprovalCondition Is Nothing Then

            Try

                'Associate the command object with the connection.
                With cmdUpdate
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Condition_Type", strConditionType)
                End With

                'A SqlDataAdapter object works like a connector between a Command object and a DataSet.
                da = New SqlDataAdapter(cmdUpdate)

                'Use its' SqlCommandBuilder object to generate Transact-SQL statements automatically.
                cb = New SqlCommandBuilder(da)

                'Flag the appropriate record(s) for deletion or insert or update as necessary.
                intInsert += da.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If Not dsPermitApprovalCondition.HasErrors Then
                Else 'If Not dsPermitApprovalCondition.HasErrors Then
                    tr.Rollback()
                    intInsert = 0
                End If 'If Not dsPermitApprovalCondition.HasErrors Then

            Catch sqlEx As SqlException

                'Get the error message.
                mstrErrorMessage = ""
                ' The transaction type already fixes the provider, so the lookup key is the
                ' literal "SQLEXPRESS" rather than the configured database type.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' As in the own-connection path, the modal dialog comes before the
                    ' rollback. The caller's transaction stays open while it is shown.
                    MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Update Permit Approval Condition")
                Else
                    MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Update Permit Approval Condition")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                ErrorDatabase.LogException(sqlEx)
                intInsert = 0
                tr.Rollback()
                strErrorMessage = sqlEx.Message

            Catch ex As Exception

                intInsert = 0
                tr.Rollback()
                strErrorMessage = ex.Message

            End Try

        Else 'If Not dsPermitApprovalCondition Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        End If 'If Not dsPermitApprovalCondition Is Nothing Then

        ' Returns True only when at least one added or modified row was written and the
        ' transaction is still open for the caller.
        Return intInsert > 0

    End Function

    ''' <summary>
    '''     Insert, update of delete the specified record in a transaction.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="dsPermitApprovalCondition"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="strErrorMessage"></param>
    ''' <param name="strConditionType"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''     Insert, update of delete the specified record in a transaction.
    ''' </remarks>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, _
                                            ByVal dsPermitApprovalCondition As System.Data.DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef strErrorMessage As String, _
                                            ByVal strConditionType As String) As Boolean Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.UpdateRecords

        ' Same contract for SQLite: the caller owns and commits tr, and this method rolls it
        ' back on any failure.
        Dim cmdUpdate As New SQLiteCommand
        Dim da As SQLiteDataAdapter
        Dim cb As SQLiteCommandBuilder
        Dim intInsert As Integer

        intInsert = 0
        strErrorMessage = ""

        dsPermitApprovalCondition = dsPermitApprovalCondition.GetChanges

        If Not dsPermitApprovalCondition Is Nothing Then

            Try

                'Associate the command object with the connection.
                With cmdUpdate
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Condition_Type", strConditionType)
                End With

                'A SqlDataAdapter object works like a connector between a Command object and a DataSet.
                da = New SQLiteDataAdapter(cmdUpdate)

                'Use its' SqlCommandBuilder object to generate Transact-SQL statements automatically.
                cb = New SQLiteCommandBuilder(da)

                'Flag the appropriate record(s) for deletion or insert or update as necessary.
                intInsert += da.Update(dsPermitApprovalCondition.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If Not dsPermitApprovalCondition.HasErrors Then
                Else 'If Not dsPermitApprovalCondition.HasErrors Then
                    tr.Rollback()
                    intInsert = 0
                End If 'If Not dsPermitApprovalCondition.HasErrors Then

            Catch sqlliteEx As SQLiteException

                'Get the error message.
                MessageBox.Show("Permit Approval Condition - " & sqlliteEx.Message, "Update Permit Approval Condition")

                ' The SQLite path shows the raw exception text with no message lookup. The
                ' caller's transaction stays open until the dialog is closed.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlliteEx)
                ErrorDatabase.LogException(sqlliteEx)
                intInsert = 0
                tr.Rollback()
                strErrorMessage = sqlliteEx.Message

            Catch ex As Exception

                intInsert = 0
                tr.Rollback()
                strErrorMessage = ex.Message

            End Try

        Else 'If Not dsPermitApprovalCondition Is Nothing Then
            strErrorMessage = "No changes were contained in the DataSet."
        End If 'If Not dsPermitApprovalCondition Is Nothing Then

        ' Returns True only when at least one added or modified row was written and the
        ' transaction is still open for the caller.
        Return intInsert > 0

    End Function

#End Region

End Class
