' Holds one fee message detail record, identified by job number, CR number and user ID, and reads,
' writes and deletes it through the FeeMessageDetailDC data component. LoadRecord fills
' msFeeMessageDetail from the database, and LoadObject then copies that structure into the private
' members. Save and Update copy the members back into the structure before passing it on. Setters
' other than the date, indicator, time stamp and key properties run Validate unless Loading is
' set. Save and Update do nothing while any broken rule is registered or mblnDirty is False.
Imports Business.Rules.Base
Imports TradEConnectUC
Imports QuareVel.DC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Public Class FeeMessageDetail
	Inherits BusinessBase

#Region "Enumerations"

	''' <summary>
	''' Signature for the Errs event; handlers receive a BusinessErrors collection.
	''' </summary>
	Public Delegate Sub ErrsEventHandler(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

	Public Event Errs As ErrsEventHandler

#End Region

#Region "Properties"

	''' <summary>
	''' Last record read by LoadRecord or written by Save or Update. Rollback copies from it, and
	''' Update takes the original key from its key fields.
	''' </summary>
	Private msFeeMessageDetail As structFeeMessageDetail	' structure
	Private mstrJobNumber As String = "" 	'Job_Number
	Private mstrCRNumber As String = "" 	'CR_Number
	Private mstrUserID As String = "" 	'User_ID
	Private mstrReferenceID As String = "" 	'Reference_ID
    Private mdblFeeAmount As Double = 0 	'Fee_Amount
	Private mstrFeeCurrencyCode As String = "" 	'Fee_Currency_Code
	''' <summary>
	''' Starts at the shared minimum-date constant rather than the Date default, so an unset fee
	''' date holds that constant.
	''' </summary>
	Private mdteFeeDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate 	'Fee_Date
	Private mstrFeeRemarks1 As String = "" 	'Fee_Remarks_1
	Private mstrFeeRemarks2 As String = "" 	'Fee_Remarks_2
	Private mbolCompleteIndicator As Boolean = False 	'Complete_Indicator
	Private mstrTaskID As String = "" 	'Task_ID
	''' <summary>
	''' Nothing for a Date gives its default value, midnight on 1 January 0001.
	''' </summary>
	Private mdteTimeStamp As Date = Nothing 	'Time_Stamp
	''' <summary>
	''' Dictionary key used by the manager classes and returned by ToString. Nothing in this class
	''' derives it from the three key fields.
	''' </summary>
	Private mstrKey As String = ""

#End Region

#Region "Constructor"

	'Constructor
	Public Sub New()
		MyBase.New()
		mobjRules = New TradEConnectUC.BrokenRules
		' Registers JobNumber as broken from the start. Save and Update exit early while
		' mobjRules.Count is nonzero, so a blank new object is not written while this rule stays
		' registered.
		mobjRules.BrokenRule("JobNumber", True)
	End Sub

	'Constructor - creates new instance, pass in Primary Key
	Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
		MyBase.New()
		mobjRules = New TradEConnectUC.BrokenRules
		mstrJobNumber = strJobNumber
		mstrCRNumber = strCRNumber
		mstrUserID = strUserID
		' With blnLoad left True, the record is read at once by the three keys; pass False to
		' build an object to fill and save. Key stays empty here, and unlike the parameterless
		' constructor, no JobNumber rule is registered.
		If blnLoad Then LoadRecord()
	End Sub

	'Constructor - creates new instance, pass in strKey
	Public Sub New(ByVal strKey As String)
		MyBase.New()
		mobjRules = New TradEConnectUC.BrokenRules
		' Only the key is stored and nothing is loaded; FeeMessageDetailMgr builds objects this
		' way and then fills them with Loading set.
		mstrKey = strKey
	End Sub

#End Region

#Region "Methods"

	' Get via Property
	<Attributes.NotEmptyAttribute(), Attributes.DisplayNameAttribute("Job Number"), Attributes.MaxLength(12), Attributes.NotNullAttribute()> Public Property JobNumber() As String
		Get
			Return mstrJobNumber
		End Get
		Set(ByVal Value As String)
			mstrJobNumber = Value
			If Not Loading Then
				' Validation is skipped while Loading is True, so bulk assignment from a stored
				' record does not run the rules field by field.
				Validate("JobNumber")
			End If
		End Set
	End Property

	<Attributes.NotNullAttribute(), Attributes.DisplayNameAttribute("CR Number"), Attributes.MaxLength(20), Attributes.NotEmptyAttribute()> Public Property CRNumber() As String
		Get
			Return mstrCRNumber
		End Get
		Set(ByVal Value As String)
			mstrCRNumber = Value
			If Not Loading Then
				Validate("CRNumber")
			End If
		End Set
	End Property

	<Attributes.NotEmptyAttribute(), Attributes.DisplayNameAttribute("User ID"), Attributes.MaxLength(18), Attributes.NotNullAttribute()> Public Property UserID() As String
		Get
			Return mstrUserID
		End Get
		Set(ByVal Value As String)
			mstrUserID = Value
			If Not Loading Then
				Validate("UserID")
			End If
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Reference ID"), Attributes.MaxLength(17)> Public Property ReferenceID() As String
		Get
			Return mstrReferenceID
		End Get
		Set(ByVal Value As String)
			' Compares the trimmed stored value with the untrimmed new one. Stored "AB  " and new
			' "AB" exits without a change, but new "AB " replaces stored "AB". Setting Nothing
			' over "" also exits, because VB's = treats the two as equal.
			If Trim(mstrReferenceID) = Value Then Exit Property
			mstrReferenceID = Value
			If Not Loading Then
				Validate("ReferenceID")
			End If
		End Set
	End Property

    <Attributes.DisplayNameAttribute("Fee Amount"), Attributes.MaxLength(11)> Public Property FeeAmount() As Double
        Get
            Return mdblFeeAmount
        End Get
        Set(ByVal Value As Double)
            ' Exact Double equality: any different amount, however small the difference, is stored
            ' and validated.
            If mdblFeeAmount = Value Then Exit Property
            mdblFeeAmount = Value
            If Not Loading Then
                Validate("FeeAmount")
            End If
        End Set
    End Property

	<Attributes.DisplayNameAttribute("Fee Currency Code"), Attributes.MaxLength(3)> Public Property FeeCurrencyCode() As String
		Get
			Return mstrFeeCurrencyCode
		End Get
		Set(ByVal Value As String)
			If Trim(mstrFeeCurrencyCode) = Value Then Exit Property
			mstrFeeCurrencyCode = Value
			If Not Loading Then
				Validate("FeeCurrencyCode")
			End If
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Fee Date"), Attributes.MaxLength(3)> Public Property FeeDate() As Date
		Get
			Return mdteFeeDate
		End Get
		Set(ByVal Value As Date)
			' Assigns without calling Validate whatever Loading is, as do CompleteIndicator and
			' TimeStamp.
			mdteFeeDate = Value
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Fee Remarks 1"), Attributes.MaxLength(512)> Public Property FeeRemarks1() As String
		Get
			Return mstrFeeRemarks1
		End Get
		Set(ByVal Value As String)
			If Trim(mstrFeeRemarks1) = Value Then Exit Property
			mstrFeeRemarks1 = Value
			If Not Loading Then
				Validate("FeeRemarks1")
			End If
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Fee Remarks 2"), Attributes.MaxLength(512)> Public Property FeeRemarks2() As String
		Get
			Return mstrFeeRemarks2
		End Get
		Set(ByVal Value As String)
			If Trim(mstrFeeRemarks2) = Value Then Exit Property
			mstrFeeRemarks2 = Value
			If Not Loading Then
				Validate("FeeRemarks2")
			End If
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Complete Indicator")> Public Property CompleteIndicator() As Boolean
		Get
			Return mbolCompleteIndicator
		End Get
		Set(ByVal Value As Boolean)
			mbolCompleteIndicator = Value
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Task ID"), Attributes.MaxLength(10)> Public Property TaskID() As String
		Get
			Return mstrTaskID
		End Get
		Set(ByVal Value As String)
			If Trim(mstrTaskID) = Value Then Exit Property
			mstrTaskID = Value
			If Not Loading Then
				Validate("TaskID")
			End If
		End Set
	End Property

	<Attributes.DisplayNameAttribute("Time Stamp")> Public Property TimeStamp() As Date
		Get
			Return mdteTimeStamp
		End Get
		Set(ByVal Value As Date)
			mdteTimeStamp = Value
		End Set
	End Property

	' Get
	Public Property Key() As String
		Get
			Return mstrKey
		End Get
		Set(ByVal Value As String)
			mstrKey = Value
		End Set
	End Property

	' Overrides object.ToString
	Public Overrides Function ToString() As String

		' Returns the dictionary key rather than any field text; it is empty unless the key
		' constructor or the Key property set it.
		Return mstrKey

	End Function

	' Load - load full object
	Public Sub LoadRecord()
		Try
			' Get structure via data component, load object with information from database
			Dim objFeeMessageDetailDC As IFeeMessageDetail = New FeeMessageDetailDC
			' Reads by the current member values, so changing JobNumber, CRNumber or UserID first
			' makes this load a different record.
			msFeeMessageDetail = objFeeMessageDetailDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
			objFeeMessageDetailDC = Nothing
			' LoadObject overwrites every member, including the three keys, with the values as
			' returned, without trimming.
			LoadObject()

		Catch e As Exception
			Throw e
		End Try
	End Sub

	' LoadObject - helper function to load object from structure
	Private Sub LoadObject()

		mstrJobNumber = msFeeMessageDetail.JobNumber
		mstrCRNumber = msFeeMessageDetail.CRNumber
		mstrUserID = msFeeMessageDetail.UserID
		mstrReferenceID = msFeeMessageDetail.ReferenceID
        mdblFeeAmount = msFeeMessageDetail.FeeAmount
		mstrFeeCurrencyCode = msFeeMessageDetail.FeeCurrencyCode
		mdteFeeDate = msFeeMessageDetail.FeeDate
		mstrFeeRemarks1 = msFeeMessageDetail.FeeRemarks1
		mstrFeeRemarks2 = msFeeMessageDetail.FeeRemarks2
		mbolCompleteIndicator = msFeeMessageDetail.CompleteIndicator
		mstrTaskID = msFeeMessageDetail.TaskID
		mdteTimeStamp = msFeeMessageDetail.TimeStamp

	End Sub

	' Rollback
	Public Sub Rollback()
		' Restores the members from the structure, undoing property changes made since the last
		' LoadRecord, Save or Update. It leaves mblnDirty and the broken rules as they are.
		LoadObject()
	End Sub

	' Delete record
	Public Sub Delete()
		Try
			' Delete via data component
			Dim objFeeMessageDetailDC As IFeeMessageDetail = New FeeMessageDetailDC
			' Deletes by the current member keys, not the structure's, and leaves this object's
			' values in place.
			objFeeMessageDetailDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
			objFeeMessageDetailDC = Nothing
		Catch e As Exception
			Throw e
		End Try
	End Sub

	' Save new record
	Public Sub Save()
		Try
			' Validate
			If mobjRules.Count Then Exit Sub
			If Not mblnDirty Then Exit Sub

			' Load via structure
			msFeeMessageDetail.JobNumber = mstrJobNumber
			msFeeMessageDetail.CRNumber = mstrCRNumber
			msFeeMessageDetail.UserID = mstrUserID
			msFeeMessageDetail.ReferenceID = mstrReferenceID
            msFeeMessageDetail.FeeAmount = mdblFeeAmount
			msFeeMessageDetail.FeeCurrencyCode = mstrFeeCurrencyCode
			msFeeMessageDetail.FeeDate = mdteFeeDate
			msFeeMessageDetail.FeeRemarks1 = mstrFeeRemarks1
			msFeeMessageDetail.FeeRemarks2 = mstrFeeRemarks2
			msFeeMessageDetail.CompleteIndicator = mbolCompleteIndicator
			msFeeMessageDetail.TaskID = mstrTaskID
			msFeeMessageDetail.TimeStamp = mdteTimeStamp

			' Save via data component
			Dim objFeeMessageDetailDC As IFeeMessageDetail = New FeeMessageDetailDC
			objFeeMessageDetailDC.Save(msFeeMessageDetail)
			objFeeMessageDetailDC = Nothing
			' Reached only when the data component call returns normally; an exception skips both
			' this event and clearing the dirty flag.
			CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(ChangedEventArgs.eChange.Added))
			mblnDirty = False

		Catch e As Exception
			Throw e
		End Try
	End Sub

	Public Sub Update()
		Try
			' Validate
			If mobjRules.Count Then Exit Sub
			If Not mblnDirty Then Exit Sub

			' Load via structure
			Dim strOriginalKey1 As String = msFeeMessageDetail.JobNumber
			Dim strOriginalKey2 As String = msFeeMessageDetail.CRNumber
			Dim strOriginalKey3 As String = msFeeMessageDetail.UserID
			' Falls back to the current keys when the structure was never filled. For example, an
			' object built with blnLoad False and then updated uses its own job, CR and user to
			' find the row.
			If strOriginalKey1 Is Nothing OrElse strOriginalKey1.Length = 0 Then
				strOriginalKey1 = mstrJobNumber
				strOriginalKey2 = mstrCRNumber
				strOriginalKey3 = mstrUserID
			End If
			' Keys are not copied here. After an update of a loaded record, Rollback therefore
			' restores the old key members together with the new non-key values.
			msFeeMessageDetail.ReferenceID = mstrReferenceID
            msFeeMessageDetail.FeeAmount = mdblFeeAmount
			msFeeMessageDetail.FeeCurrencyCode = mstrFeeCurrencyCode
			msFeeMessageDetail.FeeDate = mdteFeeDate
			msFeeMessageDetail.FeeRemarks1 = mstrFeeRemarks1
			msFeeMessageDetail.FeeRemarks2 = mstrFeeRemarks2
			msFeeMessageDetail.CompleteIndicator = mbolCompleteIndicator
			msFeeMessageDetail.TaskID = mstrTaskID
			msFeeMessageDetail.TimeStamp = mdteTimeStamp

			' Update via data component
			Dim objFeeMessageDetailDC As IFeeMessageDetail = New FeeMessageDetailDC
			' The job, CR and user last loaded or saved are passed separately to identify the row, and the key
			' fields inside the structure are not refreshed here.
			objFeeMessageDetailDC.Update(msFeeMessageDetail, strOriginalKey1, strOriginalKey2, strOriginalKey3)
			objFeeMessageDetailDC = Nothing
			' Raises an Update change notification, then clears the dirty flag; an exception from
			' the data component skips both.
			CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(ChangedEventArgs.eChange.Update))
			mblnDirty = False

		Catch e As Exception
			Throw e
		End Try
	End Sub

#End Region

End Class
