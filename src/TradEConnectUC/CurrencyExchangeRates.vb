Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Errors
''' <summary>
''' Dictionary of CurrencyExchangeRate keyed by currency code, filled by LoadOldProxy for one issue
''' date and a start and end date range.
''' </summary>
Public Class OldCurrencyExchangeRateMgr
    Inherits DictionaryBase
    Private Shared mobjOldCurrencyExchangeRateMgr As OldCurrencyExchangeRateMgr
    ''' <summary>
    ''' Builds and loads a new instance on every call and overwrites the shared field, so each call
    ''' goes to the data layer, and instances returned earlier are separate objects that keep their
    ''' own contents.
    ''' </summary>
    Public Shared Function GetInstance(ByVal dteIssueDate As Date, ByVal dteStartDate As Date, ByVal dteEndDate As Date) As OldCurrencyExchangeRateMgr
        mobjOldCurrencyExchangeRateMgr = New OldCurrencyExchangeRateMgr(dteIssueDate, dteStartDate, dteEndDate)
        Return mobjOldCurrencyExchangeRateMgr
    End Function
    Protected Sub New(ByVal dteIssueDate As Date, ByVal dteStartDate As Date, ByVal dteEndDate As Date)
        Load(dteIssueDate, dteStartDate, dteEndDate)
    End Sub
    Public Sub Add(ByVal obj As CurrencyExchangeRate)
        ' Keys by currency code, so a second row for the same code makes Dictionary.Add throw
        ' ArgumentException and ends Load partway. The manager holds at most one rate per
        ' currency, not one per issue date.
        Dictionary.Add(obj.CurrencyCode, obj)
    End Sub
    ''' <summary>
    ''' Returns Nothing when no rate has this currency code.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As CurrencyExchangeRate
        Item = CType(Dictionary(Key), CurrencyExchangeRate)
    End Function
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
    Private Sub Load(ByVal dteIssueDate As Date, ByVal dteStartDate As Date, ByVal dteEndDate As Date)
        Dim LDCurrencyExchangeRateDS As DataSet
        Dim LDCurrencyExchangeRateDR As DataRow
        Dim LObjCurrencyExchangeRate As CurrencyExchangeRate
        Dim LDCurrencyExchangeRate As ICurrencyExchangeRate = New CurrencyExchangeRateDC
        LDCurrencyExchangeRateDS = LDCurrencyExchangeRate.LoadOldProxy(dteIssueDate, dteStartDate, dteEndDate)
        LDCurrencyExchangeRate = Nothing
        ' Only the first table of the returned set is read.
        For Each LDCurrencyExchangeRateDR In LDCurrencyExchangeRateDS.Tables(0).Rows
            LObjCurrencyExchangeRate = New CurrencyExchangeRate(Convert.ToDateTime(LDCurrencyExchangeRateDR("Issue_Date")))
            With LObjCurrencyExchangeRate
                .Loading = True
                .IssueDate = Convert.ToDateTime(LDCurrencyExchangeRateDR("Issue_Date"))
                .StartDate = Convert.ToDateTime(LDCurrencyExchangeRateDR("Start_Date"))
                .EndDate = Convert.ToDateTime(LDCurrencyExchangeRateDR("End_Date"))
                ' Convert.ToString turns DBNull into an empty string, so Trim is safe on the text
                ' columns. The date and number columns have no such guard, and a null there
                ' throws.
                .CurrencyCode = Convert.ToString(LDCurrencyExchangeRateDR("Currency_Code")).Trim
                .CurrencyDescription = Convert.ToString(LDCurrencyExchangeRateDR("Currency_Description")).Trim
                .CountryCode = Convert.ToString(LDCurrencyExchangeRateDR("Country_Code")).Trim
                .CurrencyExchangeRate = Convert.ToDecimal(LDCurrencyExchangeRateDR("Currency_Exchange_Rate"))
                .UnitRate = Convert.ToDouble(LDCurrencyExchangeRateDR("Unit_Rate"))
                .Remarks1 = Convert.ToString(LDCurrencyExchangeRateDR("Remarks_1")).Trim
                .Remarks2 = Convert.ToString(LDCurrencyExchangeRateDR("Remarks_2")).Trim
                .Remarks3 = Convert.ToString(LDCurrencyExchangeRateDR("Remarks_3")).Trim
                .Remarks4 = Convert.ToString(LDCurrencyExchangeRateDR("Remarks_4")).Trim
                .Remarks5 = Convert.ToString(LDCurrencyExchangeRateDR("Remarks_5")).Trim
                .Loading = False
            End With
            Add(LObjCurrencyExchangeRate)
        Next
        LDCurrencyExchangeRateDS = Nothing
    End Sub
    Public Sub Refresh(ByVal dteIssueDate As Date, ByVal dteStartDate As Date, ByVal dteEndDate As Date)
        ' Clear runs before Load, so if Load throws, the dictionary keeps only the rows added
        ' before the failure.
        Dictionary.Clear()
        Load(dteIssueDate, dteStartDate, dteEndDate)
    End Sub
End Class
''' <summary>
''' Bindable list of the rates returned by LoadProxy, searchable by issue date through
''' BindingList.Find.
''' </summary>
Public Class CurrencyExchangeRateList
    Inherits System.ComponentModel.BindingList(Of CurrencyExchangeRate)

    ''' <summary>
    ''' Pass False to get an empty list without calling the data layer, then fill it or call
    ''' Refresh.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Load()
        End If
    End Sub
    Private Sub Load()
        Dim lDCurrencyExchangeRateDS As DataSet
        Dim lDCurrencyExchangeRateDR As DataRow
        Dim lObjCurrencyExchangeRate As CurrencyExchangeRate
        'For session 2008 table structure changed so exchange rates for all years
        'are possible
        Dim lDCurrencyExchangeRate As ICurrencyExchangeRate = New CurrencyExchangeRateDC
        lDCurrencyExchangeRateDS = lDCurrencyExchangeRate.LoadProxy
        lDCurrencyExchangeRate = Nothing
        For Each lDCurrencyExchangeRateDR In lDCurrencyExchangeRateDS.Tables(0).Rows
            lObjCurrencyExchangeRate = New CurrencyExchangeRate(Convert.ToString(lDCurrencyExchangeRateDR("Issue_Date")))
            With lObjCurrencyExchangeRate
                .IssueDate = Convert.ToDateTime(lDCurrencyExchangeRateDR("Issue_Date"))
                .StartDate = Convert.ToDateTime(lDCurrencyExchangeRateDR("Start_Date"))
                .EndDate = Convert.ToDateTime(lDCurrencyExchangeRateDR("End_Date"))
                .CurrencyCode = Convert.ToString(lDCurrencyExchangeRateDR("Currency_Code")).Trim
                .CurrencyDescription = Convert.ToString(lDCurrencyExchangeRateDR("Currency_Description")).Trim
                .CountryCode = Convert.ToString(lDCurrencyExchangeRateDR("Country_Code")).Trim
                .CurrencyExchangeRate = Convert.ToDecimal(lDCurrencyExchangeRateDR("Currency_Exchange_Rate"))
                .UnitRate = Convert.ToDouble(lDCurrencyExchangeRateDR("Unit_Rate"))
                .Remarks1 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_1")).Trim
                .Remarks2 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_2")).Trim
                .Remarks3 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_3")).Trim
                .Remarks4 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_4")).Trim
                .Remarks5 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_5")).Trim
            End With
            Add(lObjCurrencyExchangeRate)
        Next
        lDCurrencyExchangeRateDS = Nothing
    End Sub
    Public Sub Refresh()
        ' Clear raises a list reset to bound controls, then Load adds rows one by one, each
        ' raising its own change notice. If Load throws, the list holds only part of the data.
        Clear()
        Load()
    End Sub
    ''' <summary>
    ''' Returning True lets BindingList.Find reach FindCore; without it Find throws
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        For intCount As Integer = 0 To Count - 1
            ' Matches the key against IssueDate rendered in the current culture and lowercased,
            ' and ignores prop, so Find always searches issue dates whatever property is passed.
            ' The key must be text in that same format, time included. Under en-US, 1 March 2008
            ' at midnight becomes "3/1/2008 12:00:00 am", so a key of "3/1/2008" returns -1.
            If Items(intCount).IssueDate.ToString.ToLower = CStr(key).ToLower Then
                Return intCount
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Returns a fresh copy with trimmed strings, never the stored item, so changes to the result
    ''' do not reach the list. With no match it returns a default CurrencyExchangeRate rather than
    ''' Nothing. When several items share an issue date, only the first in list order is copied.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CurrencyExchangeRate
        Dim lObjCurrencyExchangeRate As New CurrencyExchangeRate()
        For Each lObjSourceCurrencyExchangeRate As CurrencyExchangeRate In Me
            If lObjSourceCurrencyExchangeRate.IssueDate.ToString.ToLower = CStr(key).ToLower Then
                lObjCurrencyExchangeRate.IssueDate = lObjSourceCurrencyExchangeRate.IssueDate
                lObjCurrencyExchangeRate.StartDate = lObjSourceCurrencyExchangeRate.StartDate
                lObjCurrencyExchangeRate.EndDate = lObjSourceCurrencyExchangeRate.EndDate
                lObjCurrencyExchangeRate.CurrencyCode = lObjSourceCurrencyExchangeRate.CurrencyCode.Trim
                lObjCurrencyExchangeRate.CurrencyDescription = lObjSourceCurrencyExchangeRate.CurrencyDescription.Trim
                lObjCurrencyExchangeRate.CountryCode = lObjSourceCurrencyExchangeRate.CountryCode.Trim
                lObjCurrencyExchangeRate.CurrencyExchangeRate = lObjSourceCurrencyExchangeRate.CurrencyExchangeRate
                lObjCurrencyExchangeRate.UnitRate = lObjSourceCurrencyExchangeRate.UnitRate
                lObjCurrencyExchangeRate.Remarks1 = lObjSourceCurrencyExchangeRate.Remarks1.Trim
                lObjCurrencyExchangeRate.Remarks2 = lObjSourceCurrencyExchangeRate.Remarks2.Trim
                lObjCurrencyExchangeRate.Remarks3 = lObjSourceCurrencyExchangeRate.Remarks3.Trim
                lObjCurrencyExchangeRate.Remarks4 = lObjSourceCurrencyExchangeRate.Remarks4.Trim
                lObjCurrencyExchangeRate.Remarks5 = lObjSourceCurrencyExchangeRate.Remarks5.Trim
                Exit For
            End If
        Next
        Return lObjCurrencyExchangeRate
    End Function
End Class
''' <summary>
''' Plain generic list loaded from LoadProxy like CurrencyExchangeRateList, except that null dates
''' become MinDate while loading.
''' </summary>
Public Class CurrencyExchangeRates
    Inherits System.Collections.Generic.List(Of CurrencyExchangeRate)

#Region "-- Consructor --"
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Load()
        End If
    End Sub
#End Region   'Constructor

#Region "-- Methods --"
    Private Sub Load()
        Dim lDCurrencyExchangeRateDS As DataSet
        Dim lDCurrencyExchangeRateDR As DataRow
        Dim lObjCurrencyExchangeRate As CurrencyExchangeRate
        Try
            Dim lDCurrencyExchangeRate As ICurrencyExchangeRate = New CurrencyExchangeRateDC
            lDCurrencyExchangeRateDS = lDCurrencyExchangeRate.LoadProxy
            lDCurrencyExchangeRate = Nothing
            For Each lDCurrencyExchangeRateDR In lDCurrencyExchangeRateDS.Tables(0).Rows
                ' The constructor gets the issue date as text before the null check below, and for
                ' a DBNull date Convert.ToString gives an empty string.
                lObjCurrencyExchangeRate = New CurrencyExchangeRate(Convert.ToString(lDCurrencyExchangeRateDR("Issue_Date")))
                With lObjCurrencyExchangeRate
                    ' Null dates become CalnoRixConstant.MinDate here, whereas the other two
                    ' loaders call Convert.ToDateTime directly and throw InvalidCastException on
                    ' DBNull. The rate and unit rate columns are still converted without a guard
                    ' and throw on DBNull.
                    If IsDBNull(lDCurrencyExchangeRateDR("Issue_Date")) Then
                        .IssueDate = CalnoRixConstant.MinDate
                    Else
                        .IssueDate = Convert.ToDateTime(lDCurrencyExchangeRateDR("Issue_Date"))
                    End If
                    If IsDBNull(lDCurrencyExchangeRateDR("Start_Date")) Then
                        .StartDate = CalnoRixConstant.MinDate
                    Else
                        .StartDate = Convert.ToDateTime(lDCurrencyExchangeRateDR("Start_Date"))
                    End If

                    If IsDBNull(lDCurrencyExchangeRateDR("End_Date")) Then
                        .EndDate = CalnoRixConstant.MinDate
                    Else
                        .EndDate = Convert.ToDateTime(lDCurrencyExchangeRateDR("End_Date"))
                    End If
                    .CurrencyCode = Convert.ToString(lDCurrencyExchangeRateDR("Currency_Code")).Trim
                    .CurrencyDescription = Convert.ToString(lDCurrencyExchangeRateDR("Currency_Description")).Trim
                    .CountryCode = Convert.ToString(lDCurrencyExchangeRateDR("Country_Code")).Trim
                    .CurrencyExchangeRate = Convert.ToDecimal(lDCurrencyExchangeRateDR("Currency_Exchange_Rate"))
                    .UnitRate = Convert.ToDouble(lDCurrencyExchangeRateDR("Unit_Rate"))
                    .Remarks1 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_1")).Trim
                    .Remarks2 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_2")).Trim
                    .Remarks3 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_3")).Trim
                    .Remarks4 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_4")).Trim
                    .Remarks5 = Convert.ToString(lDCurrencyExchangeRateDR("Remarks_5")).Trim
                End With
                Add(lObjCurrencyExchangeRate)
            Next

            lDCurrencyExchangeRateDS = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh()
        Clear()
        Load()
    End Sub
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
    
        Get
            Return True
        End Get
    End Property
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intCount As Integer
            While intCount < Count
                If Me(intCount).IssueDate.ToString.ToLower = CStr(key).ToLower Then
                    Return intCount
                End If
                intCount += +1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Behaves like CurrencyExchangeRateList.GetItem: it returns a copy of the first item whose
    ''' issue date text matches the key, or a default object when none does.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CurrencyExchangeRate
        Try
            Dim lObjCurrencyExchangeRate As New CurrencyExchangeRate()
            For Each lObjSourceCurrencyExchangeRate As CurrencyExchangeRate In Me
                If lObjSourceCurrencyExchangeRate.IssueDate.ToString.ToLower = CStr(key).ToLower Then
                    lObjCurrencyExchangeRate.IssueDate = lObjSourceCurrencyExchangeRate.IssueDate
                    lObjCurrencyExchangeRate.StartDate = lObjSourceCurrencyExchangeRate.StartDate
                    lObjCurrencyExchangeRate.EndDate = lObjSourceCurrencyExchangeRate.EndDate
                    lObjCurrencyExchangeRate.CurrencyCode = lObjSourceCurrencyExchangeRate.CurrencyCode.Trim
                    lObjCurrencyExchangeRate.CurrencyDescription = lObjSourceCurrencyExchangeRate.CurrencyDescription.Trim
                    lObjCurrencyExchangeRate.CountryCode = lObjSourceCurrencyExchangeRate.CountryCode.Trim
                    lObjCurrencyExchangeRate.CurrencyExchangeRate = lObjSourceCurrencyExchangeRate.CurrencyExchangeRate
                    lObjCurrencyExchangeRate.UnitRate = lObjSourceCurrencyExchangeRate.UnitRate
                    lObjCurrencyExchangeRate.Remarks1 = lObjSourceCurrencyExchangeRate.Remarks1.Trim
                    lObjCurrencyExchangeRate.Remarks2 = lObjSourceCurrencyExchangeRate.Remarks2.Trim
                    lObjCurrencyExchangeRate.Remarks3 = lObjSourceCurrencyExchangeRate.Remarks3.Trim
                    lObjCurrencyExchangeRate.Remarks4 = lObjSourceCurrencyExchangeRate.Remarks4.Trim
                    lObjCurrencyExchangeRate.Remarks5 = lObjSourceCurrencyExchangeRate.Remarks5.Trim
                    Exit For
                End If
            Next
            Return lObjCurrencyExchangeRate
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region   'Methods
End Class
''' <summary>
''' Release details of one customs common code table. Setters run Validate on the named property
''' unless the object is loading.
''' </summary>
Public Class CustomsCommonCodes
    Inherits BusinessBase

#Region "-- Event Declerations --"
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
#End Region   'Event Declerations

#Region "-- Declerations --"
    Private msCustomsCommonCodes As Structures.structCustomsCommonCodes
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrMessageReference As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mstrIssuingAuthorityID As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mstrCommonAccessReference As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mstrRemarks As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mstrReleaseNumber As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mdteReleaseDate As Date = CalnoRixConstant.MinDate 'Oracle/Sql - null, VB - cominimum date value
    Private mstrPreviousReleaseNumber As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mdtePreviousReleaseDate As Date = CalnoRixConstant.MinDate 'Oracle/Sql - null, VB - cominimum date value
    Private mstrCustomsCommonCodeTableName As String = "" 'Oracle/Sql - null, VB - zero string empty 
    Private mdteTimeStamp As Date = CalnoRixConstant.MinDate 'Oracle/Sql - null, VB - cominimum date value
    Private sCustomsCommonCodes As Structures.structCustomsCommonCodes
#End Region   'Declerations

#Region "-- property CRNumber --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CRNumber"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(20)> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            ' CRNumber and UserID validate on every set, even when the value is unchanged. The
            ' properties below validate only on a real change, and none validate while Loading is
            ' True.
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property
#End Region   'property CRNumber

#Region "-- property UserID --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("User ID"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property
#End Region   'property UserID

#Region "-- property MessageReference --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("MessageReference"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(14)> _
    Public Property MessageReference() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrMessageReference
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            ' Checks for a change first, so assigning the same value runs no validation, and
            ' values assigned during loading skip rule checks.
            If Not (mstrMessageReference = Value) Then
                mstrMessageReference = Value
                If Not Loading Then Validate("MessageReference")
            End If
        End Set
    End Property
#End Region   'property MessageReference

#Region "-- property IssuingAuthorityID --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("IssuingAuthorityID"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(17)> _
    Public Property IssuingAuthorityID() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrIssuingAuthorityID
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            If Not (mstrIssuingAuthorityID = Value) Then
                mstrIssuingAuthorityID = Value
                If Not Loading Then Validate("IssuingAuthorityID")
            End If
        End Set
    End Property
#End Region   'property IssuingAuthorityID

#Region "-- property CommonAccessReference --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CommonAccessReference"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(7)> _
    Public Property CommonAccessReference() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrCommonAccessReference
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            If Not (mstrCommonAccessReference = Value) Then
                mstrCommonAccessReference = Value
                If Not Loading Then Validate("CommonAccessReference")
            End If
        End Set
    End Property
#End Region   'property CommonAccessReference

#Region "-- property Remarks --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Remarks"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(1024)> _
    Public Property Remarks() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrRemarks
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            If Not (mstrRemarks = Value) Then
                mstrRemarks = Value
                If Not Loading Then Validate("Remarks")
            End If
        End Set
    End Property
#End Region   'property Remarks

#Region "-- property ReleaseNumber --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("ReleaseNumber"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(5)> _
    Public Property ReleaseNumber() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrReleaseNumber
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            If Not (mstrReleaseNumber = Value) Then
                mstrReleaseNumber = Value
                If Not Loading Then Validate("ReleaseNumber")
            End If
        End Set
    End Property
#End Region   'property ReleaseNumber

#Region "-- property ReleaseDate --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("ReleaseDate")> _
    Public Property ReleaseDate() As Date 'Oracle/Sql - null, VB - cominimum date value
        Get
            Return mdteReleaseDate
        End Get
        Set(ByVal Value As Date) 'Oracle/Sql - null, VB - cominimum date value
            ' Date properties use the same change check, so setting MinDate again on a fresh
            ' object runs no validation.
            If (mdteReleaseDate <> Value) Then
                mdteReleaseDate = Value
                If Not Loading Then Validate("ReleaseDate")
            End If
        End Set
    End Property
#End Region   'property ReleaseDate

#Region "-- property PreviousReleaseNumber --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("PreviousReleaseNumber"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(5)> _
    Public Property PreviousReleaseNumber() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrPreviousReleaseNumber
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            If Not (mstrPreviousReleaseNumber = Value) Then
                mstrPreviousReleaseNumber = Value
                If Not Loading Then Validate("PreviousReleaseNumber")
            End If
        End Set
    End Property
#End Region   'property PreviousReleaseNumber

#Region "-- property PreviousReleaseDate --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("PreviousReleaseDate")> _
    Public Property PreviousReleaseDate() As Date 'Oracle/Sql - null, VB - cominimum date value
        Get
            Return mdtePreviousReleaseDate
        End Get
        Set(ByVal Value As Date) 'Oracle/Sql - null, VB - cominimum date value
            If (mdtePreviousReleaseDate <> Value) Then
                mdtePreviousReleaseDate = Value
                If Not Loading Then Validate("PreviousReleaseDate")
            End If
        End Set
    End Property
#End Region   'property PreviousReleaseDate

#Region "-- property CustomsCommonCodeTableName --"
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CustomsCommonCodeTableName"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(500)> _
    Public Property CustomsCommonCodeTableName() As String 'Oracle/Sql - null, VB - zero string empty 
        Get
            Return mstrCustomsCommonCodeTableName
        End Get
        Set(ByVal Value As String) 'Oracle/Sql - null, VB - zero string empty 
            If Not (mstrCustomsCommonCodeTableName = Value) Then
                mstrCustomsCommonCodeTableName = Value
                If Not Loading Then Validate("CustomsCommonCodeTableName")
            End If
        End Set
    End Property
#End Region   'property CustomsCommonCodeTableName


#Region "-- Constructor --"
    ''' <summary>
    ''' Creates the rules collection before any property setter can call Validate.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
    End Sub
#End Region   'Constructor


#Region "-- Methods --"
    ''' <summary>
    ''' Copies the current field values into the structure field and hands it to the data layer.
    ''' CRNumber and UserID are not part of the structure and are passed as separate arguments.
    ''' </summary>
    Public Sub Save()
        Try
            With sCustomsCommonCodes
                .MessageReference = mstrMessageReference
                .IssuingAuthorityID = mstrIssuingAuthorityID
                .CommonAccessReference = mstrCommonAccessReference
                .Remarks = mstrRemarks
                .ReleaseNumber = mstrReleaseNumber
                .ReleaseDate = mdteReleaseDate
                .PreviousReleaseNumber = mstrPreviousReleaseNumber
                .PreviousReleaseDate = mdtePreviousReleaseDate
                .CustomsCommonCodeTableName = mstrCustomsCommonCodeTableName
            End With
            Dim ldDCustomsCommonCodes As ICustomsCommonCodes = New CustomsCommonCodesDC
            ldDCustomsCommonCodes.Save(sCustomsCommonCodes, mstrCRNumber, mstrUserID)
            ldDCustomsCommonCodes = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Saves the given structure through the same data layer call as Save, without reading or
    ''' changing this object's fields or running any property validation. The parameter shadows the
    ''' field of the same name.
    ''' </summary>
    Public Sub LogCustomsCommonCodes(ByVal sCustomsCommonCodes As Structures.structCustomsCommonCodes, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim ldDCustomsCommonCodes As ICustomsCommonCodes = New CustomsCommonCodesDC
            ldDCustomsCommonCodes.Save(sCustomsCommonCodes, strCRNumber, strUserID)
            ldDCustomsCommonCodes = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region   'Methods

End Class
