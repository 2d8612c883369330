Imports QuareVel.Shared
Imports QuareVel.DC
Imports TradEConnectUC
Imports CalnoRix.Utilities

''' <summary>
''' Holds one cargo record. Text properties carry length and required-field rules as attributes.
''' Outside of loading, setting a text property runs Validate on it. Save and Update write only when
''' the rule count is zero and the object is dirty.
''' </summary>
Public Class Cargo
    Inherits BusinessBase

#Region " Member Variables "

    ''' <summary>
    ''' Snapshot exchanged with the data component. LoadRecord fills it, Rollback copies from it,
    ''' and Save and Update overwrite it just before they persist. Until one of those runs, it holds
    ''' structure defaults.
    ''' </summary>
    Private msCargo As Structures.structCargo

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrCargoPackingType As String = ""
    Private mstrReleaseLocationShortCode As String = ""
    Private mstrReleaseLocationCode As String = ""
    Private mstrReleaseLocationNameAddress As String = ""
    Private mstrReleaseLocationCategory As String = ""
    Private mstrReceiptLocationShortCode As String = ""
    Private mstrReceiptLocationCode As String = ""
    Private mstrReceiptLocationNameAddress As String = ""
    Private mstrReceiptLocationCategory As String = ""
    Private mstrStorageLocationShortCode As String = ""
    Private mstrStorageLocationCode As String = ""
    Private mstrStorageLocationCategory As String = ""
    Private mbolSupplyIndicator As Boolean = False
    Private mdteExhibitionTemporaryImportPeriod As DateTime = CalnoRixConstant.MinDate()
    Private mdteExhibitionTemporaryImportPeriodStart As DateTime = CalnoRixConstant.MinDate()
    Private mdteRemovalStartDate As DateTime = CalnoRixConstant.MinDate()
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing here gives DateTime's default of midnight, 1 January of year 1, unlike the other
    ''' dates, which start at CalnoRixConstant.MinDate().
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing

    Private mstrKey As String = ""

#End Region

#Region " Events "

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region " Public properties "

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Job Number"), Business.Rules.Base.Attributes.MaxLengthAttribute(12), Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.NotNullAttribute()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' The three identifying fields always store and validate the new value, even when it
            ' equals the current one.
            mstrJobNumber = Value
            If Not Loading Then Me.Validate("JobNumber")
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.DisplayNameAttribute("CR Number"), Business.Rules.Base.Attributes.MaxLengthAttribute(20), Business.Rules.Base.Attributes.NotEmptyAttribute()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Me.Validate("CRNumber")
        End Set
    End Property


    <Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(18), Business.Rules.Base.Attributes.DisplayNameAttribute("User ID"), Business.Rules.Base.Attributes.NotNullAttribute()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Me.Validate("UserID")
        End Set
    End Property


    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Cargo Packing Type")> _
    Public Property CargoPackingType() As String
        Get
            Return mstrCargoPackingType
        End Get
        Set(ByVal Value As String)
            ' Only a changed value is stored and validated. The stored text is trimmed before
            ' comparing but the new value is not. So "ABC" over a stored "ABC  " is ignored, while
            ' "ABC " over "ABC" is kept. The same check guards every optional text property below.
            If Trim(mstrCargoPackingType) <> Value Then
                mstrCargoPackingType = Value
                If Not Loading Then Me.Validate("CargoPackingType")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(10), Business.Rules.Base.Attributes.DisplayNameAttribute("Release Location Short Code")> _
    Public Property ReleaseLocationShortCode() As String
        Get
            Return mstrReleaseLocationShortCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReleaseLocationShortCode) <> Value Then
                mstrReleaseLocationShortCode = Value
                If Not Loading Then Me.Validate("ReleaseLocationShortCode")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Release Location Code")> _
    Public Property ReleaseLocationCode() As String
        Get
            Return mstrReleaseLocationCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReleaseLocationCode) <> Value Then
                mstrReleaseLocationCode = Value
                If Not Loading Then Me.Validate("ReleaseLocationCode")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Release Location Name Address"), Business.Rules.Base.Attributes.MaxLengthAttribute(256)> _
    Public Property ReleaseLocationNameAddress() As String
        Get
            Return mstrReleaseLocationNameAddress
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReleaseLocationNameAddress) <> Value Then
                mstrReleaseLocationNameAddress = Value
                If Not Loading Then Me.Validate("ReleaseLocationNameAddress")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(5), Business.Rules.Base.Attributes.DisplayNameAttribute("Release Location Category")> _
    Public Property ReleaseLocationCategory() As String
        Get
            Return mstrReleaseLocationCategory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReleaseLocationCategory) <> Value Then
                mstrReleaseLocationCategory = Value
                If Not Loading Then Me.Validate("ReleaseLocationCategory")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Receipt Location Short Code"), Business.Rules.Base.Attributes.MaxLengthAttribute(10)> _
    Public Property ReceiptLocationShortCode() As String
        Get
            Return mstrReceiptLocationShortCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReceiptLocationShortCode) <> Value Then
                mstrReceiptLocationShortCode = Value
                If Not Loading Then Me.Validate("ReceiptLocationShortCode")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Receipt Location Code"), Business.Rules.Base.Attributes.MaxLengthAttribute(7)> _
    Public Property ReceiptLocationCode() As String
        Get
            Return mstrReceiptLocationCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReceiptLocationCode) <> Value Then
                mstrReceiptLocationCode = Value
                If Not Loading Then Me.Validate("ReceiptLocationCode")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(256), Business.Rules.Base.Attributes.DisplayNameAttribute("Receipt Location Name Address")> _
    Public Property ReceiptLocationNameAddress() As String
        Get
            Return mstrReceiptLocationNameAddress
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReceiptLocationNameAddress) <> Value Then
                mstrReceiptLocationNameAddress = Value
                If Not Loading Then Me.Validate("ReceiptLocationNameAddress")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Receipt Location Category"), Business.Rules.Base.Attributes.MaxLengthAttribute(5)> _
    Public Property ReceiptLocationCategory() As String
        Get
            Return mstrReceiptLocationCategory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrReceiptLocationCategory) <> Value Then
                mstrReceiptLocationCategory = Value
                If Not Loading Then Me.Validate("ReceiptLocationCategory")
            End If
        End Set
    End Property


    <Business.Rules.Base.Attributes.MaxLengthAttribute(10), Business.Rules.Base.Attributes.DisplayNameAttribute("Storage Location Short Code")> _
    Public Property StorageLocationShortCode() As String
        Get
            Return mstrStorageLocationShortCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrStorageLocationShortCode) <> Value Then
                mstrStorageLocationShortCode = Value
                If Not Loading Then Me.Validate("StorageLocationShortCode")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Storage Location Code")> _
    Public Property StorageLocationCode() As String
        Get
            Return mstrStorageLocationCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrStorageLocationCode) <> Value Then
                mstrStorageLocationCode = Value
                If Not Loading Then Me.Validate("StorageLocationCode")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(5), Business.Rules.Base.Attributes.DisplayNameAttribute("Storage Location Category")> _
    Public Property StorageLocationCategory() As String
        Get
            Return mstrStorageLocationCategory
        End Get
        Set(ByVal Value As String)
            If Trim(mstrStorageLocationCategory) <> Value Then
                mstrStorageLocationCategory = Value
                If Not Loading Then Me.Validate("StorageLocationCategory")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Supply Indicator")> _
    Public Property SupplyIndicator() As Boolean
        Get
            Return mbolSupplyIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' The indicator and date properties carry no rules, so setting them never validates.
            mbolSupplyIndicator = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Exhibition Temporary Import Period")> _
    Public Property ExhibitionTemporaryImportPeriod() As DateTime
        Get
            Return mdteExhibitionTemporaryImportPeriod
        End Get
        Set(ByVal Value As DateTime)
            mdteExhibitionTemporaryImportPeriod = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Exhibition Temporary Import Period Start")> _
    Public Property ExhibitionTemporaryImportPeriodStart() As DateTime
        Get
            Return mdteExhibitionTemporaryImportPeriodStart
        End Get
        Set(ByVal Value As DateTime)
            mdteExhibitionTemporaryImportPeriodStart = Value
        End Set
    End Property


    <Business.Rules.Base.Attributes.DisplayNameAttribute("Removal Start Date")> _
    Public Property RemovalStartDate() As DateTime
        Get
            Return mdteRemovalStartDate
        End Get
        Set(ByVal Value As DateTime)
            mdteRemovalStartDate = Value
        End Set
    End Property


    <Business.Rules.Base.Attributes.DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(10), Business.Rules.Base.Attributes.DisplayNameAttribute("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then Me.Validate("TaskID")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Key is not persisted. CargoMgr builds it from the identifying fields and uses it as the
    ''' collection key.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New()
        mobjRules = New BrokenRules()
        ' Flags JobNumber as a broken rule, so a new, empty object cannot be saved or updated
        ' until that rule is cleared. Only this constructor does this.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        ' Create the object and load with values...
        mobjRules = New BrokenRules()

        ' Fields are set directly, so no validation runs and nothing is loaded; call LoadRecord to
        ' fetch the record. Key stays empty.
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub

    Public Sub New(ByVal strKey As String)
        ' Create the object and load with values...
        mobjRules = New BrokenRules()
        ' Used by CargoMgr, which fills the properties afterwards with Loading on. The rule set
        ' starts empty, so a loaded object can be saved once it is dirty.
        mstrKey = strKey
    End Sub

#End Region

#Region " Public Overriden functions "

    Public Overrides Function ToString() As String
        ' Returns an empty string for objects built without a key.
        Return mstrKey
    End Function

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Reads the record by the current job number, CR number and user ID. Values are copied
    ''' untrimmed, the dirty flag is left as it is, and Key is not rebuilt.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim objCargo As Interfaces.ICargo
            objCargo = New DC.CargoDC()
            msCargo = objCargo.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            objCargo = Nothing
            Call LoadObject()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    Private Sub LoadObject()
        ' Writes the fields directly, bypassing the setters, so no validation runs and no broken
        ' rules change.
        mstrJobNumber = msCargo.JobNumber
        mstrCRNumber = msCargo.CRNumber
        mstrUserID = msCargo.UserID
        mstrCargoPackingType = msCargo.CargoPackingType
        mstrReleaseLocationShortCode = msCargo.ReleaseLocationShortCode
        mstrReleaseLocationCode = msCargo.ReleaseLocationCode
        mstrReleaseLocationNameAddress = msCargo.ReleaseLocationNameAddress
        mstrReleaseLocationCategory = msCargo.ReleaseLocationCategory
        mstrReceiptLocationShortCode = msCargo.ReceiptLocationShortCode
        mstrReceiptLocationCode = msCargo.ReceiptLocationCode
        mstrReceiptLocationNameAddress = msCargo.ReceiptLocationNameAddress
        mstrReceiptLocationCategory = msCargo.ReceiptLocationCategory
        mstrStorageLocationShortCode = msCargo.StorageLocationShortCode
        mstrStorageLocationCode = msCargo.StorageLocationCode
        mstrStorageLocationCategory = msCargo.StorageLocationCategory
        mbolSupplyIndicator = msCargo.SupplyIndicator
        mdteExhibitionTemporaryImportPeriod = msCargo.ExhibitionTemporaryImportPeriod
        mdteExhibitionTemporaryImportPeriodStart = msCargo.ExhibitionTemporaryImportPeriodStart
        mdteRemovalStartDate = msCargo.RemovalStartDate
        mbolCompleteIndicator = msCargo.CompleteIndicator
        mstrTaskID = msCargo.TaskID
        mdteTimeStamp = msCargo.TimeStamp
    End Sub

    Public Sub Rollback()
        ' Restores from msCargo. After a Save or Update, that holds the values just written, not
        ' the ones first loaded. On an object filled only through its properties, this resets
        ' every field to structure defaults.
        Call LoadObject()
    End Sub

    Public Sub Delete()
        ' deletes the current record from the database 
        Try
            Dim objCargo As Interfaces.ICargo
            objCargo = New DC.CargoDC()
            ' Only the stored record is removed. This object keeps its values, dirty flag and
            ' rules, and no changed event is raised.
            objCargo.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
            objCargo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub Save()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    ' msCargo is overwritten before the data component is called. If that call
                    ' throws, msCargo already holds the new values and the object stays dirty.
                    msCargo.JobNumber = mstrJobNumber
                    msCargo.CRNumber = mstrCRNumber
                    msCargo.UserID = mstrUserID
                    msCargo.CargoPackingType = mstrCargoPackingType
                    msCargo.ReleaseLocationShortCode = mstrReleaseLocationShortCode
                    msCargo.ReleaseLocationCode = mstrReleaseLocationCode
                    msCargo.ReleaseLocationNameAddress = mstrReleaseLocationNameAddress
                    msCargo.ReleaseLocationCategory = mstrReleaseLocationCategory
                    msCargo.ReceiptLocationShortCode = mstrReceiptLocationShortCode
                    msCargo.ReceiptLocationCode = mstrReceiptLocationCode
                    msCargo.ReceiptLocationNameAddress = mstrReceiptLocationNameAddress
                    msCargo.ReceiptLocationCategory = mstrReceiptLocationCategory
                    msCargo.StorageLocationShortCode = mstrStorageLocationShortCode
                    msCargo.StorageLocationCode = mstrStorageLocationCode
                    msCargo.StorageLocationCategory = mstrStorageLocationCategory
                    msCargo.SupplyIndicator = mbolSupplyIndicator
                    msCargo.ExhibitionTemporaryImportPeriod = mdteExhibitionTemporaryImportPeriod
                    msCargo.ExhibitionTemporaryImportPeriodStart = mdteExhibitionTemporaryImportPeriodStart
                    msCargo.RemovalStartDate = mdteRemovalStartDate
                    msCargo.CompleteIndicator = mbolCompleteIndicator
                    msCargo.TaskID = mstrTaskID
                    msCargo.TimeStamp = mdteTimeStamp

                    Dim objCargo As Interfaces.ICargo
                    objCargo = New DC.CargoDC()
                    objCargo.Save(msCargo)
                    objCargo = Nothing

                    Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    ' Cleared only after the save and the changed event have both returned.
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub Update()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    Dim strUserID As String, strCRNumber As String, strNewUserID As String
                    strUserID = mstrUserID : strCRNumber = mstrCRNumber : strNewUserID = mstrUserID

                    msCargo.JobNumber = mstrJobNumber
                    msCargo.CRNumber = mstrCRNumber
                    msCargo.UserID = mstrUserID
                    msCargo.CargoPackingType = mstrCargoPackingType
                    msCargo.ReleaseLocationShortCode = mstrReleaseLocationShortCode
                    msCargo.ReleaseLocationCode = mstrReleaseLocationCode
                    msCargo.ReleaseLocationNameAddress = mstrReleaseLocationNameAddress
                    msCargo.ReleaseLocationCategory = mstrReleaseLocationCategory
                    msCargo.ReceiptLocationShortCode = mstrReceiptLocationShortCode
                    msCargo.ReceiptLocationCode = mstrReceiptLocationCode
                    msCargo.ReceiptLocationNameAddress = mstrReceiptLocationNameAddress
                    msCargo.ReceiptLocationCategory = mstrReceiptLocationCategory
                    msCargo.StorageLocationShortCode = mstrStorageLocationShortCode
                    msCargo.StorageLocationCode = mstrStorageLocationCode
                    msCargo.StorageLocationCategory = mstrStorageLocationCategory
                    msCargo.SupplyIndicator = mbolSupplyIndicator
                    msCargo.ExhibitionTemporaryImportPeriod = mdteExhibitionTemporaryImportPeriod
                    msCargo.ExhibitionTemporaryImportPeriodStart = mdteExhibitionTemporaryImportPeriodStart
                    msCargo.RemovalStartDate = mdteRemovalStartDate
                    msCargo.CompleteIndicator = mbolCompleteIndicator
                    msCargo.TaskID = mstrTaskID
                    msCargo.TimeStamp = mdteTimeStamp

                    Dim objCargo As Interfaces.ICargo
                    objCargo = New DC.CargoDC()
                    ' The current job number, CR number and user ID are passed alongside the
                    ' structure.
                    objCargo.Update(msCargo, mstrJobNumber, mstrCRNumber, mstrUserID)
                    objCargo = Nothing

                    ' Raises SaveChanged, where Save raises SaveNew, so listeners can tell an
                    ' update from a first save.
                    Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
