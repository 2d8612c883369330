Option Strict Off

Imports System.Windows.Forms

Imports CalnoRix.Utilities

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports TradEConnectDC
Imports TradEConnectShared

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class ItemDescriptionDC
    Inherits MarshalByRefObject 'to avoid Lifetime expiration
    Implements IItemDescription

#Region "DB"
    ''' <summary>
    ''' Updates one item description row on a connection opened for this call only, so the single
    ''' UPDATE stands on its own with no surrounding transaction. The row is picked by the key
    ''' arguments, not by the struct; nothing is written back to those ByRef arguments.
    ''' </summary>
    Public Sub Update(ByVal sItemDescription As structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements IItemDescription.Update
        ' The engine name is read on every call and must be exactly "MySQL", "SQLEXPRESS" or
        ' "SQLite". Any other value goes to Case Else, and nothing is written.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' The struct's key fields are only copied into the properties. The row that changes is the
        ' one the arguments name, so the two sets of keys can differ without any error.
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
        Select Case strDBType
            Case "MySQL"
                Dim connMySqlLocal As MySqlConnection
                Dim sConnString As String
                Dim cmdMySQL As MySqlCommand
                sConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                connMySqlLocal = New MySqlConnection(sConnString)
                cmdMySQL = New MySqlCommand
                Try
                    connMySqlLocal.Open()
                    With cmdMySQL
                        .Connection = connMySqlLocal
                        ' Allows 120 seconds. The transaction overloads set no timeout and keep
                        ' the library default.
                        .CommandTimeout = 120
                        ' This statement sets only Description_1 to Description_5. Description6 to
                        ' Description11 are copied to the properties, but on MySQL those columns
                        ' keep their stored values.
                        .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION" _
                        & " SET Description_1 = ?Description_1, Description_2 = ?Description_2, Description_3 = ?Description_3, Description_4 = ?Description_4, Description_5 = ?Description_5," _
                        & " Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp" _
                        & " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND" _
                        & " Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                        ' MySQL binds by the ?name markers, so each name here has to match the
                        ' command text exactly. A name changed on only one side leaves that marker
                        ' unbound.
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Description_2", Description2)
                        .Parameters.Add("?Description_3", Description3)
                        .Parameters.Add("?Description_4", Description4)
                        .Parameters.Add("?Description_5", Description5)
                        ' True is stored as 1 and False as 0, the same on every engine and in
                        ' every overload.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp always gets this machine's local clock at the moment of the
                        ' update. The TimeStamp taken from the struct is never written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' Every key column must match. For example, Item_Number 3 with
                        ' Sequence_Number 2 changes only that one line, and a different
                        ' Description_Type on the same item is left alone.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The affected-row count is discarded, so an update that matches no row
                        ' returns without any sign.
                        .ExecuteNonQuery()
                    End With
                    cmdMySQL = Nothing
                    connMySqlLocal.Close()
                Catch engExcept As MySqlException
                    ' The prompt-free log entry is written only when the Windows user is in the
                    ' Administrators role. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(engExcept)
                    ErrorDatabase.LogException(engExcept)
                Catch excError As Exception
                    Throw excError
                Finally
                    connMySqlLocal.Close()
                End Try

            ' SQL Server writes all eleven description columns, unlike the MySQL branch.
            Case "SQLEXPRESS"
                Dim connSqlLocal As SqlConnection
                Dim sConnString As String
                Dim CMDQUERY As SqlCommand
                sConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                connSqlLocal = New SqlConnection(sConnString)
                CMDQUERY = New SqlCommand
                Try
                    connSqlLocal.Open()
                    With CMDQUERY
                        .Connection = connSqlLocal
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION" _
                            & " SET Description_1 = @Description_1, Description_2 = @Description_2, Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, Description_6 = @Description_6, Description_7 = @Description_7, Description_8 = @Description_8, Description_9 = @Description_9, Description_10 = @Description_10, Description_11 = @Description_11," _
                            & " Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp" _
                            & " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND" _
                            & " Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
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
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    CMDQUERY = Nothing
                    connSqlLocal.Close()
                Catch engExcept As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by the SQL Server error number, for example "2627"
                    ' for Number 2627.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", (engExcept.Number.ToString))
                    ' A blank lookup result falls back to the general message, so the user always
                    ' sees a dialog.
                    If (Len(mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
                    End If

                    ' After the dialog and the logging the method returns normally, so the caller
                    ' gets no exception for a database error.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(engExcept)
                    ErrorDatabase.LogException(engExcept)
                Catch excError As Exception
                    Throw excError
                Finally
                    connSqlLocal.Close()
                End Try

            ' SQLite runs the same eleven-column statement and @ names as SQL Server.
            Case "SQLite"
                Dim connSqlLocal As SQLiteConnection
                Dim sConnString As String
                Dim CMDQUERY As SQLiteCommand
                sConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                connSqlLocal = New SQLiteConnection(sConnString)
                CMDQUERY = New SQLiteCommand
                Try
                    connSqlLocal.Open()
                    With CMDQUERY
                        .Connection = connSqlLocal
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION" _
                            & " SET Description_1 = @Description_1, Description_2 = @Description_2, Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, Description_6 = @Description_6, Description_7 = @Description_7, Description_8 = @Description_8, Description_9 = @Description_9, Description_10 = @Description_10, Description_11 = @Description_11," _
                            & " Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp" _
                            & " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND" _
                            & " Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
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
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    CMDQUERY = Nothing
                    connSqlLocal.Close()
                Catch engExcept As SQLiteException
                    ' SQLite errors have no message lookup, so the engine's own text is shown.
                    MessageBox.Show("Item Description - " & engExcept.Message, "Update Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(engExcept)
                    ErrorDatabase.LogException(engExcept)
                Catch excError As Exception
                    Throw excError
                Finally
                    connSqlLocal.Close()
                End Try

            ' Nothing is written and no exception is raised, so the caller goes on as if the save
            ' had worked.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Runs inside a MySQL transaction the caller owns. The method opens, closes and commits
    ''' nothing, so commit or rollback stays with the caller. tr must still be active, because its
    ''' Connection is used directly.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sItemDescription As structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements IItemDescription.Update
        Dim cmdMySQL As MySqlCommand = New MySqlCommand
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
            With cmdMySQL
                .Connection = tr.Connection
                .Transaction = tr

                ' As on MySQL above, only Description_1 to Description_5 are set; the other
                ' description columns keep their stored values.
                .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION" _
                & " SET Description_1 = ?Description_1, Description_2 = ?Description_2, Description_3 = ?Description_3, Description_4 = ?Description_4, Description_5 = ?Description_5," _
                & " Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp" _
                & " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND" _
                & " Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Description_1", Description1)
                .Parameters.Add("?Description_2", Description2)
                .Parameters.Add("?Description_3", Description3)
                .Parameters.Add("?Description_4", Description4)
                .Parameters.Add("?Description_5", Description5)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The current local time is written, not the struct's TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The key comes from the arguments, as in the overload without a transaction. A
                ' match of zero rows raises nothing.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()
            End With
            cmdMySQL = Nothing
        Catch engExcept As MySqlException
            ' A handled error is rethrown, so the caller can roll its transaction back.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(engExcept)
            ErrorDatabase.LogException(engExcept)
            Throw
        Catch excError As Exception
            Throw excError
        End Try
    End Sub
    ''' <summary>
    ''' Runs inside a SQL Server transaction the caller owns. No connection is opened or closed and
    ''' nothing is committed. tr must still be active, because its Connection is used directly.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sItemDescription As structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements IItemDescription.Update
        Dim cmdSql As SqlCommand = New SqlCommand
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
            With cmdSql
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set, so the library default applies inside the caller's
                ' transaction.
                .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION" _
                    & " SET Description_1 = @Description_1, Description_2 = @Description_2, Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, Description_6 = @Description_6, Description_7 = @Description_7, Description_8 = @Description_8, Description_9 = @Description_9, Description_10 = @Description_10, Description_11 = @Description_11," _
                    & " Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp" _
                    & " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND" _
                    & " Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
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
                ' The current local time is written, not the struct's TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdSql = Nothing
        Catch engExcept As SqlException
            mstrErrorMessage = ""
            ' The lookup works as in the stand-alone SQL Server branch: it goes by error number,
            ' and a blank result gives the general message.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", (engExcept.Number.ToString))
            If (Len(mstrErrorMessage.Trim) = 0) Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
            End If

            ' The error is then rethrown, so the caller can roll back instead of committing.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(engExcept)
            ErrorDatabase.LogException(engExcept)
            Throw
        Catch excError As Exception
            Throw excError
        End Try
    End Sub
    ''' <summary>
    ''' Runs inside a SQLite transaction the caller owns. The connection's lifetime and the commit
    ''' or rollback stay with the caller. tr must still be active, because its Connection is used
    ''' directly.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sItemDescription As structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements IItemDescription.Update
        Dim cmdSql As SQLiteCommand = New SQLiteCommand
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
            With cmdSql
                .Connection = tr.Connection
                .Transaction = tr
                ' Writes all eleven description columns, the same statement as the stand-alone
                ' SQLite branch.
                .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION" _
                    & " SET Description_1 = @Description_1, Description_2 = @Description_2, Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, Description_6 = @Description_6, Description_7 = @Description_7, Description_8 = @Description_8, Description_9 = @Description_9, Description_10 = @Description_10, Description_11 = @Description_11," _
                    & " Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp" _
                    & " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND" _
                    & " Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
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
                ' The current local time is written, not the struct's TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdSql = Nothing
        Catch engExcept As SQLiteException
            ' The engine's own message is shown, because SQLite has no message lookup.
            MessageBox.Show("Item Description - " & engExcept.Message, "Update Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(engExcept)
            ' The error is then rethrown, so the caller can roll its transaction back.
            ErrorDatabase.LogException(engExcept)
            Throw
        Catch excError As Exception
            Throw excError
        End Try
    End Sub
#End Region
End Class
