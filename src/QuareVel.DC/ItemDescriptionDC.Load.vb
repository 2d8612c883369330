Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class ItemDescriptionDC
    Inherits MarshalByRefObject
    Implements IItemDescription

    <CLSCompliant(False)> _
    Public Sub DeleteRecords(tr As SQLiteTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, strDescriptionType As String) Implements IItemDescription.DeleteRecords
        ' Runs on the caller's SQLite transaction and connection; commit, rollback and closing
        ' stay with the caller. A SQLiteException is logged and rethrown so the caller can
        ' show it and roll its transaction back.
        Dim cmdDelete As New SQLiteCommand

        Try
            With cmdDelete
                .Connection = tr.Connection
                .Transaction = tr
                ' No Sequence_Number in this filter, so every sequence row for the job, change
                ' request, user, item and description type is removed in one call.
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)

                .ExecuteNonQuery()
            End With
            cmdDelete = Nothing

        Catch sqlErr As SQLiteException
            ' The local exception event is written only for users in the Administrator role; the
            ' error database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(sqlErr)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads one item description record by its full key: job, change request, user, item,
    ''' description type and sequence number. It opens its own connection for the database type in
    ''' the registry and closes it when the read ends, also after an error.
    ''' </summary>
    Public Function Load(strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, strDescriptionType As String, intSequenceNumber As Integer) As structItemDescription Implements IItemDescription.Load
        Dim strDBType As String
        strDBType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim datTable As New DataSet
        Dim strConn As String

        Dim structRecord As New structItemDescription

        ' The registry value must equal one of these literals exactly; any other value only shows
        ' the configuration prompt.
        Select Case strDBType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim MySqlcmd As New MySqlCommand
                Dim MySqla As New MySqlDataAdapter(MySqlcmd)
                Try
                    MySqlConn.Open()
                    With MySqlcmd
                        .Connection = MySqlConn
                        ' Timeout is in seconds and applies to each provider's command.
                        .CommandTimeout = 120
                        ' MySQL parameters use the ? prefix; the other providers here use @.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " &
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                        ' Each parameter is given an explicit type here, so the provider does not
                        ' infer it from the value.
                        .Parameters.Add("?Job_Number", MySqlDbType.String).Value = strJobNumber
                        .Parameters.Add("?CR_Number", MySqlDbType.String).Value = strCRNumber
                        .Parameters.Add("?User_ID", MySqlDbType.String).Value = strUserID
                        .Parameters.Add("?Item_Number", MySqlDbType.Int32).Value = intItemNumber
                        .Parameters.Add("?Description_Type", MySqlDbType.String).Value = strDescriptionType
                        .Parameters.Add("?Sequence_Number", MySqlDbType.Int32).Value = intSequenceNumber
                    End With
                    MySqla.Fill(datTable)
                    MySqlcmd = Nothing
                    MySqlConn.Close()
                Catch sqlErr As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(sqlErr)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConn As New SqlConnection(strConn)
                Dim sqlCmd As New SqlCommand
                Dim sqlDa As New SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without waiting on row locks, so rows written by
                        ' other uncommitted transactions can be returned.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    sqlDa.Fill(datTable)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlErr As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by the SQL Server error number; a blank result
                    ' falls back to the generic text below, and the error is logged either way.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDBType, sqlErr.Number.ToString)
                    If (Len(mstrErrorMessage.Trim) = 0) Then
                        System.Windows.Forms.MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        System.Windows.Forms.MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(sqlErr)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim lite As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    lite.Open()
                    With cmd
                        .Connection = lite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    da.Fill(datTable)
                    cmd = Nothing
                    lite.Close()
                Catch sqlErr As SQLiteException
                    System.Windows.Forms.MessageBox.Show("Item Description - " & sqlErr.Message, "Load Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(sqlErr)
                Catch ex As Exception
                    Throw ex
                Finally
                    lite.Close()
                End Try
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first matching row is read. With no match the returned structure keeps its
        ' default field values, so callers cannot tell a missing record from an empty one except
        ' by its key fields.
        If datTable.Tables.Count > 0 AndAlso datTable.Tables(0).Rows.Count > 0 Then
            With datTable.Tables(0).Rows(0)
                structRecord.JobNumber = Convert.ToString(.Item("Job_Number"))
                structRecord.CRNumber = Convert.ToString(.Item("CR_Number"))
                structRecord.UserID = Convert.ToString(.Item("User_ID"))
                ' Item_Number and Sequence_Number matched the equality filter, so they are not
                ' null and Convert.ToInt32 gets a value. The text columns become an empty string
                ' when null.
                structRecord.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                structRecord.DescriptionType = Convert.ToString(.Item("Description_Type"))
                structRecord.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structRecord.Description1 = Convert.ToString(.Item("Description_1"))
                structRecord.Description2 = Convert.ToString(.Item("Description_2"))
                structRecord.Description3 = Convert.ToString(.Item("Description_3"))
                structRecord.Description4 = Convert.ToString(.Item("Description_4"))
                structRecord.Description5 = Convert.ToString(.Item("Description_5"))
                structRecord.Description6 = Convert.ToString(.Item("Description_6"))
                structRecord.Description7 = Convert.ToString(.Item("Description_7"))
                structRecord.Description8 = Convert.ToString(.Item("Description_8"))
                structRecord.Description9 = Convert.ToString(.Item("Description_9"))
                structRecord.Description10 = Convert.ToString(.Item("Description_10"))
                structRecord.Description11 = Convert.ToString(.Item("Description_11"))
                ' Convert.ToBoolean throws on DBNull, so a null flag is read as not complete.
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    structRecord.CompleteIndicator = False
                Else
                    structRecord.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structRecord.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp becomes the MinDate constant, so callers test against that
                ' value rather than against Nothing.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    structRecord.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structRecord.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        datTable = Nothing

        Return structRecord
    End Function

    ''' <summary>
    ''' MySQL overload for use inside a caller's transaction. It runs on tr.Connection and never
    ''' opens or closes it, so the read sees the transaction's own uncommitted changes.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(tr As MySqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, strDescriptionType As String, intSequenceNumber As Integer) As structItemDescription Implements IItemDescription.Load
        Dim cmdSelect As New MySqlCommand
        Dim daSelect As New MySqlDataAdapter(cmdSelect)
        Dim dsSelect As New DataSet

        Dim structRecord As New structItemDescription
        Try
            With cmdSelect
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                    "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                ' CObj makes each call bind to the overload that takes a value, so the parameter
                ' type is inferred from the value rather than given as a MySqlDbType.
                .Parameters.Add("?Job_Number", CObj(strJobNumber))
                .Parameters.Add("?CR_Number", CObj(strCRNumber))
                .Parameters.Add("?User_ID", CObj(strUserID))
                .Parameters.Add("?Item_Number", CObj(intItemNumber))
                .Parameters.Add("?Description_Type", CObj(strDescriptionType))
                .Parameters.Add("?Sequence_Number", CObj(intSequenceNumber))
            End With
            daSelect.Fill(dsSelect)
            cmdSelect = Nothing
        Catch sqlErr As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(sqlErr)
        Catch ex As Exception
            Throw ex
        End Try

        ' Same field mapping as the connection-opening Load; a change to the columns must be made
        ' in all three copies.
        If dsSelect.Tables.Count > 0 AndAlso dsSelect.Tables(0).Rows.Count > 0 Then
            With dsSelect.Tables(0).Rows(0)
                structRecord.JobNumber = Convert.ToString(.Item("Job_Number"))
                structRecord.CRNumber = Convert.ToString(.Item("CR_Number"))
                structRecord.UserID = Convert.ToString(.Item("User_ID"))
                structRecord.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                structRecord.DescriptionType = Convert.ToString(.Item("Description_Type"))
                structRecord.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structRecord.Description1 = Convert.ToString(.Item("Description_1"))
                structRecord.Description2 = Convert.ToString(.Item("Description_2"))
                structRecord.Description3 = Convert.ToString(.Item("Description_3"))
                structRecord.Description4 = Convert.ToString(.Item("Description_4"))
                structRecord.Description5 = Convert.ToString(.Item("Description_5"))
                structRecord.Description6 = Convert.ToString(.Item("Description_6"))
                structRecord.Description7 = Convert.ToString(.Item("Description_7"))
                structRecord.Description8 = Convert.ToString(.Item("Description_8"))
                structRecord.Description9 = Convert.ToString(.Item("Description_9"))
                structRecord.Description10 = Convert.ToString(.Item("Description_10"))
                structRecord.Description11 = Convert.ToString(.Item("Description_11"))
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    structRecord.CompleteIndicator = False
                Else
                    structRecord.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structRecord.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    structRecord.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structRecord.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsSelect = Nothing

        Return structRecord
    End Function


    ''' <summary>
    ''' SQL Server overload for use inside a caller's transaction. It runs on tr.Connection and
    ''' leaves it open for the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(tr As SqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, strDescriptionType As String, intSequenceNumber As Integer) As structItemDescription Implements IItemDescription.Load
        Dim cmdSelect As New SqlCommand
        Dim daSelect As New SqlDataAdapter(cmdSelect)
        Dim dsSelect As New DataSet

        Dim structRecord As New structItemDescription
        Try
            With cmdSelect
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " & _
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daSelect.Fill(dsSelect)
            cmdSelect = Nothing
        Catch sqlErr As SqlException
            mstrErrorMessage = ""
            ' This overload never reads the configured database type, so the SQL Server key for
            ' the message lookup is written out here.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlErr.Number.ToString)
            If (Len(mstrErrorMessage.Trim) = 0) Then
                System.Windows.Forms.MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
            Else
                System.Windows.Forms.MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlErr)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(sqlErr)
        Catch ex As Exception
            Throw ex
        End Try

        If dsSelect.Tables.Count > 0 AndAlso dsSelect.Tables(0).Rows.Count > 0 Then
            With dsSelect.Tables(0).Rows(0)
                structRecord.JobNumber = Convert.ToString(.Item("Job_Number"))
                structRecord.CRNumber = Convert.ToString(.Item("CR_Number"))
                structRecord.UserID = Convert.ToString(.Item("User_ID"))
                structRecord.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                structRecord.DescriptionType = Convert.ToString(.Item("Description_Type"))
                structRecord.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structRecord.Description1 = Convert.ToString(.Item("Description_1"))
                structRecord.Description2 = Convert.ToString(.Item("Description_2"))
                structRecord.Description3 = Convert.ToString(.Item("Description_3"))
                structRecord.Description4 = Convert.ToString(.Item("Description_4"))
                structRecord.Description5 = Convert.ToString(.Item("Description_5"))
                structRecord.Description6 = Convert.ToString(.Item("Description_6"))
                structRecord.Description7 = Convert.ToString(.Item("Description_7"))
                structRecord.Description8 = Convert.ToString(.Item("Description_8"))
                structRecord.Description9 = Convert.ToString(.Item("Description_9"))
                structRecord.Description10 = Convert.ToString(.Item("Description_10"))
                structRecord.Description11 = Convert.ToString(.Item("Description_11"))
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    structRecord.CompleteIndicator = False
                Else
                    structRecord.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structRecord.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    structRecord.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structRecord.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsSelect = Nothing

        Return structRecord
    End Function

End Class
