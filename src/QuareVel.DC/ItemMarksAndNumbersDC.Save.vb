Imports System.Data.SqlClient
Imports TradEConnectDC
Imports QuareVel.[Shared].Interfaces
Imports QuareVel.[Shared].Structures
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements IItemMarksAndNumbers


#Region "Save"

    ''' <summary>
    ''' Inserts one row on a connection opened for this call, using the engine named by the
    ''' configuration. The struct's fields are copied onto this instance first, so the instance
    ''' keeps the last values passed to Save.
    ''' </summary>
    Public Sub Save(sItemMarksAndNumbers As structItemMarksAndNumbers) Implements IItemMarksAndNumbers.Save

        Dim strDatabaseUsed As String
        strDatabaseUsed = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Me.JobNumber = sItemMarksAndNumbers.JobNumber
        Me.CRNumber = sItemMarksAndNumbers.CRNumber
        Me.UserID = sItemMarksAndNumbers.UserID
        Me.ItemNumber = sItemMarksAndNumbers.ItemNumber
        Me.SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        Me.MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        Me.CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        Me.TaskID = sItemMarksAndNumbers.TaskID
        Me.TimeStamp = sItemMarksAndNumbers.TimeStamp

        ' The match is an exact string comparison. Any other value, including a different letter
        ' case, falls to Case Else and writes nothing.
        Select Case strDatabaseUsed

            Case "MySQL"

                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseUsed, "")
                Dim myConnection As New MySqlClient.MySqlConnection(strConnString)
                Dim myCommand As New MySqlClient.MySqlCommand

                Try

                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' Allows up to 120 seconds for the insert before the provider gives up.
                        .CommandTimeout = 120
                        ' MySQL parameters are named with a "?" prefix. The SQL Server and SQLite
                        ' statements use "@". Each name added below must match its placeholder in
                        ' this text exactly.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_MARKS_AND_NUMBERS ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, Marks_And_Numbers, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Sequence_Number, ?Marks_And_Numbers, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)
                        .Parameters.Add("?Item_Number", Me.ItemNumber)
                        .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                        .Parameters.Add("?Marks_And_Numbers", Me.MarksAndNumbers)

                        ' The flag is written as 1 or 0, so every engine receives the same integer
                        ' value. SQLite, for example, has no separate boolean type.
                        If Me.CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If

                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' Time_Stamp is always the local clock at the moment of the insert, in
                        ' every overload. The value copied into Me.TimeStamp is not the one
                        ' written.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    myCommand = Nothing

                    myConnection.Close()

                Catch oExpection As MySqlException

                    ' The exception event log is written only when the Windows user is in the
                    ' local Administrators role. ErrorDatabase.LogException on the next line runs
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(oExpection)
                    End If
                    ErrorDatabase.LogException(oExpection)

                Catch oException As Exception

                    Throw oException

                Finally

                    myConnection.Close()

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseUsed, "")
                Dim myConnection As New SqlClient.SqlConnection(strConnString)
                Dim myCommand As New SqlClient.SqlCommand

                Try

                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_MARKS_AND_NUMBERS ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, Marks_And_Numbers, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @Marks_And_Numbers, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Item_Number", Me.ItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Marks_And_Numbers", Me.MarksAndNumbers)

                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    myCommand = Nothing

                    myConnection.Close()

                Catch oExpection As SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The error number is looked up as text under the SQLEXPRESS key. For example,
                    ' number 2627 is looked up as "2627". When the lookup gives only blank text,
                    ' the generic message below is shown instead.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", oExpection.Number.ToString())

                    ' Whitespace counts as empty here, so a message made only of spaces also falls
                    ' back to the generic text.
                    If (Len(mstrErrorMessage.Trim()) = 0) Then
                        System.Windows.Forms.MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Save Item Marks And Numbers")
                    Else
                        System.Windows.Forms.MessageBox.Show("Item Marks And Numbers - " + mstrErrorMessage, "Item Marks And Numbers")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(oExpection)
                    End If
                    ErrorDatabase.LogException(oExpection)

                Catch oException As Exception

                    Throw oException

                Finally

                    myConnection.Close()

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseUsed, "")
                Dim myConnection As New SQLiteConnection(strConnString)
                Dim myCommand As New SQLiteCommand

                Try

                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_MARKS_AND_NUMBERS ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, Marks_And_Numbers, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @Marks_And_Numbers, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Item_Number", Me.ItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Marks_And_Numbers", Me.MarksAndNumbers)

                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    myCommand = Nothing

                    myConnection.Close()

                Catch oSQLiteExpection As SQLiteException

                    ' SQLite has no lookup table, so the provider's own message text is shown to
                    ' the user as it is.
                    System.Windows.Forms.MessageBox.Show("Item Marks And Numbers - " + oSQLiteExpection.Message, "Item Marks And Numbers")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(oSQLiteExpection)
                    End If
                    ErrorDatabase.LogException(oSQLiteExpection)

                Catch oException As Exception

                    Throw oException

                Finally

                    myConnection.Close()

                End Try

            ' With no recognised engine no row is written and nothing is thrown, so the caller
            ' cannot tell this apart from a successful save.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Adds the row inside the caller's MySQL transaction. The command uses the transaction's own
    ''' connection, and this method never opens, closes, commits or rolls it back, so the caller
    ''' owns all of that. No CommandTimeout is set here, so the provider default applies.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(tr As MySqlTransaction, sItemMarksAndNumbers As structItemMarksAndNumbers) Implements IItemMarksAndNumbers.Save

        Dim oCommand As New MySqlClient.MySqlCommand

        Me.JobNumber = sItemMarksAndNumbers.JobNumber
        Me.CRNumber = sItemMarksAndNumbers.CRNumber
        Me.UserID = sItemMarksAndNumbers.UserID
        Me.ItemNumber = sItemMarksAndNumbers.ItemNumber
        Me.SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        Me.MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        Me.CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        Me.TaskID = sItemMarksAndNumbers.TaskID
        Me.TimeStamp = sItemMarksAndNumbers.TimeStamp

        Try

            With oCommand
                ' The command must be bound both to tr's connection and to tr itself. A command on
                ' a connection with an open transaction but no transaction set is rejected by the
                ' provider.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_MARKS_AND_NUMBERS ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, Marks_And_Numbers, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Sequence_Number, ?Marks_And_Numbers, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Item_Number", Me.ItemNumber)
                .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                .Parameters.Add("?Marks_And_Numbers", Me.MarksAndNumbers)

                If Me.CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If

                .Parameters.Add("?Task_ID", Me.TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)

                .ExecuteNonQuery()

            End With

            oCommand = Nothing

        Catch ex As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Adds the row inside the caller's SQL Server transaction. Connection and transaction come
    ''' from tr and stay open and uncommitted afterwards; committing or rolling back is the caller's
    ''' job.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(tr As SqlTransaction, sItemMarksAndNumbers As structItemMarksAndNumbers) Implements IItemMarksAndNumbers.Save

        Dim oCommand As New SqlClient.SqlCommand

        Me.JobNumber = sItemMarksAndNumbers.JobNumber
        Me.CRNumber = sItemMarksAndNumbers.CRNumber
        Me.UserID = sItemMarksAndNumbers.UserID
        Me.ItemNumber = sItemMarksAndNumbers.ItemNumber
        Me.SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        Me.MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        Me.CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        Me.TaskID = sItemMarksAndNumbers.TaskID
        Me.TimeStamp = sItemMarksAndNumbers.TimeStamp

        Try

            With oCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_MARKS_AND_NUMBERS ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, Marks_And_Numbers, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @Marks_And_Numbers, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Item_Number", Me.ItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Marks_And_Numbers", Me.MarksAndNumbers)

                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .ExecuteNonQuery()

            End With

            oCommand = Nothing

        Catch oSqlException As SqlException

            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(oSqlException)
            End If
            ErrorDatabase.LogException(oSqlException)
            Throw

        Catch ex As Exception

            Throw ex

        End Try

    End Sub


    ''' <summary>
    ''' Adds the row inside the caller's SQLite transaction. Connection lifetime and commit or
    ''' rollback stay with the caller.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(tr As SQLiteTransaction, sItemMarksAndNumbers As structItemMarksAndNumbers) Implements IItemMarksAndNumbers.Save

        Dim oCommand As New SQLiteCommand

        Me.JobNumber = sItemMarksAndNumbers.JobNumber
        Me.CRNumber = sItemMarksAndNumbers.CRNumber
        Me.UserID = sItemMarksAndNumbers.UserID
        Me.ItemNumber = sItemMarksAndNumbers.ItemNumber
        Me.SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        Me.MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        Me.CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        Me.TaskID = sItemMarksAndNumbers.TaskID
        Me.TimeStamp = sItemMarksAndNumbers.TimeStamp

        Try

            With oCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_MARKS_AND_NUMBERS ( Job_Number, CR_Number, User_ID, Item_Number, Sequence_Number, Marks_And_Numbers, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, @User_ID, @Item_Number, @Sequence_Number, @Marks_And_Numbers, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Item_Number", Me.ItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Marks_And_Numbers", Me.MarksAndNumbers)

                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .ExecuteNonQuery()

            End With

            oCommand = Nothing

        Catch oSQLiteException As SQLiteException

            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(oSQLiteException)
            End If
            ErrorDatabase.LogException(oSQLiteException)
            Throw

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region


End Class
