Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports Business.Rules.Base
Imports System.Security.Principal
Imports System.Windows.Forms
Imports TradEConnectDC

Imports MySql.Data
Imports MySql.Data.MySqlClient

Imports System.Data.SqlClient

Imports System.Data.SQLite
Imports CalnoRix.Utilities

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IItemCASCProductAdditional

#Region "Error/Message String"
#End Region

#Region "Save Records"
    ''' <summary>
    ''' Inserts only the rows added to the first table of the DataSet, in a transaction of its own,
    ''' against whichever database type the registry names. Returns True only when at least one row
    ''' was inserted and committed; modified and deleted rows are never sent. Only strErrorMessage
    ''' is written back through the ByRef parameters.
    ''' </summary>
    Public Overloads Function SaveRecords(ByVal dsItemCASCProductAdditional As DataSet, _
                                ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                ByRef intItemNumber As Integer, _
                                ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IItemCASCProductAdditional.SaveRecords
        ' The returned name must match one of the Case labels exactly; any other value falls to
        ' Case Else.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim intRows As Integer = 0

        Select Case strDatabaseType
            Case "MySQL"
                Dim g_strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim l_myCmd As New MySqlCommand
                Dim l_Conn As New MySqlConnection(g_strConnString)
                Dim sqlTransactionItemCASCProductAdditional As MySqlTransaction = Nothing

                strErrorMessage = ""

                ' GetChanges returns Nothing when the DataSet has no pending changes. Reassigning
                ' the ByVal parameter leaves the caller's DataSet and its row states untouched.
                dsItemCASCProductAdditional = dsItemCASCProductAdditional.GetChanges

                ' Returns False before the connection is opened, so an empty save never touches
                ' the database.
                If dsItemCASCProductAdditional Is Nothing Then strErrorMessage = "No changes were contained in the DataSet." : Return intRows > 0
                Try
                    l_Conn.Open()

                    With l_myCmd
                        .Connection = l_Conn
                        .CommandTimeout = 120
                        ' The SELECT is never run to read rows. The command builder uses it to
                        ' learn the table schema and derive the INSERT command that Update issues
                        ' for each added row.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                        ' MySQL Connector/NET takes ?-prefixed parameter names, while the SQL
                        ' Server and SQLite branches use @.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                    End With
                    Dim adapter As New MySqlDataAdapter(l_myCmd)
                    ' Creating the builder hooks it to the adapter. Without it, Update has no
                    ' InsertCommand and fails on the first added row.
                    Dim commandBuilder As New MySqlCommandBuilder(adapter)

                    ' The transaction is set on the SELECT command before Update because the
                    ' derived INSERT command is built from it. A command on a connection with a
                    ' pending local transaction must be enlisted in that transaction.
                    sqlTransactionItemCASCProductAdditional = l_Conn.BeginTransaction
                    l_myCmd.Transaction = sqlTransactionItemCASCProductAdditional

                    ' DataViewRowState.Added limits the update to new rows. For example, a table
                    ' with 3 added rows and 2 modified rows sends 3 INSERTs and returns 3.
                    intRows += adapter.Update(dsItemCASCProductAdditional.Tables(0).Select("", "", DataViewRowState.Added))

                    ' Any row error reported by Update undoes every insert of this call, and the
                    ' method then returns False.
                    If Not dsItemCASCProductAdditional.HasErrors Then
                        sqlTransactionItemCASCProductAdditional.Commit()
                    Else
                        sqlTransactionItemCASCProductAdditional.Rollback()
                        intRows = 0
                    End If

                Catch ex As MySqlException
                    ' Only Administrators get the extra event log entry. Every user's exception
                    ' still goes to the error database on the next line.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(ex)
                    intRows = 0
                    ' The transaction is still Nothing when Open or the command setup fails, so
                    ' there is nothing to roll back.
                    If sqlTransactionItemCASCProductAdditional IsNot Nothing Then sqlTransactionItemCASCProductAdditional.Rollback()
                    strErrorMessage = ex.Message
                Catch ex As Exception
                    ' Other exceptions are not logged or shown. Only their message reaches the
                    ' caller.
                    intRows = 0
                    If sqlTransactionItemCASCProductAdditional IsNot Nothing Then sqlTransactionItemCASCProductAdditional.Rollback()
                    strErrorMessage = ex.Message
                Finally
                    ' Runs after any rollback in the Catch blocks, so the connection is closed on
                    ' success and on failure alike.
                    l_Conn.Close()
                End Try


            Case "SQLEXPRESS"

                Dim g_strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim l_myCmd As New SqlCommand
                Dim l_Conn As New SqlConnection(g_strConnString)
                Dim sqlTransactionItemCASCProductAdditional As SqlTransaction = Nothing

                strErrorMessage = ""

                dsItemCASCProductAdditional = dsItemCASCProductAdditional.GetChanges

                If dsItemCASCProductAdditional Is Nothing Then strErrorMessage = "No changes were contained in the DataSet." : Return intRows > 0
                Try
                    l_Conn.Open()

                    With l_myCmd
                        .Connection = l_Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    End With
                    Dim adapter As New SqlDataAdapter(l_myCmd)
                    Dim commandBuilder As New SqlCommandBuilder(adapter)

                    sqlTransactionItemCASCProductAdditional = l_Conn.BeginTransaction
                    l_myCmd.Transaction = sqlTransactionItemCASCProductAdditional

                    intRows += adapter.Update(dsItemCASCProductAdditional.Tables(0).Select("", "", DataViewRowState.Added))

                    If Not dsItemCASCProductAdditional.HasErrors Then
                        sqlTransactionItemCASCProductAdditional.Commit()
                    Else
                        sqlTransactionItemCASCProductAdditional.Rollback()
                        intRows = 0
                    End If

                Catch ex As SqlException
                    mstrErrorMessage = "" 'reset value
                    ' The SQL Server error number is looked up for a friendlier text. An empty
                    ' result falls back to the general message, while strErrorMessage still
                    ' receives the raw exception text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Call MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Save Item CASC Product Additional")
                    Else
                        Call MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Save Item CASC Product Additional")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(ex)
                    intRows = 0
                    If sqlTransactionItemCASCProductAdditional IsNot Nothing Then sqlTransactionItemCASCProductAdditional.Rollback()
                    strErrorMessage = ex.Message
                Catch ex As Exception
                    intRows = 0
                    If sqlTransactionItemCASCProductAdditional IsNot Nothing Then sqlTransactionItemCASCProductAdditional.Rollback()
                    strErrorMessage = ex.Message
                Finally
                    l_Conn.Close()
                End Try

            Case "SQLite"
                Dim g_strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim l_myCmd As New SQLiteCommand
                Dim l_Conn As New SQLiteConnection(g_strConnString)
                Dim sqlTransactionItemCASCProductAdditional As SQLiteTransaction = Nothing

                strErrorMessage = ""

                dsItemCASCProductAdditional = dsItemCASCProductAdditional.GetChanges

                If dsItemCASCProductAdditional Is Nothing Then strErrorMessage = "No changes were contained in the DataSet." : Return intRows > 0
                Try
                    l_Conn.Open()

                    With l_myCmd
                        .Connection = l_Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    End With
                    Dim adapter As New SQLiteDataAdapter(l_myCmd)
                    Dim commandBuilder As New SQLiteCommandBuilder(adapter)

                    sqlTransactionItemCASCProductAdditional = l_Conn.BeginTransaction
                    l_myCmd.Transaction = sqlTransactionItemCASCProductAdditional

                    intRows += adapter.Update(dsItemCASCProductAdditional.Tables(0).Select("", "", DataViewRowState.Added))

                    If Not dsItemCASCProductAdditional.HasErrors Then
                        sqlTransactionItemCASCProductAdditional.Commit()
                    Else
                        sqlTransactionItemCASCProductAdditional.Rollback()
                        intRows = 0
                    End If

                Catch ex As SQLiteException
                    Call MessageBox.Show("Item CASC Product Additional - " & ex.Message, "Save Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(ex)
                    intRows = 0
                    If sqlTransactionItemCASCProductAdditional IsNot Nothing Then sqlTransactionItemCASCProductAdditional.Rollback()
                    strErrorMessage = ex.Message
                Catch ex As Exception
                    intRows = 0
                    If sqlTransactionItemCASCProductAdditional IsNot Nothing Then sqlTransactionItemCASCProductAdditional.Rollback()
                    strErrorMessage = ex.Message
                Finally
                    l_Conn.Close()
                End Try
            Case Else
                ' No transaction or error text is set here, so the method returns False with
                ' strErrorMessage as the caller passed it.
                MessageBox.Show("Please check configuration.")
        End Select
        Return intRows > 0
    End Function

    ''' <summary>
    ''' Works inside a transaction the caller owns. It never commits and never opens or closes the
    ''' connection; the caller commits after a True result. On row errors or exceptions it rolls
    ''' back the caller's transaction, so after False that transaction has ended and cannot be
    ''' committed.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsItemCASCProductAdditional As DataSet, _
                                          ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                          ByRef intItemNumber As Integer, _
                                          ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemCASCProductAdditional.SaveRecords
        Dim l_myCmd As New MySqlCommand

        Dim intRows As Integer = 0

        strErrorMessage = ""

        dsItemCASCProductAdditional = dsItemCASCProductAdditional.GetChanges
        If dsItemCASCProductAdditional Is Nothing Then strErrorMessage = "No changes were contained in the DataSet." : Return intRows > 0
        Try

            With l_myCmd
                ' The command has to use the transaction's own connection, or it cannot be
                ' enlisted in tr.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set on this path, so the provider default applies instead
                ' of the 120 seconds used when the method owns the connection.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
            End With
            Dim adapter As New MySqlDataAdapter(l_myCmd)
            Dim commandBuilder As New MySqlCommandBuilder(adapter)

            intRows += adapter.Update(dsItemCASCProductAdditional.Tables(0).Select("", "", DataViewRowState.Added))

            ' Only errors lead to action here; success leaves tr open and uncommitted for the
            ' caller.
            If dsItemCASCProductAdditional.HasErrors Then
                tr.Rollback()
                intRows = 0
            End If

        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
            intRows = 0
            tr.Rollback()
            strErrorMessage = ex.Message
        Catch ex As Exception
            intRows = 0
            tr.Rollback()
            strErrorMessage = ex.Message
        End Try

        Return intRows > 0
    End Function

    ''' <summary>
    ''' Same contract as the MySQL overload: the caller commits after True, and after False its
    ''' transaction has already been rolled back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SqlTransaction, ByVal dsItemCASCProductAdditional As DataSet, _
                                          ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                          ByRef intItemNumber As Integer, _
                                          ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemCASCProductAdditional.SaveRecords
        Dim l_myCmd As New SqlCommand

        Dim intRows As Integer = 0

        strErrorMessage = ""

        dsItemCASCProductAdditional = dsItemCASCProductAdditional.GetChanges
        If dsItemCASCProductAdditional Is Nothing Then strErrorMessage = "No changes were contained in the DataSet." : Return intRows > 0
        Try

            With l_myCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With
            Dim adapter As New SqlDataAdapter(l_myCmd)
            Dim commandBuilder As New SqlCommandBuilder(adapter)

            intRows += adapter.Update(dsItemCASCProductAdditional.Tables(0).Select("", "", DataViewRowState.Added))

            If dsItemCASCProductAdditional.HasErrors Then
                tr.Rollback()
                intRows = 0
            End If

        Catch ex As SqlException
            mstrErrorMessage = "" 'reset value
            ' The lookup uses the same error table as the self-contained SQL Server path, so the
            ' user sees the same message either way.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                Call MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Save Item CASC Product Additional")
            Else
                Call MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Save Item CASC Product Additional")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
            intRows = 0
            tr.Rollback()
            strErrorMessage = ex.Message
        Catch ex As Exception
            intRows = 0
            tr.Rollback()
            strErrorMessage = ex.Message
        End Try

        Return intRows > 0
    End Function

    ''' <summary>
    ''' Same contract for SQLite: the caller commits on True, and every failure path rolls back tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsItemCASCProductAdditional As DataSet, _
                                          ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                                          ByRef intItemNumber As Integer, _
                                          ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemCASCProductAdditional.SaveRecords
        Dim l_myCmd As New SQLiteCommand

        Dim intRows As Integer = 0

        strErrorMessage = ""

        dsItemCASCProductAdditional = dsItemCASCProductAdditional.GetChanges
        If dsItemCASCProductAdditional Is Nothing Then strErrorMessage = "No changes were contained in the DataSet." : Return intRows > 0
        Try

            With l_myCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With
            Dim adapter As New SQLiteDataAdapter(l_myCmd)
            Dim commandBuilder As New SQLiteCommandBuilder(adapter)

            intRows += adapter.Update(dsItemCASCProductAdditional.Tables(0).Select("", "", DataViewRowState.Added))

            If dsItemCASCProductAdditional.HasErrors Then
                tr.Rollback()
                intRows = 0
            End If

        Catch ex As SQLiteException
            ' SQLite errors have no lookup table; the provider message is shown as it is and also
            ' returned in strErrorMessage.
            Call MessageBox.Show("Item CASC Product Additional - " & ex.Message, "Save Item CASC Product Additional")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
            intRows = 0
            tr.Rollback()
            strErrorMessage = ex.Message
        Catch ex As Exception
            intRows = 0
            tr.Rollback()
            strErrorMessage = ex.Message
        End Try

        Return intRows > 0
    End Function

#End Region
End Class
