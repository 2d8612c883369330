Imports System.Windows.Forms
Imports QuareVel.Shared
Imports TradEConnectDC

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements Interfaces.IItemDescription

    ''' <summary>
    ''' Updates one description row using its own connection, chosen by the configured database
    ''' type. The six key arguments are passed ByRef but are never assigned here, so callers see
    ''' them unchanged.
    ''' </summary>
    Public Sub Update(sItemDescription As Structures.structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements Interfaces.IItemDescription.Update
        ' Only "MySQL", "SQLEXPRESS" and "SQLite" select a branch. Any other value falls
        ' through to Case Else, and nothing is written.
        Dim strDB As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' These values are copied onto this instance before any database work, so the members
        ' change even when the update fails. TimeStamp and the key fields are stored here but
        ' are not the values the statement uses.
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
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp

        Select Case strDB
            Case "MySQL"
                ' This overload opens the connection itself and closes it after the update, so
                ' it cannot join a caller's transaction. The transaction overloads below
                ' handle that case.
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDB, "")
                Dim myConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim myCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    myConn.Open()
                    With myCmd
                        .Connection = myConn
                        ' This is in seconds: a single-row update that waits longer than 2
                        ' minutes, for example on a lock, fails with a timeout instead of
                        ' hanging the form.
                        .CommandTimeout = 120

                        ' MySQL placeholders use the ?name form, and each one must match a
                        ' name passed to Parameters.Add below. A mismatched name leaves that
                        ' placeholder unbound.
                        .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION SET Description_1 = ?Description_1, Description_2 = ?Description_2, " &
                            "Description_3 = ?Description_3, Description_4 = ?Description_4, Description_5 = ?Description_5, " &
                            "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " &
                            "User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Description_2", Description2)
                        .Parameters.Add("?Description_3", Description3)
                        .Parameters.Add("?Description_4", Description4)
                        .Parameters.Add("?Description_5", Description5)
                        ' The flag is written as the integer 1 or 0 instead of a Boolean, so
                        ' every provider stores the same value.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored time is the local clock at the moment of saving, not
                        ' sItemDescription.TimeStamp. For example, an item loaded at 09:00 and
                        ' saved at 09:05 is stamped 09:05.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The row is matched on all six key arguments together, not on the
                        ' struct's key fields, so the two sets can differ. If no row matches,
                        ' nothing changes and no error is raised, because the affected-row
                        ' count from ExecuteNonQuery is discarded.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    myCmd = Nothing
                    myConn.Close()

                Catch sqlEx As MySql.Data.MySqlClient.MySqlException
                    ' The extra event log entry is written only when the Windows user is in
                    ' the Administrators role. ErrorDatabase.LogException always runs.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    myConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDB, "")
                Dim myConn As New SqlClient.SqlConnection(strConn)
                Dim myCmd As New SqlClient.SqlCommand
                Try
                    myConn.Open()
                    With myCmd
                        .Connection = myConn
                        .CommandTimeout = 120

                        ' SQL Server uses @name placeholders, and each must match a name given
                        ' to AddWithValue. AddWithValue infers each parameter's type from the
                        ' value's .NET type.
                        .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION SET Description_1 = @Description_1, Description_2 = @Description_2, " &
                            "Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, " &
                            "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                            "User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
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
                    myCmd = Nothing
                    myConn.Close()

                Catch sqlEx As SqlClient.SqlException
                    ' The message is cleared first so that text from an earlier error is never
                    ' shown if the lookup returns nothing.
                    mstrErrorMessage = ""
                    ' The friendly text is looked up by the SQL Server error number, for
                    ' example "2627" for 2627.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    ' A blank lookup result means the number has no text, so a generic message
                    ' is shown and the details go only to the logs.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        'Log the error with the MS error reference
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    myConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDB, "")
                Dim myConn As New SQLite.SQLiteConnection(strConn)
                Dim myCmd As New SQLite.SQLiteCommand
                Try
                    myConn.Open()
                    With myCmd
                        .Connection = myConn
                        .CommandTimeout = 120

                        .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION SET Description_1 = @Description_1, Description_2 = @Description_2, " &
                            "Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, " &
                            "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                            "User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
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
                    myCmd = Nothing
                    myConn.Close()

                Catch sqlEx As SQLite.SQLiteException
                    ' SQLite errors have no lookup, so the provider's raw message is shown to
                    ' the user.
                    MessageBox.Show("Item Description - " & sqlEx.Message, "Update Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    myConn.Close()
                End Try
            Case Else
                ' With an unrecognised database type, the user is prompted, no update runs and
                ' no exception reaches the caller.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    <CLSCompliant(False)>
    Public Sub Update(tr As MySql.Data.MySqlClient.MySqlTransaction, sItemDescription As Structures.structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements Interfaces.IItemDescription.Update
        ' The transaction overloads run on the connection that belongs to the caller's
        ' transaction. They never open, close, commit or roll back, so those steps stay with
        ' the caller.
        Dim myCmd As New MySql.Data.MySqlClient.MySqlCommand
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
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp
        Try
            With myCmd
                ' Both Connection and Transaction must be set. A command on a connection with
                ' an open transaction that is not enlisted in it is rejected by the provider.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION SET Description_1 = ?Description_1, Description_2 = ?Description_2, " &
                    "Description_3 = ?Description_3, Description_4 = ?Description_4, Description_5 = ?Description_5, " &
                    "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " &
                    "User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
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
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            myCmd = Nothing
        Catch sqlEx As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub Update(tr As SqlClient.SqlTransaction, sItemDescription As Structures.structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements Interfaces.IItemDescription.Update
        Dim myCmd As New SqlClient.SqlCommand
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
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp
        Try
            With myCmd
                ' This is the connection already held by the transaction, which is open only
                ' while the caller keeps it open. If the transaction has already been
                ' committed or rolled back, the provider rejects the command.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION SET Description_1 = @Description_1, Description_2 = @Description_2, " &
                    "Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, " &
                    "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                    "User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Description_1", Description1)
                .Parameters.AddWithValue("@Description_2", Description2)
                .Parameters.AddWithValue("@Description_3", Description3)
                .Parameters.AddWithValue("@Description_4", Description4)
                .Parameters.AddWithValue("@Description_5", Description5)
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
            myCmd = Nothing
        Catch sqlEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

            ' A blank lookup result means the error number has no text, so the generic message
            ' is shown instead.
            If Len(mstrErrorMessage.Trim) = 0 Then
                'Log the error with the MS error reference
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Update Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Update Item Description")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub Update(tr As SQLite.SQLiteTransaction, sItemDescription As Structures.structItemDescription, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strDescriptionType As String, ByRef intSequenceNumber As Integer) Implements Interfaces.IItemDescription.Update
        ' The command inherits the SQLite connection from the caller's transaction. The
        ' CommandTimeout is not set here, so the provider default applies.
        Dim myCmd As New SQLite.SQLiteCommand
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
        CompleteIndicator = sItemDescription.CompleteIndicator
        TaskID = sItemDescription.TaskID
        TimeStamp = sItemDescription.TimeStamp
        Try
            With myCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' SQLite accepts the same @name placeholders as SQL Server, so this statement
                ' text matches that branch.
                .CommandText = "UPDATE TTEC_TED_ITEM_DESCRIPTION SET Description_1 = @Description_1, Description_2 = @Description_2, " &
                    "Description_3 = @Description_3, Description_4 = @Description_4, Description_5 = @Description_5, " &
                    "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                    "User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Description_1", Description1)
                .Parameters.AddWithValue("@Description_2", Description2)
                .Parameters.AddWithValue("@Description_3", Description3)
                .Parameters.AddWithValue("@Description_4", Description4)
                .Parameters.AddWithValue("@Description_5", Description5)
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
            myCmd = Nothing
        Catch sqlEx As SQLite.SQLiteException
            MessageBox.Show("Item Description - " & sqlEx.Message, "Update Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If

            ErrorDatabase.LogException(sqlEx)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
