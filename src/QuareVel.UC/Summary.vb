Option Strict Off
Option Explicit On

Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports TradEConnectUC
Imports QuareVel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Holds one summary record keyed by job number, CR number and user ID. Setters validate only while
''' Loading is off, and LoadRecord, Save, Update and Delete go through SummaryDC.
''' </summary>
Public Class Summary
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#Region "Member Variables"

    Private msSummary As structSummary

    ' property variables
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintNumberOfItems As Integer = 0
    Private mdblTotalCIFFOBAmount As Double = 0.0
    Private mdblTotalOuterPackValue As Double = 0.0
    Private mstrTotalOuterPackUOM As String = ""
    Private mdblTotalGrossWeightValue As Double = 0.0
    Private mstrTotalGrossWeightUOM As String = ""
    Private mdblTotalGoodsServicesTaxAmount As Double = 0.0
    Private mdblTotalExciseDutyAmount As Double = 0.0
    Private mdblTotalCustomsDutyAmount As Double = 0.0
    Private mdblTotalOtherTaxAmount As Double = 0.0
    Private mdblTotalAmountPayable As Double = 0.0
    Private mdblTotalGoodsServicesTaxRefundAmount As Double = 0.0
    Private mdblTotalExciseDutyRefundAmount As Double = 0.0
    Private mdblTotalCustomsDutyRefundAmount As Double = 0.0
    Private mdblTotalOtherTaxRefundAmount As Double = 0.0
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As DateTime = Nothing

#End Region

#Region "Public Property"

    ' JobNumber property
    <NotEmpty(), MaxLength(12), DisplayName("Job Number"), NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' The three key setters validate on every assignment, even when the value is
            ' unchanged. The other validated setters do so only when the value changes.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    ' CRNumber property
    <MaxLength(20), DisplayName("CR Number"), NotEmpty(), NotNull()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property

    ' UserID property
    <NotEmpty(), NotNull(), DisplayName("User ID"), MaxLength(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property

    '   NumberOfItems property
    <DisplayName("Number Of Items"), MaxLength(3)> _
    Public Property NumberOfItems() As Integer
        Get
            Return mintNumberOfItems
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the current value again neither stores nor validates.
            If mintNumberOfItems <> Value Then
                mintNumberOfItems = Value
                If Not Loading Then Validate("NumberOfItems")
            End If
        End Set
    End Property

    ' TotalCIFFOBAmount property
    <DisplayName("Total CIF FOB Amount"), MaxLength(16)> _
    Public Property TotalCIFFOBAmount() As Double
        Get
            Return mdblTotalCIFFOBAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalCIFFOBAmount <> Value Then
                mdblTotalCIFFOBAmount = Value
                If Not Loading Then Validate("TotalCIFFOBAmount")
            End If
        End Set
    End Property

    ' TotalOuterPackValue property
    <MaxLength(8), DisplayName("Total Outer Pack Value")> _
    Public Property TotalOuterPackValue() As Double
        Get
            Return mdblTotalOuterPackValue
        End Get
        Set(ByVal Value As Double)
            If mdblTotalOuterPackValue <> Value Then
                mdblTotalOuterPackValue = Value
                If Not Loading Then Validate("TotalOuterPackValue")
            End If
        End Set
    End Property

    ' TotalOuterPackUOM property
    <MaxLength(3), DisplayName("Total Outer Pack UOM")> _
    Public Property TotalOuterPackUOM() As String
        Get
            Return mstrTotalOuterPackUOM
        End Get
        Set(ByVal Value As String)
            If mstrTotalOuterPackUOM <> Value Then
                mstrTotalOuterPackUOM = Value
                If Not Loading Then Validate("TotalOuterPackUOM")
            End If
        End Set
    End Property

    ' TotalGrossWeightValue property
    <DisplayName("Total Gross Weight Value"), MaxLength(15)> _
    Public Property TotalGrossWeightValue() As Double
        Get
            Return mdblTotalGrossWeightValue
        End Get
        Set(ByVal Value As Double)
            If mdblTotalGrossWeightValue <> Value Then
                mdblTotalGrossWeightValue = Value
                If Not Loading Then Validate("TotalGrossWeightValue")
            End If
        End Set
    End Property

    ' TotalGrossWeightUOM property
    <DisplayName("Total Gross Weight UOM"), MaxLength(3)> _
    Public Property TotalGrossWeightUOM() As String
        Get
            Return mstrTotalGrossWeightUOM
        End Get
        Set(ByVal Value As String)
            ' Only the stored value is trimmed for the comparison. Stored "KG " against incoming
            ' "KG" counts as unchanged, so nothing is assigned or validated and the trailing space
            ' stays.
            If Trim(mstrTotalGrossWeightUOM) <> Value Then
                mstrTotalGrossWeightUOM = Value
                If Not Loading Then Validate("TotalGrossWeightUOM")
            End If
        End Set
    End Property

    ' TotalGoodsServicesTaxAmount property
    <DisplayName("Total Goods Services Tax Amount"), MaxLength(16)> _
    Public Property TotalGoodsServicesTaxAmount() As Double
        Get
            Return mdblTotalGoodsServicesTaxAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalGoodsServicesTaxAmount <> Value Then
                mdblTotalGoodsServicesTaxAmount = Value
                If Not Loading Then Validate("TotalGoodsServicesTaxAmount")
            End If
        End Set
    End Property

    ' TotalExciseDutyAmount property
    <DisplayName("Total Excise Duty Amount"), MaxLength(16)> _
    Public Property TotalExciseDutyAmount() As Double
        Get
            Return mdblTotalExciseDutyAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalExciseDutyAmount <> Value Then
                mdblTotalExciseDutyAmount = Value
                If Not Loading Then Validate("TotalExciseDutyAmount")
            End If
        End Set
    End Property

    ' TotalCustomsDutyAmount property
    <MaxLength(16), DisplayName("Total Customs Duty Amount")> _
    Public Property TotalCustomsDutyAmount() As Double
        Get
            Return mdblTotalCustomsDutyAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalCustomsDutyAmount <> Value Then
                mdblTotalCustomsDutyAmount = Value
                If Not Loading Then Validate("TotalCustomsDutyAmount")
            End If
        End Set
    End Property

    ' TotalOtherTaxAmount property
    <MaxLength(16), DisplayName("Total Other Tax Amount")> _
    Public Property TotalOtherTaxAmount() As Double
        Get
            Return mdblTotalOtherTaxAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalOtherTaxAmount <> Value Then
                mdblTotalOtherTaxAmount = Value
                If Not Loading Then Validate("TotalOtherTaxAmount")
            End If
        End Set
    End Property

    ' TotalAmountPayable property
    <MaxLength(16), DisplayName("Total Amount Payable")> _
    Public Property TotalAmountPayable() As Double
        Get
            Return mdblTotalAmountPayable
        End Get
        Set(ByVal Value As Double)
            If mdblTotalAmountPayable <> Value Then
                mdblTotalAmountPayable = Value
                If Not Loading Then Validate("TotalAmountPayable")
            End If
        End Set
    End Property

    ' TotalGoodsServicesTaxRefundAmount property
    <MaxLength(16), DisplayName("Total Goods Services Tax Refund Amount")> _
    Public Property TotalGoodsServicesTaxRefundAmount() As Double
        Get
            Return mdblTotalGoodsServicesTaxRefundAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalGoodsServicesTaxRefundAmount <> Value Then
                mdblTotalGoodsServicesTaxRefundAmount = Value
                If Not Loading Then Validate("TotalGoodsServicesTaxRefundAmount")
            End If
        End Set
    End Property

    ' TotalExciseDutyRefundAmount property
    <MaxLength(16), DisplayName("Total Excise Duty Refund Amount")> _
    Public Property TotalExciseDutyRefundAmount() As Double
        Get
            Return mdblTotalExciseDutyRefundAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalExciseDutyRefundAmount <> Value Then
                mdblTotalExciseDutyRefundAmount = Value
                If Not Loading Then Validate("TotalExciseDutyRefundAmount")
            End If
        End Set
    End Property

    ' TotalCustomsDutyRefundAmount property
    <MaxLength(16), DisplayName("Total Customs Duty Refund Amount")> _
    Public Property TotalCustomsDutyRefundAmount() As Double
        Get
            Return mdblTotalCustomsDutyRefundAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalCustomsDutyRefundAmount <> Value Then
                mdblTotalCustomsDutyRefundAmount = Value
                If Not Loading Then Validate("TotalCustomsDutyRefundAmount")
            End If
        End Set
    End Property

    ' TotalOtherTaxRefundAmount property
    <MaxLength(16), DisplayName("Total Other Tax Refund Amount")> _
    Public Property TotalOtherTaxRefundAmount() As Double
        Get
            Return mdblTotalOtherTaxRefundAmount
        End Get
        Set(ByVal Value As Double)
            If mdblTotalOtherTaxRefundAmount <> Value Then
                mdblTotalOtherTaxRefundAmount = Value
                If Not Loading Then Validate("TotalOtherTaxRefundAmount")
            End If
        End Set
    End Property

    '   CompleteIndicator property
    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' No rule is checked for this flag; TimeStamp is also assigned without validation.
            mbolCompleteIndicator = Value
        End Set
    End Property

    ' TaskID property
    <MaxLength(10), DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' As with TotalGrossWeightUOM, a value equal to the stored one apart from its trailing
            ' spaces is not assigned or validated.
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property

    '   TimeStamp property
    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

    Private mstrKey As String = ""

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

#Region "New"

    ''' <summary>
    ''' JobNumber starts out registered as broken, so Save and Update do nothing until validation
    ''' clears that entry.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        ' setup rule dictionary
        mobjRules = New BrokenRules()

        ' set required if needed
        mobjRules.BrokenRule("JobNumber", True)

    End Sub

    ''' <summary>
    ''' Fields are assigned directly, so no validation runs and no rule is broken, unlike the
    ''' parameterless constructor. The record is not read here; LoadRecord does that.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                    ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        MyBase.New()

        ' setup rule dictionary
        mobjRules = New BrokenRules()

        ' record information
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID

    End Sub

    Public Sub New(ByVal strKey As String)

        MyBase.New()

        ' setup rule dictionary
        mobjRules = New BrokenRules()

        ' record information
        mstrKey = strKey

    End Sub

    ''' <summary>
    ''' Returns the key, which is an empty string unless the key constructor or the Key setter has
    ''' set it.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return mstrKey

    End Function

#End Region

#Region "Public Functions"

    Public Sub LoadRecord()

        Dim odc As ISummary

        Try

            odc = New QuareVel.DC.SummaryDC

            ' msSummary keeps this snapshot; Rollback copies from it again later.
            msSummary = odc.Load(mstrJobNumber, mstrCRNumber, mstrUserID)

            odc = Nothing

            ' LoadObject writes the fields directly, bypassing the setters. No validation runs and
            ' strings are not trimmed, unlike SummaryMgr.Load.
            LoadObject()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Private Sub LoadObject()

        mstrJobNumber = msSummary.JobNumber
        mstrCRNumber = msSummary.CRNumber
        mstrUserID = msSummary.UserID
        mintNumberOfItems = msSummary.NumberOfItems
        mdblTotalCIFFOBAmount = msSummary.TotalCIFFOBAmount
        mdblTotalOuterPackValue = msSummary.TotalOuterPackValue
        mstrTotalOuterPackUOM = msSummary.TotalOuterPackUOM
        mdblTotalGrossWeightValue = msSummary.TotalGrossWeightValue
        mstrTotalGrossWeightUOM = msSummary.TotalGrossWeightUOM
        mdblTotalGoodsServicesTaxAmount = msSummary.TotalGoodsServicesTaxAmount
        mdblTotalExciseDutyAmount = msSummary.TotalExciseDutyAmount
        mdblTotalCustomsDutyAmount = msSummary.TotalCustomsDutyAmount
        mdblTotalOtherTaxAmount = msSummary.TotalOtherTaxAmount
        mdblTotalAmountPayable = msSummary.TotalAmountPayable
        mdblTotalGoodsServicesTaxRefundAmount = msSummary.TotalGoodsServicesTaxRefundAmount
        mdblTotalExciseDutyRefundAmount = msSummary.TotalExciseDutyRefundAmount
        mdblTotalCustomsDutyRefundAmount = msSummary.TotalCustomsDutyRefundAmount
        mdblTotalOtherTaxRefundAmount = msSummary.TotalOtherTaxRefundAmount
        mbolCompleteIndicator = msSummary.CompleteIndicator
        mstrTaskID = msSummary.TaskID
        mdteTimeStamp = msSummary.TimeStamp

    End Sub

    ''' <summary>
    ''' Copies from msSummary without calling the data layer. Save and Update overwrite msSummary,
    ''' so after either one this restores the written values, not the ones first loaded.
    ''' </summary>
    Public Sub Rollback()

        ' load values from database
        LoadObject()

    End Sub

    ''' <summary>
    ''' Deletes by the current key fields. The object's values, msSummary and the dirty flag are
    ''' left as they were.
    ''' </summary>
    Public Sub Delete()

        Dim odc As ISummary

        Try

            odc = New QuareVel.DC.SummaryDC

            odc.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)

            odc = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub Save()

        Dim odc As ISummary

        Try

            ' Saving does nothing when any rule is broken or the dirty flag is off. No error is
            ' raised in either case, so callers that need to know must check the rules themselves.
            If Me.mobjRules.Count = 0 AndAlso mblnDirty Then

                ' Unlike Update, the key fields are copied too, so msSummary carries the full
                ' record to the data layer.
                msSummary.JobNumber = mstrJobNumber
                msSummary.CRNumber = mstrCRNumber
                msSummary.UserID = mstrUserID
                msSummary.NumberOfItems = mintNumberOfItems
                msSummary.TotalCIFFOBAmount = mdblTotalCIFFOBAmount
                msSummary.TotalOuterPackValue = mdblTotalOuterPackValue
                msSummary.TotalOuterPackUOM = mstrTotalOuterPackUOM
                msSummary.TotalGrossWeightValue = mdblTotalGrossWeightValue
                msSummary.TotalGrossWeightUOM = mstrTotalGrossWeightUOM
                msSummary.TotalGoodsServicesTaxAmount = mdblTotalGoodsServicesTaxAmount
                msSummary.TotalExciseDutyAmount = mdblTotalExciseDutyAmount
                msSummary.TotalCustomsDutyAmount = mdblTotalCustomsDutyAmount
                msSummary.TotalOtherTaxAmount = mdblTotalOtherTaxAmount
                msSummary.TotalAmountPayable = mdblTotalAmountPayable
                msSummary.TotalGoodsServicesTaxRefundAmount = mdblTotalGoodsServicesTaxRefundAmount
                msSummary.TotalExciseDutyRefundAmount = mdblTotalExciseDutyRefundAmount
                msSummary.TotalCustomsDutyRefundAmount = mdblTotalCustomsDutyRefundAmount
                msSummary.TotalOtherTaxRefundAmount = mdblTotalOtherTaxRefundAmount
                msSummary.CompleteIndicator = mbolCompleteIndicator
                msSummary.TaskID = mstrTaskID
                msSummary.TimeStamp = mdteTimeStamp

                odc = New QuareVel.DC.SummaryDC

                odc.Save(msSummary)

                odc = Nothing

                ' Save reports an Add change and Update reports an Update change; listeners tell
                ' the two apart by this value.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Add))

                ' The dirty flag is cleared only after the data layer call returns. If the call
                ' throws, the object stays dirty and a later Save writes again.
                mblnDirty = False


            End If

            ' clear dirty flag
        Catch ex As Exception

            Throw ex

        Finally

        End Try

    End Sub

    Public Sub Update()

        Dim odc As ISummary

        Try

            If Me.mobjRules.Count = 0 AndAlso mblnDirty Then

                Dim savedstrUserID As String = mstrUserID

                Dim savedstrCRNumber As String = mstrCRNumber
                Dim strUser As String = mstrUserID

                ' The key fields in msSummary are left as they were. The current keys go to the
                ' data layer as separate arguments instead.
                msSummary.NumberOfItems = mintNumberOfItems
                msSummary.TotalCIFFOBAmount = mdblTotalCIFFOBAmount
                msSummary.TotalOuterPackValue = mdblTotalOuterPackValue
                msSummary.TotalOuterPackUOM = mstrTotalOuterPackUOM
                msSummary.TotalGrossWeightValue = mdblTotalGrossWeightValue
                msSummary.TotalGrossWeightUOM = mstrTotalGrossWeightUOM
                msSummary.TotalGoodsServicesTaxAmount = mdblTotalGoodsServicesTaxAmount
                msSummary.TotalExciseDutyAmount = mdblTotalExciseDutyAmount
                msSummary.TotalCustomsDutyAmount = mdblTotalCustomsDutyAmount
                msSummary.TotalOtherTaxAmount = mdblTotalOtherTaxAmount
                msSummary.TotalAmountPayable = mdblTotalAmountPayable
                msSummary.TotalGoodsServicesTaxRefundAmount = mdblTotalGoodsServicesTaxRefundAmount
                msSummary.TotalExciseDutyRefundAmount = mdblTotalExciseDutyRefundAmount
                msSummary.TotalCustomsDutyRefundAmount = mdblTotalCustomsDutyRefundAmount
                msSummary.TotalOtherTaxRefundAmount = mdblTotalOtherTaxRefundAmount
                msSummary.CompleteIndicator = mbolCompleteIndicator
                msSummary.TaskID = mstrTaskID
                msSummary.TimeStamp = mdteTimeStamp

                odc = New QuareVel.DC.SummaryDC

                ' The row is selected by the current key fields, which can differ from the key
                ' fields in msSummary if they were changed after loading.
                odc.Update(msSummary, mstrJobNumber, mstrCRNumber, mstrUserID)

                odc = Nothing

                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))

                mblnDirty = False


            End If

            ' clear dirty flag
        Catch ex As Exception

            Throw ex

        Finally

        End Try

    End Sub

#End Region

End Class

' DataMgr class
Public Class SummaryMgr
    Inherits System.Collections.DictionaryBase

    ' member variables
    Private Shared mobjSummaryMgr As SummaryMgr

    ''' <summary>
    ''' The instance is created once and shared. The key arguments only matter on the first call;
    ''' later calls with other keys get the same instance, still holding the first record, so use
    ''' Refresh to switch records.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                                        ByVal strUserID As String) As SummaryMgr

        ' check validity of object
        If mobjSummaryMgr Is Nothing Then

            ' no object, create new one
            mobjSummaryMgr = New SummaryMgr(strJobNumber, strCRNumber, strUserID)

        End If

        ' return object reference
        Return mobjSummaryMgr

    End Function

    ''' <summary>
    ''' Instances come from GetInstance or subclasses. The record is loaded during construction, so
    ''' a data layer failure propagates out of GetInstance and leaves the shared instance Nothing,
    ''' and the next call tries again.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                        ByVal strUserID As String)

        ' load data
        Me.Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ' Add method
    Public Sub Add(ByVal obj As Summary)

        ' add item to dictionary
        Me.Dictionary.Add(obj.Key, obj)

    End Sub

    ' Item method
    Public Function Item(ByVal Key As Object) As Summary

        ' return appropriate item
        Return CType(Me.Dictionary.Item(Key), Summary)

    End Function

    ' Remove method
    Public Sub Remove(ByVal Key As Object)

        ' remove item from dictionary
        Me.Dictionary.Remove(Key)

    End Sub

    ' Load object
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                        ByVal strUserID As String)

        ' create objects
        Dim odc As QuareVel.Shared.Interfaces.ISummary
        Dim oColl As QuareVel.Shared.Structures.structSummary
        Dim obj As Summary

        Try


            ' One structure yields exactly one Summary, so the collection holds at most one entry
            ' after each load. A second Add with the same key would raise ArgumentException.
            odc = New QuareVel.DC.SummaryDC
            ' load collection
            oColl = odc.Load(strJobNumber, strCRNumber, strUserID)
            odc = Nothing


            ' add objects to collection
            With oColl

                ' create object
                obj = New Summary(.JobNumber.Trim & .CRNumber.Trim & .UserID.Trim)
                ' Loading stays True while the properties are set, so the setters skip validation,
                ' and it is reset at the end. The key joins the trimmed job, CR and user values
                ' with no separator; for example "J1", "CR9" and "U7" give "J1CR9U7", which is
                ' also the dictionary key used by Add.
                With obj

                    ' set loading flag
                    .Loading = True

                    ' set properties
                    ' add data to properties
                    .Key = oColl.JobNumber.Trim & oColl.CRNumber.Trim & oColl.UserID.Trim
                    ' Each string field is trimmed here and must not be Nothing, or Trim raises
                    ' NullReferenceException and nothing is added.
                    .JobNumber = oColl.JobNumber.Trim
                    .CRNumber = oColl.CRNumber.Trim
                    .UserID = oColl.UserID.Trim
                    .NumberOfItems = oColl.NumberOfItems
                    .TotalCIFFOBAmount = oColl.TotalCIFFOBAmount
                    .TotalOuterPackValue = oColl.TotalOuterPackValue
                    .TotalOuterPackUOM = oColl.TotalOuterPackUOM.Trim
                    .TotalGrossWeightValue = oColl.TotalGrossWeightValue
                    .TotalGrossWeightUOM = oColl.TotalGrossWeightUOM.Trim
                    .TotalGoodsServicesTaxAmount = oColl.TotalGoodsServicesTaxAmount
                    .TotalExciseDutyAmount = oColl.TotalExciseDutyAmount
                    .TotalCustomsDutyAmount = oColl.TotalCustomsDutyAmount
                    .TotalOtherTaxAmount = oColl.TotalOtherTaxAmount
                    .TotalAmountPayable = oColl.TotalAmountPayable
                    .TotalGoodsServicesTaxRefundAmount = oColl.TotalGoodsServicesTaxRefundAmount
                    .TotalExciseDutyRefundAmount = oColl.TotalExciseDutyRefundAmount
                    .TotalCustomsDutyRefundAmount = oColl.TotalCustomsDutyRefundAmount
                    .TotalOtherTaxRefundAmount = oColl.TotalOtherTaxRefundAmount
                    .CompleteIndicator = oColl.CompleteIndicator
                    .TaskID = oColl.TaskID.Trim
                    .TimeStamp = oColl.TimeStamp

                    ' unset loading flag
                    .Loading = False

                End With

                ' add object to collection
                Me.Add(obj)

            End With

            oColl = Nothing

        Catch ex As Exception

            Throw ex

        Finally

        End Try

    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' The collection is cleared before loading. If Load throws, it stays empty rather than
        ' keeping the previous entry.
        Me.Dictionary.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)

    End Sub

End Class
