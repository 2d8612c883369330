Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IItemMarksAndNumbers

#Region " Private Member Variables "

#End Region

#Region " UDF's "

#Region " Update - 3 variations (uses passed connections) "

    ''' <summary>
    ''' Updates one marks-and-numbers line inside the caller's MySQL transaction. The row is matched
    ''' by the separate key arguments, not by the key fields in sItemMarksAndNumbers. Commit,
    ''' rollback and closing the connection are left to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                ByVal sItemMarksAndNumbers As [Shared].Structures.structItemMarksAndNumbers, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intItemNumber As Integer, _
                                ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Update

        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand

        ' These copy the structure into the class's own properties. Only MarksAndNumbers,
        ' CompleteIndicator and TaskID reach the statement below.
        JobNumber = sItemMarksAndNumbers.JobNumber
        CRNumber = sItemMarksAndNumbers.CRNumber
        UserID = sItemMarksAndNumbers.UserID
        ItemNumber = sItemMarksAndNumbers.ItemNumber
        SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        TaskID = sItemMarksAndNumbers.TaskID
        TimeStamp = sItemMarksAndNumbers.TimeStamp

        Try

            With cmd
                'Set the Command and Connection
                .Connection = tr.Connection
                ' The command must carry the caller's transaction so the change commits or rolls
                ' back with the rest of the caller's work.
                .Transaction = tr

                'Update the record
                .CommandText = "UPDATE TTEC_TED_ITEM_MARKS_AND_NUMBERS SET Marks_And_Numbers = ?Marks_And_Numbers, " & _
                                "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, " & _
                                "Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                                "User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number)"

                .Parameters.Add("?Marks_And_Numbers", MarksAndNumbers)
                ' The column stores the flag as a number: True becomes 1 and False becomes 0.
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp is always the time of this call, never the TimeStamp passed in the
                ' structure.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                'Execute the query
                .ExecuteNonQuery()

            End With
            cmd = Nothing

        Catch sqlExcep As MySql.Data.MySqlClient.MySqlException

            ' The local exception log is written only for users in the Administrators role. The
            ' error database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
            Throw

        Catch excep As Exception
            Throw excep

        End Try

    End Sub

    ''' <summary>
    ''' Same update as the MySQL version, for SQL Server, using @ parameter names.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlClient.SqlTransaction, _
                                ByVal sItemMarksAndNumbers As [Shared].Structures.structItemMarksAndNumbers, _
                                ByRef strJobNumber As String, _
                                ByRef strCRNumber As String, _
                                ByRef strUserID As String, _
                                ByRef intItemNumber As Integer, _
                                ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Update

        Dim cmd As New SqlClient.SqlCommand

        JobNumber = sItemMarksAndNumbers.JobNumber
        CRNumber = sItemMarksAndNumbers.CRNumber
        UserID = sItemMarksAndNumbers.UserID
        ItemNumber = sItemMarksAndNumbers.ItemNumber
        SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        TaskID = sItemMarksAndNumbers.TaskID
        TimeStamp = sItemMarksAndNumbers.TimeStamp

        Try

            With cmd
                'Set the Command and Connection
                .Connection = tr.Connection
                ' SQL Server refuses a command on a connection with a pending transaction unless
                ' the command is enlisted in that transaction.
                .Transaction = tr

                'Update the record
                .CommandText = "UPDATE TTEC_TED_ITEM_MARKS_AND_NUMBERS SET Marks_And_Numbers = @Marks_And_Numbers, " & _
                                "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

                ' AddWithValue infers each parameter type from the value, so the Integer keys go
                ' as int and the strings as nvarchar.
                .Parameters.AddWithValue("@Marks_And_Numbers", MarksAndNumbers)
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

                'Execute the query
                .ExecuteNonQuery()

            End With
            cmd = Nothing

        Catch sqlExcep As SqlClient.SqlException
            ' The exception is shown and logged here, then rethrown so the caller can roll back
            ' its transaction.
            mstrErrorMessage = ""
            ''Catches sql exceptions thrown by forieng key integrity and sends the user friendly message to the message box 
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcep.Number.ToString)
            ' GetXMLMessage is keyed by the SQL Server error number. A blank result means no
            ' friendly text exists for that number, so a general message is shown instead.
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Update Item Marks And Numbers")
            Else
                MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Update Item Marks And Numbers")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
            Throw

        Catch excep As Exception
            Throw excep

        End Try

    End Sub

    ''' <summary>
    ''' SQLite version of the same update. No message lookup is made for SQLite, so the user sees
    ''' the raw exception text.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLite.SQLiteTransaction, _
                            ByVal sItemMarksAndNumbers As [Shared].Structures.structItemMarksAndNumbers, _
                            ByRef strJobNumber As String, _
                            ByRef strCRNumber As String, _
                            ByRef strUserID As String, _
                            ByRef intItemNumber As Integer, _
                            ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Update

        Dim cmd As New SQLite.SQLiteCommand

        JobNumber = sItemMarksAndNumbers.JobNumber
        CRNumber = sItemMarksAndNumbers.CRNumber
        UserID = sItemMarksAndNumbers.UserID
        ItemNumber = sItemMarksAndNumbers.ItemNumber
        SequenceNumber = sItemMarksAndNumbers.SequenceNumber
        MarksAndNumbers = sItemMarksAndNumbers.MarksAndNumbers
        CompleteIndicator = sItemMarksAndNumbers.CompleteIndicator
        TaskID = sItemMarksAndNumbers.TaskID
        TimeStamp = sItemMarksAndNumbers.TimeStamp

        Try

            With cmd
                'Set the Command and Connection
                .Connection = tr.Connection
                .Transaction = tr

                'Update the record
                .CommandText = "UPDATE TTEC_TED_ITEM_MARKS_AND_NUMBERS SET Marks_And_Numbers = @Marks_And_Numbers, " & _
                                "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Marks_And_Numbers", MarksAndNumbers)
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

                'Execute the query
                .ExecuteNonQuery()

            End With
            cmd = Nothing

        Catch sqlExcep As SQLite.SQLiteException

            ' This exception is shown and logged here, then rethrown so the caller can roll back
            ' its transaction.
            MessageBox.Show("Item Marks And Numbers - " & sqlExcep.Message, "Update Item Marks And Numbers")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
            Throw

        Catch excep As Exception
            Throw excep

        End Try

    End Sub

#End Region

#Region " UpdateRecords - 3 variations (connection managed internally; we don't manage the passed connection) "

    ''' <summary>
    ''' Saves the added and modified rows of the first table in the DataSet, using its own
    ''' connection and transaction for the database type set in the registry. Returns True only when
    ''' at least one row was written and no row errors remain. Deleted rows are never sent.
    ''' </summary>
    Public Overloads Function UpdateRecords(ByVal dsItemMarksAndNumbers As DataSet, _
                                    ByRef strJobNumber As String, _
                                    ByRef strCRNumber As String, _
                                    ByRef strUserID As String, _
                                    ByRef intItemNumber As Integer, _
                                    ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IItemMarksAndNumbers.UpdateRecords

        Dim intReturn As Integer = 0
        ' The value must be exactly "MySQL", "SQLEXPRESS" or "SQLite". Any other value shows a
        ' configuration prompt and returns False without touching strErrorMessage.
        Dim strDatabase As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase

            Case "MySQL"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim mycmd As New MySql.Data.MySqlClient.MySqlCommand()
                Dim myConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mytr As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim myDataAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim myCmdBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder

                ' Cleared first, so a False return with a blank message means nothing was written
                ' but no error occurred. GetChanges below returns a copy holding only changed
                ' rows, or Nothing when there are none. Only that copy is saved, so the caller's
                ' DataSet keeps its pending row states after a successful save.
                strErrorMessage = ""

                'Get the set of changes to process
                dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

                'If a set of changes exist then process them
                If Not dsItemMarksAndNumbers Is Nothing Then

                    Try
                        myConn.Open()

                        With mycmd
                            'Set the Command and Connection
                            .Connection = myConn
                            ' Timeout in seconds for this command.
                            .CommandTimeout = 120

                            'Select the record
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                                            "User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                            ' These keys only narrow the query the command builder reads the
                            ' schema from. The generated INSERT and UPDATE use each row's own
                            ' values, so changed rows for other items in the table are written
                            ' too. SELECT * must return the table's key columns, or the builder
                            ' cannot generate the UPDATE command.
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                            .Parameters.Add("?Item_Number", intItemNumber)

                        End With

                        'Create a new data adapter using the select command object
                        myDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(mycmd)

                        'Create the command builder object to handle the update
                        myCmdBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(myDataAdapter)

                        'Begin the transaction
                        mytr = myConn.BeginTransaction()
                        ' Set after BeginTransaction and before Update, so the select command and
                        ' the commands the builder derives from it run inside this transaction.
                        mycmd.Transaction = mytr

                        'Update the changes - returns as a count of the number of updates
                        intReturn += myDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        'Update the returned value
                        If dsItemMarksAndNumbers.HasErrors() Then
                            ' A single row error undoes every row in the batch and forces a False
                            ' return. HasErrors checks every table in the changed copy, not only
                            ' the first.
                            mytr.Rollback()
                            intReturn = 0
                        Else
                            'Commit the changes
                            mytr.Commit()
                        End If

                    Catch sqlExcep As MySql.Data.MySqlClient.MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
                        intReturn = 0
                        If mytr IsNot Nothing Then mytr.Rollback()
                        strErrorMessage = sqlExcep.Message

                    Catch excep As Exception
                        intReturn = 0
                        If mytr IsNot Nothing Then mytr.Rollback()
                        strErrorMessage = excep.Message

                    Finally
                        ' The connection opened here is always closed, whether the save committed,
                        ' rolled back or threw.
                        myConn.Close()

                    End Try

                Else
                    ' A DataSet holding only deleted rows does not reach this line. It passes the
                    ' check above, writes nothing, commits, and returns False with a blank
                    ' message.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            ' SQL Server branch. It follows the same flow as MySQL, adding the friendly error
            ' lookup.
            Case "SQLEXPRESS"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim mycmd As New SqlClient.SqlCommand()
                Dim myConn As New SqlClient.SqlConnection(strConn)
                Dim mytr As SqlClient.SqlTransaction = Nothing
                Dim myDataAdapter As SqlClient.SqlDataAdapter
                Dim myCmdBuilder As SqlClient.SqlCommandBuilder

                strErrorMessage = ""

                'Get the set of changes to process
                dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

                'If a set of changes exist then process them
                If Not dsItemMarksAndNumbers Is Nothing Then

                    Try
                        myConn.Open()

                        With mycmd
                            'Set the Command and Connection
                            .Connection = myConn
                            .CommandTimeout = 120

                            'Select the record
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID AND Item_Number = @Item_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        'Create a new data adapter using the select command object
                        myDataAdapter = New SqlClient.SqlDataAdapter(mycmd)

                        'Create the command builder object to handle the update
                        myCmdBuilder = New SqlClient.SqlCommandBuilder(myDataAdapter)

                        'Begin the transaction
                        mytr = myConn.BeginTransaction()
                        ' Required here: SQL Server rejects commands on this connection that are
                        ' not enlisted in its open transaction.
                        mycmd.Transaction = mytr

                        'Update the changes - returns as a count of the number of updates
                        intReturn += myDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        'Update the returned value
                        If dsItemMarksAndNumbers.HasErrors() Then
                            mytr.Rollback()
                            intReturn = 0
                        Else
                            'Commit the changes
                            mytr.Commit()
                        End If

                    Catch sqlExcep As SqlClient.SqlException
                        ' The user sees the friendly text, while strErrorMessage below still
                        ' receives the raw server message.
                        mstrErrorMessage = ""
                        ''Catches sql exceptions thrown by forieng key integrity and sends the user friendly message to the message box 
                        mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcep.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Update Item Marks And Numbers")
                        Else
                            MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Update Item Marks And Numbers")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
                        intReturn = 0
                        If mytr IsNot Nothing Then mytr.Rollback()
                        ' The caller gets the raw server text even when a friendly message was
                        ' shown.
                        strErrorMessage = sqlExcep.Message

                    Catch excep As Exception
                        intReturn = 0
                        If mytr IsNot Nothing Then mytr.Rollback()
                        strErrorMessage = excep.Message

                    Finally
                        myConn.Close()

                    End Try

                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            ' SQLite branch. It follows the same flow, and the user sees the raw exception text on
            ' failure.
            Case "SQLite"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim mycmd As New SQLite.SQLiteCommand()
                Dim myConn As New SQLite.SQLiteConnection(strConn)
                Dim mytr As SQLite.SQLiteTransaction = Nothing
                Dim myDataAdapter As SQLite.SQLiteDataAdapter
                Dim myCmdBuilder As SQLite.SQLiteCommandBuilder

                strErrorMessage = ""

                'Get the set of changes to process
                dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

                'If a set of changes exist then process them
                If Not dsItemMarksAndNumbers Is Nothing Then

                    Try
                        myConn.Open()

                        With mycmd
                            'Set the Command and Connection
                            .Connection = myConn
                            .CommandTimeout = 120

                            'Select the record
                            .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID AND Item_Number = @Item_Number)"

                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        End With

                        'Create a new data adapter using the select command object
                        myDataAdapter = New SQLite.SQLiteDataAdapter(mycmd)

                        'Create the command builder object to handle the update
                        myCmdBuilder = New SQLite.SQLiteCommandBuilder(myDataAdapter)

                        'Begin the transaction
                        mytr = myConn.BeginTransaction()
                        ' Set before Update so the adapter's commands join this transaction.
                        mycmd.Transaction = mytr

                        'Update the changes - returns as a count of the number of updates
                        intReturn += myDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        'Update the returned value
                        If dsItemMarksAndNumbers.HasErrors() Then
                            mytr.Rollback()
                            intReturn = 0
                        Else
                            'Commit the changes
                            mytr.Commit()
                        End If

                    Catch sqlExcep As SQLite.SQLiteException
                        ' No friendly lookup is made for SQLite errors.
                        MessageBox.Show("Item Marks And Numbers - " & sqlExcep.Message, "Update Item Marks And Numbers")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
                        intReturn = 0
                        If mytr IsNot Nothing Then mytr.Rollback()
                        strErrorMessage = sqlExcep.Message

                    Catch excep As Exception
                        intReturn = 0
                        If mytr IsNot Nothing Then mytr.Rollback()
                        strErrorMessage = excep.Message

                    Finally
                        myConn.Close()

                    End Try

                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Zero rows written counts as failure, even when no error occurred.
        Return intReturn > 0

    End Function

    ''' <summary>
    ''' Saves through the caller's MySQL transaction, and the connection is neither opened nor
    ''' closed here. On True nothing has been committed, so the caller must commit. On False after a
    ''' row error or exception, the caller's transaction has already been rolled back and must not
    ''' be committed. On False from an empty change set, the transaction is untouched.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                            ByVal dsItemMarksAndNumbers As DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef intItemNumber As Integer, _
                                            ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.UpdateRecords

        Dim myCmdBuilder As MySql.Data.MySqlClient.MySqlCommandBuilder
        Dim mycmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim myDataAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim intReturn As Integer = 0

        strErrorMessage = ""

        'Get the set of changes to process
        dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

        'If a set of changes exist then process them
        If Not dsItemMarksAndNumbers Is Nothing Then

            Try
                With mycmd
                    'Set the Command and Connection
                    .Connection = tr.Connection
                    ' The select command, and the commands the builder derives from it, must run
                    ' in the caller's transaction.
                    .Transaction = tr

                    'Select the record
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID AND Item_Number = ?Item_Number)"

                    ' These keys only narrow the schema query. Changed rows for other items are
                    ' still written by their own key values.
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)

                End With

                'Create a new data adapter using the select command object
                myDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(mycmd)

                'Create the command builder object to handle the update
                myCmdBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(myDataAdapter)

                'Update the changes - returns as a count of the number of updates
                intReturn += myDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                'Update the returned value
                If dsItemMarksAndNumbers.HasErrors() Then
                    ' This ends the caller's whole transaction, including any work it did before
                    ' this call.
                    tr.Rollback()
                    intReturn = 0
                End If

                'CommitTransaction has to be called by the calling procedure

            Catch sqlExcep As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                End If
                TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
                intReturn = 0
                tr.Rollback()
                strErrorMessage = sqlExcep.Message

            Catch excep As Exception
                intReturn = 0
                tr.Rollback()
                strErrorMessage = excep.Message

            End Try

        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' True means rows were written but are not yet committed.
        Return intReturn > 0

    End Function

    ''' <summary>
    ''' SQL Server version of the save through a caller's transaction. It has the same ownership
    ''' rules: the caller commits on True, and after a row error or exception the transaction is
    ''' already rolled back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SqlClient.SqlTransaction, _
                                            ByVal dsItemMarksAndNumbers As DataSet, _
                                            ByRef strJobNumber As String, _
                                            ByRef strCRNumber As String, _
                                            ByRef strUserID As String, _
                                            ByRef intItemNumber As Integer, _
                                            ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.UpdateRecords

        Dim myCmdBuilder As SqlClient.SqlCommandBuilder
        Dim mycmd As New SqlClient.SqlCommand
        Dim myDataAdapter As SqlClient.SqlDataAdapter
        Dim intReturn As Integer = 0

        strErrorMessage = ""

        'Get the set of changes to process
        dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

        'If a set of changes exist then process them
        If Not dsItemMarksAndNumbers Is Nothing Then

            Try
                With mycmd
                    'Set the Command and Connection
                    .Connection = tr.Connection
                    ' SQL Server rejects the command unless it is enlisted in the transaction
                    ' pending on this connection.
                    .Transaction = tr

                    'Select the record
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID AND Item_Number = @Item_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                'Create a new data adapter using the select command object
                myDataAdapter = New SqlClient.SqlDataAdapter(mycmd)

                'Create the command builder object to handle the update
                myCmdBuilder = New SqlClient.SqlCommandBuilder(myDataAdapter)

                'Update the changes - returns as a count of the number of updates
                intReturn += myDataAdapter.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                'Update the returned value
                If dsItemMarksAndNumbers.HasErrors() Then
                    ' This ends the caller's whole transaction, including any work it did before
                    ' this call.
                    tr.Rollback()
                    intReturn = 0
                End If

                'CommitTransaction has to be called by the calling procedure

            Catch sqlExcep As SqlClient.SqlException
                ' The user sees the friendly text, while strErrorMessage below still receives the
                ' raw server message.
                mstrErrorMessage = ""
                ''Catches sql exceptions thrown by forieng key integrity and sends the user friendly message to the message box 
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcep.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Update Item Marks And Numbers")
                Else
                    MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Update Item Marks And Numbers")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                End If
                TradEConnectDC.ErrorDatabase.LogException(sqlExcep)
                intReturn = 0
                ' After this rollback the caller's transaction object can no longer be committed.
                tr.Rollback()
                strErrorMessage = sqlExcep.Message

            Catch excep As Exception
                intReturn = 0
                tr.Rollback()
                strErrorMessage = excep.Message

            End Try

        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return intReturn > 0

    End Function

#End Region

#End Region

End Class
