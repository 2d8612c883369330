' Represents one currency exchange rate record, keyed by issue, start and end dates plus currency
' code, and moves it between its fields and the data layer. Each load, delete, save or update
' creates a CurrencyExchangeRateDC through the ICurrencyExchangeRate interface, makes one call and
' then drops the reference. Record loads fill msCurrencyExchangeRate and copy it into the fields
' through LoadObject, which Rollback reuses. Save and Update copy the fields into the separate
' sCurrencyExchangeRate before writing. Property setters store changed values and call Validate
' unless Loading is set, and Update writes only when there are no broken rules and mblnDirty is
' set.
Imports System
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities

''' <summary>
''' mobjRules, mblnDirty, Loading, Validate and CallChangedEvent are used here but are not declared
''' in this class.
''' </summary>
Public Class CurrencyExchangeRate
    Inherits BusinessBase

#Region "Class's Variables"

    Public Event Errs(ByVal obj As BusinessErrors)
    ''' <summary>
    ''' Holds the last record returned by LoadRecord or LoadRecordByCurrencyCode. LoadObject copies
    ''' it into the fields, so Rollback brings back those values rather than the defaults below.
    ''' </summary>
    Private msCurrencyExchangeRate As Structures.structCurrencyExchangeRate

    '----- All properties as declared in Wisdom Model
    'MCUR     IssueDate        	    databaseField		    PK
    'MCUR     StartDate        	    databaseField		    PK
    'MCUR     EndDate        	    databaseField		    PK
    '------------------------------------------------------------
    Private mdteIssueDate As Date = CalnoRixConstant.MinDate
    ''' <summary>
    ''' Dates default to CalnoRixConstant.MinDate, the same value the managers store for a null
    ''' database date.
    ''' </summary>
    Private mdteStartDate As Date = CalnoRixConstant.MinDate
    Private mdteEndDate As Date = CalnoRixConstant.MinDate
    Private mstrCurrencyCode As [String] = "" '        	    databaseField		    PK
    Private mstrCurrencyDescription As [String] = "" '        	    databaseField
    Private mstrCountryCode As [String] = "" '        	    databaseField
    Private mdblCurrencyExchangeRate As [Decimal] = "0.0" '        	    databaseField
    Private mdblUnitRate As Double = 0.0
    Private mstrRemarks1 As [String] = "" '        	    databaseField
    Private mstrRemarks2 As [String] = "" '        	    databaseField
    Private mstrRemarks3 As [String] = "" '        	    databaseField
    Private mstrRemarks4 As [String] = "" '        	    databaseField
    Private mstrRemarks5 As [String] = "" '        	    databaseField
    Private mdteTimeStamp As [DateTime] = DateTime.MinValue '        	    databaseField
    '------------------------------------------------------------

    Private sCurrencyExchangeRate As Structures.structCurrencyExchangeRate

#End Region 'Class's Variables

#Region "Class's Constructors"

    Public Sub New()
        ' The parameterless constructor records a broken rule on CurrencyCode through BrokenRule.
        ' While mobjRules.Count is nonzero, Update returns without writing.
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("CurrencyCode", True)
    End Sub

    Public Sub New(ByVal strCurrencyCode As String)
        ' Sets only the currency code and records no broken rule, so the rules check in Update
        ' does not stop this object. Both managers build each row object through this constructor
        ' before assigning the other values.
        mobjRules = New BrokenRules
        mstrCurrencyCode = strCurrencyCode
    End Sub

    Public Sub New(ByVal dteIssueDate As Date)
        ' Sets only the issue date, which is all DeleteOldCurrencyCodes needs because it deletes
        ' by issue date alone.
        mobjRules = New BrokenRules
        mdteIssueDate = dteIssueDate
    End Sub

    Public Sub New(ByVal dteIssueDate As Date, ByVal dteStartDate As Date, ByVal dteEndDate As Date, ByVal strCurrencyCode As String)
        ' Sets the full four-part key that Update passes to the data layer and that the
        ' current-rate manager builds its dictionary key from.
        mobjRules = New BrokenRules
        mdteIssueDate = dteIssueDate
        mdteStartDate = dteStartDate
        mdteEndDate = dteEndDate
        mstrCurrencyCode = strCurrencyCode
    End Sub

    ''' <summary>
    ''' Returns the currency code, so any list or control that displays objects through ToString
    ''' shows the code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrCurrencyCode
    End Function

#End Region 'Class's Constructors'

#Region "Class's Methods"

    Public Function LoadNewExchangeRate() As DataSet
        ' Returns the current rate set from LoadCurrentProxy, the same data
        ' CurrentCurrencyExchangeRateMgr turns into objects. It neither reads nor changes this
        ' object's fields.
        Try
            'Will call Load method in DC
            Dim ds As DataSet
            Dim iRates As ICurrencyExchangeRate

            iRates = New CurrencyExchangeRateDC
            ds = iRates.LoadCurrentProxy
            iRates = Nothing
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters by this object's issue, start and end dates, which stay CalnoRixConstant.MinDate
    ''' unless they are set first.
    ''' </summary>
    Public Function LoadOldExchangeRate() As DataSet
        Try
            'Will call Load method in DC
            Dim ds As DataSet
            Dim iRates As ICurrencyExchangeRate

            iRates = New CurrencyExchangeRateDC
            ds = iRates.LoadOldProxy(mdteIssueDate, mdteStartDate, mdteEndDate)
            iRates = Nothing
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function LoadOldListExchangeRate() As DataSet
        ' Returns the LoadOldListProxy data, the same source OldListCurrencyExchangeRateMgr loads
        ' from. No fields are read or changed.
        Try
            'Will call Load method in DC
            Dim ds As DataSet
            Dim iRates As ICurrencyExchangeRate

            iRates = New CurrencyExchangeRateDC
            ds = iRates.LoadOldListProxy
            iRates = Nothing
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub LoadRecord()
        ' Looks up one record by issue date and currency code, so both must be set first, for
        ' example through the four-argument constructor or the properties. The result is then
        ' copied over every mapped field.
        Try
            'Will call Load method in DC
            Dim iRates As ICurrencyExchangeRate

            iRates = New CurrencyExchangeRateDC
            msCurrencyExchangeRate = iRates.LoadRecord(mdteIssueDate, mstrCurrencyCode)
            iRates = Nothing

            'Assign the structure to its corresponding member variables
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub LoadRecordByCurrencyCode()
        ' Works like LoadRecord but looks the record up by currency code alone. The issue date and
        ' the other fields are then overwritten from whatever record comes back.
        Try
            'Will call Load method in DC
            Dim iRates As ICurrencyExchangeRate

            iRates = New CurrencyExchangeRateDC
            msCurrencyExchangeRate = iRates.LoadRecord(mstrCurrencyCode)
            iRates = Nothing

            'Assign the structure to its corresponding member variables
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the fields directly instead of through the properties, so no Validate call runs and
    ''' Loading does not need to be set.
    ''' </summary>
    Private Sub LoadObject()
        mdteIssueDate = msCurrencyExchangeRate.IssueDate
        mdteStartDate = msCurrencyExchangeRate.StartDate
        mdteEndDate = msCurrencyExchangeRate.EndDate
        mstrCurrencyCode = msCurrencyExchangeRate.CurrencyCode
        mstrCurrencyDescription = msCurrencyExchangeRate.CurrencyDescription
        mstrCountryCode = msCurrencyExchangeRate.CountryCode
        mdblCurrencyExchangeRate = msCurrencyExchangeRate.CurrencyExchangeRate
        mdblUnitRate = msCurrencyExchangeRate.UnitRate
        mstrRemarks1 = msCurrencyExchangeRate.Remarks1
        mstrRemarks2 = msCurrencyExchangeRate.Remarks2
        mstrRemarks3 = msCurrencyExchangeRate.Remarks3
        mstrRemarks4 = msCurrencyExchangeRate.Remarks4
        mstrRemarks5 = msCurrencyExchangeRate.Remarks5
    End Sub

    ''' <summary>
    ''' Discards edits by copying msCurrencyExchangeRate into the fields again. This restores the
    ''' last loaded record, not the last saved one, because Save and Update write from
    ''' sCurrencyExchangeRate.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    'This method will delete the newly added criterium
    Public Sub DeleteNewCurrencyCode()
        ' Deletes by this object's own issue date and currency code. The start and end dates are
        ' not passed.
        Try
            Dim iRate As ICurrencyExchangeRate

            iRate = New CurrencyExchangeRateDC
            iRate.Delete(mdteIssueDate, mstrCurrencyCode)
            iRate = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Deletes by the keys given as arguments and ignores this object's fields, so any instance can
    ''' remove any record.
    ''' </summary>
    Public Sub DeleteRecord(ByVal dteIssueDate As Date, ByVal strCurrencyCode As String)
        Try
            Dim iRate As ICurrencyExchangeRate

            iRate = New CurrencyExchangeRateDC
            iRate.Delete(dteIssueDate, strCurrencyCode)
            iRate = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Overload for the issue date alone. It calls the same Delete(Date) overload that
    ''' DeleteOldCurrencyCodes uses with the object's own issue date.
    ''' </summary>
    Public Sub DeleteRecord(ByVal dteIssueDate As Date)
        Try
            Dim iRateRecord As ICurrencyExchangeRate

            iRateRecord = New CurrencyExchangeRateDC
            iRateRecord.Delete(dteIssueDate)
            iRateRecord = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub DeleteOldCurrencyCodes()
        ' Passes mdteIssueDate to the Delete overload that takes only a date. If the issue date
        ' was never set, CalnoRixConstant.MinDate is passed.
        Try
            Dim iRate As ICurrencyExchangeRate

            iRate = New CurrencyExchangeRateDC
            iRate.Delete(mdteIssueDate)
            iRate = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes every field as a new record and then raises an Added change. Unlike Update, it does
    ''' not check mobjRules or mblnDirty first, and it clears mblnDirty afterwards.
    ''' </summary>
    Public Sub Save()
        Dim strIdCode As String

        Try
            Dim iRates As ICurrencyExchangeRate

            strIdCode = mstrCurrencyCode
            sCurrencyExchangeRate.CurrencyCode = mstrCurrencyCode
            sCurrencyExchangeRate.CountryCode = mstrCountryCode
            sCurrencyExchangeRate.CurrencyExchangeRate = mdblCurrencyExchangeRate
            sCurrencyExchangeRate.UnitRate = mdblUnitRate
            sCurrencyExchangeRate.CurrencyDescription = mstrCurrencyDescription
            sCurrencyExchangeRate.IssueDate = mdteIssueDate
            sCurrencyExchangeRate.StartDate = mdteStartDate
            sCurrencyExchangeRate.EndDate = mdteEndDate
            sCurrencyExchangeRate.Remarks1 = mstrRemarks1
            sCurrencyExchangeRate.Remarks2 = mstrRemarks2
            sCurrencyExchangeRate.Remarks3 = mstrRemarks3
            sCurrencyExchangeRate.Remarks4 = mstrRemarks4
            sCurrencyExchangeRate.Remarks5 = mstrRemarks5

            iRates = New CurrencyExchangeRateDC
            ' The currency code goes to the data layer twice: inside the structure and again as a
            ' separate argument.
            iRates.Save(sCurrencyExchangeRate, mstrCurrencyCode)
            iRates = Nothing

            ' Reached only if the data layer's Save returns without throwing. On an exception no
            ' event fires and mblnDirty keeps its value.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

            mblnDirty = False
        Catch ex As Exception
            'Send the error to GUI
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the record identified by the current dates and currency code. When any broken rule
    ''' exists or mblnDirty is False, it returns with no event and no exception, so a skipped update
    ''' looks the same to the caller as a successful one.
    ''' </summary>
    Public Sub Update()
        Dim strIdCode As String
        Dim dteIssueDate As Date
        Dim dteStartDate As Date
        Dim dteEndDate As Date

        'If there are some broken rules then stop the saving process
        If mobjRules.Count <> 0 Then
            Exit Sub
        End If
        Try

            If mblnDirty Then
                Dim iRates As ICurrencyExchangeRate

                strIdCode = mstrCurrencyCode
                dteIssueDate = mdteIssueDate
                dteStartDate = mdteStartDate
                dteEndDate = mdteEndDate
                sCurrencyExchangeRate.CurrencyCode = mstrCurrencyCode
                sCurrencyExchangeRate.CountryCode = mstrCountryCode
                sCurrencyExchangeRate.CurrencyExchangeRate = mdblCurrencyExchangeRate
                sCurrencyExchangeRate.UnitRate = mdblUnitRate
                sCurrencyExchangeRate.CurrencyDescription = mstrCurrencyDescription
                sCurrencyExchangeRate.Remarks1 = mstrRemarks1
                sCurrencyExchangeRate.Remarks2 = mstrRemarks2
                sCurrencyExchangeRate.Remarks3 = mstrRemarks3
                sCurrencyExchangeRate.Remarks4 = mstrRemarks4
                sCurrencyExchangeRate.Remarks5 = mstrRemarks5
                sCurrencyExchangeRate.IssueDate = mdteIssueDate
                sCurrencyExchangeRate.StartDate = mdteStartDate
                sCurrencyExchangeRate.EndDate = mdteEndDate

                iRates = New CurrencyExchangeRateDC
                ' The key arguments are the same field values already placed in the structure, so
                ' the row is identified by the object's present dates and code.
                iRates.Update(sCurrencyExchangeRate, mdteIssueDate, mdteStartDate, mdteEndDate, mstrCurrencyCode)
                iRates = Nothing

                ' The Updated event and the dirty reset happen only after the write succeeds.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                mblnDirty = False
            End If
        Catch ex As Exception
            'Send the error to GUI
            Throw ex
        End Try
    End Sub

#End Region 'Class's Methods

#Region "Class's Properties"

    ''' <summary>
    ''' Each date setter compares values exactly and calls Validate only for a real change made
    ''' outside Loading. Assigning the value the field already holds does nothing.
    ''' </summary>
    <DisplayName("Issue Date")> _
    Public Property IssueDate() As DateTime
        Get
            Return mdteIssueDate
        End Get

        Set(ByVal Value As DateTime)
            If mdteIssueDate <> Value Then
                mdteIssueDate = Value
                If Not (Loading) Then
                    Validate("IssueDate")
                End If
            End If
        End Set
    End Property
    <DisplayName("Start Date")> _
    Public Property StartDate() As DateTime
        Get
            Return mdteStartDate
        End Get

        Set(ByVal Value As DateTime)
            If mdteStartDate <> Value Then
                mdteStartDate = Value
                If Not (Loading) Then
                    Validate("StartDate")
                End If
            End If
        End Set
    End Property
    <DisplayName("End Date")> _
    Public Property EndDate() As DateTime
        Get
            Return mdteEndDate
        End Get

        Set(ByVal Value As DateTime)
            If mdteEndDate <> Value Then
                mdteEndDate = Value
                If Not (Loading) Then
                    Validate("EndDate")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compares the trimmed stored value with the untrimmed new value. With "USD " stored,
    ''' assigning "USD" counts as unchanged and the trailing space stays; with "USD" stored,
    ''' assigning "USD " replaces it and calls Validate. Every string property in this class follows
    ''' the same rule.
    ''' </summary>
    <MaxLength(3)> _
    <DisplayName("Currency Code")> _
    Public Property CurrencyCode() As [String]
        Get
            Return mstrCurrencyCode
        End Get

        Set(ByVal Value As [String])
            If mstrCurrencyCode.Trim <> Value Then
                mstrCurrencyCode = Value
                If Not (Loading) Then
                    Validate("CurrencyCode")
                End If
            End If
        End Set
    End Property
    <DisplayName("Currency Description")> _
    <MaxLength(35)> _
    Public Property CurrencyDescription() As [String]
        Get
            Return mstrCurrencyDescription
        End Get

        Set(ByVal Value As [String])
            If mstrCurrencyDescription.Trim <> Value Then
                mstrCurrencyDescription = Value
                If Not (Loading) Then
                    Validate("CurrencyDescription")
                End If
            End If
        End Set
    End Property
    <DisplayName("Country Code")> _
    <MaxLength(35)> _
    Public Property CountryCode() As [String]
        Get
            Return mstrCountryCode
        End Get

        Set(ByVal Value As [String])
            If mstrCountryCode.Trim <> Value Then
                mstrCountryCode = Value
                If Not (Loading) Then
                    Validate("CountryCode")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Decimal comparison: a value equal to the stored rate skips both the assignment and Validate.
    ''' </summary>
    <DisplayName("Currency Exchange Rate")> _
    Public Property CurrencyExchangeRate() As [Decimal]
        Get
            Return mdblCurrencyExchangeRate
        End Get

        Set(ByVal Value As [Decimal])
            If mdblCurrencyExchangeRate <> Value Then
                mdblCurrencyExchangeRate = Value
                If Not (Loading) Then
                    Validate("CurrencyExchangeRate")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compared as a Double with exact equality, so a value that differs from the stored one only
    ''' by floating-point rounding still counts as a change and calls Validate.
    ''' </summary>
    <DisplayName("Unit Rate")> _
    Public Property UnitRate() As Double
        Get
            Return mdblUnitRate
        End Get

        Set(ByVal Value As Double)
            If mdblUnitRate <> Value Then
                mdblUnitRate = Value
                If Not (Loading) Then
                    Validate("UnitRate")
                End If
            End If
        End Set
    End Property
    <MaxLength(70)> _
    <DisplayName("Remarks 1")> _
    Public Property Remarks1() As [String]
        Get
            Return mstrRemarks1
        End Get

        Set(ByVal Value As [String])
            If mstrRemarks1.Trim <> Value Then
                mstrRemarks1 = Value
                If Not (Loading) Then
                    Validate("Remarks1")
                End If
            End If
        End Set
    End Property
    <MaxLength(70)> _
    <DisplayName("Remarks 2")> _
    Public Property Remarks2() As [String]
        Get
            Return mstrRemarks2
        End Get

        Set(ByVal Value As [String])
            If mstrRemarks2.Trim <> Value Then
                mstrRemarks2 = Value
                If Not (Loading) Then
                    Validate("Remarks2")
                End If
            End If
        End Set
    End Property
    <DisplayName("Remarks 3")> _
    <MaxLength(70)> _
    Public Property Remarks3() As [String]
        Get
            Return mstrRemarks3
        End Get

        Set(ByVal Value As [String])
            If mstrRemarks3.Trim <> Value Then
                mstrRemarks3 = Value
                If Not (Loading) Then
                    Validate("Remarks3")
                End If
            End If
        End Set
    End Property
    <DisplayName("Remarks 4")> _
    <MaxLength(70)> _
    Public Property Remarks4() As [String]
        Get
            Return mstrRemarks4
        End Get

        Set(ByVal Value As [String])
            If mstrRemarks4.Trim <> Value Then
                mstrRemarks4 = Value
                If Not (Loading) Then
                    Validate("Remarks4")
                End If
            End If
        End Set
    End Property
    <MaxLength(70)> _
    <DisplayName("Remarks 5")> _
    Public Property Remarks5() As [String]
        Get
            Return mstrRemarks5
        End Get

        Set(ByVal Value As [String])
            ' As in the other string setters, only the stored value is trimmed, so Value is kept
            ' exactly as passed.
            If mstrRemarks5.Trim <> Value Then
                mstrRemarks5 = Value
                If Not (Loading) Then
                    Validate("Remarks5")
                End If
            End If
        End Set
    End Property

#End Region

End Class
