Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Business.Rules.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared.BusinessObjects
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Interfaces.Collections
Imports QuareVel.Shared
Imports QuareVel.Shared.Exceptions

Partial Public Class ItemCASCProductDC
    Inherits MarshalByRefObject
    Implements IItemCASCProduct

#Region " Shared Fields "

#End Region


    ''' <summary>
    ''' Standalone delete of every item for one job, request number and user. It opens its own
    ''' connection and transaction for the database type read from the registry. Zero matching
    ''' rows is not an error.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProduct.DeleteRecords

        Dim db As String = CalnoRixRegReader.getDatabaseType
        Select Case db
            Case "MySQL"
                ' create connection and transaction here
                Dim ConnString As String = CalnoRixRegReader.getConnString(db, "")
                Dim Conn As MySql.Data.MySqlClient.MySqlConnection
                Conn = New MySql.Data.MySqlClient.MySqlConnection(ConnString)

                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction
                objTransaction = Nothing

                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    Conn.Open()
                    objTransaction = Conn.BeginTransaction()

                    With objCmd
                        .Connection = Conn
                        ' Allows 120 seconds for the delete instead of the provider default.
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                            " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' MySQL Connector/NET names its parameters with a "?" prefix, while
                        ' the SQL Server and SQLite branches use "@". The three values are
                        ' passed as parameters and never concatenated into the SQL.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()

                    End With

                    ' The linked extra records are deleted after the main rows, inside the
                    ' same transaction. Passing the typed MySQL transaction picks the matching
                    ' overload on the additional data component.
                    Dim objItem As IItemCASCProductAdditional
                    objItem = New ItemCASCProductAdditionalDC
                    objItem.DeleteRecords(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    ' Commit runs only after both deletes succeed, so the main rows and the
                    ' linked rows are removed together or not at all.
                    objTransaction.Commit()
                    ' Cleared right after the commit so that, if anything later in the Try
                    ' fails, the Catch blocks see Nothing and do not try to roll back a
                    ' transaction that has already committed.
                    objTransaction = Nothing

                    objCmd = Nothing
                    Conn.Close()

                Catch exDB As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exDB)
                    End If

                    Call ErrorDatabase.LogException(exDB)

                    ' The transaction is still Nothing if Conn.Open or BeginTransaction threw,
                    ' so a rollback is attempted only once a transaction exists.
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    ' Rethrown after the rollback and logging, so the caller still sees the
                    ' failure.
                    Throw exDB
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLEXPRESS"
                ' create connection and transaction here
                Dim ConnString As String = CalnoRixRegReader.getConnString(db, "")
                Dim Conn As SqlConnection
                Conn = New SqlConnection(ConnString)

                Dim objTransaction As SqlTransaction
                objTransaction = Nothing

                Dim objCmd As New SqlCommand

                Try

                    Conn.Open()
                    objTransaction = Conn.BeginTransaction()

                    With objCmd
                        .Connection = Conn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                            " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()

                    End With

                    Dim objItem As IItemCASCProductAdditional
                    objItem = New ItemCASCProductAdditionalDC
                    objItem.DeleteRecords(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing

                    objTransaction.Commit()
                    objTransaction = Nothing

                    objCmd = Nothing
                    Conn.Close()

                Catch exDB As SqlException
                    ' Reset before the lookup so a message from an earlier error is never
                    ' shown.
                    mstrErrorMessage = ""

                    ' Looks up a user-facing message by SQL Server error number, for example
                    ' the text "547" for error 547. An empty or blank result falls back to the
                    ' general message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exDB.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Call MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product")
                    Else
                        Call MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Delete Item CASC Product")
                    End If

                    ' The extra event log entry is written only for users in the Administrator
                    ' role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exDB)
                    End If

                    Call ErrorDatabase.LogException(exDB)

                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw exDB
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLite"
                ' create connection and transaction here
                Dim ConnString As String = CalnoRixRegReader.getConnString(db, "")
                Dim Conn As SQLiteConnection
                Conn = New SQLiteConnection(ConnString)
                Dim objTransaction As SQLiteTransaction
                objTransaction = Nothing
                Dim objCmd As New SQLiteCommand
                Try
                    Conn.Open()
                    objTransaction = Conn.BeginTransaction()

                    With objCmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                            " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()

                    End With
                    Dim objItem As IItemCASCProductAdditional
                    objItem = New ItemCASCProductAdditionalDC
                    objItem.DeleteRecords(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objItem = Nothing
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCmd = Nothing
                    Conn.Close()
                Catch exDB As SQLiteException
                    ' SQLite has no message lookup, so the provider's own message text is
                    ' shown.
                    Call MessageBox.Show("Item CASC Product - " & exDB.Message, "Delete Item CASC Product")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exDB)
                    End If
                    Call ErrorDatabase.LogException(exDB)
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw exDB
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case Else
                ' An unrecognised database type only shows this message. Nothing is deleted,
                ' and the caller gets no exception.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Runs inside a transaction the caller owns. This method never commits, rolls back or
    ''' closes the connection, so tr must be open and the caller decides the outcome.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProduct.DeleteRecords

        Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
        Try

            With objCmd
                ' The connection comes from tr, so the command joins the caller's open
                ' connection and transaction.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                    " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()

            End With

        Catch exDB As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exDB)
            End If

            Call ErrorDatabase.LogException(exDB)
            Throw
        Catch ex As Exception
            ' Rethrown without a rollback, because the caller owns the transaction and must
            ' roll it back.
            Throw ex
        End Try

        ' The linked records are deleted in the caller's transaction, so they commit or roll
        ' back together with the rows deleted above.
        Dim objItem As IItemCASCProductAdditional
        objItem = New ItemCASCProductAdditionalDC
        objItem.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objItem = Nothing

        objCmd = Nothing

    End Sub

    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProduct.DeleteRecords

        Dim objCmd As New SqlCommand
        Try

            With objCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                    " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()

            End With

        Catch exDB As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exDB)
            End If

            Call ErrorDatabase.LogException(exDB)
            Throw
        Catch ex As Exception
            ' Rethrown without a rollback; the caller must roll back its own transaction.
            Throw ex
        End Try

        Dim objItem As IItemCASCProductAdditional
        objItem = New ItemCASCProductAdditionalDC
        objItem.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objItem = Nothing

        objCmd = Nothing

    End Sub

    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCASCProduct.DeleteRecords
        Dim objCmd As New SQLiteCommand
        Try

            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                    " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()

            End With
        Catch exDB As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exDB)
            End If
            Call ErrorDatabase.LogException(exDB)
            Throw
        Catch ex As Exception
            ' Rethrown without a rollback; the caller must roll back its own transaction.
            Throw ex
        End Try
        Dim objItem As IItemCASCProductAdditional
        objItem = New ItemCASCProductAdditionalDC
        objItem.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objItem = Nothing
        objCmd = Nothing

    End Sub

    ''' <summary>
    ''' Item-level variant. It removes only the rows whose Item_Number matches, plus that item's
    ''' linked records, in one transaction of its own. The steps and error handling are the same
    ''' as in the three-argument overload.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProduct.DeleteRecords

        Dim db As String = CalnoRixRegReader.getDatabaseType
        Select Case db
            Case "MySQL"
                ' create connection and transaction here
                Dim ConnString As String = CalnoRixRegReader.getConnString(db, "")
                Dim Conn As MySql.Data.MySqlClient.MySqlConnection
                Conn = New MySql.Data.MySqlClient.MySqlConnection(ConnString)

                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction
                objTransaction = Nothing

                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    Conn.Open()
                    objTransaction = Conn.BeginTransaction()

                    With objCmd
                        .Connection = Conn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                            " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Item_Number is bound as an Integer, so the database compares it as a
                        ' number.
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .ExecuteNonQuery()

                    End With

                    Dim objItem As IItemCASCProductAdditional
                    objItem = New ItemCASCProductAdditionalDC
                    ' The five-argument overload limits the linked delete to this item. Other
                    ' items of the same job keep their linked records.
                    objItem.DeleteRecords(objTransaction, strJobNumber, strCRNumber, strUserID, intItemNumber)
                    objItem = Nothing

                    ' Commit runs only after both item-level deletes succeed.
                    objTransaction.Commit()
                    ' Cleared after the commit so a later failure does not roll back a
                    ' committed transaction.
                    objTransaction = Nothing

                    objCmd = Nothing
                    Conn.Close()

                Catch exDB As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exDB)
                    End If

                    Call ErrorDatabase.LogException(exDB)

                    ' Rollback is skipped when the connection never opened or the transaction
                    ' never began.
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw exDB
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLEXPRESS"
                ' create connection and transaction here
                Dim ConnString As String = CalnoRixRegReader.getConnString(db, "")
                Dim Conn As SqlConnection
                Conn = New SqlConnection(ConnString)

                Dim objTransaction As SqlTransaction
                objTransaction = Nothing

                Dim objCmd As New SqlCommand

                Try

                    Conn.Open()
                    objTransaction = Conn.BeginTransaction()

                    With objCmd
                        .Connection = Conn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                            " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .ExecuteNonQuery()

                    End With

                    Dim objItem As IItemCASCProductAdditional
                    objItem = New ItemCASCProductAdditionalDC
                    objItem.DeleteRecords(objTransaction, strJobNumber, strCRNumber, strUserID, intItemNumber)
                    objItem = Nothing

                    objTransaction.Commit()
                    objTransaction = Nothing

                    objCmd = Nothing
                    Conn.Close()

                Catch exDB As SqlException
                    mstrErrorMessage = ""

                    ' The SQL Server error number is mapped to a stored message. A blank
                    ' lookup result falls back to the general text.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exDB.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Call MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product")
                    Else
                        Call MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Delete Item CASC Product")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exDB)
                    End If

                    Call ErrorDatabase.LogException(exDB)

                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw exDB
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLite"
                ' create connection and transaction here
                Dim ConnString As String = CalnoRixRegReader.getConnString(db, "")
                Dim Conn As SQLiteConnection
                Conn = New SQLiteConnection(ConnString)
                Dim objTransaction As SQLiteTransaction
                objTransaction = Nothing
                Dim objCmd As New SQLiteCommand
                Try
                    Conn.Open()
                    objTransaction = Conn.BeginTransaction()

                    With objCmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                            " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .ExecuteNonQuery()

                    End With
                    Dim objItem As IItemCASCProductAdditional
                    objItem = New ItemCASCProductAdditionalDC
                    objItem.DeleteRecords(objTransaction, strJobNumber, strCRNumber, strUserID, intItemNumber)
                    objItem = Nothing
                    ' Both SQLite deletes for this item commit together.
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCmd = Nothing
                    Conn.Close()
                Catch exDB As SQLiteException
                    ' The raw SQLite message is shown because no lookup table is used for
                    ' SQLite.
                    Call MessageBox.Show("Item CASC Product - " & exDB.Message, "Delete Item CASC Product")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exDB)
                    End If
                    Call ErrorDatabase.LogException(exDB)
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw exDB
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    Conn.Close()
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case Else
                ' An unknown database type deletes nothing and raises no exception.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Item-level delete inside the caller's MySQL transaction. It never commits, rolls back or
    ''' closes the connection.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProduct.DeleteRecords

        Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
        Try

            With objCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                    " WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .ExecuteNonQuery()

            End With

        Catch exDB As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exDB)
            End If

            Call ErrorDatabase.LogException(exDB)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        Dim objItem As IItemCASCProductAdditional
        objItem = New ItemCASCProductAdditionalDC
        ' The linked records for this item only are deleted in the same caller transaction.
        objItem.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber)
        objItem = Nothing

        objCmd = Nothing

    End Sub

    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProduct.DeleteRecords

        Dim objCmd As New SqlCommand
        Try

            With objCmd
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                    " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .ExecuteNonQuery()

            End With

        Catch exDB As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exDB)
            End If

            Call ErrorDatabase.LogException(exDB)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        Dim objItem As IItemCASCProductAdditional
        objItem = New ItemCASCProductAdditionalDC
        ' The linked delete for this item joins the caller's transaction.
        objItem.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber)
        objItem = Nothing

        objCmd = Nothing

    End Sub

    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCASCProduct.DeleteRecords
        Dim objCmd As New SQLiteCommand
        Try

            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT" & _
                    " WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .ExecuteNonQuery()

            End With
        Catch exDB As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exDB)
            End If
            Call ErrorDatabase.LogException(exDB)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        Dim objItem As IItemCASCProductAdditional
        objItem = New ItemCASCProductAdditionalDC
        ' The linked delete for this item joins the caller's transaction.
        objItem.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber)
        objItem = Nothing
        objCmd = Nothing

    End Sub
End Class
