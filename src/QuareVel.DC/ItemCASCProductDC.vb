Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports TradEConnectShared.Errors
Imports CalnoRix.Utilities
Imports System.Windows.Forms

Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports MySql.Data.MySqlClient
Imports MySql.Data.MySqlClient.MySqlDbType

Imports System.Data.SQLite

''' <summary>
''' Item CASC Product
'''		<list type="bullet">
'''			<item>Job_Number</item>
'''			<item>CR_Number</item>
'''			<item>User_ID</item>
'''			<item>Item_Number</item>
'''			<item>Sequence_Number</item>
'''			<item>CASC_Product_Code</item>
'''			<item>CASC_Product_Quantity</item>
'''			<item>CASC_Product_UOM</item>
'''			<item>Complete_Indicator</item>
'''			<item>Task_ID</item>
'''			<item>Time_Stamp</item>
'''		</list>
'''	<para>Database Tables:  TTEC_TED_ITEM_CASC_PRODUCT.</para>
''' </summary>
Partial Public Class ItemCASCProductDC
       Inherits MarshalByRefObject
       Implements IItemCASCProduct

       Sub New()
		MyBase.New()
	End Sub

#Region "Attributes"
	''' <summary>
	''' Holds the message looked up for the last SQL Server error number. It is cleared before
	''' each lookup.
	''' </summary>
	Private mstrErrorMessage As String = ""

	Private mobjBusErr As New BusinessErrors
	Private mobjVal As Validation

	''' <summary>
	''' These fields start as Nothing or zero. A setter that rejects a value leaves the earlier
	''' value in place.
	''' </summary>
	Private mstrJobNumber As String
	Private mstrCRNumber As String
	Private mstrUserID As String
	Private mintItemNumber As Integer
	Private mintSequenceNumber As Integer
	Private mstrCASCProductCode As String
	Private mdblCASCProductQuantity As Double
	Private mstrCASCProductUOM As String
	Private msItemCASCProductAdditional() As structItemCASCProductAdditional
	Private mbolCompleteIndicator As Boolean
	Private mstrTaskID As String
	Private mdteTimeStamp As DateTime
#End Region

#Region "Properties"


#Region "Column:  Job_Number   -   varchar(12)"
	''' <summary>The JobNumber property gets/sets the value of the database column:  Job_Number in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property JobNumber() As String Implements IItemCASCProduct.JobNumber
		Get
			Return mstrJobNumber
		End Get
		Set(ByVal Value As String)
			' A rejected value is never stored. The exception is turned into an entry in
			' mobjBusErr and the field keeps its previous value, so callers must read the
			' business errors; no exception reaches them from this setter.
			Try
				If Value Is Nothing Then Throw New ArgumentNullException("Job Number")
				If Value.Length = 0 Then Throw (New ZeroLengthException)
				If Value.Length > 12 Then Throw (New MaximumLengthException(12))
				mstrJobNumber = Value
			Catch ex As Exception
				mobjBusErr.Add("Job Number", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  CR_Number   -   varchar(20)"
	''' <summary>The CRNumber property gets/sets the value of the database column:  CR_Number in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property CRNumber() As String Implements IItemCASCProduct.CRNumber
		Get
			Return mstrCRNumber
		End Get
		Set(ByVal Value As String)
			Try
				If Value Is Nothing Then Throw New ArgumentNullException("CR Number")
				If Value.Length = 0 Then Throw (New ZeroLengthException)
				If Value.Length > 20 Then Throw (New MaximumLengthException(20))
				mstrCRNumber = Value
			Catch ex As Exception
				mobjBusErr.Add("CR Number", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  User_ID   -   varchar(18)"
	''' <summary>The UserID property gets/sets the value of the database column:  User_ID in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property UserID() As String Implements IItemCASCProduct.UserID
		Get
			Return mstrUserID
		End Get
		Set(ByVal Value As String)
			Try
				If Value Is Nothing Then Throw New ArgumentNullException("User ID")
				If Value.Length = 0 Then Throw (New ZeroLengthException)
				If Value.Length > 18 Then Throw (New MaximumLengthException(18))
				mstrUserID = Value
			Catch ex As Exception
				mobjBusErr.Add("User ID", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  Item_Number   -   int(2)"
	''' <summary>The ItemNumber property gets/sets the value of the database column:  Item_Number in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property ItemNumber() As Integer Implements IItemCASCProduct.ItemNumber
		Get
			Return mintItemNumber
		End Get
		Set(ByVal Value As Integer)
			Try
				' The limit counts the characters of the number's text, a minus sign included,
				' so -9 to 99 pass. -10 and 100 are both three characters and are rejected.
				If Value.ToString.Length > 2 Then Throw (New MaximumLengthException(2))
				mintItemNumber = Value
			Catch ex As Exception
				mobjBusErr.Add("Item Number", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  Sequence_Number   -   int(5)"
	''' <summary>The SequenceNumber property gets/sets the value of the database column:  Sequence_Number in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property SequenceNumber() As Integer Implements IItemCASCProduct.SequenceNumber
		Get
			Return mintSequenceNumber
		End Get
		Set(ByVal Value As Integer)
			Try
				' This uses the same character count as Item Number, so -9999 to 99999 pass.
				' -10000 and 100000 are rejected.
				If Value.ToString.Length > 5 Then Throw (New MaximumLengthException(5))
				mintSequenceNumber = Value
			Catch ex As Exception
				mobjBusErr.Add("Sequence Number", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  CASC_Product_Code   -   varchar(17)"
	''' <summary>The CASCProductCode property gets/sets the value of the database column:  CASC_Product_Code in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property CASCProductCode() As String Implements IItemCASCProduct.CASCProductCode
		Get
			Return mstrCASCProductCode
		End Get
		Set(ByVal Value As String)
			Try
				' There is no Nothing check here. A Nothing value fails on Length, the
				' exception is caught below and recorded under this field like a length error,
				' and the stored code is left unchanged.
				If Value.Length > 17 Then Throw (New MaximumLengthException(17))
				mstrCASCProductCode = Value
			Catch ex As Exception
				mobjBusErr.Add("CASC Product Code", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  CASC_Product_Quantity   -   Decimal(15,2)"
	''' <summary>The CASCProductQuantity property gets/sets the value of the database column:  CASC_Product_Quantity in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property CASCProductQuantity() As Double Implements IItemCASCProduct.CASCProductQuantity
		Get
			Return mdblCASCProductQuantity
		End Get
		Set(ByVal Value As Double)
			Try
				' The limit applies to the formatted text of the Double, not to its digits.
				' 1234567890123.45 is sixteen characters and passes, while 12345678901234.56
				' is seventeen and is rejected. The decimal separator counts as one character.
				If Value.ToString.Length > 16 Then Throw (New MaximumLengthException(16))
				mdblCASCProductQuantity = Value
			Catch ex As Exception
				mobjBusErr.Add("CASC Product Quantity", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  CASC_Product_UOM   -   varchar(3)"
	''' <summary>The CASCProductUOM property gets/sets the value of the database column:  CASC_Product_UOM in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property CASCProductUOM() As String Implements IItemCASCProduct.CASCProductUOM
		Get
			Return mstrCASCProductUOM
		End Get
		Set(ByVal Value As String)
			Try
				' A Nothing value fails on Length and is recorded as an error for this field,
				' just like an over-long unit.
				If Value.Length > 3 Then Throw (New MaximumLengthException(3))
				mstrCASCProductUOM = Value
			Catch ex As Exception
				mobjBusErr.Add("CASC Product UOM", ex.Message)
			End Try
		End Set
	End Property
#End Region


	Public Property ItemCASCProductAdditionals() As structItemCASCProductAdditional() Implements IItemCASCProduct.ItemCASCProductAdditionals
		Get
			Return msItemCASCProductAdditional
		End Get
		Set(ByVal Value As structItemCASCProductAdditional())
			' The array reference is stored as given, so later changes to the caller's
			' elements show through this property.
			msItemCASCProductAdditional = Value
		End Set
	End Property

#Region "Column:  Complete_Indicator   -   TinyInt(1)"
	''' <summary>The CompleteIndicator property gets/sets the value of the database column:  Complete_Indicator in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property CompleteIndicator() As Boolean Implements IItemCASCProduct.CompleteIndicator
		Get
			Return mbolCompleteIndicator
		End Get
		Set(ByVal Value As Boolean)
			' Any Boolean is accepted. This setter adds no business error.
			mbolCompleteIndicator = Value
		End Set
	End Property
#End Region

#Region "Column:  Task_ID   -   varchar(10)"
	''' <summary>The TaskID property gets/sets the value of the database column:  Task_ID in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property TaskID() As String Implements IItemCASCProduct.TaskID
		Get
			Return mstrTaskID
		End Get
		Set(ByVal Value As String)
			Try
				' A Nothing value fails on Length and is recorded as an error for this field,
				' just like an over-long task ID.
				If Value.Length > 10 Then Throw (New MaximumLengthException(10))
				mstrTaskID = Value
			Catch ex As Exception
				mobjBusErr.Add("Task ID", ex.Message)
			End Try
		End Set
	End Property
#End Region

#Region "Column:  Time_Stamp   -   Datetime"
	''' <summary>The TimeStamp property gets/sets the value of the database column:  Time_Stamp in table:  TTEC_TED_ITEM_CASC_PRODUCT.</summary>
	Public Property TimeStamp() As DateTime Implements IItemCASCProduct.TimeStamp
		Get
			Return mdteTimeStamp
		End Get
		Set(ByVal Value As DateTime)
			' Any DateTime is accepted and stored as passed, with no range check against the
			' Datetime column.
			mdteTimeStamp = Value
		End Set
	End Property
#End Region


#End Region

#Region "Methods"

	''' <summary>Returns a collection of all broken business rules.</summary>
	Public Function GetBusinessRules() As BusinessErrors Implements IItemCASCProduct.GetBusinessRules
		Return Validation.GetBusinessRules(Me)
	End Function

#Region "Load Methods"

	''' <summary>This method returns a DataSet with the records of table: TTEC_TED_ITEM_CASC_PRODUCT for a CR number and user.</summary>
       Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

           ' Rows are selected by CR number and user only, so every job, item and sequence for
           ' that pair is returned.
           Dim strDatabase As String = CalnoRixRegReader.getDatabaseType
           Dim dsTed As DataSet = New DataSet

           ' Any database type other than the three below shows a configuration message and
           ' returns an empty DataSet.
           Select Case strDatabase
               Case "MySQL"
                   Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabase, "")
                   Dim mConnection As New MySqlConnection(strConnection)
                   Dim pSQLCommand As New MySqlCommand()
                   Dim pMySqlDataAdapter As New MySqlDataAdapter(pSQLCommand)
                   Try
                       mConnection.Open()
                       With pSQLCommand
                           .Connection = mConnection
                           ' The command timeout is in seconds, so queries may run up to two
                           ' minutes before the provider aborts them.
                           .CommandTimeout = 120
                           ' Connector/NET accepts ?-prefixed parameter names. The names added
                           ' below must match these markers exactly, while the other branches use
                           ' @.
                           .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                           .Parameters.Add("?CR_Number", strCRNumber)
                           .Parameters.Add("?User_ID", strUserID)
                       End With
                       ' The connection is already open, so Fill leaves it open, and the explicit
                       ' Close below is what releases it.
                       pMySqlDataAdapter.Fill(dsTed)
                       pSQLCommand = Nothing
                       mConnection.Close()
                   Catch ex As MySqlException
                       ' Only users in the Administrator role get the no-prompt event entry.
                       ' ErrorDatabase logs the exception for every user.
                       If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                       ErrorDatabase.LogException(ex)
                   Catch ex As Exception
                       Throw ex
                   Finally
                       mConnection.Close()
                   End Try

               Case "SQLEXPRESS"
                   Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabase, "")
                   Dim mConnection As New SqlConnection(strConnection)
                   Dim pSQLCommand As New SqlCommand()
                   Dim pSqlDataAdapter As New SqlDataAdapter(pSQLCommand)
                   Try
                       mConnection.Open()
                       With pSQLCommand
                           .Connection = mConnection
                           .CommandTimeout = 120
                           ' WITH(NOLOCK) reads without taking shared locks, so rows written by
                           ' transactions that have not yet committed can appear in the result.
                           .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                           .Parameters.AddWithValue("@CR_Number", strCRNumber)
                           .Parameters.AddWithValue("@User_ID", strUserID)
                       End With
                       pSqlDataAdapter.Fill(dsTed)
                       pSQLCommand = Nothing
                       mConnection.Close()
                   Catch ex As SqlException
                       mstrErrorMessage = ""
                       ' The SQL Server error number is looked up to get a user message. An empty
                       ' lookup falls back to the generic text.
                       mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                       If Len(mstrErrorMessage.Trim) = 0 Then
                           MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Load Item CASC Product")
                       Else
                           MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product")
                       End If
                       If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                       ErrorDatabase.LogException(ex)
                   Catch ex As Exception
                       Throw ex
                   Finally
                       mConnection.Close()
                   End Try

               Case "SQLite"
                   Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabase, "")
                   Dim mConnection As New SQLiteConnection(strConnection)
                   Dim pSQLCommand As New SQLiteCommand()
                   Dim pSQLiteDataAdapter As New SQLiteDataAdapter(pSQLCommand)
                   Try
                       mConnection.Open()
                       With pSQLCommand
                           .Connection = mConnection
                           .CommandTimeout = 120
                           .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                           .Parameters.AddWithValue("@CR_Number", strCRNumber)
                           .Parameters.AddWithValue("@User_ID", strUserID)
                       End With
                       pSQLiteDataAdapter.Fill(dsTed)
                       pSQLCommand = Nothing
                       mConnection.Close()
                   Catch ex As SQLiteException
                       MessageBox.Show("Item CASC Product - " & ex.Message, "Load Item CASC Product")
                       If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                       ErrorDatabase.LogException(ex)
                   Catch ex As Exception
                       Throw ex
                   Finally
                       mConnection.Close()
                   End Try

               Case Else
                   MessageBox.Show("Please check configuration.")
           End Select

           ' After a caught database error the message has already been shown. The DataSet
           ' returned then holds whatever Fill added, which may be no tables at all.
           Return dsTed
       End Function

#End Region

#Region "Delete Methods"

	''' <summary>This method deletes a record and its additional records from table: TTEC_TED_ITEM_CASC_PRODUCT in its own transaction.</summary>
	Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements IItemCASCProduct.Delete

           Dim strDatabase As String = CalnoRixRegReader.getDatabaseType()
           ' Any database type other than the three below shows a configuration message and
           ' deletes nothing.
           Select Case strDatabase
               Case "MySQL"

                   Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabase, "")
                   Dim mConnection As New MySqlConnection(strConnection)
                   Dim pTransaction As MySqlTransaction = Nothing
                   Dim pSQLCommand As New MySqlCommand()

                   Try
                       mConnection.Open()
                       ' The product row and its additional records are deleted in this one
                       ' transaction on a connection opened just for this call.
                       pTransaction = mConnection.BeginTransaction()
                       With pSQLCommand
                           .Connection = mConnection
                           .CommandTimeout = 120
                           .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE " &
                                          "(Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number)"

                           .Parameters.Add("?Job_Number", strJobNumber)
                           .Parameters.Add("?CR_Number", strCRNumber)
                           .Parameters.Add("?User_ID", strUserID)
                           .Parameters.Add("?Item_Number", intItemNumber)
                           .Parameters.Add("?Sequence_Number", intSequenceNumber)

                           .ExecuteNonQuery()
                       End With

                       Dim objChild As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                       ' The additional records are selected by job, CR, user and item number
                       ' only, and Sequence_Number is not passed. Because this call runs on
                       ' pTransaction, a failure here also rolls back the product delete above.
                       objChild.DeleteRecords(pTransaction, strJobNumber, strCRNumber, strUserID, intItemNumber)
                       objChild = Nothing

                       ' Commit runs only after both the product row and its additional records
                       ' have been deleted without an exception.
                       pTransaction.Commit()
                       pTransaction = Nothing
                       pSQLCommand = Nothing
                       mConnection.Close()

                   Catch ex As MySqlException
                       If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                       ErrorDatabase.LogException(ex)
                       If pTransaction IsNot Nothing Then pTransaction.Rollback()
                       pTransaction = Nothing
                       mConnection.Close()
                       ' The exception is rethrown after rollback, so the caller sees the failure
                       ' even though it has already been logged.
                       Throw ex
                   Catch ex As Exception
                       If pTransaction IsNot Nothing Then pTransaction.Rollback()
                       pTransaction = Nothing
                       mConnection.Close()
                       Throw ex
                   Finally
                       mConnection.Close()
                   End Try

               Case "SQLEXPRESS"

                   Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabase, "")
                   Dim mConnection As New Data.SqlClient.SqlConnection(strConnection)
                   Dim pTransaction As SqlTransaction = Nothing
                   Dim pSQLCommand As New SqlCommand()

                   Try
                       mConnection.Open()
                       ' The product row and its additional records are deleted in this one
                       ' transaction on a connection opened just for this call.
                       pTransaction = mConnection.BeginTransaction()
                       With pSQLCommand
                           .Connection = mConnection
                           .CommandTimeout = 120
                           .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE " &
                                          "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

                           .Parameters.AddWithValue("@Job_Number", strJobNumber)
                           .Parameters.AddWithValue("@CR_Number", strCRNumber)
                           .Parameters.AddWithValue("@User_ID", strUserID)
                           .Parameters.AddWithValue("@Item_Number", intItemNumber)
                           .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                           .ExecuteNonQuery()
                       End With

                       Dim objChild As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                       ' The additional records are selected by job, CR, user and item number
                       ' only, and Sequence_Number is not passed. Because this call runs on
                       ' pTransaction, a failure here also rolls back the product delete above.
                       objChild.DeleteRecords(pTransaction, strJobNumber, strCRNumber, strUserID, intItemNumber)
                       objChild = Nothing

                       pTransaction.Commit()
                       pTransaction = Nothing
                       pSQLCommand = Nothing
                       mConnection.Close()

                   Catch ex As SqlException
                       mstrErrorMessage = ""
                       ' The SQL Server error number is looked up to get a user message. An empty
                       ' lookup falls back to the generic text.
                       mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                       If Len(mstrErrorMessage.Trim) = 0 Then
                           MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product")
                       Else
                           MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Delete Item CASC Product")
                       End If
                       If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                       ErrorDatabase.LogException(ex)
                       If pTransaction IsNot Nothing Then pTransaction.Rollback()
                       pTransaction = Nothing
                       mConnection.Close()
                       Throw ex
                   Catch ex As Exception
                       If pTransaction IsNot Nothing Then pTransaction.Rollback()
                       pTransaction = Nothing
                       mConnection.Close()
                       Throw ex
                   Finally
                       mConnection.Close()
                   End Try

               Case "SQLite"

                   Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabase, "")
                   Dim mConnection As New SQLiteConnection(strConnection)
                   Dim pTransaction As SQLiteTransaction = Nothing
                   Dim pSQLCommand As New SQLiteCommand()

                   Try
                       mConnection.Open()
                       ' The product row and its additional records are deleted in this one
                       ' transaction on a connection opened just for this call.
                       pTransaction = mConnection.BeginTransaction()
                       With pSQLCommand
                           .Connection = mConnection
                           .CommandTimeout = 120
                           .CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE " &
                                          "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

                           .Parameters.AddWithValue("@Job_Number", strJobNumber)
                           .Parameters.AddWithValue("@CR_Number", strCRNumber)
                           .Parameters.AddWithValue("@User_ID", strUserID)
                           .Parameters.AddWithValue("@Item_Number", intItemNumber)
                           .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                           .ExecuteNonQuery()
                       End With

                       Dim objChild As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                       ' The additional records are selected by job, CR, user and item number
                       ' only, and Sequence_Number is not passed. Because this call runs on
                       ' pTransaction, a failure here also rolls back the product delete above.
                       objChild.DeleteRecords(pTransaction, strJobNumber, strCRNumber, strUserID, intItemNumber)
                       objChild = Nothing

                       pTransaction.Commit()
                       pTransaction = Nothing
                       pSQLCommand = Nothing
                       mConnection.Close()

                   Catch ex As SQLiteException
                       MessageBox.Show("Item CASC Product - " & ex.Message, "Delete Item CASC Product")
                       If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                       ErrorDatabase.LogException(ex)
                       If pTransaction IsNot Nothing Then pTransaction.Rollback()
                       pTransaction = Nothing
                       mConnection.Close()
                       Throw ex
                   Catch ex As Exception
                       If pTransaction IsNot Nothing Then pTransaction.Rollback()
                       pTransaction = Nothing
                       mConnection.Close()
                       Throw ex
                   Finally
                       mConnection.Close()
                   End Try

               Case Else
                   MessageBox.Show("Please check configuration.")
           End Select
       End Sub

       ''' <summary>This method deletes a record and its additional records from table: TTEC_TED_ITEM_CASC_PRODUCT within the given MySQL transaction.</summary>
       <CLSCompliant(False)> _
       Public Overloads Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements IItemCASCProduct.Delete

		' The caller owns tr. This method never commits, rolls back or closes the connection,
		' and it sets no CommandTimeout, so the provider default applies instead of the 120
		' seconds used elsewhere.
		Dim pSQLCommand As New MySqlCommand()
		Try
			With pSQLCommand
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE " & _
							   "(Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number)"

				.Parameters.Add("?Job_Number", strJobNumber)
				.Parameters.Add("?CR_Number", strCRNumber)
				.Parameters.Add("?User_ID", strUserID)
				.Parameters.Add("?Item_Number", intItemNumber)
				.Parameters.Add("?Sequence_Number", intSequenceNumber)

				.ExecuteNonQuery()
			End With
		Catch ex As MySqlException
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
			ErrorDatabase.LogException(ex)
			Throw
		Catch ex As Exception
			Throw ex
		End Try

		Dim objChild As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
		' The additional records are deleted on the caller's transaction, so they commit or
		' roll back together with the product row.
		objChild.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber)
		objChild = Nothing

		pSQLCommand = Nothing

	End Sub

	''' <summary>This method deletes a record and its additional records from table: TTEC_TED_ITEM_CASC_PRODUCT within the given SQL Server transaction.</summary>
	<CLSCompliant(False)> _
	Public Overloads Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements IItemCASCProduct.Delete

		' The caller owns tr. This method never commits, rolls back or closes the connection,
		' and it sets no CommandTimeout, so the provider default applies instead of the 120
		' seconds used elsewhere.
		Dim pSQLCommand As New SqlCommand()
		Try
			With pSQLCommand
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE " & _
							   "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
				.Parameters.AddWithValue("@Item_Number", intItemNumber)
				.Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

				.ExecuteNonQuery()
			End With
		Catch ex As SqlException
			mstrErrorMessage = ""
			' The SQL Server error number is looked up to get a user message. An empty lookup
			' falls back to the generic text.
			mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
			If Len(mstrErrorMessage.Trim) = 0 Then
				MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product")
			Else
				MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Delete Item CASC Product")
			End If
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
			ErrorDatabase.LogException(ex)
			Throw
		Catch ex As Exception
			Throw ex
		End Try

		' A SqlException above is shown, logged and rethrown, so that the caller can roll back.
		Dim objChild As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
		objChild.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber)
		objChild = Nothing

		pSQLCommand = Nothing

	End Sub

	''' <summary>This method deletes a record and its additional records from table: TTEC_TED_ITEM_CASC_PRODUCT within the given SQLite transaction.</summary>
	<CLSCompliant(False)> _
	Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements IItemCASCProduct.Delete

		' The caller owns tr. This method never commits, rolls back or closes the connection,
		' and it sets no CommandTimeout, so the provider default applies instead of the 120
		' seconds used elsewhere.
		Dim pSQLCommand As New SQLiteCommand()
		Try
			With pSQLCommand
				.Connection = tr.Connection
				.Transaction = tr
				.CommandText = "DELETE FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE " & _
							   "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"

				.Parameters.AddWithValue("@Job_Number", strJobNumber)
				.Parameters.AddWithValue("@CR_Number", strCRNumber)
				.Parameters.AddWithValue("@User_ID", strUserID)
				.Parameters.AddWithValue("@Item_Number", intItemNumber)
				.Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

				.ExecuteNonQuery()
			End With
		Catch ex As SQLiteException
			MessageBox.Show("Item CASC Product - " & ex.Message, "Delete Item CASC Product")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
			ErrorDatabase.LogException(ex)
			Throw
		Catch ex As Exception
			Throw ex
		End Try

		' A SQLiteException above is shown, logged and rethrown, so that the caller can roll back.
		Dim objChild As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
		objChild.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber)
		objChild = Nothing

		pSQLCommand = Nothing

	End Sub
#End Region

#End Region

End Class
