' Holds one link record keyed by an in-house short code plus a CASC product code, and moves it
' between private fields and two record structures that are exchanged with CASCProductLinkHSDC
' through ICASCProductLinkHS. LoadRecord, Rollback, Save, Update and Delete work with
' structCASCProductLinkHS, while the CusCom variants use structCASCProductLinkHSTemp, which also
' carries an operation code. Property setters call the inherited Validate unless Loading is set,
' but the loaders write the fields directly. Writes run only when mobjRules is empty and mblnDirty
' is true, then raise a changed event and clear the dirty flag. The two key fields must be set, by
' constructor or property, before any load, save or delete.
Imports CalnoRix.Utilities
Imports Business.Rules.base.attributes
Imports TradEConnectDC
Imports TradEConnectShared

Public Class CASCProductLinkHS
	Inherits BusinessBase

#Region "Instance Variables"
	Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
	''' <summary>
	''' Snapshot filled by LoadRecord and read by LoadObject and Rollback; no write method changes
	''' it, so Rollback always returns to the values last loaded by LoadRecord.
	''' </summary>
	Private msCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS
	''' <summary>
	''' Filled only by LoadRecordCusCom and read only by LoadObject1; Rollback never looks at it.
	''' </summary>
	Private msCASCProductLinkHSTemp As TradEConnectShared.Structures.structCASCProductLinkHSTemp
	Private mstrInhouseShortCode As String = ""
	Private mstrCASCProductCode As String = ""
	Private mdblCASCProductQuantity As Double = 0
	Private mstrCASCProductUOM As String = ""
	Private mstrDescription1 As String = ""
	Private mbolImportIndicator As Boolean = False
	Private mbolExportIndicator As Boolean = False
	Private mbolTranshipmentIndicator As Boolean = False
	Private mstrIMControlDepartement As String = ""
	Private mstrEXControlDepartement As String = ""
	Private mstrTPControlDepartement As String = ""
	Private mstrIMCDDescription As String = ""
	Private mstrEXCDDescription As String = ""
	Private mstrTPCDDescription As String = ""
	Private mstrReleaseNumber As String = ""
	''' <summary>
	''' Nothing gives the default Date value, which stays until a load or a setter replaces it; the
	''' other date fields start the same way.
	''' </summary>
	Private mdteReleaseDate As Date = Nothing
	Private mstrPreviousReleaseNumber As String = ""
	Private mdtePreviousReleaseDate As Date = Nothing
	Private mstrReferenceID As String = ""
	Private mdteEffectiveDate As Date = Nothing
	Private mdteExpiryDate As Date = Nothing
	Private mstrOperationCode As String = ""
	Private mdteTimeStamp As Date = Nothing
	''' <summary>
	''' Outgoing buffer that Save and Update fill before handing it to the data class. It is kept
	''' apart from msCASCProductLinkHS so that writing leaves the Rollback snapshot untouched, and
	''' it is reused across calls, so fields not set by a call keep their earlier values.
	''' </summary>
	Private sCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS
	''' <summary>
	''' Outgoing buffer for SaveCuscom and UpdateCuscom; unlike sCASCProductLinkHS it also carries
	''' OperationCode.
	''' </summary>
	Private sCASCProductLinkHSTemp As TradEConnectShared.Structures.structCASCProductLinkHSTemp
#End Region

#Region " Public Properties "
	''' <summary>
	''' The attributes declare this key as required, non-empty and at most 10 characters. The setter
	''' assigns and validates even when the new value equals the old one, unlike most of the other
	''' string setters.
	''' </summary>
	<DisplayName("Inhouse Short Code"), NotNull(), NotEmpty(), MaxLength(10)> _
	Public Property InhouseShortCode() As String
		Get
			Return mstrInhouseShortCode
		End Get
		Set(ByVal Value As String)
			mstrInhouseShortCode = Value
			' While Loading is true the value is stored without validation; every setter below
			' follows this pattern.
			If Not Loading Then
				Validate("InhouseShortCode")
			End If
		End Set
	End Property

	<DisplayName("CASC Product Code"), MaxLength(17)> _
	Public Property CASCProductCode() As String
		Get
			Return mstrCASCProductCode
		End Get
		Set(ByVal Value As String)
			' Only the stored value is trimmed, so stored "AB " and new "AB" count as equal and
			' nothing happens, whereas stored "AB" and new "AB " differ and the padded value is
			' stored and validated.
			If mstrCASCProductCode.Trim <> Value Then
				mstrCASCProductCode = Value
				If Not Loading Then
					Validate("CASCProductCode")
				End If
			End If
		End Set
	End Property

	<DisplayName("CASC Product Quantity")> _
	Public Property CASCProductQuantity() As Double
		Get
			Return mdblCASCProductQuantity
		End Get
		Set(ByVal Value As Double)
			' Exact Double comparison: writing the current value, such as 0 on a new object, skips
			' both assignment and validation.
			If mdblCASCProductQuantity <> Value Then
				mdblCASCProductQuantity = Value
				If Not Loading Then
					Validate("CASCProductQuantity")
				End If
			End If
		End Set
	End Property

	<DisplayName("CASC Product UOM"), MaxLength(3)> _
	Public Property CASCProductUOM() As String
		Get
			Return mstrCASCProductUOM
		End Get
		Set(ByVal Value As String)
			' Same trimmed comparison as CASCProductCode; the unit is limited to three characters
			' by its attribute.
			If mstrCASCProductUOM.Trim <> Value Then
				mstrCASCProductUOM = Value
				If Not Loading Then
					Validate("CASCProductUOM")
				End If
			End If
		End Set
	End Property

	<DisplayName("Description 1"), MaxLength(1024)> _
	Public Property Description1() As String
		Get
			Return mstrDescription1
		End Get
		Set(ByVal Value As String)
			' Same trimmed comparison as the other product fields, so trailing spaces on the
			' stored description alone never count as a change.
			If mstrDescription1.Trim <> Value Then
				mstrDescription1 = Value
				If Not Loading Then
					Validate("Description1")
				End If
			End If
		End Set
	End Property

	<DisplayName("Import Indicator")> _
	Public Property ImportIndicator() As Boolean
		Get
			Return mbolImportIndicator
		End Get
		Set(ByVal Value As Boolean)
			' Indicator setters always assign and validate, even when the flag is set to the value
			' it already holds.
			mbolImportIndicator = Value
			If Not Loading Then
				Validate("ImportIndicator")
			End If
		End Set
	End Property

	<DisplayName("IM Control Departement"), MaxLength(512)> _
	Public Property IMControlDepartement() As String
		Get
			Return mstrIMControlDepartement
		End Get
		Set(ByVal Value As String)
			' Untrimmed comparison, so a value that differs only in trailing spaces counts as a
			' change; the control department and description setters below all compare this way.
			If mstrIMControlDepartement <> Value Then
				mstrIMControlDepartement = Value
				If Not Loading Then
					Validate("IMControlDepartement")
				End If
			End If
		End Set
	End Property

	<DisplayName("IMCDDescription"), MaxLength(1024)> _
	Public Property IMCDDescription() As String
		Get
			Return mstrIMCDDescription
		End Get
		Set(ByVal Value As String)
			If mstrIMCDDescription <> Value Then
				mstrIMCDDescription = Value
				If Not Loading Then
					Validate("IMCDDescription")
				End If
			End If
		End Set
	End Property

	<DisplayName("Export Indicator")> _
	Public Property ExportIndicator() As Boolean
		Get
			Return mbolExportIndicator
		End Get
		Set(ByVal Value As Boolean)
			mbolExportIndicator = Value
			If Not Loading Then
				Validate("ExportIndicator")
			End If
		End Set
	End Property

	<DisplayName("EX Control Departement"), MaxLength(512)> _
	Public Property EXControlDepartement() As String
		Get
			Return mstrEXControlDepartement
		End Get
		Set(ByVal Value As String)
			If mstrEXControlDepartement <> Value Then
				mstrEXControlDepartement = Value
				If Not Loading Then
					Validate("EXControlDepartement")
				End If
			End If
		End Set
	End Property

	<DisplayName("EXCDDescription"), MaxLength(1024)> _
	Public Property EXCDDescription() As String
		Get
			Return mstrEXCDDescription
		End Get
		Set(ByVal Value As String)
			If mstrEXCDDescription <> Value Then
				mstrEXCDDescription = Value
				If Not Loading Then
					Validate("EXCDDescription")
				End If
			End If
		End Set
	End Property

	<DisplayName("Transhipment Indicator")> _
	Public Property TranshipmentIndicator() As Boolean
		Get
			Return mbolTranshipmentIndicator
		End Get
		Set(ByVal Value As Boolean)
			mbolTranshipmentIndicator = Value
			If Not Loading Then
				Validate("TranshipmentIndicator")
			End If
		End Set
	End Property

	<DisplayName("TP Control Departement"), MaxLength(512)> _
	Public Property TPControlDepartement() As String
		Get
			Return mstrTPControlDepartement
		End Get
		Set(ByVal Value As String)
			If mstrTPControlDepartement <> Value Then
				mstrTPControlDepartement = Value
				If Not Loading Then
					Validate("TPControlDepartement")
				End If
			End If
		End Set
	End Property

	<DisplayName("TPCDDescription"), MaxLength(1024)> _
	Public Property TPCDDescription() As String
		Get
			Return mstrTPCDDescription
		End Get
		Set(ByVal Value As String)
			If mstrTPCDDescription <> Value Then
				mstrTPCDDescription = Value
				If Not Loading Then
					Validate("TPCDDescription")
				End If
			End If
		End Set
	End Property

	<DisplayName("ReleaseNumber"), MaxLength(5)> _
	Public Property ReleaseNumber() As String
		Get
			Return mstrReleaseNumber
		End Get
		Set(ByVal Value As String)
			' A change of release number is checked against the five-character limit only through
			' Validate, so while Loading is set a longer value is stored as given.
			If mstrReleaseNumber <> Value Then
				mstrReleaseNumber = Value
				If Not Loading Then
					Validate("ReleaseNumber")
				End If
			End If
		End Set
	End Property

	<DisplayName("ReleaseDate")> _
	Public Property ReleaseDate() As Date
		Get
			Return mdteReleaseDate
		End Get
		Set(ByVal Value As Date)
			' Dates compare whole values, time of day included, so the same day with a different
			' time still counts as a change and is validated.
			If mdteReleaseDate <> Value Then
				mdteReleaseDate = Value
				If Not Loading Then
					Validate("ReleaseDate")
				End If
			End If
		End Set
	End Property

	<DisplayName("PreviousReleaseNumber"), MaxLength(5)> _
	Public Property PreviousReleaseNumber() As String
		Get
			Return mstrPreviousReleaseNumber
		End Get
		Set(ByVal Value As String)
			If mstrPreviousReleaseNumber <> Value Then
				mstrPreviousReleaseNumber = Value
				If Not Loading Then
					Validate("PreviousReleaseNumber")
				End If
			End If
		End Set
	End Property

	<DisplayName("PreviousReleaseDate")> _
	Public Property PreviousReleaseDate() As Date
		Get
			Return mdtePreviousReleaseDate
		End Get
		Set(ByVal Value As Date)
			If mdtePreviousReleaseDate <> Value Then
				mdtePreviousReleaseDate = Value
				If Not Loading Then
					Validate("PreviousReleaseDate")
				End If
			End If
		End Set
	End Property

	<DisplayName("ReferenceID"), MaxLength(35)> _
	Public Property ReferenceID() As String
		Get
			Return mstrReferenceID
		End Get
		Set(ByVal Value As String)
			If mstrReferenceID <> Value Then
				mstrReferenceID = Value
				If Not Loading Then
					Validate("ReferenceID")
				End If
			End If
		End Set
	End Property

	<DisplayName("EffectiveDate")> _
	Public Property EffectiveDate() As Date
		Get
			Return mdteEffectiveDate
		End Get
		Set(ByVal Value As Date)
			If mdteEffectiveDate <> Value Then
				mdteEffectiveDate = Value
				If Not Loading Then
					Validate("EffectiveDate")
				End If
			End If
		End Set
	End Property

	<DisplayName("ExpiryDate")> _
	Public Property ExpiryDate() As Date
		Get
			Return mdteExpiryDate
		End Get
		Set(ByVal Value As Date)
			If mdteExpiryDate <> Value Then
				mdteExpiryDate = Value
				If Not Loading Then
					Validate("ExpiryDate")
				End If
			End If
		End Set
	End Property

	<DisplayName("OperationCode"), MaxLength(3)> _
	Public Property OperationCode() As String
		Get
			Return mstrOperationCode
		End Get
		Set(ByVal Value As String)
			' OperationCode exists only on the temp record: SaveCuscom and UpdateCuscom send it,
			' LoadObject1 reads it, and the main-record methods ignore it.
			If mstrOperationCode <> Value Then
				mstrOperationCode = Value
				If Not Loading Then
					Validate("OperationCode")
				End If
			End If
		End Set
	End Property
#End Region

#Region " Default Constructor "
	''' <summary>
	''' A new, empty object starts with both key properties flagged as broken, so mobjRules.Count is
	''' 2 and every save or update returns without doing anything until those entries are gone.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mobjRules = New BrokenRules
		mobjRules.BrokenRule("InhouseShortCode", True)
		mobjRules.BrokenRule("CASCProductCode", True)
	End Sub

	''' <summary>
	''' Builds an object for an existing key: the fields are set directly with no Validate call and
	''' no broken rules, which suits LoadRecord, LoadRecordCusCom, Delete and DeleteCode, since
	''' these read only the two key fields.
	''' </summary>
	Public Sub New(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
		MyBase.New()
		mobjRules = New BrokenRules
		mstrInhouseShortCode = strInhouseShortCode
		mstrCASCProductCode = strCASCProductCode
	End Sub
#End Region

#Region " Public Overrides "
	''' <summary>
	''' Joins the two keys with no separator, so "A" with "B1" and "AB" with "1" both give "AB1";
	''' the result is not a unique key string.
	''' </summary>
	Public Overrides Function ToString() As String
		Return mstrInhouseShortCode & mstrCASCProductCode
	End Function
#End Region

#Region " Public Functions "
	''' <summary>
	''' Creates a data class and returns whatever its LoadProxy gives; no field of this object is
	''' read or changed, so it works on any instance regardless of key.
	''' </summary>
	Public Function LoadProxyByHSCode() As DataSet
		Try
			Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
			LoadProxyByHSCode = obj.LoadProxy()
			obj = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Fetches the main record for the current two keys into msCASCProductLinkHS, then LoadObject
	''' spreads it over the fields. If the data class throws, the exception reaches the caller
	''' before either assignment, so the snapshot and fields keep their old values.
	''' </summary>
	Public Sub LoadRecord()
		Try
			Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
			msCASCProductLinkHS = obj.LoadRecord(mstrInhouseShortCode, mstrCASCProductCode)
			Call LoadObject()
			obj = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Same flow against the temp record: the result goes to msCASCProductLinkHSTemp and
	''' LoadObject1, so a later Rollback still returns to whatever LoadRecord last fetched, not to
	''' this record.
	''' </summary>
	Public Sub LoadRecordCusCom()
		Try
			Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
			msCASCProductLinkHSTemp = obj.LoadRecordCusCom(mstrInhouseShortCode, mstrCASCProductCode)
			Call LoadObject1()
			obj = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Copies the snapshot straight into the fields, so no setter runs and nothing is validated.
	''' OperationCode and mdteTimeStamp are left as they are, and the structure's Import, Export and
	''' Transhipment names map onto the IM, EX and TP fields.
	''' </summary>
	Private Sub LoadObject()
		mstrInhouseShortCode = msCASCProductLinkHS.InhouseShortCode
		mstrCASCProductCode = msCASCProductLinkHS.CASCProductCode
		mdblCASCProductQuantity = msCASCProductLinkHS.CASCProductQuantity
		mstrCASCProductUOM = msCASCProductLinkHS.CASCProductUOM
		mstrDescription1 = msCASCProductLinkHS.Description1
		mbolImportIndicator = msCASCProductLinkHS.ImportIndicator
		mbolExportIndicator = msCASCProductLinkHS.ExportIndicator
		mbolTranshipmentIndicator = msCASCProductLinkHS.TranshipmentIndicator
		mstrIMControlDepartement = msCASCProductLinkHS.ImportControlDepartement
		mstrEXControlDepartement = msCASCProductLinkHS.ExportControlDepartement
		mstrTPControlDepartement = msCASCProductLinkHS.TranshipmentControlDepartement
		mstrIMCDDescription = msCASCProductLinkHS.ImportCDDescription
		mstrEXCDDescription = msCASCProductLinkHS.ExportCDDescription
		mstrTPCDDescription = msCASCProductLinkHS.TranshipmentCDDescription
		mstrReleaseNumber = msCASCProductLinkHS.ReleaseNumber
		mdteReleaseDate = msCASCProductLinkHS.ReleaseDate
		mstrPreviousReleaseNumber = msCASCProductLinkHS.PreviousReleaseNumber
		mdtePreviousReleaseDate = msCASCProductLinkHS.PreviousReleaseDate
		mstrReferenceID = msCASCProductLinkHS.ReferenceID
		mdteEffectiveDate = msCASCProductLinkHS.EffectiveDate
		mdteExpiryDate = msCASCProductLinkHS.ExpiryDate
	End Sub

	''' <summary>
	''' Mirror of LoadObject for the temp record; every field except the last is written directly
	''' without validation.
	''' </summary>
	Private Sub LoadObject1()
		mstrInhouseShortCode = msCASCProductLinkHSTemp.InhouseShortCode
		mstrCASCProductCode = msCASCProductLinkHSTemp.CASCProductCode
		mdblCASCProductQuantity = msCASCProductLinkHSTemp.CASCProductQuantity
		mstrCASCProductUOM = msCASCProductLinkHSTemp.CASCProductUOM
		mstrDescription1 = msCASCProductLinkHSTemp.Description1
		mbolImportIndicator = msCASCProductLinkHSTemp.ImportIndicator
		mbolExportIndicator = msCASCProductLinkHSTemp.ExportIndicator
		mbolTranshipmentIndicator = msCASCProductLinkHSTemp.TranshipmentIndicator
		mstrIMControlDepartement = msCASCProductLinkHSTemp.ImportControlDepartement
		mstrEXControlDepartement = msCASCProductLinkHSTemp.ExportControlDepartement
		mstrTPControlDepartement = msCASCProductLinkHSTemp.TranshipmentControlDepartement
		mstrIMCDDescription = msCASCProductLinkHSTemp.ImportCDDescription
		mstrEXCDDescription = msCASCProductLinkHSTemp.ExportCDDescription
		mstrTPCDDescription = msCASCProductLinkHSTemp.TranshipmentCDDescription
		mstrReleaseNumber = msCASCProductLinkHSTemp.ReleaseNumber
		mdteReleaseDate = msCASCProductLinkHSTemp.ReleaseDate
		mstrPreviousReleaseNumber = msCASCProductLinkHSTemp.PreviousReleaseNumber
		mdtePreviousReleaseDate = msCASCProductLinkHSTemp.PreviousReleaseDate
		mstrReferenceID = msCASCProductLinkHSTemp.ReferenceID
		mdteEffectiveDate = msCASCProductLinkHSTemp.EffectiveDate
		mdteExpiryDate = msCASCProductLinkHSTemp.ExpiryDate
		' Goes through the OperationCode property rather than the field, so it is validated unless
		' Loading is set, and only when it differs from the current value.
		OperationCode = msCASCProductLinkHSTemp.OperationCode
	End Sub

	''' <summary>
	''' Reapplies the last LoadRecord snapshot; before any LoadRecord the structure holds its
	''' default values. OperationCode is not restored and mblnDirty is not reset here.
	''' </summary>
	Public Sub Rollback()
		Call LoadObject()
	End Sub

	''' <summary>
	''' Deletes by both current key fields; exceptions from the data class reach the caller and this
	''' object's fields are left unchanged.
	''' </summary>
	Public Sub Delete()
		Try
			Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
			obj.Delete(mstrInhouseShortCode, mstrCASCProductCode)
			obj = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Calls the one-argument Delete overload with only the CASC product code, so the in-house
	''' short code plays no part in the request.
	''' </summary>
	Public Sub DeleteCode()
		Try
			Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
			obj.Delete(mstrCASCProductCode)
			obj = Nothing
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Writes the current fields as a new record. When any rule is broken or nothing is dirty it
	''' returns silently, with no error and no event, so callers cannot tell a skipped save from a
	''' completed one.
	''' </summary>
	Public Sub Save()
		If mobjRules.Count = 0 Then
			Try
				If mblnDirty Then
					Dim strInhouseShortCode As String = mstrInhouseShortCode
					Dim strCASCProductCode As String = mstrCASCProductCode
					' Every field goes into the buffer, both keys included, and the keys are
					' passed again as separate arguments to the data class.
					sCASCProductLinkHS.InhouseShortCode = mstrInhouseShortCode
					sCASCProductLinkHS.CASCProductCode = mstrCASCProductCode
					sCASCProductLinkHS.CASCProductQuantity = mdblCASCProductQuantity
					sCASCProductLinkHS.CASCProductUOM = mstrCASCProductUOM
					sCASCProductLinkHS.Description1 = mstrDescription1
					sCASCProductLinkHS.ImportIndicator = mbolImportIndicator
					sCASCProductLinkHS.ExportIndicator = mbolExportIndicator
					sCASCProductLinkHS.TranshipmentIndicator = mbolTranshipmentIndicator
					sCASCProductLinkHS.ImportControlDepartement = mstrIMControlDepartement
					sCASCProductLinkHS.ExportControlDepartement = mstrEXControlDepartement
					sCASCProductLinkHS.TranshipmentControlDepartement = mstrTPControlDepartement
					sCASCProductLinkHS.ImportCDDescription = mstrIMCDDescription
					sCASCProductLinkHS.ExportCDDescription = mstrEXCDDescription
					sCASCProductLinkHS.TranshipmentCDDescription = mstrTPCDDescription
					sCASCProductLinkHS.ReleaseNumber = mstrReleaseNumber
					sCASCProductLinkHS.ReleaseDate = mdteReleaseDate
					sCASCProductLinkHS.PreviousReleaseNumber = mstrPreviousReleaseNumber
					sCASCProductLinkHS.PreviousReleaseDate = mdtePreviousReleaseDate
					sCASCProductLinkHS.ReferenceID = mstrReferenceID
					sCASCProductLinkHS.EffectiveDate = mdteEffectiveDate
					sCASCProductLinkHS.ExpiryDate = mdteExpiryDate

					Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
					obj.Save(sCASCProductLinkHS, mstrInhouseShortCode, mstrCASCProductCode)
					obj = Nothing
					' The Added event and the clearing of mblnDirty come only after obj.Save
					' returns; if it throws, the flag stays set and a repeated call tries the
					' write again.
					Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
					mblnDirty = False
				End If
			Catch ex As Exception
				Throw ex
			End Try
		End If
	End Sub

	''' <summary>
	''' Same guards and order as Save, but fills the temp buffer, adds OperationCode and calls
	''' SaveCusCom on the data class.
	''' </summary>
	Public Sub SaveCuscom()
		If mobjRules.Count = 0 Then
			Try
				If mblnDirty Then
					Dim strInhouseShortCode As String = mstrInhouseShortCode
					Dim strCASCProductCode As String = mstrCASCProductCode
					sCASCProductLinkHSTemp.InhouseShortCode = mstrInhouseShortCode
					sCASCProductLinkHSTemp.CASCProductCode = mstrCASCProductCode
					sCASCProductLinkHSTemp.CASCProductQuantity = mdblCASCProductQuantity
					sCASCProductLinkHSTemp.CASCProductUOM = mstrCASCProductUOM
					sCASCProductLinkHSTemp.Description1 = mstrDescription1
					sCASCProductLinkHSTemp.ImportIndicator = mbolImportIndicator
					sCASCProductLinkHSTemp.ExportIndicator = mbolExportIndicator
					sCASCProductLinkHSTemp.TranshipmentIndicator = mbolTranshipmentIndicator
					sCASCProductLinkHSTemp.ImportControlDepartement = mstrIMControlDepartement
					sCASCProductLinkHSTemp.ExportControlDepartement = mstrEXControlDepartement
					sCASCProductLinkHSTemp.TranshipmentControlDepartement = mstrTPControlDepartement
					sCASCProductLinkHSTemp.ImportCDDescription = mstrIMCDDescription
					sCASCProductLinkHSTemp.ExportCDDescription = mstrEXCDDescription
					sCASCProductLinkHSTemp.TranshipmentCDDescription = mstrTPCDDescription
					sCASCProductLinkHSTemp.ReleaseNumber = mstrReleaseNumber
					sCASCProductLinkHSTemp.ReleaseDate = mdteReleaseDate
					sCASCProductLinkHSTemp.PreviousReleaseNumber = mstrPreviousReleaseNumber
					sCASCProductLinkHSTemp.PreviousReleaseDate = mdtePreviousReleaseDate
					sCASCProductLinkHSTemp.ReferenceID = mstrReferenceID
					sCASCProductLinkHSTemp.EffectiveDate = mdteEffectiveDate
					sCASCProductLinkHSTemp.ExpiryDate = mdteExpiryDate
					sCASCProductLinkHSTemp.OperationCode = mstrOperationCode

					Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
					obj.SaveCusCom(sCASCProductLinkHSTemp, mstrInhouseShortCode, mstrCASCProductCode)
					obj = Nothing
					Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
					mblnDirty = False
				End If
			Catch ex As Exception
				Throw ex
			End Try
		End If
	End Sub

	''' <summary>
	''' Writes changes to an existing record under the same guards as Save and raises Updated
	''' instead of Added.
	''' </summary>
	Public Sub Update()
		If mobjRules.Count = 0 Then
			Try
				If mblnDirty Then
					Dim strInhouseShortCode As String = mstrInhouseShortCode
					Dim strCASCProductCode As String = mstrCASCProductCode
					' The buffer's InhouseShortCode is not written here; the key reaches the data
					' class through the separate argument, while the buffer keeps what an earlier
					' Save put there or its default.
					sCASCProductLinkHS.CASCProductCode = mstrCASCProductCode
					sCASCProductLinkHS.CASCProductQuantity = mdblCASCProductQuantity
					sCASCProductLinkHS.CASCProductUOM = mstrCASCProductUOM
					sCASCProductLinkHS.Description1 = mstrDescription1
					sCASCProductLinkHS.ImportIndicator = mbolImportIndicator
					sCASCProductLinkHS.ExportIndicator = mbolExportIndicator
					sCASCProductLinkHS.TranshipmentIndicator = mbolTranshipmentIndicator
					sCASCProductLinkHS.ImportControlDepartement = mstrIMControlDepartement
					sCASCProductLinkHS.ExportControlDepartement = mstrEXControlDepartement
					sCASCProductLinkHS.TranshipmentControlDepartement = mstrTPControlDepartement
					sCASCProductLinkHS.ImportCDDescription = mstrIMCDDescription
					sCASCProductLinkHS.ExportCDDescription = mstrEXCDDescription
					sCASCProductLinkHS.TranshipmentCDDescription = mstrTPCDDescription
					sCASCProductLinkHS.ReleaseNumber = mstrReleaseNumber
					sCASCProductLinkHS.ReleaseDate = mdteReleaseDate
					sCASCProductLinkHS.PreviousReleaseNumber = mstrPreviousReleaseNumber
					sCASCProductLinkHS.PreviousReleaseDate = mdtePreviousReleaseDate
					sCASCProductLinkHS.ReferenceID = mstrReferenceID
					sCASCProductLinkHS.EffectiveDate = mdteEffectiveDate
					sCASCProductLinkHS.ExpiryDate = mdteExpiryDate

					Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
					' The key arguments are the current field values, not the ones LoadRecord
					' fetched, so changing a key property before Update sends the new key.
					obj.Update(sCASCProductLinkHS, mstrInhouseShortCode, mstrCASCProductCode)
					obj = Nothing
					Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
					mblnDirty = False
				End If
			Catch ex As Exception
				Throw ex
			End Try
		End If
	End Sub

	''' <summary>
	''' Temp-record counterpart of Update: same guards, writes OperationCode too, and leaves the
	''' buffer's InhouseShortCode as it was.
	''' </summary>
	Public Sub UpdateCuscom()
		If mobjRules.Count = 0 Then
			Try
				If mblnDirty Then
					Dim strInhouseShortCode As String = mstrInhouseShortCode
					Dim strCASCProductCode As String = mstrCASCProductCode
					sCASCProductLinkHSTemp.CASCProductCode = mstrCASCProductCode
					sCASCProductLinkHSTemp.CASCProductQuantity = mdblCASCProductQuantity
					sCASCProductLinkHSTemp.CASCProductUOM = mstrCASCProductUOM
					sCASCProductLinkHSTemp.Description1 = mstrDescription1
					sCASCProductLinkHSTemp.ImportIndicator = mbolImportIndicator
					sCASCProductLinkHSTemp.ExportIndicator = mbolExportIndicator
					sCASCProductLinkHSTemp.TranshipmentIndicator = mbolTranshipmentIndicator
					sCASCProductLinkHSTemp.ImportControlDepartement = mstrIMControlDepartement
					sCASCProductLinkHSTemp.ExportControlDepartement = mstrEXControlDepartement
					sCASCProductLinkHSTemp.TranshipmentControlDepartement = mstrTPControlDepartement
					sCASCProductLinkHSTemp.ImportCDDescription = mstrIMCDDescription
					sCASCProductLinkHSTemp.ExportCDDescription = mstrEXCDDescription
					sCASCProductLinkHSTemp.TranshipmentCDDescription = mstrTPCDDescription
					sCASCProductLinkHSTemp.ReleaseNumber = mstrReleaseNumber
					sCASCProductLinkHSTemp.ReleaseDate = mdteReleaseDate
					sCASCProductLinkHSTemp.PreviousReleaseNumber = mstrPreviousReleaseNumber
					sCASCProductLinkHSTemp.PreviousReleaseDate = mdtePreviousReleaseDate
					sCASCProductLinkHSTemp.ReferenceID = mstrReferenceID
					sCASCProductLinkHSTemp.EffectiveDate = mdteEffectiveDate
					sCASCProductLinkHSTemp.ExpiryDate = mdteExpiryDate
					sCASCProductLinkHSTemp.OperationCode = mstrOperationCode

					Dim obj As TradEConnectShared.Interfaces.ICASCProductLinkHS = New CASCProductLinkHSDC
					obj.UpdateCuscom(sCASCProductLinkHSTemp, mstrInhouseShortCode, mstrCASCProductCode)
					obj = Nothing
					' As in the other writers, the Updated event and clearing of mblnDirty happen
					' only after UpdateCuscom returns without an exception.
					Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
					mblnDirty = False
				End If
			Catch ex As Exception
				Throw ex
			End Try
		End If
	End Sub
#End Region

End Class
