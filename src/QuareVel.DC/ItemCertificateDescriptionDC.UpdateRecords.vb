#Region "Imports"

Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports TradEConnectDC

#End Region

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemDescription

#Region "Declarations"

#End Region

#Region "Functions and Subs"
#Region "UpdateRecords"
    ''' <summary>
    ''' Saves the added and modified rows of the first table in a transaction of its own on the
    ''' configured database. Returns True only when at least one row was written and committed.
    ''' strErrorMessage is cleared first, then set to the failure text if there is one. Deleted rows
    ''' are never sent, so a DataSet holding only deletions commits nothing and returns False with
    ''' an empty message.
    ''' </summary>
    Public Function UpdateRecords(ByVal dsItemDescription As Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean _
    Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords

        Dim intRowsUpdated As Integer
        Dim strDBUsed As String
        strDBUsed = getDatabaseType()
        intRowsUpdated = 0

        ' Any value other than these three names reaches Case Else, which shows a prompt and
        ' returns False without touching strErrorMessage.
        Select Case strDBUsed
            Case "MySQL"
                Dim objCmdBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder
                Dim mysqlConn As String
                mysqlConn = getConnString(strDBUsed, "")
                Dim objCmd As MySqlClient.MySqlCommand = New MySqlClient.MySqlCommand
                Dim sqlConn As MySqlClient.MySqlConnection = New MySqlClient.MySqlConnection(mysqlConn)
                Dim objTransaction As MySqlClient.MySqlTransaction = Nothing
                Dim sqlAdapter As MySqlClient.MySqlDataAdapter
                strErrorMessage = ""

                'the adapter only needs to see the changed records
                dsItemDescription = dsItemDescription.GetChanges
                ' GetChanges returns Nothing when no row is added, modified or deleted. The
                ' parameter is ByVal, so the update runs on this copy, and the caller's rows keep
                ' their pending row state even after a successful save.
                If Not dsItemDescription Is Nothing Then
                    Try
                        'open up the connection
                        sqlConn.Open()

                        With objCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            ' The command builder derives the insert and update commands from this
                            ' query's schema, so the query must return the table's key columns.
                            ' The adapter does not run it to pick rows, so the four values do not
                            ' limit which rows are written.
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                                       "WHERE (Job_Number = ?Job_Number " & _
                                                       "AND CR_Number = ?CR_Number " & _
                                                       "AND User_ID = ?User_ID " & _
                                                       "AND Item_Number = ?Item_Number)"

                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)

                        End With

                        ' The command builder must exist before Update is called. Without it the
                        ' adapter has no insert or update command and Update throws.
                        sqlAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                        'create the command builder to create the Insert, Update and Delete commands
                        objCmdBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(sqlAdapter)

                        'begin the transaction
                        objTransaction = sqlConn.BeginTransaction
                        ' The generated commands take their transaction from this command, so it
                        ' must be set after BeginTransaction. Otherwise the writes would not
                        ' belong to the transaction that is committed or rolled back below.
                        objCmd.Transaction = objTransaction
                        ' Only rows in the Added or ModifiedCurrent state are passed. On any
                        ' failure the count is reset to 0, so the return value reflects committed
                        ' rows only.
                        intRowsUpdated += sqlAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' A row error recorded on the copy fails the whole batch, and nothing is
                        ' committed.
                        If dsItemDescription.HasErrors = False Then
                            objTransaction.Commit()
                        Else
                            objTransaction.Rollback()
                            intRowsUpdated = 0
                        End If

                    Catch ex As MySqlException
                        ' LogNoPrompt runs only for Windows administrators, while
                        ' ErrorDatabase.LogException runs for every user.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intRowsUpdated = 0
                        If Not objTransaction Is Nothing Then objTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        ' Other exceptions are neither logged nor shown. The only trace is
                        ' strErrorMessage.
                        intRowsUpdated = 0
                        If Not objTransaction Is Nothing Then objTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        'close the connection
                        sqlConn.Close()
                    End Try
                Else
                    ' This is not a database failure, but the function still returns False.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If


            Case "SQLEXPRESS"
                Dim objCmdBuilder As SqlClient.SqlCommandBuilder
                Dim sqlConnString As String
                sqlConnString = getConnString(strDBUsed, "")
                Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim sqlConn As SqlClient.SqlConnection = New SqlClient.SqlConnection(sqlConnString)
                Dim objTransaction As SqlClient.SqlTransaction = Nothing
                Dim sqlAdapter As SqlClient.SqlDataAdapter
                strErrorMessage = ""

                'the adapter only needs to see the changed records
                dsItemDescription = dsItemDescription.GetChanges
                If Not dsItemDescription Is Nothing Then
                    Try
                        'open up the connection
                        sqlConn.Open()

                        With objCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                                       "WHERE (Job_Number = @Job_Number " & _
                                                       "AND CR_Number = @CR_Number " & _
                                                       "AND User_ID = @User_ID " & _
                                                       "AND Item_Number = @Item_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        sqlAdapter = New SqlClient.SqlDataAdapter(objCmd)
                        'create the command builder to create the Insert, Update and Delete commands
                        objCmdBuilder = New SqlClient.SqlCommandBuilder(sqlAdapter)

                        'begin the transaction
                        objTransaction = sqlConn.BeginTransaction
                        ' SqlClient refuses to run commands on a connection with a pending local
                        ' transaction unless that transaction is set on the command, so this must
                        ' follow BeginTransaction.
                        objCmd.Transaction = objTransaction
                        intRowsUpdated += sqlAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsItemDescription.HasErrors = False Then
                            objTransaction.Commit()
                        Else
                            objTransaction.Rollback()
                            intRowsUpdated = 0
                        End If

                    Catch ex As SqlException
                        ' GetXMLMessage maps the SQL Server error number to a message. A blank
                        ' result means no message is mapped, and the general text is shown
                        ' instead.
                        mstrErrorMessage = ""
                        mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
                        Else
                            MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intRowsUpdated = 0
                        If Not objTransaction Is Nothing Then objTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intRowsUpdated = 0
                        If Not objTransaction Is Nothing Then objTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        'close the connection
                        sqlConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"
                Dim objCmdBuilder As SQLite.SQLiteCommandBuilder
                Dim sqlConnString As String
                sqlConnString = getConnString(strDBUsed, "")
                Dim objCmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim sqlConn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(sqlConnString)
                Dim objTransaction As SQLite.SQLiteTransaction = Nothing
                Dim sqlAdapter As SQLite.SQLiteDataAdapter
                strErrorMessage = ""

                'the adapter only needs to see the changed records
                dsItemDescription = dsItemDescription.GetChanges
                If Not dsItemDescription Is Nothing Then
                    Try
                        'open up the connection
                        sqlConn.Open()

                        With objCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                                       "WHERE (Job_Number = @Job_Number " & _
                                                       "AND CR_Number = @CR_Number " & _
                                                       "AND User_ID = @User_ID " & _
                                                       "AND Item_Number = @Item_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        sqlAdapter = New SQLite.SQLiteDataAdapter(objCmd)
                        'create the command builder to create the Insert, Update and Delete commands
                        objCmdBuilder = New SQLite.SQLiteCommandBuilder(sqlAdapter)

                        'begin the transaction
                        objTransaction = sqlConn.BeginTransaction
                        objCmd.Transaction = objTransaction
                        intRowsUpdated += sqlAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsItemDescription.HasErrors = False Then
                            objTransaction.Commit()
                        Else
                            objTransaction.Rollback()
                            intRowsUpdated = 0
                        End If
                    Catch ex As SQLite.SQLiteException
                        ' SQLite errors show the provider's own message, not a mapped one.
                        MessageBox.Show("Item Description - " & ex.Message, "Update Item Description")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intRowsUpdated = 0
                        If Not objTransaction Is Nothing Then objTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intRowsUpdated = 0
                        If Not objTransaction Is Nothing Then objTransaction.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        'close the connection
                        sqlConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return intRowsUpdated > 0
    End Function

    ''' <summary>
    ''' Saves within a MySQL transaction owned by the caller, and never opens, commits or closes
    ''' anything itself. tr must be active on an open connection. On success the caller must commit.
    ''' On any failure tr is rolled back here, which also undoes the caller's earlier work in the
    ''' same transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As MySqlClient.MySqlTransaction, ByVal dsItemDescription As Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean _
    Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords
        Dim objCmdBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder
        Dim objCmd As MySqlClient.MySqlCommand = New MySqlClient.MySqlCommand
        Dim sqlAdapter As MySqlClient.MySqlDataAdapter
        Dim intRowsUpdated As Integer = 0
        strErrorMessage = ""

        'the adapter only needs to see the changed records
        dsItemDescription = dsItemDescription.GetChanges
        If Not dsItemDescription Is Nothing Then
            Try
                With objCmd
                    ' Sharing tr's connection and transaction puts the generated commands inside
                    ' it.
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' No CommandTimeout is set here, so the provider's default applies, not the
                    ' 120 seconds of the self-contained overload.
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                               "WHERE (Job_Number = ?Job_Number " & _
                                               "AND CR_Number = ?CR_Number " & _
                                               "AND User_ID = ?User_ID " & _
                                               "AND Item_Number = ?Item_Number)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)
                End With

                sqlAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                'create the command builder to create the Insert, Update and Delete commands
                objCmdBuilder = New MySqlClient.MySqlCommandBuilder(sqlAdapter)
                intRowsUpdated += sqlAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' Only a failure ends tr here. On success it is left open for the caller.
                If dsItemDescription.HasErrors = True Then
                    tr.Rollback()
                    intRowsUpdated = 0
                End If
            Catch ex As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intRowsUpdated = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intRowsUpdated = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intRowsUpdated > 0
    End Function

    ''' <summary>
    ''' This is the SQL Server form of the caller-owned overload, with the same ownership rules. A
    ''' SQL Server error also shows a message box before tr is rolled back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As Data.SqlClient.SqlTransaction, ByVal dsItemDescription As Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean _
    Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords
        Dim objCmdBuilder As SqlClient.SqlCommandBuilder
        Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim sqlAdapter As SqlClient.SqlDataAdapter
        Dim intRowsUpdated As Integer = 0
        strErrorMessage = ""

        'the adapter only needs to see the changed records
        dsItemDescription = dsItemDescription.GetChanges
        If Not dsItemDescription Is Nothing Then
            Try
                With objCmd
                    ' SqlClient requires both the connection and the transaction of tr on the
                    ' command, or it refuses to run while tr is pending.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                               "WHERE (Job_Number = @Job_Number " & _
                                               "AND CR_Number = @CR_Number " & _
                                               "AND User_ID = @User_ID " & _
                                               "AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With

                sqlAdapter = New SqlClient.SqlDataAdapter(objCmd)
                'create the command builder to create the Insert, Update and Delete commands
                objCmdBuilder = New SqlClient.SqlCommandBuilder(sqlAdapter)
                intRowsUpdated += sqlAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' A row error recorded on the copy rolls back the caller's whole transaction, not
                ' just these rows.
                If dsItemDescription.HasErrors = True Then
                    tr.Rollback()
                    intRowsUpdated = 0
                End If
            Catch ex As SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
                Else
                    MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intRowsUpdated = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intRowsUpdated = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intRowsUpdated > 0
    End Function

    ''' <summary>
    ''' This is the SQLite form of the caller-owned overload, with the same ownership rules. A
    ''' SQLite error shows the provider's message before tr is rolled back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As Data.SQLite.SQLiteTransaction, ByVal dsItemDescription As Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean _
    Implements QuareVel.Shared.Interfaces.IItemDescription.UpdateRecords
        Dim objCmdBuilder As SQLite.SQLiteCommandBuilder
        Dim objCmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
        Dim sqlAdapter As SQLite.SQLiteDataAdapter
        Dim intRowsUpdated As Integer = 0
        strErrorMessage = ""

        'the adapter only needs to see the changed records
        dsItemDescription = dsItemDescription.GetChanges
        If Not dsItemDescription Is Nothing Then
            Try
                With objCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                               "WHERE (Job_Number = @Job_Number " & _
                                               "AND CR_Number = @CR_Number " & _
                                               "AND User_ID = @User_ID " & _
                                               "AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                End With

                sqlAdapter = New SQLite.SQLiteDataAdapter(objCmd)
                'create the command builder to create the Insert, Update and Delete commands
                objCmdBuilder = New SQLite.SQLiteCommandBuilder(sqlAdapter)
                intRowsUpdated += sqlAdapter.Update(dsItemDescription.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' After this rollback tr can no longer be committed, and the caller sees False
                ' with an empty strErrorMessage.
                If dsItemDescription.HasErrors = True Then
                    tr.Rollback()
                    intRowsUpdated = 0
                End If

            Catch ex As SQLite.SQLiteException
                MessageBox.Show("Item Description - " & ex.Message, "Update Item Description")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intRowsUpdated = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intRowsUpdated = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intRowsUpdated > 0
    End Function
#End Region
#End Region
End Class
