Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports System.Data
Imports System.Windows.Forms

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports TradEConnectDC.ErrorDatabase

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements IItemCASCProductAdditional

#Region "Variable Declaration"
#End Region
#Region "Methods"
    ''' <summary>
    ''' Reads one record by its full seven-part key, using the provider named by the configured
    ''' database type. If no row matches, the type is unknown or a database error is handled, the
    ''' structure comes back with default field values and no exception is raised.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) As structItemCASCProductAdditional Implements IItemCASCProductAdditional.Load

        ' Only the exact strings "MySQL", "SQLEXPRESS" and "SQLite" select a provider. Any other
        ' value falls through to the configuration message.
        Dim myDB As String = CalnoRixRegReader.getDatabaseType()
        Dim odsItem As New DataSet

        Dim myItemCASCProductAdditional As New structItemCASCProductAdditional

        Select Case myDB
            Case "MySQL"
                Dim mstrConnString As String = CalnoRixRegReader.getConnString(myDB, "")
                Dim cnItem As New MySqlConnection(mstrConnString)
                Dim cmdItem As New MySqlCommand
                Dim daItem As New MySqlDataAdapter(cmdItem)

                Try
                    cnItem.Open()

                    With cmdItem
                        .Connection = cnItem
                        ' The timeout is in seconds and applies to the Fill below.
                        .CommandTimeout = 120
                        ' MySQL uses ?name markers. Each name added below must match the text
                        ' exactly, or the value is not bound.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                            "WHERE (Job_Number = ?Job_Number " & _
                                            "AND CR_Number = ?CR_Number " & _
                                            "AND User_ID = ?User_ID " & _
                                            "AND Item_Number = ?Item_Number " & _
                                            "AND Sequence_Number = ?Sequence_Number " & _
                                            "AND CASC_Product_Code = ?CASC_Product_Code " & _
                                            "AND Additional_Sequence_Number = ?Additional_Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .Parameters.Add("?Additional_Sequence_Number", intAdditionalSequenceNumber)
                    End With

                    ' The connection was opened above, so Fill leaves it open and the Close that
                    ' follows is still required.
                    daItem.Fill(odsItem)
                    cmdItem = Nothing

                    cnItem.Close()

                Catch myException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    LogException(myException)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnItem.Close()
                End Try

            Case "SQLEXPRESS"

                Dim mstrConnString As String = CalnoRixRegReader.getConnString(myDB, "")
                Dim cnItem As New SqlConnection(mstrConnString)
                Dim cmdItem As New SqlCommand
                Dim daItem As New SqlDataAdapter(cmdItem)
                Try
                    cnItem.Open()

                    With cmdItem
                        .Connection = cnItem
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without shared locks, so this can return rows that
                        ' another transaction has not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK) " & _
                            "WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Item_Number = @Item_Number " & _
                            "AND Sequence_Number = @Sequence_Number " & _
                            "AND CASC_Product_Code = @CASC_Product_Code " & _
                            "AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                    End With

                    daItem.Fill(odsItem)
                    cmdItem = Nothing

                    cnItem.Close()

                Catch myException As SqlException
                    mstrErrorMessage = ""
                    ' The message text is looked up by SQL Server error number. A blank result
                    ' means there is no entry for that number, so the general text is shown
                    ' instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Load Item CASC Product Additional")
                    Else
                        MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Load Item CASC Product Additional")
                    End If
                    ' Only administrators get the no-prompt event log entry, while LogException
                    ' runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    LogException(myException)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnItem.Close()
                End Try

            Case "SQLite"

                Dim mstrConnString As String = CalnoRixRegReader.getConnString(myDB, "")
                Dim cnItem As New SQLiteConnection(mstrConnString)
                Dim cmdItem As New SQLiteCommand
                Dim daItem As New SQLiteDataAdapter(cmdItem)
                Try
                    cnItem.Open()

                    With cmdItem
                        .Connection = cnItem
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                            "WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Item_Number = @Item_Number " & _
                            "AND Sequence_Number = @Sequence_Number " & _
                            "AND CASC_Product_Code = @CASC_Product_Code " & _
                            "AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
                    End With

                    daItem.Fill(odsItem)
                    cmdItem = Nothing

                    cnItem.Close()
                Catch myException As SQLiteException
                    ' SQLite errors have no lookup table here, so the provider's own message is
                    ' shown.
                    MessageBox.Show("Item CASC Product Additional - " & myException.Message, "Load Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    LogException(myException)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnItem.Close()
                End Try

            Case Else
                ' No data is read on this path, so the caller receives an empty structure.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Fill may leave no table or an empty table. In that case every field keeps its default
        ' value. If several rows match the key, only the first is read.
        If odsItem.Tables.Count > 0 AndAlso odsItem.Tables(0).Rows.Count > 0 Then
            With odsItem.Tables(0).Rows(0)
                myItemCASCProductAdditional.JobNumber = Convert.ToString(.Item("Job_Number"))
                myItemCASCProductAdditional.CRNumber = Convert.ToString(.Item("CR_Number"))
                myItemCASCProductAdditional.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 throws on DBNull, so the integer key columns must be non-NULL.
                ' The string columns, by contrast, turn NULL into an empty string.
                myItemCASCProductAdditional.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                myItemCASCProductAdditional.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                myItemCASCProductAdditional.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code"))
                myItemCASCProductAdditional.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                myItemCASCProductAdditional.CASCCodeOne = Convert.ToString(.Item("CASC_Code_One"))
                myItemCASCProductAdditional.CASCCodeTwo = Convert.ToString(.Item("CASC_Code_Two"))
                myItemCASCProductAdditional.CASCCodeThree = Convert.ToString(.Item("CASC_Code_Three"))
                myItemCASCProductAdditional.EndUseDescription1 = Convert.ToString(.Item("End_Use_Description_1"))
                myItemCASCProductAdditional.EndUseDescription2 = Convert.ToString(.Item("End_Use_Description_2"))
                myItemCASCProductAdditional.EndUseDescription3 = Convert.ToString(.Item("End_Use_Description_3"))
                ' Convert.ToBoolean throws on DBNull, so a NULL Complete_Indicator has to be
                ' mapped to False first.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    myItemCASCProductAdditional.CompleteIndicator = False
                Else
                    myItemCASCProductAdditional.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                myItemCASCProductAdditional.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Convert.ToDateTime throws on DBNull, so a NULL Time_Stamp becomes
                ' CalnoRixConstant.MinDate, and callers see that value instead of an error.
                If IsDBNull(.Item("Time_Stamp")) Then
                    myItemCASCProductAdditional.TimeStamp = CalnoRixConstant.MinDate
                Else
                    myItemCASCProductAdditional.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If

        odsItem = Nothing

        Return myItemCASCProductAdditional

    End Function

    ''' <summary>
    ''' This overload reads inside the caller's open transaction. The caller owns the connection and
    ''' transaction, and this method neither opens nor closes them. It is not part of
    ''' IItemCASCProductAdditional.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) As structItemCASCProductAdditional Implements IItemCASCProductAdditional.Load

        Dim myCommand As New MySqlCommand
        Dim myAdapter As New MySqlDataAdapter(myCommand)
        Dim odsItem As New DataSet

        Dim myItemCASCProductAdditional As New structItemCASCProductAdditional

        Try
            With myCommand
                ' The connection comes from the transaction, so tr must be non-null and still
                ' active.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set here, so the provider's default applies instead of the
                ' 120 seconds used by the overload without a transaction.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                    "WHERE (Job_Number = ?Job_Number " & _
                                    "AND CR_Number = ?CR_Number " & _
                                    "AND User_ID = ?User_ID " & _
                                    "AND Item_Number = ?Item_Number " & _
                                    "AND Sequence_Number = ?Sequence_Number " & _
                                    "AND CASC_Product_Code = ?CASC_Product_Code " & _
                                    "AND Additional_Sequence_Number = ?Additional_Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                .Parameters.Add("?Additional_Sequence_Number", intAdditionalSequenceNumber)
            End With

            ' The connection is already open, so Fill leaves it open for the caller's remaining
            ' work in the transaction.
            myAdapter.Fill(odsItem)
            myCommand = Nothing

        Catch myException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If
            LogException(myException)

        Catch ex As Exception
            Throw ex
        End Try

        If odsItem.Tables.Count > 0 AndAlso odsItem.Tables(0).Rows.Count > 0 Then

            With odsItem.Tables(0).Rows(0)
                myItemCASCProductAdditional.JobNumber = Convert.ToString(.Item("Job_Number"))
                myItemCASCProductAdditional.CRNumber = Convert.ToString(.Item("CR_Number"))
                myItemCASCProductAdditional.UserID = Convert.ToString(.Item("User_ID"))
                myItemCASCProductAdditional.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                myItemCASCProductAdditional.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                myItemCASCProductAdditional.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code"))
                myItemCASCProductAdditional.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                myItemCASCProductAdditional.CASCCodeOne = Convert.ToString(.Item("CASC_Code_One"))
                myItemCASCProductAdditional.CASCCodeTwo = Convert.ToString(.Item("CASC_Code_Two"))
                myItemCASCProductAdditional.CASCCodeThree = Convert.ToString(.Item("CASC_Code_Three"))
                myItemCASCProductAdditional.EndUseDescription1 = Convert.ToString(.Item("End_Use_Description_1"))
                myItemCASCProductAdditional.EndUseDescription2 = Convert.ToString(.Item("End_Use_Description_2"))
                myItemCASCProductAdditional.EndUseDescription3 = Convert.ToString(.Item("End_Use_Description_3"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    myItemCASCProductAdditional.CompleteIndicator = False
                Else
                    myItemCASCProductAdditional.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                myItemCASCProductAdditional.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    myItemCASCProductAdditional.TimeStamp = CalnoRixConstant.MinDate
                Else
                    myItemCASCProductAdditional.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With

        End If

        odsItem = Nothing

        Return myItemCASCProductAdditional

    End Function

    ''' <summary>
    ''' This overload is the SQL Server counterpart of the MySQL transaction overload above, with
    ''' the same ownership rules.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) As structItemCASCProductAdditional Implements IItemCASCProductAdditional.Load

        Dim myCommand As New SqlCommand
        Dim myAdapter As New SqlDataAdapter(myCommand)
        Dim odsItem As New DataSet

        Dim myItemCASCProductAdditional As New structItemCASCProductAdditional

        Try
            With myCommand
                ' SqlTransaction.Connection returns Nothing once the transaction has been
                ' committed or rolled back, so this must run before either happens.
                .Connection = tr.Connection
                ' SQL Server rejects a command on a connection with a pending local transaction
                ' unless the command carries that same transaction.
                .Transaction = tr
                ' No CommandTimeout is set here, so SqlCommand's default of 30 seconds applies.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK) " & _
                            "WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Item_Number = @Item_Number " & _
                            "AND Sequence_Number = @Sequence_Number " & _
                            "AND CASC_Product_Code = @CASC_Product_Code " & _
                            "AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
            End With

            myAdapter.Fill(odsItem)
            myCommand = Nothing

        Catch myException As SqlException
            ' mstrErrorMessage is an instance field, so it keeps the last looked-up message after
            ' this call returns.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Load Item CASC Product Additional")
            Else
                MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Load Item CASC Product Additional")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If
            LogException(myException)
        Catch ex As Exception
            Throw ex
        End Try

        If odsItem.Tables.Count > 0 AndAlso odsItem.Tables(0).Rows.Count > 0 Then
            With odsItem.Tables(0).Rows(0)
                myItemCASCProductAdditional.JobNumber = Convert.ToString(.Item("Job_Number"))
                myItemCASCProductAdditional.CRNumber = Convert.ToString(.Item("CR_Number"))
                myItemCASCProductAdditional.UserID = Convert.ToString(.Item("User_ID"))
                myItemCASCProductAdditional.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                myItemCASCProductAdditional.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                myItemCASCProductAdditional.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code"))
                myItemCASCProductAdditional.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                myItemCASCProductAdditional.CASCCodeOne = Convert.ToString(.Item("CASC_Code_One"))
                myItemCASCProductAdditional.CASCCodeTwo = Convert.ToString(.Item("CASC_Code_Two"))
                myItemCASCProductAdditional.CASCCodeThree = Convert.ToString(.Item("CASC_Code_Three"))
                myItemCASCProductAdditional.EndUseDescription1 = Convert.ToString(.Item("End_Use_Description_1"))
                myItemCASCProductAdditional.EndUseDescription2 = Convert.ToString(.Item("End_Use_Description_2"))
                myItemCASCProductAdditional.EndUseDescription3 = Convert.ToString(.Item("End_Use_Description_3"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    myItemCASCProductAdditional.CompleteIndicator = False
                Else
                    myItemCASCProductAdditional.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                myItemCASCProductAdditional.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    myItemCASCProductAdditional.TimeStamp = CalnoRixConstant.MinDate
                Else
                    myItemCASCProductAdditional.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With

        End If

        odsItem = Nothing

        Return myItemCASCProductAdditional

    End Function
#End Region

End Class
