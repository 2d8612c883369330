#Region "Imports"

Imports System.Data.SqlClient
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Interfaces.Enum

#End Region

''' <summary>
''' Keyed collection of the loaded records, indexed by the joined key built in Load.
''' </summary>
Public Class ItemCertificateDescriptionMgr
	Inherits System.Collections.DictionaryBase

#Region "Fields"

	Private Shared mobjItemCertificateDescriptionMgr As ItemCertificateDescriptionMgr

#End Region

#Region "Public Methods"

	'This uses a protected constructor and a private shared instance of
	'itself to ensure only a single instance of ItemCertificateDescriptionMgr is ever created.
	Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) As ItemCertificateDescriptionMgr
		' Only the first call creates and loads the instance. Later calls return that same
		' instance and ignore their arguments, so use Refresh to load a different job, CR,
		' user or item.
		If mobjItemCertificateDescriptionMgr Is Nothing Then
			mobjItemCertificateDescriptionMgr = New ItemCertificateDescriptionMgr(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
		End If
		Return mobjItemCertificateDescriptionMgr
	End Function

	'Protected constructor to prevent direct instantiation.
	Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
	End Sub

	Public Sub Add(ByVal obj As ItemCertificateDescription)
		' Dictionary.Add throws ArgumentException when the key is already present, so a row
		' whose key equals an earlier one stops the load.
		Dictionary.Add(obj.Key, obj)
	End Sub

	Public Function Item(ByVal Key As Object) As ItemCertificateDescription
		Return CType(Dictionary.Item(Key), ItemCertificateDescription)
	End Function

	Public Sub Remove(ByVal Key As Object)
		Dictionary.Remove(Key)
	End Sub

#End Region

#Region "Private Methods"

	'The Load function will Of course load the Dictionary by returning a dataset
	'and loading in the dataset.
	Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		Try

			Dim objItemCertificateDescriptionDC As IItemDescription = New ItemCertificateDescriptionDC()
			Dim objDataSet As DataSet = objItemCertificateDescriptionDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
			objItemCertificateDescriptionDC = Nothing

			Dim objDataRow As DataRow
			For Each objDataRow In objDataSet.Tables(0).Rows
				' The key joins the trimmed job, CR and user with the item and sequence
				' numbers, with no separator. For example, job "J1", CR "C2", user "U", item 3
				' and sequence 12 give "J1C2U312". FindCore and GetItem build their match
				' string in the same order.
				Dim objItemCertificateDescription As New ItemCertificateDescription(Convert.ToString(objDataRow("Job_Number")).Trim & Convert.ToString(objDataRow("CR_Number")).Trim & Convert.ToString(objDataRow("User_ID")).Trim & Convert.ToInt32(objDataRow("Item_Number")).ToString & Convert.ToInt32(objDataRow("Sequence_Number")).ToString)
				With objItemCertificateDescription
					.Loading = True
					.Key = Convert.ToString(objDataRow("Job_Number")).Trim & Convert.ToString(objDataRow("CR_Number")).Trim & Convert.ToString(objDataRow("User_ID")).Trim & Convert.ToInt32(objDataRow("Item_Number")).ToString & Convert.ToInt32(objDataRow("Sequence_Number")).ToString
					.JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim
					.CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim
					.UserID = Convert.ToString(objDataRow("User_ID")).Trim
					' Item_Number and Sequence_Number must not be null, because
					' Convert.ToInt32 throws on DBNull.
					.ItemNumber = Convert.ToInt32(objDataRow("Item_Number"))
					.DescriptionType = Convert.ToString(objDataRow("Description_Type")).Trim
					.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
					.Description1 = Convert.ToString(objDataRow("Description_1")).Trim
					.Description2 = Convert.ToString(objDataRow("Description_2")).Trim
					.Description3 = Convert.ToString(objDataRow("Description_3")).Trim
					.Description4 = Convert.ToString(objDataRow("Description_4")).Trim
					.Description5 = Convert.ToString(objDataRow("Description_5")).Trim
					' Convert.ToBoolean throws on DBNull, so a null indicator is read as
					' False. Convert.ToString turns DBNull into an empty string, so null text
					' columns load as "".
					If IsDBNull(objDataRow("Complete_Indicator")) Then
						.CompleteIndicator = False
					Else
						.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
					End If
					.TaskID = Convert.ToString(objDataRow("Task_ID")).Trim
					' Convert.ToDateTime throws on DBNull, so a null time stamp is replaced by
					' MinDate.
					If IsDBNull(objDataRow("Time_Stamp")) Then
						.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
					Else
						.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
					End If
					.Loading = False
				End With
				Add(objItemCertificateDescription)
			Next
			objDataSet = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

#End Region

#Region "Public Method"

	Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		' Clearing first makes the reload replace the entries, since reloading the same rows
		' into a filled dictionary would hit duplicate keys in Add.
		Dictionary.Clear()
		Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
	End Sub

#End Region

End Class

''' <summary>
''' Bindable list of the records loaded for one job, CR, user, item and description type,
''' searchable by the joined key.
''' </summary>
Public Class ItemCertificateDescriptionList
	Inherits System.ComponentModel.BindingList(Of ItemCertificateDescription)

#Region "Constructors"

	Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, Optional ByVal blnLoad As Boolean = True)
		If blnLoad Then
			Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
		End If
	End Sub

#End Region

#Region "Private Methods"

	Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		Try

			Dim objItemCertificateDescriptionDC As IItemDescription = New ItemCertificateDescriptionDC()
			Dim objDataSet As DataSet = objItemCertificateDescriptionDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
			objItemCertificateDescriptionDC = Nothing

			Dim objDataRow As DataRow
			For Each objDataRow In objDataSet.Tables(0).Rows
				Dim objItemCertificateDescription As New ItemCertificateDescription(Convert.ToString(objDataRow("Job_Number")).Trim & Convert.ToString(objDataRow("CR_Number")).Trim & Convert.ToString(objDataRow("User_ID")).Trim & Convert.ToInt32(objDataRow("Item_Number")).ToString & Convert.ToInt32(objDataRow("Sequence_Number")).ToString)
				With objItemCertificateDescription
					.Loading = True
					.Key = Convert.ToString(objDataRow("Job_Number")).Trim & Convert.ToString(objDataRow("CR_Number")).Trim & Convert.ToString(objDataRow("User_ID")).Trim & Convert.ToInt32(objDataRow("Item_Number")).ToString & Convert.ToInt32(objDataRow("Sequence_Number")).ToString
					.JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim
					.CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim
					.UserID = Convert.ToString(objDataRow("User_ID")).Trim
					.ItemNumber = Convert.ToInt32(objDataRow("Item_Number"))
					.DescriptionType = Convert.ToString(objDataRow("Description_Type")).Trim
					.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
					.Description1 = Convert.ToString(objDataRow("Description_1")).Trim
					.Description2 = Convert.ToString(objDataRow("Description_2")).Trim
					.Description3 = Convert.ToString(objDataRow("Description_3")).Trim
					.Description4 = Convert.ToString(objDataRow("Description_4")).Trim
					.Description5 = Convert.ToString(objDataRow("Description_5")).Trim
					If IsDBNull(objDataRow("Complete_Indicator")) Then
						.CompleteIndicator = False
					Else
						.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
					End If
					.TaskID = Convert.ToString(objDataRow("Task_ID")).Trim
					' Time_Stamp must not be null in this loader, because Convert.ToDateTime
					' throws on DBNull and the whole load fails.
					.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
					.Loading = False
				End With
				Add(objItemCertificateDescription)
			Next
			objDataSet = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

#End Region

#Region "Public Method"

	Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		' BindingList raises ListChanged with Reset on Clear and ItemAdded for each row
		' loaded, so bound controls follow the reload.
		Me.Clear()
		Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
	End Sub

#End Region

#Region "Search Functions"

	''' <summary>
	''' Reports through IBindingList.SupportsSearching that Find is available; the search itself
	''' is done by FindCore.
	''' </summary>
	Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
		Get

			'Return True to enable Find method
			Return True
		End Get
	End Property

	''' <summary>
	''' The property descriptor is ignored. The key is compared case-insensitively with job, CR,
	''' user, item and sequence joined as in Load, and the first matching index is returned.
	''' Fields are compared as stored, not trimmed.
	''' </summary>
	Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
		Try

			Dim idx As Integer
			For idx = 0 To Me.Count - 1
				If CStr(Me.Items(idx).JobNumber.ToLower + Me.Items(idx).CRNumber.ToLower + Me.Items(idx).UserID.ToLower + Me.Items(idx).ItemNumber.ToString.ToLower + Me.Items(idx).SequenceNumber.ToString.ToLower) = CStr(key).ToLower Then
					Return idx
				End If
			Next

			'Not found, return -1
			Return -1
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Returns a new object with the fields copied, not the list element itself, so changes to
	''' it do not reach the list. When nothing matches, the result is an empty
	''' ItemCertificateDescription, never Nothing. Key is not copied.
	''' </summary>
	Public Function GetItem(ByVal key As Object) As ItemCertificateDescription
		Try

			Dim objItemCertificateDescription As New ItemCertificateDescription()

			Dim objI As ItemCertificateDescription
			For Each objI In Me
				If CStr(objI.JobNumber.ToLower + objI.CRNumber.ToLower + objI.UserID.ToLower + objI.ItemNumber.ToString.ToLower + objI.SequenceNumber.ToString.ToLower) = CStr(key).ToLower Then
					objItemCertificateDescription.JobNumber = objI.JobNumber.Trim
					objItemCertificateDescription.CRNumber = objI.CRNumber.Trim
					objItemCertificateDescription.UserID = objI.UserID.Trim
					objItemCertificateDescription.ItemNumber = objI.ItemNumber
					objItemCertificateDescription.DescriptionType = objI.DescriptionType
					objItemCertificateDescription.SequenceNumber = objI.SequenceNumber
					objItemCertificateDescription.Description1 = objI.Description1
					objItemCertificateDescription.Description2 = objI.Description2
					objItemCertificateDescription.Description3 = objI.Description3
					objItemCertificateDescription.Description4 = objI.Description4
					objItemCertificateDescription.Description5 = objI.Description5
					objItemCertificateDescription.CompleteIndicator = objI.CompleteIndicator
					objItemCertificateDescription.TaskID = objI.TaskID
					objItemCertificateDescription.TimeStamp = objI.TimeStamp
					Exit For
				End If
			Next
			Return objItemCertificateDescription
		Catch ex As Exception
			Throw ex
		End Try
	End Function

#End Region

End Class

''' <summary>
''' Plain list of the same records, which can also be filled from grid lines by FillDescription.
''' </summary>
Public Class ItemCertificateDescriptions
	Inherits System.Collections.Generic.List(Of ItemCertificateDescription)

#Region "Fields"

	Private mstrJobNumber As String
	Private mstrCRNumber As String
	Private mstrUserID As String
	Private mintItemNumber As Integer
	Private mstrDescriptionType As String

#End Region

#Region "Constructors"

	Public Sub New()

	End Sub

	''' <summary>
	''' These fields keep the constructor values, and Refresh does not update them. The
	''' parameterless constructor leaves them Nothing and 0.
	''' </summary>
	Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, Optional ByVal blnLoad As Boolean = True)
		mstrJobNumber = strJobNumber
		mstrCRNumber = strCRNumber
		mstrUserID = strUserID
		mintItemNumber = intItemNumber
		mstrDescriptionType = strDescriptionType
		If blnLoad Then
			Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
		End If
	End Sub

#End Region

#Region "Properties"

	Public ReadOnly Property JobNumber() As String
		Get
			Return mstrJobNumber
		End Get
	End Property

	Public ReadOnly Property CRNumber() As String
		Get
			Return mstrCRNumber
		End Get
	End Property

	Public ReadOnly Property UserID() As String
		Get
			Return mstrUserID
		End Get
	End Property

	Public ReadOnly Property ItemNumber() As Integer
		Get
			Return mintItemNumber
		End Get
	End Property

	Public ReadOnly Property DescriptionType() As String
		Get
			Return mstrDescriptionType
		End Get
	End Property

#End Region

#Region "Private Methods"

	Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		Try

			Dim objItemCertificateDescriptionDC As IItemDescription = New ItemCertificateDescriptionDC()
			Dim objDataSet As DataSet = objItemCertificateDescriptionDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
			objItemCertificateDescriptionDC = Nothing

			Dim objDataRow As DataRow
			For Each objDataRow In objDataSet.Tables(0).Rows
				Dim objItemCertificateDescription As New ItemCertificateDescription(Convert.ToString(objDataRow("Job_Number")).Trim & Convert.ToString(objDataRow("CR_Number")).Trim & Convert.ToString(objDataRow("User_ID")).Trim & Convert.ToInt32(objDataRow("Item_Number")).ToString & Convert.ToInt32(objDataRow("Sequence_Number")).ToString)
				With objItemCertificateDescription
					.Loading = True
					.Key = Convert.ToString(objDataRow("Job_Number")).Trim & Convert.ToString(objDataRow("CR_Number")).Trim & Convert.ToString(objDataRow("User_ID")).Trim & Convert.ToInt32(objDataRow("Item_Number")).ToString & Convert.ToInt32(objDataRow("Sequence_Number")).ToString
					.JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim
					.CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim
					.UserID = Convert.ToString(objDataRow("User_ID")).Trim
					.ItemNumber = Convert.ToInt32(objDataRow("Item_Number"))
					.DescriptionType = Convert.ToString(objDataRow("Description_Type")).Trim
					.SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
					.Description1 = Convert.ToString(objDataRow("Description_1")).Trim
					.Description2 = Convert.ToString(objDataRow("Description_2")).Trim
					.Description3 = Convert.ToString(objDataRow("Description_3")).Trim
					.Description4 = Convert.ToString(objDataRow("Description_4")).Trim
					.Description5 = Convert.ToString(objDataRow("Description_5")).Trim
					If IsDBNull(objDataRow("Complete_Indicator")) Then
						.CompleteIndicator = False
					Else
						.CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
					End If
					.TaskID = Convert.ToString(objDataRow("Task_ID")).Trim
					' Time_Stamp must not be null here either, because Convert.ToDateTime
					' throws on DBNull.
					.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
					.Loading = False
				End With
				Add(objItemCertificateDescription)
			Next
			objDataSet = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

#End Region

#Region "Public Method"

	Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
		' Clear first so that Refresh replaces the records instead of appending to them.
		Clear()
		Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
	End Sub

#End Region

#Region "Search Functions"

	Protected ReadOnly Property SupportsSearchingCore() As Boolean
		Get

			'Return True to enable Find method
			Return True
		End Get
	End Property

	''' <summary>
	''' Same match rule as ItemCertificateDescriptionList.FindCore: prop is ignored and the
	''' first case-insensitive match wins.
	''' </summary>
	Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
		Try

			Dim idx As Integer
			For idx = 0 To Count - 1
				If CStr(Item(idx).JobNumber.ToLower + Item(idx).CRNumber.ToLower + Item(idx).UserID.ToLower + Item(idx).ItemNumber.ToString.ToLower + Item(idx).SequenceNumber.ToString.ToLower) = CStr(key).ToLower Then
					Return idx
				End If
			Next

			'Not found, return -1
			Return -1
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Same copy rules as ItemCertificateDescriptionList.GetItem: a new object each call, left
	''' empty when no key matches.
	''' </summary>
	Public Function GetItem(ByVal key As Object) As ItemCertificateDescription
		Try

			Dim objItemCertificateDescription As New ItemCertificateDescription()

			Dim objI As ItemCertificateDescription
			With Me
				For Each objI In Me
					If CStr(objI.JobNumber.ToLower + objI.CRNumber.ToLower + objI.UserID.ToLower + objI.ItemNumber.ToString.ToLower + objI.SequenceNumber.ToString.ToLower) = CStr(key).ToLower Then
						objItemCertificateDescription.JobNumber = objI.JobNumber.Trim
						objItemCertificateDescription.CRNumber = objI.CRNumber.Trim
						objItemCertificateDescription.UserID = objI.UserID.Trim
						objItemCertificateDescription.ItemNumber = objI.ItemNumber
						objItemCertificateDescription.DescriptionType = objI.DescriptionType
						objItemCertificateDescription.SequenceNumber = objI.SequenceNumber
						objItemCertificateDescription.Description1 = objI.Description1
						objItemCertificateDescription.Description2 = objI.Description2
						objItemCertificateDescription.Description3 = objI.Description3
						objItemCertificateDescription.Description4 = objI.Description4
						objItemCertificateDescription.Description5 = objI.Description5
						objItemCertificateDescription.CompleteIndicator = objI.CompleteIndicator
						objItemCertificateDescription.TaskID = objI.TaskID
						objItemCertificateDescription.TimeStamp = objI.TimeStamp
						Exit For
					End If
				Next
			End With
			Return objItemCertificateDescription
		Catch ex As Exception
			Throw ex
		End Try
	End Function

#End Region

#Region "Public Methods"

	''' <summary>
	''' Fills this list from the grid description lines: every five lines make one
	''' description record with its own sequence number, and a last record with
	''' fewer lines is added at the end.
	''' </summary>
	Public Sub FillDescription(ByVal objItemGridDescriptions As ItemGridDescriptions, ByVal strDescriptionType As String)
		Dim blnDescriptionAdded As Boolean = False
		Dim intSequenceNumber, intIndex As Integer
		Dim objItemCertificateDescription As ItemCertificateDescription
		Try

			If Not objItemGridDescriptions Is Nothing Then
				Dim objItemGridDescription As ItemGridDescription
				For Each objItemGridDescription In objItemGridDescriptions
					' Nothing entries are skipped without advancing intIndex, so they leave no
					' gap in the five-line grouping.
					If Not objItemGridDescription Is Nothing Then
						intIndex += 1
						Select Case intIndex
							Case 1
								intSequenceNumber += 1
								objItemCertificateDescription = New ItemCertificateDescription
								objItemCertificateDescription.JobNumber = objItemGridDescription.JobNumber
								objItemCertificateDescription.CRNumber = objItemGridDescription.CRNumber
								objItemCertificateDescription.UserID = objItemGridDescription.UserID
								objItemCertificateDescription.ItemNumber = objItemGridDescription.ItemNumber
								objItemCertificateDescription.SequenceNumber = intSequenceNumber
								objItemCertificateDescription.DescriptionType = strDescriptionType
								If Not IsNothing(objItemGridDescription.Description) Then
									' Len is read as True when nonzero, so a blank or
									' whitespace-only line leaves the description unset.
									' Non-blank text is stored untrimmed.
									If Len(objItemGridDescription.Description.Trim) Then
										objItemCertificateDescription.Description1 = objItemGridDescription.Description
									End If
								End If
								blnDescriptionAdded = False
							Case 2
								If Not IsNothing(objItemGridDescription.Description) Then
									If Len(objItemGridDescription.Description.Trim) Then
										objItemCertificateDescription.Description2 = objItemGridDescription.Description
									End If
								End If
							Case 3
								If Not IsNothing(objItemGridDescription.Description) Then
									If Len(objItemGridDescription.Description.Trim) Then
										objItemCertificateDescription.Description3 = objItemGridDescription.Description
									End If
								End If
							Case 4
								If Not IsNothing(objItemGridDescription.Description) Then
									If Len(objItemGridDescription.Description.Trim) Then
										objItemCertificateDescription.Description4 = objItemGridDescription.Description
									End If
								End If
							Case 5
								If Not IsNothing(objItemGridDescription.Description) Then
									If Len(objItemGridDescription.Description.Trim) Then
										objItemCertificateDescription.Description5 = objItemGridDescription.Description
									End If
								End If
								Me.Add(objItemCertificateDescription)
								blnDescriptionAdded = True
						End Select
						' Resetting to 0 makes the next non-Nothing line start a new record
						' with the next sequence number.
						If intIndex = 5 Then
							intIndex = 0
						End If
					End If
				Next
				' With no non-Nothing grid line the loop never creates a record, so
				' objItemCertificateDescription is still Nothing here and nothing is added to
				' the list. Otherwise this adds the last, partly filled record. After exactly
				' 5, 10 or 15 lines the flag is True, so no extra record is added.
				If Not blnDescriptionAdded AndAlso Not objItemCertificateDescription Is Nothing Then
					Me.Add(objItemCertificateDescription)
				End If
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Returns True when a record with sequence number 1 has Description1 Nothing or blank.
	''' Other sequence numbers are ignored, and an empty list, or one with no sequence 1 record,
	''' returns False.
	''' </summary>
	Public Function RequiredMandatory() As Boolean
		Dim blnBlank As Boolean
		Try
			With Me
				For Each objItemCertificateDescription As ItemCertificateDescription In Me
					' For an Integer, Nothing means 0, so records with sequence number 0 are
					' skipped.
					If Not objItemCertificateDescription.SequenceNumber = Nothing Then
						If objItemCertificateDescription.SequenceNumber = 1 Then
							If Not IsNothing(objItemCertificateDescription.Description1) Then
								If Len(objItemCertificateDescription.Description1.Trim) = 0 Then
									' A blank record ends the search with True, so a later
									' non-blank sequence 1 record cannot turn the result back
									' to False.
									blnBlank = True
									Exit For
								Else
									blnBlank = False
								End If
							Else
								blnBlank = True
								Exit For
							End If
						End If
					End If
				Next
			End With
			Return blnBlank
		Catch ex As Exception
			Throw ex
		End Try
	End Function

#End Region

End Class
