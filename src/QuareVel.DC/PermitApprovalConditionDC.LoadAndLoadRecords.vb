#Region " Imports "

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared.Structures

#End Region

Partial Public Class PermitApprovalConditionDC
	Inherits MarshalByRefObject
	Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition

#Region " Data Elements "

#End Region

#Region " Methods "

	''' <summary>
	''' Reads the single approval condition that matches all five key fields, inside the
	''' caller's MySQL transaction. The command borrows the transaction's connection, so the
	''' caller owns opening, committing and closing it. When no row matches, the structure comes
	''' back in its default state.
	''' </summary>
	<CLSCompliant(False)>
	Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strConditionType As String) As QuareVel.Shared.Structures.structPermitApprovalCondition Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.Load

		Dim dcmd As New MySql.Data.MySqlClient.MySqlCommand
		Dim dadapt As New MySql.Data.MySqlClient.MySqlDataAdapter(dcmd)
		Dim dst As New DataSet
		Dim dr As DataRow
		Dim recPermitApprovalCondition As New structPermitApprovalCondition

		Try
			With dcmd
				.Connection = tr.Connection
				.Transaction = tr
				' MySQL placeholders use the "?" prefix, and the parameter names added below
				' must match them exactly.
				.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
								"WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
								"AND Sequence_Number = ?Sequence_Number AND Condition_Type = ?Condition_Type)"
				.Parameters.Add("?Job_Number", strJobNumber)
				.Parameters.Add("?CR_Number", strCRNumber)
				.Parameters.Add("?User_ID", strUserID)
				.Parameters.Add("?Sequence_Number", intSequenceNumber)
				.Parameters.Add("?Condition_Type", strConditionType)
			End With
			' MySqlException is logged here and then rethrown. Any other exception type is
			' rethrown to the caller.
			dadapt.Fill(dst)
			dcmd = Nothing
		Catch myException As MySqlException
			' Administrators also get a local log entry. Every user's exception goes to the
			' error database.
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
			End If
			TradEConnectDC.ErrorDatabase.LogException(myException)
			Throw
		Catch exp As Exception
			Throw exp
		End Try

		' Only the first row is used. If the key matches more than one row, the rest are
		' ignored.
		If dst.Tables(0).Rows.Count > 0 Then
			With recPermitApprovalCondition
				dr = dst.Tables(0).Rows(0)

				' Convert.ToString turns a DBNull column into an empty string, so the text
				' fields never come back as DBNull.
				.JobNumber = Convert.ToString(dr("Job_Number"))
				.CRNumber = Convert.ToString(dr("CR_Number"))
				.UserID = Convert.ToString(dr("User_ID"))
				' Sequence_Number has no null check, so this conversion throws if the column
				' is DBNull.
				.SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
				.AgencyCode = Convert.ToString(dr("Agency_Code"))
				.ConditionCode = Convert.ToString(dr("Condition_Code"))
				.ConditionType = Convert.ToString(dr("Condition_Type"))
				.ConditionCodeDescription1 = Convert.ToString(dr("Condition_Code_Description_1"))
				.ConditionCodeDescription2 = Convert.ToString(dr("Condition_Code_Description_2"))
				.ConditionCodeDescription3 = Convert.ToString(dr("Condition_Code_Description_3"))
				.ConditionCodeDescription4 = Convert.ToString(dr("Condition_Code_Description_4"))
				.ConditionCodeDescription5 = Convert.ToString(dr("Condition_Code_Description_5"))
				.ConditionCodeDescription6 = Convert.ToString(dr("Condition_Code_Description_6"))
				.ConditionCodeDescription7 = Convert.ToString(dr("Condition_Code_Description_7"))

				' A missing completion flag reads as not complete.
				If IsDBNull(dr("Complete_Indicator")) Then
					.CompleteIndicator = False
				Else
					.CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
				End If

				.TaskID = Convert.ToString(dr("Task_ID"))

				' A missing time stamp becomes the shared MinDate constant, so callers compare
				' against that constant rather than checking for null.
				If IsDBNull(dr("Time_Stamp")) Then
					.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
				Else
					.TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
				End If
			End With
		End If

		dst = Nothing

		Return recPermitApprovalCondition

	End Function

	''' <summary>
	''' This is the same single-row lookup as the MySQL overload, run against SQL Server with
	''' "@" placeholders.
	''' </summary>
	<CLSCompliant(False)>
	Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strConditionType As String) As QuareVel.Shared.Structures.structPermitApprovalCondition Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.Load

		Dim dcmd As New System.Data.SqlClient.SqlCommand
		Dim dadapt As New System.Data.SqlClient.SqlDataAdapter(dcmd)
		Dim dst As New DataSet
		Dim dr As DataRow
		Dim recPermitApprovalCondition As New structPermitApprovalCondition

		Try
			With dcmd
				.Connection = tr.Connection
				.Transaction = tr
				' NOLOCK reads without taking shared locks. Rows that other transactions have
				' not yet committed can appear, and this read does not wait on their locks.
				.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WITH(NOLOCK) " & _
								"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
								"AND Sequence_Number = @Sequence_Number AND Condition_Type = @Condition_Type)"
				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
				.Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
				.Parameters.AddWithValue("@Condition_Type", strConditionType)
			End With
			dadapt.Fill(dst)
			dcmd = Nothing
		Catch myException As SqlException
			' If the lookup below throws, the field is left empty rather than holding the
			' previous error's text.
			mstrErrorMessage = ""
			' The error number is mapped to a message through the "SQLEXPRESS" entry. A blank
			' result falls back to the generic text.
			mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
			If Len(mstrErrorMessage.Trim) = 0 Then
				MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Load Permit Approval Condition")
			Else
				MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Load Permit Approval Condition")
			End If
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
			End If
			' The exception is shown and logged here, then rethrown to the caller.
			TradEConnectDC.ErrorDatabase.LogException(myException)
			Throw
		Catch exp As Exception
			Throw exp
		End Try

		If dst.Tables(0).Rows.Count > 0 Then
			With recPermitApprovalCondition
				dr = dst.Tables(0).Rows(0)

				.JobNumber = Convert.ToString(dr("Job_Number"))
				.CRNumber = Convert.ToString(dr("CR_Number"))
				.UserID = Convert.ToString(dr("User_ID"))
				.SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
				.AgencyCode = Convert.ToString(dr("Agency_Code"))
				.ConditionCode = Convert.ToString(dr("Condition_Code"))
				.ConditionType = Convert.ToString(dr("Condition_Type"))
				.ConditionCodeDescription1 = Convert.ToString(dr("Condition_Code_Description_1"))
				.ConditionCodeDescription2 = Convert.ToString(dr("Condition_Code_Description_2"))
				.ConditionCodeDescription3 = Convert.ToString(dr("Condition_Code_Description_3"))
				.ConditionCodeDescription4 = Convert.ToString(dr("Condition_Code_Description_4"))
				.ConditionCodeDescription5 = Convert.ToString(dr("Condition_Code_Description_5"))
				.ConditionCodeDescription6 = Convert.ToString(dr("Condition_Code_Description_6"))
				.ConditionCodeDescription7 = Convert.ToString(dr("Condition_Code_Description_7"))

				If IsDBNull(dr("Complete_Indicator")) Then
					.CompleteIndicator = False
				Else
					.CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
				End If

				.TaskID = Convert.ToString(dr("Task_ID"))

				If IsDBNull(dr("Time_Stamp")) Then
					.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
				Else
					.TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
				End If
			End With
		End If

		dst = Nothing

		Return recPermitApprovalCondition

	End Function

	''' <summary>
	''' This is the SQLite version of the same lookup. Errors show the exception's own message,
	''' with no number lookup.
	''' </summary>
	<CLSCompliant(False)>
	Public Function Load(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strConditionType As String) As QuareVel.Shared.Structures.structPermitApprovalCondition Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.Load

		Dim dcmd As New System.Data.SQLite.SQLiteCommand
		Dim dadapt As New System.Data.SQLite.SQLiteDataAdapter(dcmd)
		Dim dst As New DataSet
		Dim dr As DataRow
		Dim recPermitApprovalCondition As New structPermitApprovalCondition

		Try
			With dcmd
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
								"WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
								"AND Sequence_Number = @Sequence_Number AND Condition_Type = @Condition_Type)"
				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
				.Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
				.Parameters.AddWithValue("@Condition_Type", strConditionType)
			End With
			dadapt.Fill(dst)
			dcmd = Nothing
		Catch myException As System.Data.SQLite.SQLiteException
			MessageBox.Show("Permit Approval Condition - " & myException.Message, "Load Permit Approval Condition")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
			End If
			TradEConnectDC.ErrorDatabase.LogException(myException)
			Throw
		Catch exp As Exception
			Throw exp
		End Try

		If dst.Tables(0).Rows.Count > 0 Then
			With recPermitApprovalCondition
				dr = dst.Tables(0).Rows(0)

				.JobNumber = Convert.ToString(dr("Job_Number"))
				.CRNumber = Convert.ToString(dr("CR_Number"))
				.UserID = Convert.ToString(dr("User_ID"))
				.SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
				.AgencyCode = Convert.ToString(dr("Agency_Code"))
				.ConditionCode = Convert.ToString(dr("Condition_Code"))
				.ConditionType = Convert.ToString(dr("Condition_Type"))
				.ConditionCodeDescription1 = Convert.ToString(dr("Condition_Code_Description_1"))
				.ConditionCodeDescription2 = Convert.ToString(dr("Condition_Code_Description_2"))
				.ConditionCodeDescription3 = Convert.ToString(dr("Condition_Code_Description_3"))
				.ConditionCodeDescription4 = Convert.ToString(dr("Condition_Code_Description_4"))
				.ConditionCodeDescription5 = Convert.ToString(dr("Condition_Code_Description_5"))
				.ConditionCodeDescription6 = Convert.ToString(dr("Condition_Code_Description_6"))
				.ConditionCodeDescription7 = Convert.ToString(dr("Condition_Code_Description_7"))

				If IsDBNull(dr("Complete_Indicator")) Then
					.CompleteIndicator = False
				Else
					.CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
				End If

				.TaskID = Convert.ToString(dr("Task_ID"))

				If IsDBNull(dr("Time_Stamp")) Then
					.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
				Else
					.TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
				End If
			End With
		End If

		dst = Nothing

		Return recPermitApprovalCondition

	End Function

	''' <summary>
	''' Returns every row for the job, change request, user and condition type across all
	''' sequence numbers. It opens its own connection from the configured database type instead
	''' of joining a transaction.
	''' </summary>
	Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As DataSet Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.LoadRecords

		' The type string selects the branch below. Any value other than "MySQL", "SQLEXPRESS"
		' or "SQLite" shows a configuration message and returns an empty DataSet with no
		' tables.
		Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
		Dim dst As New DataSet

		Select Case strDBType
			Case "MySQL"
				Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
				Dim conn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
				Dim dcmd As New MySql.Data.MySqlClient.MySqlCommand
				Dim dadapt As New MySql.Data.MySqlClient.MySqlDataAdapter(dcmd)

				Try
					conn.Open()
					With dcmd
						.Connection = conn
						' Allows the query up to 120 seconds. The transaction overloads keep
						' the provider's default timeout.
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
										"AND Condition_Type = ?Condition_Type)"
						.Parameters.Add("?Job_Number", strJobNumber)
						.Parameters.Add("?CR_Number", strCRNumber)
						.Parameters.Add("?User_ID", strUserID)
						.Parameters.Add("?Condition_Type", strConditionType)
					End With
					dadapt.Fill(dst)
					dcmd = Nothing
					conn.Close()
				Catch myException As MySqlException
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
					End If
					TradEConnectDC.ErrorDatabase.LogException(myException)
				Catch exp As Exception
					Throw exp
				Finally
					conn.Close()
				End Try
			Case "SQLEXPRESS"
				Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
				Dim conn As New System.Data.SqlClient.SqlConnection(strConn)
				Dim dcmd As New System.Data.SqlClient.SqlCommand
				Dim dadapt As New System.Data.SqlClient.SqlDataAdapter(dcmd)

				Try
					conn.Open()
					With dcmd
						.Connection = conn
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
										"AND Condition_Type = @Condition_Type)"
						.Parameters.AddWithValue("@Job_Number", strJobNumber)
						.Parameters.AddWithValue("@CR_Number", strCRNumber)
						.Parameters.AddWithValue("@User_ID", strUserID)
						.Parameters.AddWithValue("@Condition_Type", strConditionType)
					End With
					dadapt.Fill(dst)
					dcmd = Nothing
					conn.Close()
				Catch myException As SqlException
					mstrErrorMessage = ""
					mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
					If Len(mstrErrorMessage.Trim) = 0 Then
						MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Load Permit Approval Condition")
					Else
						MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Load Permit Approval Condition")
					End If
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
					End If
					TradEConnectDC.ErrorDatabase.LogException(myException)
				Catch exp As Exception
					Throw exp
				Finally
					conn.Close()
				End Try
			Case "SQLite"
				Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
				Dim conn As New System.Data.SQLite.SQLiteConnection(strConn)
				Dim dcmd As New System.Data.SQLite.SQLiteCommand
				Dim dadapt As New System.Data.SQLite.SQLiteDataAdapter(dcmd)

				Try
					conn.Open()
					With dcmd
						.Connection = conn
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
										"AND Condition_Type = @Condition_Type)"
						.Parameters.AddWithValue("@Job_Number", strJobNumber)
						.Parameters.AddWithValue("@CR_Number", strCRNumber)
						.Parameters.AddWithValue("@User_ID", strUserID)
						.Parameters.AddWithValue("@Condition_Type", strConditionType)
					End With
					dadapt.Fill(dst)
					dcmd = Nothing
					conn.Close()
				Catch myException As System.Data.SQLite.SQLiteException
					MessageBox.Show("Permit Approval Condition - " & myException.Message, "Load Permit Approval Condition")
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
					End If
					TradEConnectDC.ErrorDatabase.LogException(myException)
				Catch exp As Exception
					Throw exp
				Finally
					conn.Close()
				End Try
			Case Else
				MessageBox.Show("Please check configuration.")
		End Select

		Return dst

	End Function

	''' <summary>
	''' Multi-row read inside the caller's MySQL transaction. The caller owns the connection and
	''' its lifetime, and Sequence_Number is not part of the filter.
	''' </summary>
	<CLSCompliant(False)>
	Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.LoadRecords

		Dim dcmd As New MySql.Data.MySqlClient.MySqlCommand
		Dim dadapt As New MySql.Data.MySqlClient.MySqlDataAdapter(dcmd)
		Dim dst As New DataSet

		Try
			With dcmd
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
								"AND Condition_Type = ?Condition_Type)"
				.Parameters.Add("?Job_Number", strJobNumber)
				.Parameters.Add("?CR_Number", strCRNumber)
				.Parameters.Add("?User_ID", strUserID)
				.Parameters.Add("?Condition_Type", strConditionType)
			End With
			dadapt.Fill(dst)
			dcmd = Nothing
		Catch myException As MySqlException
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
			End If
			TradEConnectDC.ErrorDatabase.LogException(myException)
			Throw
		Catch exp As Exception
			Throw exp
		End Try

		Return dst

	End Function

	''' <summary>
	''' SQL Server multi-row read inside the caller's transaction. NOLOCK applies here too, and
	''' errors are mapped to a message and shown before they are logged.
	''' </summary>
	<CLSCompliant(False)>
	Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IPermitApprovalCondition.LoadRecords

		Dim dcmd As New System.Data.SqlClient.SqlCommand
		Dim dadapt As New System.Data.SqlClient.SqlDataAdapter(dcmd)
		Dim dst As New DataSet

		Try
			With dcmd
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
								"AND Condition_Type = @Condition_Type)"
				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
				.Parameters.AddWithValue("@Condition_Type", strConditionType)
			End With
			dadapt.Fill(dst)
			dcmd = Nothing
		Catch myException As SqlException
			mstrErrorMessage = ""
			mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
			If Len(mstrErrorMessage.Trim) = 0 Then
				MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Load Permit Approval Condition")
			Else
				MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Load Permit Approval Condition")
			End If
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
				CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
			End If
			TradEConnectDC.ErrorDatabase.LogException(myException)
			Throw
		Catch exp As Exception
			Throw exp
		End Try

		Return dst

	End Function

#End Region

End Class
