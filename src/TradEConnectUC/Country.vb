' Represents one country record as a validated business object that works with two stores: the
' main country table, through LoadRecord, Save, Update and Delete, and a second table reached
' through the CusCom methods, which also carries OperationCode. Each load fetches a structure from
' CountryDC through ICountry into msCountry or msCountryTemp, then copies it into the backing
' fields without running the property setters. Setters validate through the base class when it is
' not loading. Every writer returns quietly while mobjRules holds entries and does nothing unless
' mblnDirty is set. A successful write raises the base Changed event and then clears the dirty
' flag.
Imports CalnoRix.Utilities.CalnoRixFunction
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Public Class Country
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' msCountry keeps the last main-table load and is what Rollback restores from. sCountry below
    ''' is only the outgoing copy for Save and Update. msCountryTemp and sCountryTemp pair the same way
    ''' for the staging table.
    ''' </summary>
    Private msCountry As structCountry
    Private msCountryTemp As structCountryTemp

#Region "Property"
    Private mstrCountryCode As String = ""
    ''' <summary>
    ''' CountryCode and CountryName validate on every assignment, even when the value is the same,
    ''' while the other setters assign and validate only when the value changes.
    ''' </summary>
    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(3)> _
    <DisplayName("Country Code")> _
    Public Property CountryCode() As String
        Get
            Return (mstrCountryCode)
        End Get
        Set(ByVal Value As String)
            mstrCountryCode = Value
            If Not MyBase.Loading Then Me.Validate("CountryCode")
        End Set
    End Property

    Private mstrCountryName As String = ""
    <DisplayName("Country Name")> _
    <NotNull()> _
    <MaxLength(70)> _
    <NotEmpty()> _
    Public Property CountryName() As String
        Get
            Return (mstrCountryName)
        End Get
        Set(ByVal Value As String)
            mstrCountryName = Value
            If Not MyBase.Loading Then Me.Validate("CountryName")
        End Set
    End Property

    Private mbolPOImportIndicator As Boolean = False
    <DisplayName("PO Import Indicator")> _
    Public Property POImportIndicator() As Boolean
        Get
            Return (mbolPOImportIndicator)
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the flag to the value it already has neither assigns nor validates.
            If mbolPOImportIndicator <> Value Then
                mbolPOImportIndicator = Value
                If Not MyBase.Loading Then Me.Validate("POImportIndicator")
            End If
        End Set
    End Property

    Private mbolPOExportIndicator As Boolean = False
    <DisplayName("PO Export Indicator")> _
    Public Property POExportIndicator() As Boolean
        Get
            Return (mbolPOExportIndicator)
        End Get
        Set(ByVal Value As Boolean)
            If mbolPOExportIndicator <> Value Then
                mbolPOExportIndicator = Value
                If Not MyBase.Loading Then Me.Validate("POExportIndicator")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from POImportIndicator and POExportIndicator; nothing in this class sets
    ''' any of the three from the others.
    ''' </summary>
    Private mbolPOBothIndicator As Boolean = False
    <DisplayName("PO Both Indicator")> _
    Public Property POBothIndicator() As Boolean
        Get
            Return (mbolPOBothIndicator)
        End Get
        Set(ByVal Value As Boolean)
            If mbolPOBothIndicator <> Value Then
                mbolPOBothIndicator = Value
                If Not MyBase.Loading Then Me.Validate("POBothIndicator")
            End If
        End Set
    End Property

    Private mstrPODescription As String = ""
    <DisplayName("PO Description")> _
    <MaxLength(500)> _
    Public Property PODescription() As String
        Get
            Return (mstrPODescription)
        End Get
        Set(ByVal Value As String)
            ' The stored text is trimmed before comparing and the new value is not: with "abc "
            ' stored, setting "abc" counts as no change and leaves "abc " in place, while setting
            ' "abc " again is seen as a change.
            If Not mstrPODescription.Trim = Value Then
                mstrPODescription = Value
                If Not MyBase.Loading Then Me.Validate("PODescription")
            End If
        End Set
    End Property

    Private mstrReleaseNumber As String = ""
    <MaxLength(5)> _
    <DisplayName("ReleaseNumber")> _
    Public Property ReleaseNumber() As String
        Get
            Return (mstrReleaseNumber)
        End Get
        Set(ByVal Value As String)
            If mstrReleaseNumber <> Value Then
                mstrReleaseNumber = Value
                If Not MyBase.Loading Then Me.Validate("ReleaseNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date.MinValue stands until a load or an assignment replaces it, and Save and Update send it
    ''' as it is.
    ''' </summary>
    Private mdteReleaseDate As Date = Date.MinValue
    <DisplayName("ReleaseDate")> _
    Public Property ReleaseDate() As Date
        Get
            Return (mdteReleaseDate)
        End Get
        Set(ByVal Value As Date)
            If mdteReleaseDate <> Value Then
                mdteReleaseDate = Value
                If Not MyBase.Loading Then Me.Validate("ReleaseDate")
            End If
        End Set
    End Property

    Private mstrPreviousReleaseNumber As String = ""
    <MaxLength(5)> _
    <DisplayName("PreviousReleaseNumber")> _
    Public Property PreviousReleaseNumber() As String
        Get
            Return (mstrPreviousReleaseNumber)
        End Get
        Set(ByVal Value As String)
            If mstrPreviousReleaseNumber <> Value Then
                mstrPreviousReleaseNumber = Value
                If Not MyBase.Loading Then Me.Validate("PreviousReleaseNumber")
            End If
        End Set
    End Property

    Private mdtePreviousReleaseDate As Date = Date.MinValue
    <DisplayName("PreviousReleaseDate")> _
    Public Property PreviousReleaseDate() As Date
        Get
            Return (mdtePreviousReleaseDate)
        End Get
        Set(ByVal Value As Date)
            If mdtePreviousReleaseDate <> Value Then
                mdtePreviousReleaseDate = Value
                If Not MyBase.Loading Then Me.Validate("PreviousReleaseDate")
            End If
        End Set
    End Property

    Private mstrReferenceID As String = ""
    <DisplayName("ReferenceID")> _
    <MaxLength(35)> _
    Public Property ReferenceID() As String
        Get
            Return (mstrReferenceID)
        End Get
        Set(ByVal Value As String)
            If mstrReferenceID <> Value Then
                mstrReferenceID = Value
                If Not MyBase.Loading Then Me.Validate("ReferenceID")
            End If
        End Set
    End Property

    Private mdteEffectiveDate As Date = Date.MinValue
    <DisplayName("EffectiveDate")> _
    Public Property EffectiveDate() As Date
        Get
            Return (mdteEffectiveDate)
        End Get
        Set(ByVal Value As Date)
            If mdteEffectiveDate <> Value Then
                mdteEffectiveDate = Value
                If Not MyBase.Loading Then Me.Validate("EffectiveDate")
            End If
        End Set
    End Property

    Private mdteExpiryDate As Date = Date.MinValue
    <DisplayName("ExpiryDate")> _
    Public Property ExpiryDate() As Date
        Get
            Return (mdteExpiryDate)
        End Get
        Set(ByVal Value As Date)
            If mdteExpiryDate <> Value Then
                mdteExpiryDate = Value
                If Not MyBase.Loading Then Me.Validate("ExpiryDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only LoadObject1 fills this, and only SaveCusCom and UpdateCusCom send it; the main-table
    ''' methods ignore it.
    ''' </summary>
    Private mstrOperationCode As String = ""
    <DisplayName("OperationCode")> _
    <MaxLength(3)> _
    Public Property OperationCode() As String
        Get
            Return (mstrOperationCode)
        End Get
        Set(ByVal Value As String)
            If mstrOperationCode <> Value Then
                mstrOperationCode = Value
                If Not MyBase.Loading Then Me.Validate("OperationCode")
            End If
        End Set
    End Property
#End Region

    Private mdteTimeStamp As Date = Date.MinValue
    Private sCountry As structCountry
    Private sCountryTemp As structCountryTemp

    ''' <summary>
    ''' Calls BrokenRule for CountryCode with True before any value is set, so a new object starts
    ''' with that rule flagged, unlike one built from a code.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("CountryCode", True)
    End Sub
    ''' <summary>
    ''' Writes the code straight to the field, so no validation runs and no rule is flagged;
    ''' LoadRecord or LoadRecordCusCom then fills the other fields from this key.
    ''' </summary>
    Public Sub New(ByVal strCountryCode As String)
        mobjRules = New BrokenRules
        Me.mstrCountryCode = strCountryCode
    End Sub
    Public Overrides Function ToString() As String
        Return (mstrCountryCode)
    End Function

    ''' <summary>
    ''' Replaces msCountry, which is what Rollback later restores from, then copies it into the
    ''' fields. OperationCode keeps whatever value it had before.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            With CType(New TradEConnectDC.CountryDC, ICountry)
                msCountry = .LoadRecord(Me.mstrCountryCode)
            End With
            LoadObject()
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills only msCountryTemp. After this, Rollback restores the values from the last LoadRecord,
    ''' or the structure's defaults if LoadRecord never ran.
    ''' </summary>
    Public Sub LoadRecordCusCom()
        Try
            With CType(New TradEConnectDC.CountryDC, ICountry)
                msCountryTemp = .LoadRecordCusCom(Me.mstrCountryCode)
            End With
            LoadObject1()
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, so no setter validation runs while they are copied.
    ''' OperationCode is not included and keeps its current value.
    ''' </summary>
    Private Sub LoadObject()
        mstrCountryCode = msCountry.CountryCode
        mstrCountryName = msCountry.CountryName
        mbolPOImportIndicator = msCountry.POImportIndicator
        mbolPOExportIndicator = msCountry.POExportIndicator
        mbolPOBothIndicator = msCountry.POBothIndicator
        mstrPODescription = msCountry.PODescription
        mstrReleaseNumber = msCountry.ReleaseNumber
        mdteReleaseDate = msCountry.ReleaseDate
        mstrPreviousReleaseNumber = msCountry.PreviousReleaseNumber
        mdtePreviousReleaseDate = msCountry.PreviousReleaseDate
        mstrReferenceID = msCountry.ReferenceID
        mdteEffectiveDate = msCountry.EffectiveDate
        mdteExpiryDate = msCountry.ExpiryDate
    End Sub

    Private Sub LoadObject1()
        mstrCountryCode = msCountryTemp.CountryCode
        mstrCountryName = msCountryTemp.CountryName
        mbolPOImportIndicator = msCountryTemp.POImportIndicator
        mbolPOExportIndicator = msCountryTemp.POExportIndicator
        mbolPOBothIndicator = msCountryTemp.POBothIndicator
        mstrPODescription = msCountryTemp.PODescription
        mstrReleaseNumber = msCountryTemp.ReleaseNumber
        mdteReleaseDate = msCountryTemp.ReleaseDate
        mstrPreviousReleaseNumber = msCountryTemp.PreviousReleaseNumber
        mdtePreviousReleaseDate = msCountryTemp.PreviousReleaseDate
        mstrReferenceID = msCountryTemp.ReferenceID
        mdteEffectiveDate = msCountryTemp.EffectiveDate
        mdteExpiryDate = msCountryTemp.ExpiryDate
        ' Unlike the lines above, this goes through the property setter, so OperationCode is
        ' validated when the base class is not loading and the value differs from the current one.
        Me.OperationCode = msCountryTemp.OperationCode
    End Sub

    ''' <summary>
    ''' Shadows hides the base Rollback only when the object is typed as Country; a call through a
    ''' BusinessBase reference runs the base version. It copies msCountry back into the fields and
    ''' leaves mblnDirty and mobjRules unchanged.
    ''' </summary>
    Public Shadows Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Sends only the current code to CountryDC.Delete, with no check of rules or the dirty flag
    ''' and no Changed event. Any exception passes to the caller.
    ''' </summary>
    Public Shadows Sub Delete()
        Try
            With CType(New TradEConnectDC.CountryDC, ICountry)
                .Delete(mstrCountryCode)
            End With
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns without saving or signalling while any broken rule is recorded. Copies every
    ''' main-table field, including CountryCode, into sCountry and passes the code again as the key.
    ''' mblnDirty is cleared only after the data layer returns, so if it throws the object stays
    ''' dirty and Save can be tried again.
    ''' </summary>
    Public Shadows Sub Save()
        If mobjRules.Count > 0 Then
            Exit Sub
        End If
        Try
            If mblnDirty = True Then
                Dim strTempNumber As String = mstrCountryCode

                sCountry.CountryCode = mstrCountryCode
                sCountry.CountryName = mstrCountryName
                sCountry.POImportIndicator = mbolPOImportIndicator
                sCountry.POExportIndicator = mbolPOExportIndicator
                sCountry.POBothIndicator = mbolPOBothIndicator
                sCountry.PODescription = mstrPODescription
                sCountry.ReleaseNumber = mstrReleaseNumber
                sCountry.ReleaseDate = mdteReleaseDate
                sCountry.PreviousReleaseNumber = mstrPreviousReleaseNumber
                sCountry.PreviousReleaseDate = mdtePreviousReleaseDate
                sCountry.ReferenceID = mstrReferenceID
                sCountry.EffectiveDate = mdteEffectiveDate
                sCountry.ExpiryDate = mdteExpiryDate

                With CType(New TradEConnectDC.CountryDC, ICountry)
                    .Save(sCountry, mstrCountryCode)
                End With
                ' The event fires before the dirty flag is cleared, so handlers still see
                ' mblnDirty as True.
                MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                MyBase.mblnDirty = False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Save, but it fills sCountryTemp, adds OperationCode, and writes through
    ''' SaveCusCom.
    ''' </summary>
    Public Shadows Sub SaveCusCom()
        If mobjRules.Count > 0 Then
            Exit Sub
        End If
        Try
            If mblnDirty = True Then
                Dim strTempNumber As String = mstrCountryCode

                sCountryTemp.CountryCode = mstrCountryCode
                sCountryTemp.CountryName = mstrCountryName
                sCountryTemp.POImportIndicator = mbolPOImportIndicator
                sCountryTemp.POExportIndicator = mbolPOExportIndicator
                sCountryTemp.POBothIndicator = mbolPOBothIndicator
                sCountryTemp.PODescription = mstrPODescription
                sCountryTemp.ReleaseNumber = mstrReleaseNumber
                sCountryTemp.ReleaseDate = mdteReleaseDate
                sCountryTemp.PreviousReleaseNumber = mstrPreviousReleaseNumber
                sCountryTemp.PreviousReleaseDate = mdtePreviousReleaseDate
                sCountryTemp.ReferenceID = mstrReferenceID
                sCountryTemp.EffectiveDate = mdteEffectiveDate
                sCountryTemp.ExpiryDate = mdteExpiryDate
                sCountryTemp.OperationCode = mstrOperationCode

                With CType(New TradEConnectDC.CountryDC, ICountry)
                    .SaveCusCom(sCountryTemp, mstrCountryCode)
                End With
                MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                MyBase.mblnDirty = False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as Save, but sCountry.CountryCode is not refreshed: the structure keeps the code
    ''' from the last Save, or its default, and the row is chosen by the mstrCountryCode argument.
    ''' Raises Updated rather than Added.
    ''' </summary>
    Public Shadows Sub Update()
        If mobjRules.Count > 0 Then
            Exit Sub
        End If
        Try
            If mblnDirty = True Then
                Dim strTempNumber As String = mstrCountryCode

                sCountry.CountryName = mstrCountryName
                sCountry.POImportIndicator = mbolPOImportIndicator
                sCountry.POExportIndicator = mbolPOExportIndicator
                sCountry.POBothIndicator = mbolPOBothIndicator
                sCountry.PODescription = mstrPODescription
                sCountry.ReleaseNumber = mstrReleaseNumber
                sCountry.ReleaseDate = mdteReleaseDate
                sCountry.PreviousReleaseNumber = mstrPreviousReleaseNumber
                sCountry.PreviousReleaseDate = mdtePreviousReleaseDate
                sCountry.ReferenceID = mstrReferenceID
                sCountry.EffectiveDate = mdteEffectiveDate
                sCountry.ExpiryDate = mdteExpiryDate

                With CType(New TradEConnectDC.CountryDC, ICountry)
                    .Update(sCountry, mstrCountryCode)
                End With
                MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                MyBase.mblnDirty = False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Staging counterpart of Update. It sends OperationCode as well, raises Updated, and clears
    ''' the dirty flag only after UpdateCusCom returns.
    ''' </summary>
    Public Shadows Sub UpdateCusCom()
        If mobjRules.Count > 0 Then
            Exit Sub
        End If
        Try
            If mblnDirty = True Then
                Dim strTempNumber As String = mstrCountryCode

                ' As in Update, sCountryTemp.CountryCode is not refreshed, and mstrCountryCode
                ' selects the row.
                sCountryTemp.CountryName = mstrCountryName
                sCountryTemp.POImportIndicator = mbolPOImportIndicator
                sCountryTemp.POExportIndicator = mbolPOExportIndicator
                sCountryTemp.POBothIndicator = mbolPOBothIndicator
                sCountryTemp.PODescription = mstrPODescription
                sCountryTemp.ReleaseNumber = mstrReleaseNumber
                sCountryTemp.ReleaseDate = mdteReleaseDate
                sCountryTemp.PreviousReleaseNumber = mstrPreviousReleaseNumber
                sCountryTemp.PreviousReleaseDate = mdtePreviousReleaseDate
                sCountryTemp.ReferenceID = mstrReferenceID
                sCountryTemp.EffectiveDate = mdteEffectiveDate
                sCountryTemp.ExpiryDate = mdteExpiryDate
                sCountryTemp.OperationCode = mstrOperationCode

                With CType(New TradEConnectDC.CountryDC, ICountry)
                    .UpdateCusCom(sCountryTemp, mstrCountryCode)
                End With
                MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                MyBase.mblnDirty = False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub
End Class
