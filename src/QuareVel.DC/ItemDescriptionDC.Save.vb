Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class ItemDescriptionDC : Inherits System.MarshalByRefObject

#Region " Methods "

    ''' <summary>
    ''' Reads the description rows of one item inside the caller's SQL Server transaction. The
    ''' caller owns the connection and transaction, and commits and closes them. After a
    ''' SqlException the message is shown and logged, and the DataSet is returned with no table, so
    ''' callers must check the table count before they read Tables(0).
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String,
                                 ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) As DataSet Implements IItemDescription.LoadRecords

        Dim cmd As New SqlCommand
        Dim adp As New SqlDataAdapter(cmd)
        Dim ds As New DataSet

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) reads without taking shared locks. The query does not wait for
                ' other writers, but it can return rows that are not yet committed.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE " & _
                                "(Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND " & _
                                "Description_Type = @Description_Type)"

                ' All five values must match. A comparison with = never matches NULL, so a row
                ' with NULL in any of these columns is never returned.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
            End With

            ' Fill uses the connection that the transaction already holds open. It puts the result
            ' in a single table with the default name "Table".
            adp.Fill(ds)
            cmd = Nothing
        Catch sqle As SqlException
            mstrErrorMessage = ""
            ' The message is looked up by the configured database type and the server error
            ' number. An empty lookup falls back to the general text below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage(CalnoRixRegReader.getDatabaseType, sqle.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
            End If
            ' Only Administrators get the extra LogNoPrompt entry. ErrorDatabase.LogException runs
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqle)
            End If
            ErrorDatabase.LogException(sqle)
        Catch ex As Exception
            ' Anything other than a SqlException goes to the caller with no message box.
            Throw ex
        End Try

        Return ds
    End Function
    
    ''' <summary>
    ''' This is the SQLite form of the load above, with the same filter and the same ownership
    ''' rules. The caller owns the transaction and its connection.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String,
                                 ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) As DataSet Implements IItemDescription.LoadRecords

        Dim cmd As New SQLiteCommand
        Dim adp As New SQLiteDataAdapter(cmd)
        Dim ds As New DataSet

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' The statement has no NOLOCK hint because SQLite has no table lock hints. The
                ' filter is otherwise the same as the SQL Server query.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE " & _
                                "(Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND " & _
                                "Description_Type = @Description_Type)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
            End With

            adp.Fill(ds)
            cmd = Nothing
        Catch ex As SQLiteException
            ' SQLite errors have no number lookup, so the provider's own message text is shown.
            MessageBox.Show("Item Description - " & ex.Message, "Load Item Description")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Inserts one row on a connection that this method opens, with no transaction. Each call
    ''' commits on its own, and it never updates an existing row. The database type is read from
    ''' configuration on every call.
    ''' </summary>
    Public Sub Save(ByVal sItemDescription As structItemDescription) Implements IItemDescription.Save

        Dim strSQLDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        JobNumber = sItemDescription.JobNumber
        CRNumber = sItemDescription.CRNumber
        UserID = sItemDescription.UserID
        ItemNumber = sItemDescription.ItemNumber
        DescriptionType = sItemDescription.DescriptionType
        SequenceNumber = sItemDescription.SequenceNumber
        Description1 = sItemDescription.Description1
        Description2 = sItemDescription.Description2
        Description3 = sItemDescription.Description3
        Description4 = sItemDescription.Description4
        Description5 = sItemDescription.Description5
        Description5 = sItemDescription.Description5
        Description6 = sItemDescription.Description6
        Description7 = sItemDescription.Description7
        Description8 = sItemDescription.Description8
        Description9 = sItemDescription.Description9
        Description10 = sItemDescription.Description10
        Description11 = sItemDescription.Description11
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp

        ' The configured type string picks the provider. A value that matches no Case shows a
        ' prompt and writes nothing, and no exception reaches the caller.
        Select Case strSQLDatabaseType

            Case "MySQL"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strSQLDatabaseType, "")
                Dim Connection As MySqlConnection = New MySqlConnection(strConnectionString)
                Dim Command As MySqlCommand = New MySqlCommand
                Try
                    Connection.Open()

                    With Command
                        .Connection = Connection
                        ' The timeout is in seconds, so a slow insert is allowed two minutes
                        ' before the provider raises an error.
                        .CommandTimeout = 120
                        ' The column list and the ?name list must stay in the same order and
                        ' count. MySQL parameters are named with ? instead of @.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & _
                        "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, " & _
                        "Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp) " & _
                        "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Description_Type, ?Sequence_Number, " & _
                        "?Description_1, ?Description_2, ?Description_3, ?Description_4, ?Description_5, ?Complete_Indicator, " & _
                        "?Task_ID, ?Time_Stamp)"

                        ' Every name added here must match a placeholder in the text exactly,
                        ' including the ? prefix.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Item_Number", ItemNumber)
                        .Parameters.Add("?Description_Type", DescriptionType)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Description_2", Description2)
                        .Parameters.Add("?Description_3", Description3)
                        .Parameters.Add("?Description_4", Description4)
                        .Parameters.Add("?Description_5", Description5)
                        ' The flag is sent as the integer 1 or 0 rather than as a Boolean, so the
                        ' column receives a number from every provider.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is the local clock at the time of this insert, and it is not
                        ' UTC.
                        .Parameters.Add("?Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    Connection.Close()
                Catch sqle As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqle)
                    End If
                    ErrorDatabase.LogException(sqle)
                Catch ex As Exception
                    Throw ex
                Finally
                    Connection.Close()
                End Try

            ' This branch uses SQL Server. It writes all eleven description columns.
            Case "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strSQLDatabaseType, "")
                Dim Connection As SqlConnection = New SqlConnection(strConnectionString)
                Dim Command As SqlCommand = New SqlCommand
                Try
                    Connection.Open()

                    With Command
                        .Connection = Connection
                        .CommandTimeout = 120
                        ' The twenty columns and twenty @ placeholders must stay aligned in the
                        ' same order.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & _
                        "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, " & _
                        "Description_2, Description_3, Description_4, Description_5, Description_6, Description_7, Description_8, " & _
                        "Description_9, Description_10,Description_11, Complete_Indicator, Task_ID, Time_Stamp) " & _
                        "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, " & _
                        "@Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Description_6, " & _
                        "@Description_7, @Description_8, @Description_9, @Description_10, @Description_11, @Complete_Indicator, " & _
                        "@Task_ID, @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Description_Type", DescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
                        .Parameters.AddWithValue("@Description_6", Description6)
                        .Parameters.AddWithValue("@Description_7", Description7)
                        .Parameters.AddWithValue("@Description_8", Description8)
                        .Parameters.AddWithValue("@Description_9", Description9)
                        .Parameters.AddWithValue("@Description_10", Description10)
                        .Parameters.AddWithValue("@Description_11", Description11)
                        ' The flag is sent as the integer 1 or 0 in the same way as on the other
                        ' providers.
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The local time of the insert is stored here, the same as in the other
                        ' branches.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    Connection.Close()

                Catch sqle As SqlException
                    mstrErrorMessage = ""
                    ' The lookup key is the literal "SQLEXPRESS". In this branch it equals the
                    ' configured type.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqle.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Save Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Save Item Description")
                    End If
                    ' The LogNoPrompt entry is for Administrators only. The error database log is
                    ' always written.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqle)
                    End If
                    ErrorDatabase.LogException(sqle)
                Catch ex As Exception
                    Throw ex
                Finally
                    Connection.Dispose()
                End Try

            Case "SQLite"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strSQLDatabaseType, "")
                Dim Connection As SQLiteConnection = New SQLiteConnection(strConnectionString)
                Dim Command As SQLiteCommand = New SQLiteCommand
                Try
                    Connection.Open()

                    With Command
                        .Connection = Connection
                        ' CommandTimeout is set here in the same way as on the other providers.
                        .CommandTimeout = 120
                        ' This text is the same as the SQL Server statement. Both providers accept
                        ' @ placeholders.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & _
                        "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, " & _
                        "Description_2, Description_3, Description_4, Description_5, Description_6, Description_7, Description_8, " & _
                        "Description_9, Description_10,Description_11, Complete_Indicator, Task_ID, Time_Stamp) " & _
                        "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, " & _
                        "@Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Description_6, " & _
                        "@Description_7, @Description_8, @Description_9, @Description_10, @Description_11, @Complete_Indicator, " & _
                        "@Task_ID, @Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Description_Type", DescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
                        .Parameters.AddWithValue("@Description_6", Description6)
                        .Parameters.AddWithValue("@Description_7", Description7)
                        .Parameters.AddWithValue("@Description_8", Description8)
                        .Parameters.AddWithValue("@Description_9", Description9)
                        .Parameters.AddWithValue("@Description_10", Description10)
                        .Parameters.AddWithValue("@Description_11", Description11)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    Command = Nothing
                    Connection.Close()

                Catch ex As SQLiteException
                    ' The SQLite message text is shown as it is, with no number lookup.
                    MessageBox.Show("Item Description - " & ex.Message, "Save Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)


                Catch ex As Exception
                    Throw ex
                Finally
                    Connection.Close()
                End Try
            ' No provider matched the configured type. Nothing is written and the caller is not
            ' told.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's MySQL transaction. The caller opens, commits or rolls
    ''' back and closes it, and nothing here ends the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sItemDescription As structItemDescription) Implements IItemDescription.Save

        Dim Command As MySqlCommand = New MySqlCommand

        JobNumber = sItemDescription.JobNumber
        CRNumber = sItemDescription.CRNumber
        UserID = sItemDescription.UserID
        ItemNumber = sItemDescription.ItemNumber
        DescriptionType = sItemDescription.DescriptionType
        SequenceNumber = sItemDescription.SequenceNumber
        Description1 = sItemDescription.Description1
        Description2 = sItemDescription.Description2
        Description3 = sItemDescription.Description3
        Description4 = sItemDescription.Description4
        Description5 = sItemDescription.Description5
        Description6 = sItemDescription.Description6
        Description7 = sItemDescription.Description7
        Description8 = sItemDescription.Description8
        Description9 = sItemDescription.Description9
        Description10 = sItemDescription.Description10
        Description11 = sItemDescription.Description11
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp

        Try
            With Command
                .Connection = tr.Connection
                .Transaction = tr
                ' The MySQL statement lists Description_1 to Description_5. Keep the column list
                ' and the placeholder list in the same order and count.
                .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & _
                "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, " & _
                "Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp) " & _
                "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Description_Type, ?Sequence_Number, " & _
                "?Description_1, ?Description_2, ?Description_3, ?Description_4, ?Description_5, ?Complete_Indicator, " & _
                "?Task_ID, ?Time_Stamp)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Item_Number", ItemNumber)
                .Parameters.Add("?Description_Type", DescriptionType)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Description_1", Description1)
                .Parameters.Add("?Description_2", Description2)
                .Parameters.Add("?Description_3", Description3)
                .Parameters.Add("?Description_4", Description4)
                .Parameters.Add("?Description_5", Description5)
                ' CompleteIndicator is stored as 1 or 0.
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp takes the local time of this insert.
                .Parameters.Add("?Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            ' A handled error is rethrown below, so the caller can roll its transaction
            ' back.
            Command = Nothing
        Catch sqle As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqle)
            End If
            ErrorDatabase.LogException(sqle)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's SQL Server transaction. The caller owns the commit, the
    ''' rollback and the connection.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlTransaction, ByVal sItemDescription As structItemDescription) Implements IItemDescription.Save

        Dim Command As SqlCommand = New SqlCommand

        JobNumber = sItemDescription.JobNumber
        CRNumber = sItemDescription.CRNumber
        UserID = sItemDescription.UserID
        ItemNumber = sItemDescription.ItemNumber
        DescriptionType = sItemDescription.DescriptionType
        SequenceNumber = sItemDescription.SequenceNumber
        Description1 = sItemDescription.Description1
        Description2 = sItemDescription.Description2
        Description3 = sItemDescription.Description3
        Description4 = sItemDescription.Description4
        Description5 = sItemDescription.Description5
        Description6 = sItemDescription.Description6
        Description7 = sItemDescription.Description7
        Description8 = sItemDescription.Description8
        Description9 = sItemDescription.Description9
        Description10 = sItemDescription.Description10
        Description11 = sItemDescription.Description11
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp

        Try
            With Command
                ' The command must use both the transaction's connection and the transaction
                ' itself. SQL Server rejects a command on a connection that has a pending
                ' transaction unless that transaction is set on the command.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & _
                "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, " & _
                "Description_2, Description_3, Description_4, Description_5, Description_6, Description_7, Description_8, " & _
                "Description_9, Description_10,Description_11, Complete_Indicator, Task_ID, Time_Stamp) " & _
                "VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, " & _
                "@Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Description_6, " & _
                "@Description_7, @Description_8, @Description_9, @Description_10, @Description_11, @Complete_Indicator, " & _
                "@Task_ID, @Time_Stamp)"

                ' Each name must match an @ placeholder in the text. A value of Nothing leaves the
                ' parameter without a value, and SQL Server then reports it as not supplied.
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Item_Number", ItemNumber)
                .Parameters.AddWithValue("@Description_Type", DescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Description_1", Description1)
                .Parameters.AddWithValue("@Description_2", Description2)
                .Parameters.AddWithValue("@Description_3", Description3)
                .Parameters.AddWithValue("@Description_4", Description4)
                .Parameters.AddWithValue("@Description_5", Description5)
                .Parameters.AddWithValue("@Description_6", Description6)
                .Parameters.AddWithValue("@Description_7", Description7)
                .Parameters.AddWithValue("@Description_8", Description8)
                .Parameters.AddWithValue("@Description_9", Description9)
                .Parameters.AddWithValue("@Description_10", Description10)
                .Parameters.AddWithValue("@Description_11", Description11)
                ' The flag is sent as the integer 1 or 0.
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The local time at insert is stored.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            Command = Nothing
        Catch sqle As SqlException
            ' Every caller shows the error and rolls back, so no message box here.
            ' The extra log entry is written only for Administrators.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqle)
            End If
            ErrorDatabase.LogException(sqle)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
