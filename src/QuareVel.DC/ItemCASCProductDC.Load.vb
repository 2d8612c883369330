Imports System.Windows.Forms
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports CalnoRix

Partial Public Class ItemCASCProductDC
	Inherits MarshalByRefObject
	Implements [Shared].Interfaces.IItemCASCProduct

#Region " Private Variables "

#End Region

#Region " Public Sub New "

#End Region

#Region " Public Methods "

	''' <summary>
	''' Loads the product-code record that matches all five key values, with its additional code
	''' lines, from the database type set in configuration. Query errors are shown and logged here
	''' rather than passed to the caller.
	''' </summary>
	Public Function Load(strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, intSequenceNumber As Integer) As [Shared].Structures.structItemCASCProduct Implements [Shared].Interfaces.IItemCASCProduct.Load

		' The type is matched exactly against "MySQL", "SQLEXPRESS" and "SQLite". Any other value
		' runs no query.
		Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType
		Dim dsItemCASCProduct As New DataSet

		Dim structItemCASCProduct As New [Shared].Structures.structItemCASCProduct

		Select Case strDatabaseType
			Case "MySQL"

				Dim strConnString As String = Utilities.CalnoRixRegReader.getConnString( strDatabaseType, "" )
				Dim cn As New MySqlConnection( strConnString )
				Dim cmd As New MySqlCommand
				Dim da As New MySqlDataAdapter( cmd )

				Try

					cn.Open()

					With cmd
						.Connection = cn
						' Allows up to 120 seconds for the query before the provider raises a
						' timeout.
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number)"


						' MySQL Connector names parameters with a leading "?". The SQL Server and
						' SQLite branches use "@".
						.Parameters.Add("?Job_Number", strJobNumber)
						.Parameters.Add("?CR_Number", strCRNumber)
						.Parameters.Add("?User_ID", strUserID)
						.Parameters.Add("?Item_Number", intItemNumber)
						.Parameters.Add("?Sequence_Number", intSequenceNumber)

					End With

					' Fill creates the result as the first table of the dataset, which the row
					' loop below reads.
					da.Fill( dsItemCASCProduct )

					' <=== destroy command object
					cmd = Nothing

					'clean up
					cn.Close()

				Catch ex As MySqlException

					' The event-log entry is written only when the user is an administrator.
					' ErrorDatabase.LogException runs for every user.
					If My.User.IsInRole( ApplicationServices.BuiltInRole.Administrator ) Then
						Utilities.CalnoRixExceptionEvent.LogNoPrompt( ex )
					End If
					Call ErrorDatabase.LogException( ex )
					Return structItemCASCProduct

				Catch exp As Exception
					Throw exp
				Finally
					cn.Close()
				End Try

			Case "SQLEXPRESS"

				Dim strConnString As String = Utilities.CalnoRixRegReader.getConnString( strDatabaseType, "" )
				Dim cn As New SqlClient.SqlConnection( strConnString )
				Dim cmd As New SqlClient.SqlCommand
				Dim da As New SqlClient.SqlDataAdapter( cmd )

				Try

					cn.Open()

					With cmd
						.Connection = cn
						.CommandTimeout = 120
						' WITH(NOLOCK) reads without waiting on row locks, so rows another session
						' has not yet committed can be returned.
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

						.Parameters.AddWithValue( "@Job_Number", strJobNumber )
						.Parameters.AddWithValue( "@CR_Number", strCRNumber )
						.Parameters.AddWithValue( "@User_ID", strUserID )
						.Parameters.AddWithValue( "@Item_Number", intItemNumber )
						.Parameters.AddWithValue( "@Sequence_Number", intSequenceNumber )

					End With

					da.Fill( dsItemCASCProduct )

					' <=== destroy command object
					cmd = Nothing

					'cleanup
					cn.Close()

				Catch ex As SqlClient.SqlException

					mstrErrorMessage = ""

					' The message text is looked up by SQL Server error number. An empty lookup
					' falls back to the generic message below.
					mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage( "SQLEXPRESS", ex.Number.ToString )
					If ( Len( mstrErrorMessage.Trim ) = 0 ) Then
						Call MessageBox.Show( "Item CASC Product - Database SQL General Error.  Error has been logged.", "Load Item CASC Product" )
					Else
						Call MessageBox.Show( "Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product" )
					End If
					If My.User.IsInRole( ApplicationServices.BuiltInRole.Administrator ) Then
						Utilities.CalnoRixExceptionEvent.LogNoPrompt( ex )
					End If
					Call ErrorDatabase.LogException( ex )
					Return structItemCASCProduct
				Catch exp As Exception
					Throw exp
				Finally
					cn.Close()
				End Try

			Case "SQLite"

				Dim strConnString As String = Utilities.CalnoRixRegReader.getConnString( strDatabaseType, "" )
				Dim cn As New SQLite.SQLiteConnection( strConnString )
				Dim cmd As New SQLite.SQLiteCommand
				Dim da As New SQLite.SQLiteDataAdapter( cmd )

				Try

					cn.Open()

					With cmd
						.Connection = cn
						.CommandTimeout = 120
						.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

						.Parameters.AddWithValue( "@Job_Number", strJobNumber )
						.Parameters.AddWithValue( "@CR_Number", strCRNumber )
						.Parameters.AddWithValue( "@User_ID", strUserID )
						.Parameters.AddWithValue( "@Item_Number", intItemNumber )
						.Parameters.AddWithValue( "@Sequence_Number", intSequenceNumber )

					End With

					da.Fill( dsItemCASCProduct )

					' <=== destroy command object
					cmd = Nothing

					'cleanup
					cn.Close()

				Catch ex As SQLite.SQLiteException

					' SQLite errors show the provider's own message text, with no lookup.
					Call MessageBox.Show( "Item CASC Product - " & ex.Message, "Load Item CASC Product" )
					If My.User.IsInRole( ApplicationServices.BuiltInRole.Administrator ) Then
						Utilities.CalnoRixExceptionEvent.LogNoPrompt( ex )
					End If
					Call ErrorDatabase.LogException( ex )
					Return structItemCASCProduct
				Catch exp As Exception
					Throw exp
				Finally
					cn.Close()
				End Try

			Case Else
				' No query runs for an unrecognised database type.
				Call MessageBox.Show( "Please check configuration." )

		End Select

		' Only the first matching row is used (see Exit For). With no row, the structure goes back
		' with its default field values.
		For Each row As DataRow In dsItemCASCProduct.Tables( 0 ).Rows()

			structItemCASCProduct.JobNumber = Convert.ToString( row.Item("Job_Number") )
			structItemCASCProduct.CRNumber = Convert.ToString( row.Item("CR_Number") )
			structItemCASCProduct.UserID = Convert.ToString( row.Item("User_ID") )
			structItemCASCProduct.ItemNumber = Convert.ToInt32( row.Item( "Item_Number" ) )
			structItemCASCProduct.SequenceNumber = Convert.ToInt32( row.Item("Sequence_Number") )
			structItemCASCProduct.CASCProductCode = Convert.ToString( row.Item("CASC_Product_Code") )
			structItemCASCProduct.CASCProductQuantity = Convert.ToDouble( row.Item("CASC_Product_Quantity") )
			structItemCASCProduct.CASCProductUOM = Convert.ToString( row.Item("CASC_Product_UOM") )
			Dim dsItemCASCProductAdditional As DataSet = Nothing
			Dim BLL As [Shared].Interfaces.IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
			' Additional lines are loaded by job, CR number, user, item number, sequence number
			' and product code, so only this product's lines come back.
			dsItemCASCProductAdditional = BLL.LoadRecords( strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, structItemCASCProduct.CASCProductCode )
			BLL = Nothing
			' One slot per row of the first table of the additional-line result. For example, 3
			' rows give indices 0 to 2, and 0 rows give an empty array with upper bound -1.
			ReDim structItemCASCProduct.ItemCASCProductAdditionals( dsItemCASCProductAdditional.Tables( 0 ).Rows.Count - 1 )

			' A Dim without an initializer inside a loop keeps its value across iterations. It
			' starts at zero here only because the outer loop runs once.
			Dim intCount As Integer
			For Each rowItemCASCProductAdditional As DataRow In dsItemCASCProductAdditional.Tables( 0 ).Rows

				structItemCASCProduct.ItemCASCProductAdditionals(intCount).JobNumber = Convert.ToString(row.Item("Job_Number"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CRNumber = Convert.ToString(row.Item("CR_Number"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).UserID = Convert.ToString(row.Item("User_ID"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).ItemNumber = Convert.ToInt32(row.Item("Item_Number"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).SequenceNumber = Convert.ToInt32(row.Item("Sequence_Number"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCProductCode = Convert.ToString(row.Item("CASC_Product_Code"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).AdditionalSequenceNumber = Convert.ToInt32(rowItemCASCProductAdditional.Item("Additional_Sequence_Number"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCCodeOne = Convert.ToString(rowItemCASCProductAdditional.Item("CASC_Code_One"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCCodeTwo = Convert.ToString(rowItemCASCProductAdditional.Item("CASC_Code_Two"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCCodeThree = Convert.ToString(rowItemCASCProductAdditional.Item("CASC_Code_Three"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).EndUseDescription1 = Convert.ToString(rowItemCASCProductAdditional.Item("End_Use_Description_1"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).EndUseDescription2 = Convert.ToString(rowItemCASCProductAdditional.Item("End_Use_Description_2"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).EndUseDescription3 = Convert.ToString(rowItemCASCProductAdditional.Item("End_Use_Description_3"))

				' A null Complete_Indicator becomes False rather than reaching Convert.ToBoolean.
				If IsDBNull(rowItemCASCProductAdditional.Item("Complete_Indicator")) Then
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).CompleteIndicator = False
				Else
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).CompleteIndicator = Convert.ToBoolean(rowItemCASCProductAdditional.Item("Complete_Indicator"))
				End If

				structItemCASCProduct.ItemCASCProductAdditionals(intCount).TaskID = Convert.ToString(rowItemCASCProductAdditional.Item("Task_ID"))

				' A null Time_Stamp becomes the shared MinDate constant rather than reaching
				' Convert.ToDateTime.
				If IsDBNull(rowItemCASCProductAdditional.Item("Time_Stamp")) Then
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).TimeStamp = Utilities.CalnoRixConstant.MinDate
				Else
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).TimeStamp = Convert.ToDateTime(rowItemCASCProductAdditional.Item("Time_Stamp"))
				End If
				intCount = intCount + 1
			Next
			dsItemCASCProductAdditional = Nothing

			' Same null handling as for the additional lines above: a null indicator becomes
			' False.
			If IsDBNull(row.Item("Complete_Indicator")) Then
				structItemCASCProduct.CompleteIndicator = False
			Else
				structItemCASCProduct.CompleteIndicator = Convert.ToBoolean(row.Item("Complete_Indicator"))
			End If

			structItemCASCProduct.TaskID = Convert.ToString(row.Item("Task_ID"))

			' A null time stamp becomes MinDate.
			If IsDBNull(row.Item("Time_Stamp")) Then
				structItemCASCProduct.TimeStamp = Utilities.CalnoRixConstant.MinDate
			Else
				structItemCASCProduct.TimeStamp = Convert.ToDateTime(row.Item("Time_Stamp"))
			End If

			' Stops after the first row, so any further matching rows are ignored.
			Exit For

		Next

		dsItemCASCProduct = Nothing

		Return structItemCASCProduct

	End Function

	''' <summary>
	''' This overload exposes a MySqlTransaction parameter and is marked as not CLS-compliant.
	''' </summary>
	<CLSCompliant(False)>
	Public Function Load(tr As MySqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, intItemNumber As Integer, intSequenceNumber As Integer) As [Shared].Structures.structItemCASCProduct Implements [Shared].Interfaces.IItemCASCProduct.Load

		Dim cmd As New MySqlCommand
		Dim da As New MySqlDataAdapter( cmd )
		Dim dsItemCASCProduct As New DataSet
		Dim structItemCASCProduct As New [Shared].Structures.structItemCASCProduct

		Try

			With cmd
				' Runs on the caller's connection inside its transaction, so the read sees changes
				' the transaction has made but not yet committed. This overload never opens or
				' closes the connection; the caller owns it.
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number)"
				.Parameters.Add("?Job_Number", strJobNumber)
				.Parameters.Add("?CR_Number", strCRNumber)
				.Parameters.Add("?User_ID", strUserID)
				.Parameters.Add("?Item_Number", intItemNumber)
				.Parameters.Add("?Sequence_Number", intSequenceNumber)

			End With

			da.Fill( dsItemCASCProduct )

			' <=== destroy command object
			cmd = Nothing

		Catch ex As MySqlException

			If My.User.IsInRole( ApplicationServices.BuiltInRole.Administrator ) Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt( ex )
			End If
			Call ErrorDatabase.LogException( ex )
			Return structItemCASCProduct

		Catch exp As Exception
			Throw exp
		End Try

		For Each row As DataRow In dsItemCASCProduct.Tables( 0 ).Rows()

			structItemCASCProduct.JobNumber = Convert.ToString(row.Item("Job_Number"))
			structItemCASCProduct.CRNumber = Convert.ToString(row.Item("CR_Number"))
			structItemCASCProduct.UserID = Convert.ToString(row.Item("User_ID"))
			structItemCASCProduct.ItemNumber = Convert.ToInt32(row.Item("Item_Number"))
			structItemCASCProduct.SequenceNumber = Convert.ToInt32(row.Item("Sequence_Number"))
			structItemCASCProduct.CASCProductCode = Convert.ToString(row.Item("CASC_Product_Code"))
			structItemCASCProduct.CASCProductQuantity = Convert.ToDouble(row.Item("CASC_Product_Quantity"))
			structItemCASCProduct.CASCProductUOM = Convert.ToString(row.Item("CASC_Product_UOM"))
			Dim dsItemCASCProductAdditional As DataSet = Nothing
			Dim BLL As [Shared].Interfaces.IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
			' The additional lines are read through the same transaction, so they see the same
			' uncommitted changes.
			dsItemCASCProductAdditional = BLL.LoadRecords( tr, strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, structItemCASCProduct.CASCProductCode )
			BLL = Nothing
			ReDim structItemCASCProduct.ItemCASCProductAdditionals( dsItemCASCProductAdditional.Tables( 0 ).Rows.Count - 1 )

			Dim intCount As Integer
			For Each rowItemCASCProductAdditional As DataRow In dsItemCASCProductAdditional.Tables( 0 ).Rows

				structItemCASCProduct.ItemCASCProductAdditionals(intCount).JobNumber = Convert.ToString( row.Item("Job_Number") )
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CRNumber = Convert.ToString( row.Item("CR_Number") )
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).UserID = Convert.ToString( row.Item("User_ID") )
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).ItemNumber = Convert.ToInt32( row.Item("Item_Number") )
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).SequenceNumber = Convert.ToInt32( row.Item("Sequence_Number") )
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCProductCode = Convert.ToString( row.Item("CASC_Product_Code") )
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).AdditionalSequenceNumber = Convert.ToInt32(rowItemCASCProductAdditional.Item("Additional_Sequence_Number"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCCodeOne = Convert.ToString(rowItemCASCProductAdditional.Item("CASC_Code_One"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCCodeTwo = Convert.ToString(rowItemCASCProductAdditional.Item("CASC_Code_Two"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).CASCCodeThree = Convert.ToString(rowItemCASCProductAdditional.Item("CASC_Code_Three"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).EndUseDescription1 = Convert.ToString(rowItemCASCProductAdditional.Item("End_Use_Description_1"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).EndUseDescription2 = Convert.ToString(rowItemCASCProductAdditional.Item("End_Use_Description_2"))
				structItemCASCProduct.ItemCASCProductAdditionals(intCount).EndUseDescription3 = Convert.ToString(rowItemCASCProductAdditional.Item("End_Use_Description_3"))

				If IsDBNull(rowItemCASCProductAdditional.Item("Complete_Indicator")) Then
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).CompleteIndicator = False
				Else
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).CompleteIndicator = Convert.ToBoolean(rowItemCASCProductAdditional.Item("Complete_Indicator"))
				End If

				structItemCASCProduct.ItemCASCProductAdditionals(intCount).TaskID = Convert.ToString(rowItemCASCProductAdditional.Item("Task_ID"))

				If IsDBNull(rowItemCASCProductAdditional.Item("Time_Stamp")) Then
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).TimeStamp = Utilities.CalnoRixConstant.MinDate
				Else
					structItemCASCProduct.ItemCASCProductAdditionals(intCount).TimeStamp = Convert.ToDateTime(rowItemCASCProductAdditional.Item("Time_Stamp"))
				End If
				intCount = intCount + 1
			Next
			dsItemCASCProductAdditional = Nothing

			If IsDBNull(row.Item("Complete_Indicator")) Then
				structItemCASCProduct.CompleteIndicator = False
			Else
				structItemCASCProduct.CompleteIndicator = Convert.ToBoolean(row.Item("Complete_Indicator"))
			End If

			structItemCASCProduct.TaskID = Convert.ToString(row.Item("Task_ID"))

			If IsDBNull(row.Item("Time_Stamp")) Then
				structItemCASCProduct.TimeStamp = Utilities.CalnoRixConstant.MinDate
			Else
				structItemCASCProduct.TimeStamp = Convert.ToDateTime(row.Item("Time_Stamp"))
			End If

			Exit For

		Next

		dsItemCASCProduct = Nothing

		Return structItemCASCProduct

	End Function

#End Region

End Class
