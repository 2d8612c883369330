Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Partial Public Class ItemCASCProductDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemCASCProduct

    ''' <summary>
    ''' Updates one product line using the database type named in the settings. Each branch opens
    ''' its own connection and transaction and commits after the update and the delete of additional
    ''' records. On failure it rolls back, closes and rethrows.
    ''' </summary>
    Public Sub Update(sItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProduct.Update

        'Here, we add code to handle other database connections
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        ' The structure's values are copied onto this object's members before any database work,
        ' so they are kept even if the save fails.
        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ' The additional records held here are saved only by the overloads that take a caller's
        ' transaction.
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Select Case strDBType
            Case "MySQL"

                'Here, we add code to update the MySql db
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mysqlConn As New MySqlConnection(strConn)
                Dim trMySqlTransaction As MySqlTransaction = Nothing
                Dim mysqlComm As New MySqlCommand

                Try
                    mysqlConn.Open()
                    trMySqlTransaction = mysqlConn.BeginTransaction

                    With mysqlComm
                        .Connection = mysqlConn
                        ' Allows up to 120 seconds for the update. The overloads that join a
                        ' caller's transaction do not set this, so the provider default applies
                        ' there.
                        .CommandTimeout = 120
                        ' MySQL takes ?name placeholders where the other two branches use @name.
                        ' The statement text is repeated in six places and must be changed in all
                        ' of them together.
                        .CommandText = _
                            "UPDATE TTEC_TED_ITEM_CASC_PRODUCT " & _
                            "SET CASC_Product_Code = ?CASC_Product_Code, " & _
                            "CASC_Product_Quantity = ?CASC_Product_Quantity, " & _
                            "CASC_Product_UOM = ?CASC_Product_UOM, " & _
                            "Complete_Indicator = ?Complete_Indicator, " & _
                            "Task_ID = ?Task_ID, " & _
                            "Time_Stamp = ?Time_Stamp " & _
                            "WHERE (Job_Number = ?Job_Number " & _
                            "AND CR_Number = ?CR_Number " & _
                            "AND User_ID = ?User_ID " & _
                            "AND Item_Number = ?Item_Number " & _
                            "AND Sequence_Number = ?Sequence_Number)"

                        .Parameters.Add("?CASC_Product_Code", CASCProductCode)
                        .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)

                        ' Storing the flag as 1 or 0 keeps the same integer value in all three
                        ' databases instead of a provider-specific boolean.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If

                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp always gets the moment of this save; the TimeStamp copied
                        ' from the structure is never written. The same holds for every overload.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The row is matched by the separate ByRef arguments, not by the key
                        ' fields of sItemCASCProduct. Those arguments are never assigned, so the
                        ' caller's variables come back unchanged.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    Dim mobjItemCASCProductAdditional As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
                    mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                    ' DeleteRecords is given only the job, CR and user numbers, not the item or
                    ' sequence number. This overload only clears the additional records and never
                    ' saves the structure's ItemCASCProductAdditionals. Only the overloads that
                    ' take a caller's transaction write new ones.
                    mobjItemCASCProductAdditional.DeleteRecords(trMySqlTransaction, strJobNumber, strCRNumber, strUserID)
                    mobjItemCASCProductAdditional = Nothing

                    ' Commit comes only after both the update and the delete succeed, so neither
                    ' is kept without the other.
                    trMySqlTransaction.Commit()
                    trMySqlTransaction = Nothing
                    mysqlComm = Nothing

                    mysqlConn.Close()

                Catch oExSQL As MySqlException
                    ' The local log entry is written only for users in the Administrators role.
                    ' The database log entry below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oExSQL)
                    End If

                    Call TradEConnectDC.ErrorDatabase.LogException(oExSQL)

                    ' Rolls back both the update and any delete already done, then closes the
                    ' connection before rethrowing so it is not left open.
                    If trMySqlTransaction IsNot Nothing Then trMySqlTransaction.Rollback()
                    mysqlComm = Nothing
                    mysqlConn.Close()

                    Throw oExSQL

                Catch oEx As Exception
                    ' Any failure rolls back the update and the delete together and closes the
                    ' connection before the exception goes to the caller.
                    If trMySqlTransaction IsNot Nothing Then trMySqlTransaction.Rollback()
                    mysqlComm = Nothing
                    mysqlConn.Close()

                    Throw oEx

                Finally
                    mysqlConn.Close()

                End Try
            Case "SQLEXPRESS"

                'Here, we add code to update the Microsoft SQL ServerExpress db
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConn As New SqlConnection(strConn)
                Dim trSQLTransaction As SqlTransaction = Nothing
                Dim SQLComm As New SqlCommand

                Try

                    sqlConn.Open()
                    ' Everything in this branch is committed together on success or rolled back in
                    ' the handlers below.
                    trSQLTransaction = sqlConn.BeginTransaction

                    With SQLComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = _
                            "UPDATE TTEC_TED_ITEM_CASC_PRODUCT " & _
                            "SET CASC_Product_Code = @CASC_Product_Code, " & _
                            "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                            "CASC_Product_UOM = @CASC_Product_UOM, " & _
                            "Complete_Indicator = @Complete_Indicator, " & _
                            "Task_ID = @Task_ID, " & _
                            "Time_Stamp = @Time_Stamp " & _
                            "WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Item_Number = @Item_Number " & _
                            "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    Dim mobjItemCASCProductAdditional As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
                    mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                    ' The delete joins the branch's transaction, so a failure before Commit undoes
                    ' it together with the update.
                    mobjItemCASCProductAdditional.DeleteRecords(trSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    mobjItemCASCProductAdditional = Nothing

                    trSQLTransaction.Commit()
                    trSQLTransaction = Nothing
                    SQLComm = Nothing

                    sqlConn.Close()

                Catch ex As SqlException
                    'This probably won't get called
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a readable message. A blank
                    ' result falls back to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Update Item CASC Product")
                    Else
                        MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Update Item CASC Product")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call TradEConnectDC.ErrorDatabase.LogException(ex)

                    If trSQLTransaction IsNot Nothing Then trSQLTransaction.Rollback()
                    SQLComm = Nothing
                    sqlConn.Close()

                    Throw ex

                Catch oEx As Exception
                    'Failed Sql Transaction
                    If trSQLTransaction IsNot Nothing Then trSQLTransaction.Rollback()
                    SQLComm = Nothing
                    sqlConn.Close()

                    Throw oEx

                Finally
                    sqlConn.Close()

                End Try
            Case "SQLite"

                'Here, we add code to update the SQLite db
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConn As New SQLite.SQLiteConnection(strConn)
                Dim trSQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim SQLiteComm As New SQLite.SQLiteCommand

                Try

                    sqlConn.Open()
                    ' Everything in this branch is committed together on success or rolled back in
                    ' the handlers below.
                    trSQLiteTransaction = sqlConn.BeginTransaction

                    With SQLiteComm
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = _
                            "UPDATE TTEC_TED_ITEM_CASC_PRODUCT " & _
                            "SET CASC_Product_Code = @CASC_Product_Code, " & _
                            "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                            "CASC_Product_UOM = @CASC_Product_UOM, " & _
                            "Complete_Indicator = @Complete_Indicator, " & _
                            "Task_ID = @Task_ID, " & _
                            "Time_Stamp = @Time_Stamp " & _
                            "WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Item_Number = @Item_Number " & _
                            "AND Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        .ExecuteNonQuery()

                    End With

                    Dim mobjItemCASCProductAdditional As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
                    mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                    ' The delete runs in this branch's SQLite transaction and commits or rolls
                    ' back with the update.
                    mobjItemCASCProductAdditional.DeleteRecords(trSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    mobjItemCASCProductAdditional = Nothing

                    trSQLiteTransaction.Commit()
                    trSQLiteTransaction = Nothing
                    SQLiteComm = Nothing

                    sqlConn.Close()

                Catch oEx As System.Data.SQLite.SQLiteException
                    ' The user sees the provider's own message text before the error is logged and
                    ' the transaction is rolled back.
                    MessageBox.Show("Item CASC Product - " & oEx.Message, "Update Item CASC Product")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oEx)
                    End If

                    Call TradEConnectDC.ErrorDatabase.LogException(oEx)

                    ' Undoes the update and the delete together, then closes the connection before
                    ' rethrowing.
                    If trSQLiteTransaction IsNot Nothing Then trSQLiteTransaction.Rollback()
                    SQLiteComm = Nothing
                    sqlConn.Close()

                    Throw oEx

                Catch oEx As Exception
                    'Failed SQLite Transaction
                    If trSQLiteTransaction IsNot Nothing Then trSQLiteTransaction.Rollback()
                    SQLiteComm = Nothing
                    sqlConn.Close()

                    Throw oEx

                Finally
                    sqlConn.Close()

                End Try
            ' An unknown database type writes nothing and throws nothing, so the caller gets no
            ' sign that the save did not happen.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Updates the line inside a MySQL transaction the caller owns. It uses tr.Connection and never
    ''' opens, closes, commits or rolls back, so the caller must keep the connection open until it
    ''' ends the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProduct.Update

        Dim mysqlComm As New MySqlCommand

        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Try

            With mysqlComm
                ' The command must share both the connection and the transaction of tr. Otherwise
                ' it would not see or join the caller's pending changes.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = _
                    "UPDATE TTEC_TED_ITEM_CASC_PRODUCT " & _
                    "SET CASC_Product_Code = ?CASC_Product_Code, " & _
                    "CASC_Product_Quantity = ?CASC_Product_Quantity, " & _
                    "CASC_Product_UOM = ?CASC_Product_UOM, " & _
                    "Complete_Indicator = ?Complete_Indicator, " & _
                    "Task_ID = ?Task_ID, " & _
                    "Time_Stamp = ?Time_Stamp " & _
                    "WHERE (Job_Number = ?Job_Number " & _
                    "AND CR_Number = ?CR_Number " & _
                    "AND User_ID = ?User_ID " & _
                    "AND Item_Number = ?Item_Number " & _
                    "AND Sequence_Number = ?Sequence_Number)"

                .Parameters.Add("?CASC_Product_Code", CASCProductCode)
                .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)

                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If

                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()

            End With

        Catch oExSQL As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oExSQL)
            End If

            Call TradEConnectDC.ErrorDatabase.LogException(oExSQL)
            Throw

        Catch oEx As Exception
            Throw oEx

        End Try

        Dim mobjItemCASCProductAdditional As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
        mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
        ' Deleting before saving makes the saved array replace the stored additional records
        ' rather than add to them. Both steps run in the caller's transaction, so a rollback there
        ' restores the old records.
        mobjItemCASCProductAdditional.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        mobjItemCASCProductAdditional = Nothing

        Dim i As Integer
        ' An empty array leaves no additional records after the delete. A Nothing array throws
        ' here, after the delete has already run in the caller's transaction.
        For i = 0 To ItemCASCProductAdditionals.Length - 1

            mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
            ' Each additional record is saved in the caller's transaction, in array order.
            mobjItemCASCProductAdditional.Save(tr, ItemCASCProductAdditionals(i))
            mobjItemCASCProductAdditional = Nothing

        Next

        mysqlComm = Nothing

    End Sub

    ''' <summary>
    ''' Same as the MySQL overload but for SQL Server. The caller owns the transaction and its
    ''' connection, and this method never commits or rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(tr As System.Data.SqlClient.SqlTransaction, ByVal sItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProduct.Update

        Dim sqlComm As New SqlCommand

        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Try

            With sqlComm
                ' The command shares tr's connection and transaction so the update and the
                ' additional-record changes commit or roll back as one unit.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = _
                    "UPDATE TTEC_TED_ITEM_CASC_PRODUCT " & _
                    "SET CASC_Product_Code = @CASC_Product_Code, " & _
                    "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                    "CASC_Product_UOM = @CASC_Product_UOM, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp " & _
                    "WHERE (Job_Number = @Job_Number " & _
                    "AND CR_Number = @CR_Number " & _
                    "AND User_ID = @User_ID " & _
                    "AND Item_Number = @Item_Number " & _
                    "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)

                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()

            End With

        Catch ex As SqlException
            'This probably won't get called
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Update Item CASC Product")
            Else
                MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Update Item CASC Product")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            Call TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw

        Catch oEx As Exception
            Throw oEx

        End Try

        Dim mobjItemCASCProductAdditional As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
        mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
        mobjItemCASCProductAdditional.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        mobjItemCASCProductAdditional = Nothing

        Dim i As Integer
        For i = 0 To ItemCASCProductAdditionals.Length - 1

            mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
            mobjItemCASCProductAdditional.Save(tr, ItemCASCProductAdditionals(i))
            mobjItemCASCProductAdditional = Nothing

        Next

        sqlComm = Nothing

    End Sub

    ''' <summary>
    ''' Same as the MySQL overload but for SQLite. The caller owns the transaction and its
    ''' connection, and this method never commits or rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(tr As System.Data.SQLite.SQLiteTransaction, ByVal sItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProduct.Update

        Dim sqlComm As New SQLite.SQLiteCommand

        JobNumber = sItemCASCProduct.JobNumber
        CRNumber = sItemCASCProduct.CRNumber
        UserID = sItemCASCProduct.UserID
        ItemNumber = sItemCASCProduct.ItemNumber
        SequenceNumber = sItemCASCProduct.SequenceNumber
        CASCProductCode = sItemCASCProduct.CASCProductCode
        CASCProductQuantity = sItemCASCProduct.CASCProductQuantity
        CASCProductUOM = sItemCASCProduct.CASCProductUOM
        ItemCASCProductAdditionals = sItemCASCProduct.ItemCASCProductAdditionals
        CompleteIndicator = sItemCASCProduct.CompleteIndicator
        TaskID = sItemCASCProduct.TaskID
        TimeStamp = sItemCASCProduct.TimeStamp

        Try

            With sqlComm
                ' Binding to tr keeps this update in the same SQLite transaction as the delete and
                ' saves below.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = _
                    "UPDATE TTEC_TED_ITEM_CASC_PRODUCT " & _
                    "SET CASC_Product_Code = @CASC_Product_Code, " & _
                    "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                    "CASC_Product_UOM = @CASC_Product_UOM, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp " & _
                    "WHERE (Job_Number = @Job_Number " & _
                    "AND CR_Number = @CR_Number " & _
                    "AND User_ID = @User_ID " & _
                    "AND Item_Number = @Item_Number " & _
                    "AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)

                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()

            End With

        Catch oEx As System.Data.SQLite.SQLiteException
            MessageBox.Show("Item CASC Product - " & oEx.Message, "Update Item CASC Product")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(oEx)
            End If

            Call TradEConnectDC.ErrorDatabase.LogException(oEx)
            Throw

        Catch oEx As Exception
            Throw oEx

        End Try

        Dim mobjItemCASCProductAdditional As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
        mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
        mobjItemCASCProductAdditional.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        mobjItemCASCProductAdditional = Nothing

        Dim i As Integer
        For i = 0 To ItemCASCProductAdditionals.Length - 1

            mobjItemCASCProductAdditional = New ItemCASCProductAdditionalDC
            mobjItemCASCProductAdditional.Save(tr, ItemCASCProductAdditionals(i))
            mobjItemCASCProductAdditional = Nothing

        Next

        sqlComm = Nothing

    End Sub

End Class
