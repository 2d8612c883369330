Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class ItemDescriptionDC
    Inherits MarshalByRefObject
    Implements IItemDescription

#Region "IItemDescription Interface"

#Region "ItemDescription Procedure"
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, ByVal intSequenceNumber As Integer) As QuareVel.Shared.Structures.structItemDescription Implements QuareVel.Shared.Interfaces.IItemDescription.Load
        Dim oCmd As New System.Data.SQLite.SQLiteCommand
        Dim oDataAdapter As New System.Data.SQLite.SQLiteDataAdapter(oCmd)
        Dim oDataSet As New System.Data.DataSet
        Dim structItemDescription As New structItemDescription

        Try
            With oCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' The six columns together form the key of one description line.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                 & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                ' add parameters
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' AddWithValue infers each parameter type from its value: Integer for the item and
                ' sequence numbers, String for the rest.
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With

            ' load data.
            oDataAdapter.Fill(oDataSet)
            oCmd = Nothing
        Catch SQLexcept As System.Data.SQLite.SQLiteException
            MessageBox.Show("Item Description - " & SQLexcept.Message, "Load Item Description")
            ' The extra no-prompt log entry is made only when the Windows user is in the
            ' Administrators role. ErrorDatabase logging below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
        Catch except As Exception
            ' Only the provider's own exception is handled here. Anything else goes back to the
            ' caller.
            Throw except
        End Try

        ' put data into structure
        If oDataSet.Tables.Count > 0 AndAlso oDataSet.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. The six key values are expected to name a single record.
            With oDataSet.Tables(0).Rows(0)
                structItemDescription.JobNumber = Convert.ToString(.Item("Job_Number"))
                structItemDescription.CRNumber = Convert.ToString(.Item("CR_Number"))
                structItemDescription.UserID = Convert.ToString(.Item("User_ID"))
                ' The key columns are matched by equality in the WHERE clause, so a returned row
                ' cannot hold NULL here and Convert.ToInt32 always gets a value.
                structItemDescription.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                structItemDescription.DescriptionType = Convert.ToString(.Item("Description_Type"))
                structItemDescription.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                ' Convert.ToString turns a NULL column into an empty string, so a blank
                ' description and a NULL one look the same in the structure.
                structItemDescription.Description1 = Convert.ToString(.Item("Description_1"))
                structItemDescription.Description2 = Convert.ToString(.Item("Description_2"))
                structItemDescription.Description3 = Convert.ToString(.Item("Description_3"))
                structItemDescription.Description4 = Convert.ToString(.Item("Description_4"))
                structItemDescription.Description5 = Convert.ToString(.Item("Description_5"))
                structItemDescription.Description6 = Convert.ToString(.Item("Description_6"))
                structItemDescription.Description7 = Convert.ToString(.Item("Description_7"))
                structItemDescription.Description8 = Convert.ToString(.Item("Description_8"))
                structItemDescription.Description9 = Convert.ToString(.Item("Description_9"))
                structItemDescription.Description10 = Convert.ToString(.Item("Description_10"))
                structItemDescription.Description11 = Convert.ToString(.Item("Description_11"))
                ' Convert.ToBoolean throws on DBNull, so a NULL Complete_Indicator is read as
                ' False instead.
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    structItemDescription.CompleteIndicator = False
                Else
                    structItemDescription.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structItemDescription.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Convert.ToDateTime also throws on DBNull, so a NULL Time_Stamp becomes
                ' CalnoRixConstant.MinDate. Callers should test for that value, not for Nothing.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    structItemDescription.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structItemDescription.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        oDataSet = Nothing

        Return structItemDescription
    End Function

    ''' <summary>
    ''' Returns every description row of a job, change request and user, across all items, over a
    ''' connection opened for this call.
    ''' </summary>
    Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Assigning to the function name sets the value returned at End Function. Every path,
        ' including an unknown database type, therefore returns a DataSet rather than Nothing.
        LoadRecords = New DataSet

        ' The database type read by CalnoRixRegReader selects the provider. Each branch opens its
        ' own connection for this one query.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim oCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim oDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(oCmd)

                Try
                    oConn.Open()
                    With oCmd
                        .Connection = oConn
                        ' Timeout is 120 seconds on the own-connection paths only. The transaction
                        ' overloads leave the provider's default timeout.
                        .CommandTimeout = 120
                        ' MySQL placeholders use the ? prefix, and the names given to
                        ' Parameters.Add must carry the same prefix.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                                     & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' add parameters
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' load data.
                    oDataAdapter.Fill(LoadRecords)
                    oCmd = Nothing
                    oConn.Close()
                Catch SQLexcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
                Catch except As Exception
                    Throw except
                Finally
                    oConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New System.Data.SqlClient.SqlConnection(strConnString)
                Dim oCmd As New System.Data.SqlClient.SqlCommand
                Dim oDataAdapter As New System.Data.SqlClient.SqlDataAdapter(oCmd)

                Try
                    oConn.Open()
                    With oCmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. Rows written by
                        ' transactions not yet committed can be returned, and the read does not
                        ' wait on writers.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " _
                                     & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' add parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' load data.
                    oDataAdapter.Fill(LoadRecords)
                    oCmd = Nothing
                    oConn.Close()
                Catch SQLexcept As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The text comes from CalnoRixError.GetXMLMessage, keyed by database type and
                    ' the SQL Server error number. A blank result means there is no text for that
                    ' number, and the general message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
                Catch except As Exception
                    Throw except
                Finally
                    oConn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim oCmd As New System.Data.SQLite.SQLiteCommand
                Dim oDataAdapter As New System.Data.SQLite.SQLiteDataAdapter(oCmd)

                Try
                    oConn.Open()
                    With oCmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                                     & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' add parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' load data.
                    oDataAdapter.Fill(LoadRecords)
                    oCmd = Nothing
                    oConn.Close()
                Catch SQLexcept As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message. Only SQL Server errors go
                    ' through the XML message lookup.
                    MessageBox.Show("Item Description - " & SQLexcept.Message, "Load Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
                Catch except As Exception
                    Throw except
                Finally
                    oConn.Close()
                End Try

            ' No query runs for an unrecognised type, so the returned DataSet has no tables. Check
            ' Tables.Count before reading Tables(0).
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' The command joins the caller's transaction on that transaction's connection. This method
    ''' neither opens nor closes the connection, and commit or rollback stays with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As DataSet Implements IItemDescription.LoadRecords
        Dim oCmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim oDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(oCmd)
        Dim oDataSet As New System.Data.DataSet

        Try
            With oCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                             & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                ' add parameters
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' load data.
            oDataAdapter.Fill(oDataSet)
            oCmd = Nothing
        Catch SQLexcept As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
        Catch except As Exception
            Throw except
        End Try

        ' When a provider error is caught above, this DataSet is still returned and may hold no
        ' tables.
        Return oDataSet
    End Function

    ''' <summary>
    ''' SQL Server counterpart of the transaction overloads. Error text is looked up by error
    ''' number, as on the own-connection path.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As DataSet Implements IItemDescription.LoadRecords
        Dim oCmd As New System.Data.SqlClient.SqlCommand
        Dim oDataAdapter As New System.Data.SqlClient.SqlDataAdapter(oCmd)
        Dim oDataSet As New System.Data.DataSet

        Try
            With oCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK applies here as well, even though the command runs inside the caller's
                ' transaction.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " _
                             & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                ' add parameters
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' load data.
            oDataAdapter.Fill(oDataSet)
            oCmd = Nothing
        Catch SQLexcept As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
        Catch except As Exception
            Throw except
        End Try

        ' When a SQL Server error is caught above, this DataSet is still returned and may hold no
        ' tables.
        Return oDataSet
    End Function

    ''' <summary>
    ''' SQLite counterpart of the transaction overloads. Errors are shown with the provider's
    ''' message text.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String) As DataSet Implements IItemDescription.LoadRecords
        Dim oCmd As New System.Data.SQLite.SQLiteCommand
        Dim oDataAdapter As New System.Data.SQLite.SQLiteDataAdapter(oCmd)
        Dim oDataSet As New System.Data.DataSet

        Try
            With oCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                             & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                ' add parameters
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' load data.
            oDataAdapter.Fill(oDataSet)
            oCmd = Nothing
        Catch SQLexcept As System.Data.SQLite.SQLiteException
            MessageBox.Show("Item Description - " & SQLexcept.Message, "Load Item Description")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
        Catch except As Exception
            Throw except
        End Try

        ' When a SQLite error is caught above, this DataSet is still returned and may hold no
        ' tables.
        Return oDataSet
    End Function

    ''' <summary>
    ''' Sequence_Number is not filtered here, so one row can come back for each sequence of the item
    ''' and description type.
    ''' </summary>
    Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim oCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim oDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(oCmd)

                Try
                    oConn.Open()
                    With oCmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                                     & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type)"

                        ' add parameters
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                    End With
                    ' load data.
                    oDataAdapter.Fill(LoadRecords)
                    oCmd = Nothing
                    oConn.Close()
                Catch SQLexcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
                Catch except As Exception
                    Throw except
                Finally
                    oConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New System.Data.SqlClient.SqlConnection(strConnString)
                Dim oCmd As New System.Data.SqlClient.SqlCommand
                Dim oDataAdapter As New System.Data.SqlClient.SqlDataAdapter(oCmd)

                Try
                    oConn.Open()
                    With oCmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " _
                                     & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"

                        ' add parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                    End With
                    ' load data.
                    oDataAdapter.Fill(LoadRecords)
                    oCmd = Nothing
                    oConn.Close()
                Catch SQLexcept As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
                Catch except As Exception
                    Throw except
                Finally
                    oConn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim oConn As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim oCmd As New System.Data.SQLite.SQLiteCommand
                Dim oDataAdapter As New System.Data.SQLite.SQLiteDataAdapter(oCmd)

                Try
                    oConn.Open()
                    With oCmd
                        .Connection = oConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                                     & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"

                        ' add parameters
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                    End With
                    ' load data.
                    oDataAdapter.Fill(LoadRecords)
                    oCmd = Nothing
                    oConn.Close()
                Catch SQLexcept As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Item Description - " & SQLexcept.Message, "Load Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
                Catch except As Exception
                    Throw except
                Finally
                    oConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Same item-level query as the overload above, run inside the caller's MySQL transaction on
    ''' its connection.
    ''' </summary>
    <CLSCompliant(False)> _
    Overloads Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intItemNumber As Integer, _
                                   ByVal strDescriptionType As String) As DataSet Implements IItemDescription.LoadRecords
        Dim oCmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim oDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(oCmd)
        Dim oDataSet As New System.Data.DataSet

        Try
            With oCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " _
                             & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type)"

                ' add parameters
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
            End With
            ' load data.
            oDataAdapter.Fill(oDataSet)
            oCmd = Nothing
        Catch SQLexcept As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLexcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLexcept)
        Catch except As Exception
            Throw except
        End Try

        Return oDataSet
    End Function

#End Region
#End Region

End Class
