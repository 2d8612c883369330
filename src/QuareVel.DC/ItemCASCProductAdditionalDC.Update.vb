Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.[Shared]
Imports CalnoRix.Utilities

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IItemCASCProductAdditional

#Region " Item CASC Product Additional Functions "


    ''' <summary>
    ''' Standalone update. It opens its own connection for the engine named in configuration and
    ''' changes at most the row matching the seven key arguments. The key fields copied from the
    ''' structure are not used in the WHERE clause. The ByRef key arguments are only read, never
    ''' assigned.
    ''' </summary>
    Public Overloads Sub Update(ByVal sItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer, ByRef strCASCProductCode As String, ByRef intAdditionalSequenceNumber As Integer) Implements [Shared].Interfaces.IItemCASCProductAdditional.Update

        ' Must equal "MySQL", "SQLEXPRESS" or "SQLite" exactly. Any other value writes nothing
        ' and only shows a configuration prompt.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' The structure is copied into the instance properties first because every branch
        ' below reads the SET values from those properties, not from the structure.
        JobNumber = sItemCASCProductAdditional.JobNumber
        CRNumber = sItemCASCProductAdditional.CRNumber
        UserID = sItemCASCProductAdditional.UserID
        ItemNumber = sItemCASCProductAdditional.ItemNumber
        SequenceNumber = sItemCASCProductAdditional.SequenceNumber
        CASCProductCode = sItemCASCProductAdditional.CASCProductCode
        AdditionalSequenceNumber = sItemCASCProductAdditional.AdditionalSequenceNumber
        CASCCodeOne = sItemCASCProductAdditional.CASCCodeOne
        CASCCodeTwo = sItemCASCProductAdditional.CASCCodeTwo
        CASCCodeThree = sItemCASCProductAdditional.CASCCodeThree
        EndUseDescription1 = sItemCASCProductAdditional.EndUseDescription1
        EndUseDescription2 = sItemCASCProductAdditional.EndUseDescription2
        EndUseDescription3 = sItemCASCProductAdditional.EndUseDescription3
        CompleteIndicator = sItemCASCProductAdditional.CompleteIndicator
        TaskID = sItemCASCProductAdditional.TaskID
        ' TimeStamp is copied, but every branch writes Now to Time_Stamp. The stored value is
        ' the local clock when the statement is built, not this field.
        TimeStamp = sItemCASCProductAdditional.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                ' A new connection is opened per call and joins no caller transaction. To
                ' group this write with others, use an overload that takes a transaction.
                Dim mstrConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConnection As New MySql.Data.MySqlClient.MySqlConnection(mstrConnString)
                Dim objMySQLCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    objMySQLConnection.Open()
                    With objMySQLCommand
                        .Connection = objMySQLConnection
                        ' Seconds. A statement still running after 120 seconds is cancelled
                        ' and surfaces as an exception.
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                       "SET CASC_Code_One = ?CASC_Code_One, " & _
                                           "CASC_Code_Two = ?CASC_Code_Two, " & _
                                           "CASC_Code_Three = ?CASC_Code_Three, " & _
                                           "End_Use_Description_1 = ?End_Use_Description_1, " & _
                                           "End_Use_Description_2 = ?End_Use_Description_2, " & _
                                           "End_Use_Description_3 = ?End_Use_Description_3, " & _
                                           "Task_ID = ?Task_ID, " & _
                                           "Time_Stamp = ?Time_Stamp, " & _
                                           "Complete_Indicator = ?Complete_Indicator, " & _
                                           "Task_ID = ?Task_ID, " & _
                                           "Time_Stamp = ?Time_Stamp " & _
                                       "WHERE (Job_Number = ?Job_Number " & _
                                       "AND CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID " & _
                                       "AND Item_Number = ?Item_Number " & _
                                       "AND Sequence_Number = ?Sequence_Number " & _
                                       "AND CASC_Product_Code = ?CASC_Product_Code " & _
                                       "AND Additional_Sequence_Number = ?Additional_Sequence_Number)"

                        'For ADD
                        .Parameters.Add("?CASC_Code_One", CASCCodeOne)
                        .Parameters.Add("?CASC_Code_Two", CASCCodeTwo)
                        .Parameters.Add("?CASC_Code_Three", CASCCodeThree)
                        .Parameters.Add("?End_Use_Description_1", EndUseDescription1)
                        .Parameters.Add("?End_Use_Description_2", EndUseDescription2)
                        .Parameters.Add("?End_Use_Description_3", EndUseDescription3)
                        ' The Boolean is written as 1 or 0, so the column receives an integer
                        ' on every engine.
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Local time, not UTC. Rows written from machines in different time
                        ' zones are not directly comparable.
                        .Parameters.Add("?Time_Stamp", Now)


                        'For Where
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .Parameters.Add("?Additional_Sequence_Number", intAdditionalSequenceNumber)
                        ' The affected-row count is discarded. If no row matches the key, the
                        ' call still returns normally and nothing is reported.
                        .ExecuteNonQuery()
                    End With
                    objMySQLCommand = Nothing
                    objMySQLConnection.Close()
                Catch odbcException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(odbcException)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(odbcException)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConnection.Close()
                End Try
            ' SQL Server branch using SqlClient with @-named parameters.
            Case "SQLEXPRESS"
                Dim mstrConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConnection As New SqlConnection(mstrConnString)
                Dim objSqlCommand As New SqlCommand

                Try
                    objSqlConnection.Open()
                    With objSqlCommand
                        .Connection = objSqlConnection
                        .CommandTimeout = 120
                        ' SqlClient binds parameters by name, so the order of the AddWithValue
                        ' calls below need not follow the order of the placeholders.
                        .CommandText = "UPDATE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                           "SET CASC_Code_One = @CASC_Code_One, " & _
                                               "CASC_Code_Two = @CASC_Code_Two, " & _
                                               "CASC_Code_Three = @CASC_Code_Three, " & _
                                               "End_Use_Description_1 = @End_Use_Description_1, " & _
                                               "End_Use_Description_2 = @End_Use_Description_2, " & _
                                               "End_Use_Description_3 = @End_Use_Description_3, " & _
                                               "Complete_Indicator = @Complete_Indicator, " & _
                                               "Task_ID = @Task_ID, " & _
                                               "Time_Stamp = @Time_Stamp " & _
                                           "WHERE (Job_Number = @Job_Number " & _
                                           "AND CR_Number = @CR_Number " & _
                                           "AND User_ID = @User_ID " & _
                                           "AND Item_Number = @Item_Number " & _
                                           "AND Sequence_Number = @Sequence_Number " & _
                                           "AND CASC_Product_Code = @CASC_Product_Code " & _
                                           "AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                        'For ADD
                        .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                        ' AddWithValue infers each type from the .NET value: String as
                        ' nvarchar, Integer as int, Date as datetime. A field holding Nothing
                        ' is sent with no value, SQL Server rejects the statement, and the
                        ' resulting SqlException is handled below.
                        .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                        .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                        .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                        .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                        .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Now)

                        'For Where
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                        ' As in the other branches, the affected-row count is ignored, so a
                        ' key that matches nothing ends silently.
                        .ExecuteNonQuery()
                    End With
                    objSqlCommand = Nothing
                    objSqlConnection.Close()
                Catch sqlException As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by engine name and the SQL Server error number
                    ' as text. For example, a duplicate-key error 2627 is looked up as "2627".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlException.Number.ToString)
                    If (Len(mstrErrorMessage.Trim)) = 0 Then
                        MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Update Item CASC Product Additional")
                    Else
                        MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Update Item CASC Product Additional")
                    End If
                    ' The extra local log is written only when the Windows user is in the
                    ' built-in Administrators role. The error database log on the next step is
                    ' written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlException)
                    End If
                    ' After logging, the exception is not rethrown. The caller sees a normal
                    ' return even though the row was not updated.
                    TradEConnectDC.ErrorDatabase.LogException(sqlException)
                Catch ex As Exception
                    ' Exceptions other than the caught type leave this method with no message
                    ' box and no logging.
                    Throw ex
                Finally
                    objSqlConnection.Close()
                End Try
            ' SQLite branch. This branch also opens and closes its own connection per call.
            Case "SQLite"
                Dim mstrConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConnection As New SQLiteConnection(mstrConnString)
                Dim objSqlCommand As New SQLiteCommand

                Try
                    objSqlConnection.Open()
                    With objSqlCommand
                        .Connection = objSqlConnection
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                           "SET CASC_Code_One = @CASC_Code_One, " & _
                                               "CASC_Code_Two = @CASC_Code_Two, " & _
                                               "CASC_Code_Three = @CASC_Code_Three, " & _
                                               "End_Use_Description_1 = @End_Use_Description_1, " & _
                                               "End_Use_Description_2 = @End_Use_Description_2, " & _
                                               "End_Use_Description_3 = @End_Use_Description_3, " & _
                                               "Complete_Indicator = @Complete_Indicator, " & _
                                               "Task_ID = @Task_ID, " & _
                                               "Time_Stamp = @Time_Stamp " & _
                                           "WHERE (Job_Number = @Job_Number " & _
                                           "AND CR_Number = @CR_Number " & _
                                           "AND User_ID = @User_ID " & _
                                           "AND Item_Number = @Item_Number " & _
                                           "AND Sequence_Number = @Sequence_Number " & _
                                           "AND CASC_Product_Code = @CASC_Product_Code " & _
                                           "AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                        'For ADD
                        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                        .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                        .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                        .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                        .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                        .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                        .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Now)

                        'For Where
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)

                        .ExecuteNonQuery()
                    End With
                    objSqlCommand = Nothing
                    objSqlConnection.Close()
                Catch sqliteException As SQLiteException
                    ' SQLite errors show the provider's own message text; no XML lookup is
                    ' done for this engine.
                    MessageBox.Show("Item CASC Product Additional - " & sqliteException.Message, "Update Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteException)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteException)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSqlConnection.Close()
                End Try
            ' There is no exception here, so the caller cannot tell that nothing was written.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' MySQL overload that runs inside the caller's transaction. It never opens, closes,
    ''' commits or rolls back. The caller owns the connection and the transaction and must keep
    ''' both open until this returns.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer, ByRef strCASCProductCode As String, ByRef intAdditionalSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProductAdditional.Update
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand

        JobNumber = sItemCASCProductAdditional.JobNumber
        CRNumber = sItemCASCProductAdditional.CRNumber
        UserID = sItemCASCProductAdditional.UserID
        ItemNumber = sItemCASCProductAdditional.ItemNumber
        SequenceNumber = sItemCASCProductAdditional.SequenceNumber
        CASCProductCode = sItemCASCProductAdditional.CASCProductCode
        AdditionalSequenceNumber = sItemCASCProductAdditional.AdditionalSequenceNumber
        CASCCodeOne = sItemCASCProductAdditional.CASCCodeOne
        CASCCodeTwo = sItemCASCProductAdditional.CASCCodeTwo
        CASCCodeThree = sItemCASCProductAdditional.CASCCodeThree
        EndUseDescription1 = sItemCASCProductAdditional.EndUseDescription1
        EndUseDescription2 = sItemCASCProductAdditional.EndUseDescription2
        EndUseDescription3 = sItemCASCProductAdditional.EndUseDescription3
        CompleteIndicator = sItemCASCProductAdditional.CompleteIndicator
        TaskID = sItemCASCProductAdditional.TaskID
        TimeStamp = sItemCASCProductAdditional.TimeStamp

        Try
            With cmd
                ' The command must use the transaction's own connection, since a command on a
                ' different connection cannot enlist in tr. If tr is Nothing, the exception
                ' goes to the caller through the final Catch.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set in the transaction overloads, so the provider's
                ' default applies instead of the 120 seconds used in the standalone path.
                .CommandText = "UPDATE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                               "SET CASC_Code_One = ?CASC_Code_One, " & _
                                   "CASC_Code_Two = ?CASC_Code_Two, " & _
                                   "CASC_Code_Three = ?CASC_Code_Three, " & _
                                   "End_Use_Description_1 = ?End_Use_Description_1, " & _
                                   "End_Use_Description_2 = ?End_Use_Description_2, " & _
                                   "End_Use_Description_3 = ?End_Use_Description_3, " & _
                                   "Task_ID = ?Task_ID, " & _
                                   "Time_Stamp = ?Time_Stamp, " & _
                                   "Complete_Indicator = ?Complete_Indicator, " & _
                                   "Task_ID = ?Task_ID, " & _
                                   "Time_Stamp = ?Time_Stamp " & _
                               "WHERE (Job_Number = ?Job_Number " & _
                               "AND CR_Number = ?CR_Number " & _
                               "AND User_ID = ?User_ID " & _
                               "AND Item_Number = ?Item_Number " & _
                               "AND Sequence_Number = ?Sequence_Number " & _
                               "AND CASC_Product_Code = ?CASC_Product_Code " & _
                               "AND Additional_Sequence_Number = ?Additional_Sequence_Number)"

                'For ADD
                .Parameters.Add("?CASC_Code_One", CASCCodeOne)
                .Parameters.Add("?CASC_Code_Two", CASCCodeTwo)
                .Parameters.Add("?CASC_Code_Three", CASCCodeThree)
                .Parameters.Add("?End_Use_Description_1", EndUseDescription1)
                .Parameters.Add("?End_Use_Description_2", EndUseDescription2)
                .Parameters.Add("?End_Use_Description_3", EndUseDescription3)
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Now)

                'For Where
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                .Parameters.Add("?Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch sqlException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlException)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server overload inside the caller's transaction. The caller opens the connection and
    ''' must commit or roll back afterwards.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlTransaction, ByVal sItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer, ByRef strCASCProductCode As String, ByRef intAdditionalSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProductAdditional.Update
        Dim cmd As New SqlCommand

        JobNumber = sItemCASCProductAdditional.JobNumber
        CRNumber = sItemCASCProductAdditional.CRNumber
        UserID = sItemCASCProductAdditional.UserID
        ItemNumber = sItemCASCProductAdditional.ItemNumber
        SequenceNumber = sItemCASCProductAdditional.SequenceNumber
        CASCProductCode = sItemCASCProductAdditional.CASCProductCode
        AdditionalSequenceNumber = sItemCASCProductAdditional.AdditionalSequenceNumber
        CASCCodeOne = sItemCASCProductAdditional.CASCCodeOne
        CASCCodeTwo = sItemCASCProductAdditional.CASCCodeTwo
        CASCCodeThree = sItemCASCProductAdditional.CASCCodeThree
        EndUseDescription1 = sItemCASCProductAdditional.EndUseDescription1
        EndUseDescription2 = sItemCASCProductAdditional.EndUseDescription2
        EndUseDescription3 = sItemCASCProductAdditional.EndUseDescription3
        CompleteIndicator = sItemCASCProductAdditional.CompleteIndicator
        TaskID = sItemCASCProductAdditional.TaskID
        TimeStamp = sItemCASCProductAdditional.TimeStamp

        Try

            With cmd
                ' Taken from the transaction so that the update commits or rolls back together
                ' with the caller's other statements.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                   "SET CASC_Code_One = @CASC_Code_One, " & _
                                       "CASC_Code_Two = @CASC_Code_Two, " & _
                                       "CASC_Code_Three = @CASC_Code_Three, " & _
                                       "End_Use_Description_1 = @End_Use_Description_1, " & _
                                       "End_Use_Description_2 = @End_Use_Description_2, " & _
                                       "End_Use_Description_3 = @End_Use_Description_3, " & _
                                       "Complete_Indicator = @Complete_Indicator, " & _
                                       "Task_ID = @Task_ID, " & _
                                       "Time_Stamp = @Time_Stamp " & _
                                   "WHERE (Job_Number = @Job_Number " & _
                                   "AND CR_Number = @CR_Number " & _
                                   "AND User_ID = @User_ID " & _
                                   "AND Item_Number = @Item_Number " & _
                                   "AND Sequence_Number = @Sequence_Number " & _
                                   "AND CASC_Product_Code = @CASC_Product_Code " & _
                                   "AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                'For ADD
                .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Now)

                'For Where
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            ' Only the local reference is released. The connection stays open for the caller's
            ' remaining work in the transaction.
            cmd = Nothing
        Catch sqlException As System.Data.SqlClient.SqlException
            ' A SqlException is reported, logged and rethrown, so that the caller can roll back.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlException.Number.ToString)
            If (Len(mstrErrorMessage.Trim)) = 0 Then
                MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Update Item CASC Product Additional")
            Else
                MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Update Item CASC Product Additional")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlException)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite overload inside the caller's transaction. As with the other transaction
    ''' overloads, the connection and commit or rollback stay with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, ByVal sItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer, ByRef strCASCProductCode As String, ByRef intAdditionalSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemCASCProductAdditional.Update
        Dim cmd As New SQLiteCommand

        JobNumber = sItemCASCProductAdditional.JobNumber
        CRNumber = sItemCASCProductAdditional.CRNumber
        UserID = sItemCASCProductAdditional.UserID
        ItemNumber = sItemCASCProductAdditional.ItemNumber
        SequenceNumber = sItemCASCProductAdditional.SequenceNumber
        CASCProductCode = sItemCASCProductAdditional.CASCProductCode
        AdditionalSequenceNumber = sItemCASCProductAdditional.AdditionalSequenceNumber
        CASCCodeOne = sItemCASCProductAdditional.CASCCodeOne
        CASCCodeTwo = sItemCASCProductAdditional.CASCCodeTwo
        CASCCodeThree = sItemCASCProductAdditional.CASCCodeThree
        EndUseDescription1 = sItemCASCProductAdditional.EndUseDescription1
        EndUseDescription2 = sItemCASCProductAdditional.EndUseDescription2
        EndUseDescription3 = sItemCASCProductAdditional.EndUseDescription3
        CompleteIndicator = sItemCASCProductAdditional.CompleteIndicator
        TaskID = sItemCASCProductAdditional.TaskID
        TimeStamp = sItemCASCProductAdditional.TimeStamp

        Try

            With cmd
                ' The command runs on the transaction's connection, so the update becomes
                ' visible only when the caller commits.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                   "SET CASC_Code_One = @CASC_Code_One, " & _
                                       "CASC_Code_Two = @CASC_Code_Two, " & _
                                       "CASC_Code_Three = @CASC_Code_Three, " & _
                                       "End_Use_Description_1 = @End_Use_Description_1, " & _
                                       "End_Use_Description_2 = @End_Use_Description_2, " & _
                                       "End_Use_Description_3 = @End_Use_Description_3, " & _
                                       "Complete_Indicator = @Complete_Indicator, " & _
                                       "Task_ID = @Task_ID, " & _
                                       "Time_Stamp = @Time_Stamp " & _
                                   "WHERE (Job_Number = @Job_Number " & _
                                   "AND CR_Number = @CR_Number " & _
                                   "AND User_ID = @User_ID " & _
                                   "AND Item_Number = @Item_Number " & _
                                   "AND Sequence_Number = @Sequence_Number " & _
                                   "AND CASC_Product_Code = @CASC_Product_Code " & _
                                   "AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                'For ADD
                .Parameters.AddWithValue("@CASC_Code_One", CASCCodeOne)
                .Parameters.AddWithValue("@CASC_Code_Two", CASCCodeTwo)
                .Parameters.AddWithValue("@CASC_Code_Three", CASCCodeThree)
                .Parameters.AddWithValue("@End_Use_Description_1", EndUseDescription1)
                .Parameters.AddWithValue("@End_Use_Description_2", EndUseDescription2)
                .Parameters.AddWithValue("@End_Use_Description_3", EndUseDescription3)
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Now)

                'For Where
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch sqliteException As SQLiteException
            ' A SQLite error is shown, logged and rethrown, so that the caller can roll back.
            MessageBox.Show("Item CASC Product Additional - " & sqliteException.Message, "Update Item CASC Product Additional")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(sqliteException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqliteException)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
