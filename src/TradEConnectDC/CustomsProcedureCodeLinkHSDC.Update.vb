Imports CalnoRix
Imports System.Windows.Forms

Partial Public Class CustomsProcedureCodeLinkHSDC
	Inherits MarshalByRefObject
	Implements TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS

#Region "Properties"

#End Region

	''' <summary>
	''' Writes one row of TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS, identified by the three key
	''' arguments, and replaces its linked processing-code rows. The structure is first copied
	''' into the public fields, so after the call they hold the last values written.
	''' </summary>
	Public Overloads Sub Update(ByVal sCustomsProcedureCodeLinkHS As TradEConnectShared.Structures.structCustomsProcedureCodeLinkHS, _
	ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, _
	ByVal strCustomsProcedureCode As String) Implements TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS.Update
		Dim strType As String
		strType = Utilities.CalnoRixRegReader.getDatabaseType()
		InhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
		AdditionalProcedureCode = sCustomsProcedureCodeLinkHS.AdditionalProcedureCode
		CustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode
		Description = sCustomsProcedureCodeLinkHS.Description
		ReleaseNumber = sCustomsProcedureCodeLinkHS.ReleaseNumber
		ReleaseDate = sCustomsProcedureCodeLinkHS.ReleaseDate
		PreviousReleaseNumber = sCustomsProcedureCodeLinkHS.PreviousReleaseNumber
		PreviousReleaseDate = sCustomsProcedureCodeLinkHS.PreviousReleaseDate
		ReferenceID = sCustomsProcedureCodeLinkHS.ReferenceID
		EffectiveDate = sCustomsProcedureCodeLinkHS.EffectiveDate
		ExpiryDate = sCustomsProcedureCodeLinkHS.ExpiryDate
		CustomsProcessingCodeLinkHS = sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS

		' Only the exact strings "SQLEXPRESS" and "SQLite" lead to a write. Any other database
		' type only shows a message, and nothing is written.
		Select Case strType
			Case "SQLEXPRESS"
				Dim oSQLConnection As SqlClient.SqlConnection
				Dim strSQLConString As String
				Dim oSQLTrans As SqlClient.SqlTransaction = Nothing
				Dim oSQLCommand As New SqlClient.SqlCommand
				strSQLConString = Utilities.CalnoRixRegReader.getConnString(strType, "")
				oSQLConnection = New SqlClient.SqlConnection(strSQLConString)
				Try
					oSQLConnection.Open()
					oSQLTrans = oSQLConnection.BeginTransaction
					With oSQLCommand
						.Connection = oSQLConnection
						' Limit in seconds for the UPDATE statement.
						.CommandTimeout = 120
						.Transaction = oSQLTrans
						' SET writes the key values from the structure, but WHERE matches on
						' the key passed in by the caller (the @W parameters). This statement
						' can therefore move a row to a new short code, additional code or
						' procedure code. If no row matches, nothing is updated, yet the
						' linked rows below are still replaced.
						.CommandText = "UPDATE TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS SET Inhouse_Short_Code = @Inhouse_Short_Code," & _
						"AdditionalProcedureCode = @AdditionalProcedureCode, " & _
						"CustomsProcedureCode = @CustomsProcedureCode, " & _
						"Description = @Description, " & _
						"Time_Stamp = @Time_Stamp, " & _
						"ReleaseNumber = @ReleaseNumber, " & _
						"ReleaseDate = @ReleaseDate, " & _
						"PreviousReleaseNumber = @PreviousReleaseNumber, " & _
						"PreviousReleaseDate = @PreviousReleaseDate, " & _
						"ReferenceID = @ReferenceID, " & _
						"EffectiveDate = @EffectiveDate, " & _
						"ExpiryDate = @ExpiryDate " & _
						"WHERE (Inhouse_Short_Code = @WInhouse_Short_Code AND " & _
						"AdditionalProcedureCode = @WAdditionalProcedureCode AND " & _
						"CustomsProcedureCode = @WCustomsProcedureCode)"

						' Both providers bind these parameters by name, so the order of the
						' AddWithValue calls need not follow the order in the command text.
						.Parameters.AddWithValue("@Inhouse_Short_Code", InhouseShortCode)
						.Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
						.Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
						.Parameters.AddWithValue("@Description", Description)
						.Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
						' A Date left unset holds its default, Nothing, which is
						' Date.MinValue. Such a value, or one already equal to
						' CalnoRixConstant.MinDate, is written as CalnoRixConstant.MinDate, so
						' every unset date is stored as the same marker. The same rule applies
						' to the three dates below.
						If ReleaseDate = Nothing Or ReleaseDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ReleaseDate", CType(ReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
						If PreviousReleaseDate = Nothing Or PreviousReleaseDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@PreviousReleaseDate", CType(PreviousReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@ReferenceID", ReferenceID)
						If EffectiveDate = Nothing Or EffectiveDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@EffectiveDate", CType(EffectiveDate, Date))
						End If
						If ExpiryDate = Nothing Or ExpiryDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ExpiryDate", CType(ExpiryDate, Date))
						End If
						' Time_Stamp is the local clock at the moment of writing, not a value
						' taken from the structure.
						.Parameters.AddWithValue("@Time_Stamp", CType(System.DateTime.Now, Date))
						.Parameters.AddWithValue("@WInhouse_Short_Code", strInhouseShortCode)
						.Parameters.AddWithValue("@WAdditionalProcedureCode", strAdditionalProcedureCode)
						.Parameters.AddWithValue("@WCustomsProcedureCode", strCustomsProcedureCode)
						.ExecuteNonQuery()
					End With

					Dim oCustomClearanceLinkSPDC As TradEConnectShared.Interfaces.ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
					' The linked processing-code rows are replaced, not merged. Every row for
					' the short code is deleted here, and the array below is saved afresh.
					' Both steps run on the same transaction as the UPDATE, so they commit
					' together with it. The rows are keyed by strInhouseShortCode, the value
					' passed in, not by the InhouseShortCode taken from the structure.
					oCustomClearanceLinkSPDC.DeleteRecords(oSQLTrans, strInhouseShortCode)
					oCustomClearanceLinkSPDC = Nothing

					' If the array is Nothing or empty, the short code is left with no linked
					' rows, because the delete above has already run. Each element is saved
					' with its own SequenceNumber through a new data-access instance.
					If Not CustomsProcessingCodeLinkHS Is Nothing Then
						For intX As Integer = 0 To CustomsProcessingCodeLinkHS.Length - 1
							oCustomClearanceLinkSPDC = New CustomsProcessingCodeLinkHSDC
							oCustomClearanceLinkSPDC.Save(oSQLTrans, _
							CustomsProcessingCodeLinkHS(intX), _
							strInhouseShortCode, _
							CustomsProcessingCodeLinkHS(intX).SequenceNumber)
							oCustomClearanceLinkSPDC = Nothing
						Next
					End If

					oSQLTrans.Commit()
					oSQLTrans = Nothing
					oSQLCommand = Nothing
					oSQLConnection.Close()
				Catch oSQLExcept As SqlClient.SqlException
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					mstrErrorMessage = ""
					mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", oSQLExcept.Number.ToString)
					If Len(mstrErrorMessage.Trim) = 0 Then
						MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Update CustomsProcedureCode Link HS")
					Else
						MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Update CustomsProcedureCode Link HS")
					End If
					' Administrators also get the exception written through LogNoPrompt.
					' ErrorDatabase.LogException runs for every user.
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						Utilities.CalnoRixExceptionEvent.LogNoPrompt(oSQLExcept)
					End If
					ErrorDatabase.LogException(oSQLExcept)
				Catch oExcept As Exception
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					Throw oExcept
				End Try

			Case "SQLite"
				Dim oSQLConnection As SQLite.SQLiteConnection
				Dim strSQLConString As String
				Dim oSQLTrans As SQLite.SQLiteTransaction = Nothing
				Dim oSQLCommand As New SQLite.SQLiteCommand
				strSQLConString = Utilities.CalnoRixRegReader.getConnString(strType, "")
				oSQLConnection = New SQLite.SQLiteConnection(strSQLConString)
				Try
					oSQLConnection.Open()
					oSQLTrans = oSQLConnection.BeginTransaction
					With oSQLCommand
						.Connection = oSQLConnection
						.CommandTimeout = 120
						.Transaction = oSQLTrans
						.CommandText = "UPDATE TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS SET Inhouse_Short_Code = @Inhouse_Short_Code," & _
						"AdditionalProcedureCode = @AdditionalProcedureCode, " & _
						"CustomsProcedureCode = @CustomsProcedureCode, " & _
						"Description = @Description, " & _
						"Time_Stamp = @Time_Stamp, " & _
						"ReleaseNumber = @ReleaseNumber, " & _
						"ReleaseDate = @ReleaseDate, " & _
						"PreviousReleaseNumber = @PreviousReleaseNumber, " & _
						"PreviousReleaseDate = @PreviousReleaseDate, " & _
						"ReferenceID = @ReferenceID, " & _
						"EffectiveDate = @EffectiveDate, " & _
						"ExpiryDate = @ExpiryDate " & _
						"WHERE (Inhouse_Short_Code = @WInhouse_Short_Code AND " & _
						"AdditionalProcedureCode = @WAdditionalProcedureCode AND " & _
						"CustomsProcedureCode = @WCustomsProcedureCode)"
						.Parameters.AddWithValue("@Inhouse_Short_Code", InhouseShortCode)
						.Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
						.Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
						.Parameters.AddWithValue("@Description", Description)
						.Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
						If ReleaseDate = Nothing Or ReleaseDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ReleaseDate", CType(ReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
						If PreviousReleaseDate = Nothing Or PreviousReleaseDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@PreviousReleaseDate", CType(PreviousReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@ReferenceID", ReferenceID)
						If EffectiveDate = Nothing Or EffectiveDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@EffectiveDate", CType(EffectiveDate, Date))
						End If
						If ExpiryDate = Nothing Or ExpiryDate = Utilities.CalnoRixConstant.MinDate Then
							.Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ExpiryDate", CType(ExpiryDate, Date))
						End If
						.Parameters.AddWithValue("@Time_Stamp", CType(System.DateTime.Now, Date))
						.Parameters.AddWithValue("@WInhouse_Short_Code", strInhouseShortCode)
						.Parameters.AddWithValue("@WAdditionalProcedureCode", strAdditionalProcedureCode)
						.Parameters.AddWithValue("@WCustomsProcedureCode", strCustomsProcedureCode)
						.ExecuteNonQuery()
					End With

					Dim oCustomClearanceLinkSPDC As TradEConnectShared.Interfaces.ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
					oCustomClearanceLinkSPDC.DeleteRecords(oSQLTrans, strInhouseShortCode)
					oCustomClearanceLinkSPDC = Nothing

					If Not CustomsProcessingCodeLinkHS Is Nothing Then
						For intX As Integer = 0 To CustomsProcessingCodeLinkHS.Length - 1
							oCustomClearanceLinkSPDC = New CustomsProcessingCodeLinkHSDC
							oCustomClearanceLinkSPDC.Save(oSQLTrans, _
							CustomsProcessingCodeLinkHS(intX), _
							strInhouseShortCode, _
							CustomsProcessingCodeLinkHS(intX).SequenceNumber)
							oCustomClearanceLinkSPDC = Nothing
						Next
					End If

					oSQLTrans.Commit()
					oSQLTrans = Nothing
					oSQLCommand = Nothing
					oSQLConnection.Close()
				Catch oSQLExcept As SQLite.SQLiteException
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					mstrErrorMessage = ""
					If Len(mstrErrorMessage.Trim) = 0 Then
						MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Update CustomsProcedureCode Link HS")
					Else
						MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Update CustomsProcedureCode Link HS")
					End If
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						Utilities.CalnoRixExceptionEvent.LogNoPrompt(oSQLExcept)
					End If
					ErrorDatabase.LogException(oSQLExcept)
				Catch oExcept As Exception
					' Any other exception rolls back the transaction and closes the connection
					' before being rethrown to the caller.
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					Throw oExcept
				End Try

			Case Else
				MessageBox.Show("Please check configuration.")
		End Select

	End Sub

	''' <summary>
	''' Writes one row of TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP, including OperationCode.
	''' Linked processing-code rows are not touched. The public fields are overwritten from the
	''' structure first, as in Update.
	''' </summary>
	Public Sub UpdateCusCom(ByVal sCustomsProcedureCodeLinkHS As TradEConnectShared.Structures.structCustomsProcedureCodeLinkHSTemp, _
	ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) Implements TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS.UpdateCusCom
		Dim strType As String
		strType = Utilities.CalnoRixRegReader.getDatabaseType()
		InhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
		AdditionalProcedureCode = sCustomsProcedureCodeLinkHS.AdditionalProcedureCode
		CustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode
		Description = sCustomsProcedureCodeLinkHS.Description
		ReleaseNumber = sCustomsProcedureCodeLinkHS.ReleaseNumber
		ReleaseDate = sCustomsProcedureCodeLinkHS.ReleaseDate
		PreviousReleaseNumber = sCustomsProcedureCodeLinkHS.PreviousReleaseNumber
		PreviousReleaseDate = sCustomsProcedureCodeLinkHS.PreviousReleaseDate
		ReferenceID = sCustomsProcedureCodeLinkHS.ReferenceID
		EffectiveDate = sCustomsProcedureCodeLinkHS.EffectiveDate
		ExpiryDate = sCustomsProcedureCodeLinkHS.ExpiryDate
		OperationCode = sCustomsProcedureCodeLinkHS.OperationCode

		Select Case strType
			Case "SQLEXPRESS"
				Dim oSQLConnection As SqlClient.SqlConnection
				Dim strSQLConString As String
				Dim oSQLTrans As SqlClient.SqlTransaction = Nothing
				Dim oSQLCommand As New SqlClient.SqlCommand
				strSQLConString = Utilities.CalnoRixRegReader.getConnString(strType, "")
				oSQLConnection = New SqlClient.SqlConnection(strSQLConString)
				Try
					oSQLConnection.Open()
					oSQLTrans = oSQLConnection.BeginTransaction
					With oSQLCommand
						.Connection = oSQLConnection
						.CommandTimeout = 120
						.Transaction = oSQLTrans
						' @CustomsProcedureCode is used in both SET and WHERE and is bound
						' once, to the structure's value. This statement therefore never
						' changes the procedure code. The row is found by strInhouseShortCode
						' together with the structure's CustomsProcedureCode.
						.CommandText = "UPDATE TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP SET CustomsProcedureCode = @CustomsProcedureCode, " & _
						"AdditionalProcedureCode = @AdditionalProcedureCode, " & _
						"Description = @Description, " & _
						"Time_Stamp = @Time_Stamp, " & _
						"ReleaseNumber = @ReleaseNumber, " & _
						"ReleaseDate = @ReleaseDate, " & _
						"PreviousReleaseNumber = @PreviousReleaseNumber, " & _
						"PreviousReleaseDate = @PreviousReleaseDate, " & _
						"ReferenceID = @ReferenceID, " & _
						"EffectiveDate = @EffectiveDate, " & _
						"ExpiryDate = @ExpiryDate, " & _
						"OperationCode = @OperationCode " & _
						"WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
						.Parameters.AddWithValue("@AdditionalProcedureCode", sCustomsProcedureCodeLinkHS.AdditionalProcedureCode)
						.Parameters.AddWithValue("@Description", Description)
						.Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
						' Only the default Date is replaced here. A value already equal to
						' CalnoRixConstant.MinDate is written as it is, which stores the same
						' value as Update does.
						If ReleaseDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ReleaseDate", CType(ReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
						If PreviousReleaseDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@PreviousReleaseDate", CType(PreviousReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@ReferenceID", ReferenceID)
						If EffectiveDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@EffectiveDate", CType(EffectiveDate, Date))
						End If
						If ExpiryDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ExpiryDate", CType(ExpiryDate, Date))
						End If
						.Parameters.AddWithValue("@OperationCode", OperationCode)
						.Parameters.AddWithValue("@Time_Stamp", CType(System.DateTime.Now, Date))
						.Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
						.Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
						.ExecuteNonQuery()
					End With
					oSQLTrans.Commit()
					oSQLTrans = Nothing
					oSQLCommand = Nothing
					' The connection is closed here after a successful commit, or in the handlers below on failure.
					oSQLConnection.Close()
				Catch oSQLExcept As SqlClient.SqlException
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					DCDatabase.ShowSqlError(oSQLExcept, "CustomsProcedureCode Link HS", "Update CustomsProcedureCode Link HS")
				Catch oExcept As Exception
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					Throw oExcept
				End Try

			Case "SQLite"
				Dim oSQLConnection As SQLite.SQLiteConnection
				Dim strSQLConString As String
				Dim oSQLTrans As SQLite.SQLiteTransaction = Nothing
				Dim oSQLCommand As New SQLite.SQLiteCommand
				strSQLConString = Utilities.CalnoRixRegReader.getConnString(strType, "")
				oSQLConnection = New SQLite.SQLiteConnection(strSQLConString)
				Try
					oSQLConnection.Open()
					oSQLTrans = oSQLConnection.BeginTransaction
					With oSQLCommand
						.Connection = oSQLConnection
						.CommandTimeout = 120
						.Transaction = oSQLTrans
						.CommandText = "UPDATE TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP SET CustomsProcedureCode = @CustomsProcedureCode, " & _
						"AdditionalProcedureCode = @AdditionalProcedureCode, " & _
						"Description = @Description, " & _
						"Time_Stamp = @Time_Stamp, " & _
						"ReleaseNumber = @ReleaseNumber, " & _
						"ReleaseDate = @ReleaseDate, " & _
						"PreviousReleaseNumber = @PreviousReleaseNumber, " & _
						"PreviousReleaseDate = @PreviousReleaseDate, " & _
						"ReferenceID = @ReferenceID, " & _
						"EffectiveDate = @EffectiveDate, " & _
						"ExpiryDate = @ExpiryDate, " & _
						"OperationCode = @OperationCode " & _
						"WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
						.Parameters.AddWithValue("@AdditionalProcedureCode", sCustomsProcedureCodeLinkHS.AdditionalProcedureCode)
						.Parameters.AddWithValue("@Description", Description)
						.Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
						If ReleaseDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ReleaseDate", CType(ReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
						If PreviousReleaseDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@PreviousReleaseDate", CType(PreviousReleaseDate, Date))
						End If
						.Parameters.AddWithValue("@ReferenceID", ReferenceID)
						If EffectiveDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@EffectiveDate", CType(EffectiveDate, Date))
						End If
						If ExpiryDate = CType(Nothing, Date) Then
							.Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
						Else
							.Parameters.AddWithValue("@ExpiryDate", CType(ExpiryDate, Date))
						End If
						.Parameters.AddWithValue("@OperationCode", OperationCode)
						.Parameters.AddWithValue("@Time_Stamp", CType(System.DateTime.Now, Date))
						.Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
						.Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
						.ExecuteNonQuery()
					End With
					oSQLTrans.Commit()
					oSQLTrans = Nothing
					oSQLCommand = Nothing
					oSQLConnection.Close()
				Catch oSQLExcept As SQLite.SQLiteException
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					mstrErrorMessage = ""
					MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Update CustomsProcedureCode Link HS")
					If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
						Utilities.CalnoRixExceptionEvent.LogNoPrompt(oSQLExcept)
					End If
					ErrorDatabase.LogException(oSQLExcept)
				Catch oExcept As Exception
					If Not oSQLTrans Is Nothing Then oSQLTrans.Rollback()
					oSQLTrans = Nothing
					oSQLConnection.Close()
					Throw oExcept
				End Try

			Case Else
				MessageBox.Show("Please check configuration.")
		End Select
	End Sub

End Class
