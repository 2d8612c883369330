Option Strict Off
Option Explicit On

Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Enumerations
Imports CalnoRix.Utilities
Imports System.Data
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared.DTO
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC

Partial Public Class ItemCASCProductAdditionalDC
	Inherits MarshalByRefObject 'Needed to Allow access across Application Domains.
	Implements IItemCASCProductAdditional

	'** Object Error Code. **

    ''' <summary>
    ''' Reads one additional record by its full seven-part key, using the caller's SQLite
    ''' transaction and connection. The connection is neither opened nor closed here.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function Load(tr As SQLiteTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, intSequenceNumber As Integer, strCASCProductCode As String, intAdditionalSequenceNumber As Integer) As structItemCASCProductAdditional Implements IItemCASCProductAdditional.Load

        Dim cmdToExecute As SQLiteCommand = New SQLiteCommand()
        Dim adpToFill As SQLiteDataAdapter = New SQLiteDataAdapter(cmdToExecute)
        Dim dstToFill As DataSet = New DataSet()
        ' A structure set to Nothing holds default field values, so when no row matches, the
        ' caller gets empty strings, zeros and False rather than a null reference.
        Dim structToReturn As structItemCASCProductAdditional = Nothing

        Try
            With cmdToExecute
                ' The command must use the transaction's own connection, so the read sees rows
                ' written earlier in the same uncommitted transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number AND CASC_Product_Code = @CASC_Product_Code AND Additional_Sequence_Number = @Additional_Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)
            End With
            adpToFill.Fill(dstToFill)
        Catch ex As SQLiteException
            MessageBox.Show("Item CASC Product Additional - " & ex.Message, "Load Item CASC Product Additional")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the first row is read. The key covers every key column, so at most one row is
        ' expected.
        If dstToFill.Tables.Count > 0 AndAlso dstToFill.Tables(0).Rows.Count > 0 Then
            With dstToFill.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns come back as "".
                structToReturn.JobNumber = Convert.ToString(.Item("Job_Number"))
                structToReturn.CRNumber = Convert.ToString(.Item("CR_Number"))
                structToReturn.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 throws on DBNull, so the three number columns must never be null
                ' in the table.
                structToReturn.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                structToReturn.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structToReturn.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code"))
                structToReturn.AdditionalSequenceNumber = Convert.ToInt32(.Item("Additional_Sequence_Number"))
                structToReturn.CASCCodeOne = Convert.ToString(.Item("CASC_Code_One"))
                structToReturn.CASCCodeTwo = Convert.ToString(.Item("CASC_Code_Two"))
                structToReturn.CASCCodeThree = Convert.ToString(.Item("CASC_Code_Three"))
                structToReturn.EndUseDescription1 = Convert.ToString(.Item("End_Use_Description_1"))
                structToReturn.EndUseDescription2 = Convert.ToString(.Item("End_Use_Description_2"))
                structToReturn.EndUseDescription3 = Convert.ToString(.Item("End_Use_Description_3"))
                ' A null completion flag counts as not complete.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structToReturn.CompleteIndicator = False
                Else
                    structToReturn.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structToReturn.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null time stamp becomes the shared minimum date, so callers can test for
                ' "never stamped" without a nullable type.
                If IsDBNull(.Item("Time_Stamp")) Then
                    structToReturn.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structToReturn.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        Return structToReturn
    End Function

	''' <summary>
	''' Loads every additional record for a job, request and user, across all items. It opens and
	''' closes its own connection for the configured database. A database error is reported to the
	''' user and logged, and the DataSet is returned with no rows. Any other exception is rethrown.
	''' </summary>
	Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
		Dim strDatabaseType As String
        ' The database type and connection string come from the registry on every call, so a
        ' configuration change takes effect without restarting.
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
		Dim dstRecords As DataSet = New DataSet

		' The branch is chosen by exact match on the configured type name.
		Select Case strDatabaseType
			Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

				Dim connDb As New MySqlConnection(strConn)
				Dim cmdToExecute As New MySqlCommand
				Dim adpToFill As New MySqlDataAdapter(cmdToExecute)

				Try
					connDb.Open()

					With cmdToExecute
						.Connection = connDb
						' Allows up to 120 seconds for the query before it times out.
						.CommandTimeout = 120
						' MySQL parameters use the ? prefix here, and each name added below must
						' match the command text exactly.
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
						"WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
						.Parameters.Add("?Job_Number", strJobNumber)
						.Parameters.Add("?CR_Number", strCRNumber)
						.Parameters.Add("?User_ID", strUserID)
					End With

					adpToFill.Fill(dstRecords)

					connDb.Close()
				Catch ex As MySqlException
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRixExceptionEvent.LogNoPrompt(ex)
					End If
					ErrorDatabase.LogException(ex)
				Catch ex As Exception
					Throw ex
				Finally
					connDb.Close()
				End Try
			Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

				Dim connDb As New SqlConnection(strConn)
				Dim cmdToExecute As New SqlCommand
				Dim adpToFill As New SqlDataAdapter(cmdToExecute)

				Try
					connDb.Open()

					With cmdToExecute
						.Connection = connDb
						.CommandTimeout = 120
						' NOLOCK lets this read go ahead without waiting on writers, at the price
						' of possibly seeing uncommitted rows.
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK)" & " " & _
						"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
						.Parameters.AddWithValue("@Job_Number", strJobNumber)
						.Parameters.AddWithValue("@CR_Number", strCRNumber)
						.Parameters.AddWithValue("@User_ID", strUserID)
					End With

					adpToFill.Fill(dstRecords)

					connDb.Close()
				Catch ex As SqlException
					' The message is looked up from the SQL Server error number. When no message
					' is found, a general text is shown instead, and the full exception is still
					' logged below.
					mstrErrorMessage = ""
					mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())
					If Len(mstrErrorMessage.Trim) = 0 Then
						MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Load Item CASC Product Additional")
					Else
						MessageBox.Show("Item CASC Product Additional - " + mstrErrorMessage, "Load Item CASC Product Additional")
					End If
					' Only administrators get the extra exception log. The error database log
					' below is written for everyone.
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRixExceptionEvent.LogNoPrompt(ex)
					End If
					ErrorDatabase.LogException(ex)
				Catch ex As Exception
					Throw ex
				Finally
					connDb.Close()
				End Try
			Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

				Dim connDb As New SQLiteConnection(strConn)
				Dim cmdToExecute As New SQLiteCommand
				Dim adpToFill As New SQLiteDataAdapter(cmdToExecute)

				Try
					connDb.Open()

					With cmdToExecute
						.Connection = connDb
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
						"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
						.Parameters.AddWithValue("@Job_Number", strJobNumber)
						.Parameters.AddWithValue("@CR_Number", strCRNumber)
						.Parameters.AddWithValue("@User_ID", strUserID)
					End With

					adpToFill.Fill(dstRecords)

					connDb.Close()
				Catch ex As SQLiteException
					MessageBox.Show("Item CASC Product Additional - " & ex.Message, "Load Item CASC Product Additional")
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRixExceptionEvent.LogNoPrompt(ex)
					End If
					ErrorDatabase.LogException(ex)
				Catch ex As Exception
					Throw ex
				Finally
					connDb.Close()
				End Try
			' An unknown database type runs no query, so the returned DataSet has no tables at
			' all, not even an empty one.
			Case Else
				MessageBox.Show("Please check configuration.")
		End Select

		Return dstRecords
	End Function

	''' <summary>
	''' Same query as the connection-opening overload, run inside the caller's MySQL transaction.
	''' The caller owns the connection and its lifetime, and no message box is shown here.
	''' </summary>
	<CLSCompliant(False)> _
	Public Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
		Dim cmdToExecute As MySqlCommand = New MySqlCommand
		Dim adpToFill As MySqlDataAdapter = New MySqlDataAdapter(cmdToExecute)
		Dim dstRecords As DataSet = New DataSet

		Try
			With cmdToExecute
				' The transaction must be assigned along with its connection, so the read takes
				' part in the caller's unit of work.
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
				"WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
				.Parameters.Add("?Job_Number", strJobNumber)
				.Parameters.Add("?CR_Number", strCRNumber)
				.Parameters.Add("?User_ID", strUserID)
			End With
			adpToFill.Fill(dstRecords)
		Catch ex As MySqlException
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		Catch ex As Exception
			Throw ex
		End Try

		Return dstRecords
	End Function

	<CLSCompliant(False)> _
	Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
		Dim cmdToExecute As SqlCommand = New SqlCommand
		Dim adpToFill As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
		Dim dstRecords As DataSet = New DataSet

		Try
			With cmdToExecute
				.Connection = tr.Connection
				' SqlClient rejects a command on a connection with a pending transaction unless
				' that transaction is assigned to the command.
				.Transaction = tr
				' NOLOCK is kept here too, matching the non-transactional SQL Server read.
				.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK)" & " " & _
				"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
			End With
			adpToFill.Fill(dstRecords)
		Catch ex As SqlException
			mstrErrorMessage = ""
			' The lookup names the SQL Server type directly, because this overload has no
			' configured type string to pass.
			mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
			If Len(mstrErrorMessage.Trim) = 0 Then
				MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Load Item CASC Product Additional")
			Else
				MessageBox.Show("Item CASC Product Additional - " + mstrErrorMessage, "Load Item CASC Product Additional")
			End If
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		Catch ex As Exception
			Throw ex
		End Try

		Return dstRecords
	End Function

	<CLSCompliant(False)> _
	Public Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
		Dim cmdToExecute As SQLiteCommand = New SQLiteCommand
		Dim adpToFill As SQLiteDataAdapter = New SQLiteDataAdapter(cmdToExecute)
		Dim dstRecords As DataSet = New DataSet

		Try
			With cmdToExecute
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
				"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
			End With
			adpToFill.Fill(dstRecords)
		Catch ex As SQLiteException
			MessageBox.Show("Item CASC Product Additional - " & ex.Message, "Load Item CASC Product Additional")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		Catch ex As Exception
			Throw ex
		End Try

		Return dstRecords
	End Function
	''' <summary>
	''' Same as the three-key load but narrowed to one item number. It returns all additional
	''' records of that item for the job, request and user.
	''' </summary>
	Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProductAdditional.LoadRecords
		Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
		Dim dstRecords As DataSet = New DataSet

		Select Case strDatabaseType
			Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

				Dim connDb As New MySqlConnection(strConn)
				Dim cmdToExecute As New MySqlCommand
				Dim adpToFill As New MySqlDataAdapter(cmdToExecute)

				Try
					connDb.Open()

					With cmdToExecute
						.Connection = connDb
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
						"WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
						.Parameters.Add("?Job_Number", strJobNumber)
						.Parameters.Add("?CR_Number", strCRNumber)
						.Parameters.Add("?User_ID", strUserID)
						' The item number is passed as an integer parameter, so it is compared as
						' a number rather than as text.
						.Parameters.Add("?Item_Number", intItemNumber)
					End With

					adpToFill.Fill(dstRecords)

					connDb.Close()
				Catch ex As MySqlException
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRixExceptionEvent.LogNoPrompt(ex)
					End If
					ErrorDatabase.LogException(ex)
				Catch ex As Exception
					Throw ex
				Finally
					connDb.Close()
				End Try
			Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

				Dim connDb As New SqlConnection(strConn)
				Dim cmdToExecute As New SqlCommand
				Dim adpToFill As New SqlDataAdapter(cmdToExecute)

				Try
					connDb.Open()

					With cmdToExecute
						.Connection = connDb
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK)" & " " & _
						"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
						.Parameters.AddWithValue("@Job_Number", strJobNumber)
						.Parameters.AddWithValue("@CR_Number", strCRNumber)
						.Parameters.AddWithValue("@User_ID", strUserID)
						.Parameters.AddWithValue("@Item_Number", intItemNumber)
					End With

					adpToFill.Fill(dstRecords)

					connDb.Close()
				Catch ex As SqlException
					mstrErrorMessage = ""
					mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())
					If Len(mstrErrorMessage.Trim) = 0 Then
						MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Load Item CASC Product Additional")
					Else
						MessageBox.Show("Item CASC Product Additional - " + mstrErrorMessage, "Load Item CASC Product Additional")
					End If
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRixExceptionEvent.LogNoPrompt(ex)
					End If
					ErrorDatabase.LogException(ex)
				Catch ex As Exception
					Throw ex
				Finally
					connDb.Close()
				End Try
			Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

				Dim connDb As New SQLiteConnection(strConn)
				Dim cmdToExecute As New SQLiteCommand
				Dim adpToFill As New SQLiteDataAdapter(cmdToExecute)

				Try
					connDb.Open()

					With cmdToExecute
						.Connection = connDb
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
						"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
						.Parameters.AddWithValue("@Job_Number", strJobNumber)
						.Parameters.AddWithValue("@CR_Number", strCRNumber)
						.Parameters.AddWithValue("@User_ID", strUserID)
						.Parameters.AddWithValue("@Item_Number", intItemNumber)
					End With

					adpToFill.Fill(dstRecords)

					connDb.Close()
				Catch ex As SQLiteException
					MessageBox.Show("Item CASC Product Additional - " & ex.Message, "Load Item CASC Product Additional")
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRixExceptionEvent.LogNoPrompt(ex)
					End If
					ErrorDatabase.LogException(ex)
				Catch ex As Exception
					Throw ex
				Finally
					connDb.Close()
				End Try
			Case Else
				MessageBox.Show("Please check configuration.")
		End Select

		Return dstRecords
	End Function

	<CLSCompliant(False)> _
	Public Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProductAdditional.LoadRecords
		Dim cmdToExecute As MySqlCommand = New MySqlCommand
		Dim adpToFill As MySqlDataAdapter = New MySqlDataAdapter(cmdToExecute)
		Dim dstRecords As DataSet = New DataSet

		Try
			With cmdToExecute
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL" & " " & _
				"WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
				.Parameters.Add("?Job_Number", strJobNumber)
				.Parameters.Add("?CR_Number", strCRNumber)
				.Parameters.Add("?User_ID", strUserID)
				.Parameters.Add("?Item_Number", intItemNumber)
			End With
			adpToFill.Fill(dstRecords)
		Catch ex As MySqlException
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		Catch ex As Exception
			Throw ex
		End Try

		Return dstRecords
	End Function
End Class
