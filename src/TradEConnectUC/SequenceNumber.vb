' Keeps one company's sequence settings, keyed by company CR number and sequence range type, and
' hands out dated job numbers from the permit range. Each property setter stores its field and,
' unless Loading is set, calls Validate with the property's name. Values move between the fields
' and the msSequenceNumber record. LoadRecord fills the record through a SequenceNumberDC and
' LoadObject copies it into the fields, while Save, SaveGridValue and Update copy the fields back
' before handing the record to the data layer. Whole-company reads and writes use DataSets instead
' of the fields, and NextJobNumber chains LoadRecord, a property change and Update on an object
' whose two key fields are already set.
Imports System.Data.SqlClient
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports Business.Rules.Base
Imports Business.Rules.Base.Interfaces
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities

''' <summary>
''' Extends BusinessBase and uses its Loading flag, its mobjRules and mblnDirty fields and its
''' CallChangedEvent method. Each data call creates a fresh SequenceNumberDC through the
''' ISequenceNumber interface and drops it afterwards, so no connection object outlives a method.
''' </summary>
Public Class SequenceNumber
   Inherits BusinessBase
   Public Event Errs(ByVal obj As BusinessErrors)

   ''' <summary>
   ''' Snapshot of the last record loaded or handed to the data layer. LoadObject copies it into the
   ''' fields, and Save, SaveGridValue and Update overwrite it from the fields, so Rollback returns
   ''' to whichever of these happened last.
   ''' </summary>
   Private msSequenceNumber As TradEConnectShared.Structures.structSequenceNumber

   ''' <summary>
   ''' First half of the record key; LoadRecord, Delete and Update use whatever value it holds when
   ''' they run. Unlike the numeric and date properties, the two string setters call Validate on
   ''' every assignment, even one that repeats the current value.
   ''' </summary>
   <NotNull()> _
   <NotEmpty()> _
   <MaxLength(17)> _
   <DisplayName("Company CR Number")> _
   Public Property CompanyCRNumber() As String
      Get
         Return mstrCompanyCRNumber
      End Get
      Set(ByVal Value As String)
         mstrCompanyCRNumber = Value
         ' While Loading is set the value is stored without a rule check, so a load can fill
         ' properties without raising validation one field at a time.
         If Not Loading Then
            Validate("CompanyCRNumber")
         End If
      End Set
   End Property

   Private mstrCompanyCRNumber As String = ""

   ''' <summary>
   ''' Second half of the record key, paired with CompanyCRNumber in every keyed data call and
   ''' joined to it by ToString.
   ''' </summary>
   <NotEmpty()> _
   <NotNull()> _
   <DisplayName("Sequence Range Type")> _
   <MaxLength(10)> _
   Public Property SequenceRangeType() As String
      Get
         Return mstrSequenceRangeType
      End Get
      Set(ByVal Value As String)
         mstrSequenceRangeType = Value
         If Not Loading Then
            Validate("SequenceRangeType")
         End If
      End Set
   End Property

   Private mstrSequenceRangeType As String = ""

   ''' <summary>
   ''' Number NextJobNumber hands out first on a day that differs from PermitSequenceDate.
   ''' </summary>
   <DisplayName("Permit Start Sequence")> _
   <MaxLength(4)> _
   Public Property PermitStartSequence() As Integer
      Get
         Return mintPermitStartSequence
      End Get
      Set(ByVal Value As Integer)
         ' The value is compared first, so assigning an unchanged number skips Validate; every
         ' integer and date property below follows the same pattern.
         If mintPermitStartSequence <> Value Then
            mintPermitStartSequence = Value
            If Not Loading Then
               Validate("PermitStartSequence")
            End If
         End If
      End Set
   End Property

   Private mintPermitStartSequence As Integer = 0

   ''' <summary>
   ''' Upper bound for the permit range; NextJobNumber throws rather than issue a number above it.
   ''' </summary>
   <DisplayName("Permit End Sequence")> _
   <MaxLength(4)> _
   Public Property PermitEndSequence() As Integer
      Get
         Return mintPermitEndSequence
      End Get
      Set(ByVal Value As Integer)
         If mintPermitEndSequence <> Value Then
            mintPermitEndSequence = Value
            If Not Loading Then
               Validate("PermitEndSequence")
            End If
         End If
      End Set
   End Property

   Private mintPermitEndSequence As Integer = 0

   ''' <summary>
   ''' Last permit number issued on PermitSequenceDate; on that same day NextJobNumber issues this
   ''' value plus one.
   ''' </summary>
   <MaxLength(4)> _
   <DisplayName("Permit Sequence")> _
   Public Property PermitSequence() As Integer
      Get
         Return mintPermitSequence
      End Get
      Set(ByVal Value As Integer)
         If mintPermitSequence <> Value Then
            mintPermitSequence = Value
            If Not Loading Then
               Validate("PermitSequence")
            End If
         End If
      End Set
   End Property

   Private mintPermitSequence As Integer = 0

   ''' <summary>
   ''' Day that PermitSequence belongs to. CompareTo matches exact ticks, so a stored value carrying
   ''' a time of day never equals the midnight value NextJobNumber compares it with.
   ''' </summary>
   <DisplayName("Permit Sequence Date")> _
   Public Property PermitSequenceDate() As DateTime
      Get
         Return mdtePermitSequenceDate
      End Get
      Set(ByVal Value As DateTime)
         If mdtePermitSequenceDate.CompareTo(Value) <> 0 Then
            mdtePermitSequenceDate = Value
            If Not Loading Then
               Validate("PermitSequenceDate")
            End If
         End If
      End Set
   End Property

   ''' <summary>
   ''' An unloaded object holds CalnoRixConstant.MinDate here rather than a real day, so it cannot
   ''' match today's date.
   ''' </summary>
   Private mdtePermitSequenceDate As DateTime = CalnoRixConstant.MinDate

   ''' <summary>
   ''' The warehouse receive, warehouse release, freight quotation and freight booking groups repeat
   ''' the permit group's start, end, current and date layout. This class only loads, stores and
   ''' saves them; NextJobNumber reads none of them.
   ''' </summary>
   <MaxLength(4)> _
   <DisplayName("Warehouse Receive Start Sequence")> _
   Public Property WarehouseReceiveStartSequence() As Integer
      Get
         Return mintWarehouseReceiveStartSequence
      End Get
      Set(ByVal Value As Integer)
         If mintWarehouseReceiveStartSequence <> Value Then
            mintWarehouseReceiveStartSequence = Value
            If Not Loading Then
               Validate("WarehouseReceiveStartSequence")
            End If
         End If
      End Set
   End Property

   Private mintWarehouseReceiveStartSequence As Integer = 0

   <DisplayName("Warehouse Receive End Sequence")> _
   <MaxLength(4)> _
   Public Property WarehouseReceiveEndSequence() As Integer
      Get
         Return mintWarehouseReceiveEndSequence
      End Get
      Set(ByVal Value As Integer)
         If mintWarehouseReceiveEndSequence <> Value Then
            mintWarehouseReceiveEndSequence = Value
            If Not Loading Then
               Validate("WarehouseReceiveEndSequence")
            End If
         End If
      End Set
   End Property

   Private mintWarehouseReceiveEndSequence As Integer = 0

   <MaxLength(4)> _
   <DisplayName("Warehouse Receive Sequence")> _
   Public Property WarehouseReceiveSequence() As Integer
      Get
         Return mintWarehouseReceiveSequence
      End Get
      Set(ByVal Value As Integer)
         If mintWarehouseReceiveSequence <> Value Then
            mintWarehouseReceiveSequence = Value
            If Not Loading Then
               Validate("WarehouseReceiveSequence")
            End If
         End If
      End Set
   End Property

   Private mintWarehouseReceiveSequence As Integer = 0

   <DisplayName("Warehouse Receive Sequence Date")> _
   Public Property WarehouseReceiveSequenceDate() As DateTime
      Get
         Return mdteWarehouseReceiveSequenceDate
      End Get
      Set(ByVal Value As DateTime)
         If mdteWarehouseReceiveSequenceDate.CompareTo(Value) <> 0 Then
            mdteWarehouseReceiveSequenceDate = Value
            If Not Loading Then
               Validate("WarehouseReceiveSequenceDate")
            End If
         End If
      End Set
   End Property

   Private mdteWarehouseReceiveSequenceDate As DateTime = CalnoRixConstant.MinDate

   <MaxLength(4)> _
   <DisplayName("Warehouse Release Start Sequence")> _
   Public Property WarehouseReleaseStartSequence() As Integer
      Get
         Return mintWarehouseReleaseStartSequence
      End Get
      Set(ByVal Value As Integer)
         If mintWarehouseReleaseStartSequence <> Value Then
            mintWarehouseReleaseStartSequence = Value
            If Not Loading Then
               Validate("WarehouseReleaseStartSequence")
            End If
         End If
      End Set
   End Property

   Private mintWarehouseReleaseStartSequence As Integer = 0

   <MaxLength(4)> _
   <DisplayName("Warehouse Release End Sequence")> _
   Public Property WarehouseReleaseEndSequence() As Integer
      Get
         Return mintWarehouseReleaseEndSequence
      End Get
      Set(ByVal Value As Integer)
         If mintWarehouseReleaseEndSequence <> Value Then
            mintWarehouseReleaseEndSequence = Value
            If Not Loading Then
               Validate("WarehouseReleaseEndSequence")
            End If
         End If
      End Set
   End Property

   Private mintWarehouseReleaseEndSequence As Integer = 0

   <MaxLength(4)> _
   <DisplayName("Warehouse Release Sequence")> _
   Public Property WarehouseReleaseSequence() As Integer
      Get
         Return mintWarehouseReleaseSequence
      End Get
      Set(ByVal Value As Integer)
         If mintWarehouseReleaseSequence <> Value Then
            mintWarehouseReleaseSequence = Value
            If Not Loading Then
               Validate("WarehouseReleaseSequence")
            End If
         End If
      End Set
   End Property

   Private mintWarehouseReleaseSequence As Integer = 0

   <DisplayName("Warehouse Release Sequence Date")> _
   Public Property WarehouseReleaseSequenceDate() As DateTime
      Get
         Return mdteWarehouseReleaseSequenceDate
      End Get
      Set(ByVal Value As DateTime)
         If mdteWarehouseReleaseSequenceDate.CompareTo(Value) <> 0 Then
            mdteWarehouseReleaseSequenceDate = Value
            If Not Loading Then
               Validate("WarehouseReleaseSequenceDate")
            End If
         End If
      End Set
   End Property

   Private mdteWarehouseReleaseSequenceDate As DateTime = CalnoRixConstant.MinDate

   <DisplayName("Freight Quotation Start Sequence")> _
   <MaxLength(4)> _
   Public Property FreightQuotationStartSequence() As Integer
      Get
         Return mintFreightQuotationStartSequence
      End Get
      Set(ByVal Value As Integer)
         If mintFreightQuotationStartSequence <> Value Then
            mintFreightQuotationStartSequence = Value
            If Not Loading Then
               Validate("FreightQuotationStartSequence")
            End If
         End If
      End Set
   End Property

   Private mintFreightQuotationStartSequence As Integer = 0

   <MaxLength(4)> _
   <DisplayName("Freight Quotation End Sequence")> _
   Public Property FreightQuotationEndSequence() As Integer
      Get
         Return mintFreightQuotationEndSequence
      End Get
      Set(ByVal Value As Integer)
         If mintFreightQuotationEndSequence <> Value Then
            mintFreightQuotationEndSequence = Value
            If Not Loading Then
               Validate("FreightQuotationEndSequence")
            End If
         End If
      End Set
   End Property

   Private mintFreightQuotationEndSequence As Integer = 0

   <DisplayName("Freight Quotation Sequence")> _
   <MaxLength(4)> _
   Public Property FreightQuotationSequence() As Integer
      Get
         Return mintFreightQuotationSequence
      End Get
      Set(ByVal Value As Integer)
         If mintFreightQuotationSequence <> Value Then
            mintFreightQuotationSequence = Value
            If Not Loading Then
               Validate("FreightQuotationSequence")
            End If
         End If
      End Set
   End Property

   Private mintFreightQuotationSequence As Integer = 0

   <DisplayName("Freight Quotation Sequence Date")> _
   Public Property FreightQuotationSequenceDate() As DateTime
      Get
         Return mdteFreightQuotationSequenceDate
      End Get
      Set(ByVal Value As DateTime)
         If mdteFreightQuotationSequenceDate.CompareTo(Value) <> 0 Then
            mdteFreightQuotationSequenceDate = Value
            If Not Loading Then
               Validate("FreightQuotationSequenceDate")
            End If
         End If
      End Set
   End Property

   Private mdteFreightQuotationSequenceDate As DateTime = CalnoRixConstant.MinDate

   <MaxLength(4)> _
   <DisplayName("Freight Booking Start Sequence")> _
   Public Property FreightBookingStartSequence() As Integer
      Get
         Return mintFreightBookingStartSequence
      End Get
      Set(ByVal Value As Integer)
         If mintFreightBookingStartSequence <> Value Then
            mintFreightBookingStartSequence = Value
            If Not Loading Then
               Validate("FreightBookingStartSequence")
            End If
         End If
      End Set
   End Property

   Private mintFreightBookingStartSequence As Integer = 0

   <MaxLength(4)> _
   <DisplayName("Freight Booking End Sequence")> _
   Public Property FreightBookingEndSequence() As Integer
      Get
         Return mintFreightBookingEndSequence
      End Get
      Set(ByVal Value As Integer)
         If mintFreightBookingEndSequence <> Value Then
            mintFreightBookingEndSequence = Value
            If Not Loading Then
               Validate("FreightBookingEndSequence")
            End If
         End If
      End Set
   End Property

   Private mintFreightBookingEndSequence As Integer = 0

   <MaxLength(4)> _
   <DisplayName("Freight Booking Sequence")> _
   Public Property FreightBookingSequence() As Integer
      Get
         Return mintFreightBookingSequence
      End Get
      Set(ByVal Value As Integer)
         If mintFreightBookingSequence <> Value Then
            mintFreightBookingSequence = Value
            If Not Loading Then
               Validate("FreightBookingSequence")
            End If
         End If
      End Set
   End Property

   Private mintFreightBookingSequence As Integer = 0

   <DisplayName("Freight Booking Sequence Date")> _
   Public Property FreightBookingSequenceDate() As DateTime
      Get
         Return mdteFreightBookingSequenceDate
      End Get
      Set(ByVal Value As DateTime)
         If mdteFreightBookingSequenceDate.CompareTo(Value) <> 0 Then
            mdteFreightBookingSequenceDate = Value
            If Not Loading Then
               Validate("FreightBookingSequenceDate")
            End If
         End If
      End Set
   End Property

   Private mdteFreightBookingSequenceDate As DateTime = CalnoRixConstant.MinDate

   ''' <summary>
   ''' Taken from the loaded record and sent back on Save, SaveGridValue and Update, unchanged
   ''' unless a caller assigns it.
   ''' </summary>
   <DisplayName("Time Stamp")> _
   Public Property TimeStamp() As DateTime
      Get
         Return mdteTimeStamp
      End Get
      Set(ByVal Value As DateTime)
         If mdteTimeStamp.CompareTo(Value) <> 0 Then
            mdteTimeStamp = Value
            If Not Loading Then
               Validate("TimeStamp")
            End If
         End If
      End Set
   End Property

   ''' <summary>
   ''' TimeStamp starts at DateTime.MinValue, while the sequence dates start at
   ''' CalnoRixConstant.MinDate.
   ''' </summary>
   Private mdteTimeStamp As DateTime = DateTime.MinValue


   ''' <summary>
   ''' Both keys start as empty strings, so they are entered in mobjRules as broken up front. Save
   ''' and Update act only when mobjRules.Count is zero, which keeps a blank object from being
   ''' written until its keys are set and validated.
   ''' </summary>
   Public Sub New()

      MyBase.New()
      mobjRules = New BrokenRules
      mobjRules.BrokenRule("CompanyCRNumber", True)
      mobjRules.BrokenRule("SequenceRangeType", True)
   End Sub

   ''' <summary>
   ''' Sets the key fields directly, with no Validate call and no broken rules recorded. This is the
   ''' form to use before LoadRecord, Delete or NextJobNumber, which read the keys from these
   ''' fields.
   ''' </summary>
   Public Sub New(ByVal strCompanyCRNumber As String, ByVal strSequenceRangeType As String)
      MyBase.New()
      mobjRules = New BrokenRules
      mstrCompanyCRNumber = strCompanyCRNumber
      mstrSequenceRangeType = strSequenceRangeType
   End Sub

   ''' <summary>
   ''' The two keys are joined with no separator, so "AB" with "C" and "A" with "BC" give the same
   ''' text.
   ''' </summary>
   Public Overrides Function ToString() As String
      Dim strToString As String

      strToString = mstrCompanyCRNumber & mstrSequenceRangeType

      Return strToString
   End Function

   ''' <summary>
   ''' Reads the row for the current key pair into msSequenceNumber, then copies every field from
   ''' it, the keys included. Exceptions from the data layer pass to the caller.
   ''' </summary>
   Public Sub LoadRecord()
      Try
         Dim fobjSequenceNumber As ISequenceNumber
         fobjSequenceNumber = New SequenceNumberDC
         msSequenceNumber = fobjSequenceNumber.LoadRecord(mstrCompanyCRNumber, mstrSequenceRangeType)
         fobjSequenceNumber = Nothing
         ' LoadObject writes the private fields directly, so no setter and no Validate runs during
         ' the load.
         LoadObject()

      Catch excp As Exception
         Throw excp
      End Try
   End Sub


   ''' <summary>
   ''' Copies every field out of msSequenceNumber, bypassing the setters, so neither validation nor
   ''' any change check runs. Both LoadRecord and Rollback depend on this copy.
   ''' </summary>
   Private Sub LoadObject()
      With msSequenceNumber
         mstrCompanyCRNumber = .CompanyCRNumber
         mstrSequenceRangeType = .SequenceRangeType
         mintPermitStartSequence = .PermitStartSequence
         mintPermitEndSequence = .PermitEndSequence
         mintPermitSequence = .PermitSequence
         mdtePermitSequenceDate = .PermitSequenceDate
         mintWarehouseReceiveStartSequence = .WarehouseReceiveStartSequence
         mintWarehouseReceiveEndSequence = .WarehouseReceiveEndSequence
         mintWarehouseReceiveSequence = .WarehouseReceiveSequence
         mdteWarehouseReceiveSequenceDate = .WarehouseReceiveSequenceDate
         mintWarehouseReleaseStartSequence = .WarehouseReleaseStartSequence
         mintWarehouseReleaseEndSequence = .WarehouseReleaseEndSequence
         mintWarehouseReleaseSequence = .WarehouseReleaseSequence
         mdteWarehouseReleaseSequenceDate = .WarehouseReleaseSequenceDate
         mintFreightQuotationStartSequence = .FreightQuotationStartSequence
         mintFreightQuotationEndSequence = .FreightQuotationEndSequence
         mintFreightQuotationSequence = .FreightQuotationSequence
         mdteFreightQuotationSequenceDate = .FreightQuotationSequenceDate
         mintFreightBookingStartSequence = .FreightBookingStartSequence
         mintFreightBookingEndSequence = .FreightBookingEndSequence
         mintFreightBookingSequence = .FreightBookingSequence
         mdteFreightBookingSequenceDate = .FreightBookingSequenceDate
         mdteTimeStamp = .TimeStamp
      End With
   End Sub

   ''' <summary>
   ''' Returns the data layer's DataSet of sequence rows for one company without touching this
   ''' object's fields. The set can be edited and handed back to UpdateSequenceNumbers.
   ''' </summary>
   Public Function LoadRecords(ByVal strCompanyCRNumber As String) As DataSet
      Try
         Dim fobjSequenceNumber As ISequenceNumber
         Dim dsReturn As DataSet
         fobjSequenceNumber = New SequenceNumberDC
         dsReturn = fobjSequenceNumber.LoadRecords(strCompanyCRNumber)
         fobjSequenceNumber = Nothing
         Return dsReturn
      Catch excp As Exception
         Throw excp
      End Try
   End Function

   ''' <summary>
   ''' Writes an edited DataSet of rows for the given company through the data layer's
   ''' UpdateDataset. strErrMsg starts empty, so any text in it after the call came from the data
   ''' layer.
   ''' </summary>
   Public Sub UpdateSequenceNumbers(ByVal dsSequenceNumber As DataSet, ByVal strCompanyCRNumber As String)
      Dim fblnSuccess As Boolean
      Dim fobjSequenceNumber As ISequenceNumber
      Dim strErrMsg As String = ""
      Try
         fobjSequenceNumber = New SequenceNumberDC
         fblnSuccess = fobjSequenceNumber.UpdateDataset(dsSequenceNumber, strCompanyCRNumber, strErrMsg)
         fobjSequenceNumber = Nothing
         ' UpdateDataset hands back Nothing for a DataSet with no changes, which is no failure. A
         ' failure's text is passed on for the caller to show; a failure the data layer has shown
         ' itself comes back without text and is not shown again.
         If Not fblnSuccess AndAlso dsSequenceNumber IsNot Nothing Then
            If Len(strErrMsg) > 0 Then Throw New System.Exception(strErrMsg)
            Exit Sub
         End If
         ' The Updated event is raised and mblnDirty is cleared only once UpdateDataset
         ' reports success or finds nothing to write.
         CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
         mblnDirty = False
      Catch excp As System.Exception
         Throw excp
      End Try
   End Sub

   ''' <summary>
   ''' Discards unsaved property changes by copying msSequenceNumber back into the fields. It does
   ''' not reset mblnDirty or clear mobjRules, and it reaches no database.
   ''' </summary>
   Public Sub Rollback()
      LoadObject()
   End Sub

   ''' <summary>
   ''' Removes the row for the current key pair. The fields keep their values and no change event is
   ''' raised, so Save could write the row again.
   ''' </summary>
   Public Sub Delete()
      Try
         Dim fobjSequenceNumber As ISequenceNumber
         fobjSequenceNumber = New SequenceNumberDC
         fobjSequenceNumber.Delete(mstrCompanyCRNumber, mstrSequenceRangeType)
         fobjSequenceNumber = Nothing

      Catch excp As Exception
         Throw excp
      End Try
   End Sub

   ''' <summary>
   ''' Removes every row for the given company, whatever keys this object holds.
   ''' </summary>
   Public Sub DeleteAll(ByVal strCompanyCRNumber As String)
      Try
         Dim fobjSequenceNumber As ISequenceNumber
         fobjSequenceNumber = New SequenceNumberDC
         fobjSequenceNumber.DeleteAll(strCompanyCRNumber)
         fobjSequenceNumber = Nothing

      Catch excp As Exception
         Throw excp
      End Try
   End Sub

   ''' <summary>
   ''' Calls the data layer's DeleteAll with no company argument, so this class adds no filter of
   ''' its own.
   ''' </summary>
   Public Sub DeleteAll()
      Try
         Dim fobjSequenceNumber As ISequenceNumber
         fobjSequenceNumber = New SequenceNumberDC
         fobjSequenceNumber.DeleteAll()
         fobjSequenceNumber = Nothing

      Catch excp As Exception
         Throw excp
      End Try
   End Sub

   ''' <summary>
   ''' Writes the whole record, keys included, as an insert-style save and raises an Added change.
   ''' Nothing happens while any rule is broken or while mblnDirty is False.
   ''' </summary>
   Public Overloads Sub Save()
      If mobjRules.Count = 0 Then
         Try
            If mblnDirty Then  'saves time
               Dim fstrCompanyCRNumber As String = mstrCompanyCRNumber
               Dim fstrSequenceRangeType As String = mstrSequenceRangeType

               ' The fields are copied into the shared snapshot before the call, so after a save
               ' Rollback returns to these values rather than to the ones last loaded.
               With msSequenceNumber
                  .CompanyCRNumber = mstrCompanyCRNumber
                  .SequenceRangeType = mstrSequenceRangeType
                  .PermitStartSequence = mintPermitStartSequence
                  .PermitEndSequence = mintPermitEndSequence
                  .PermitSequence = mintPermitSequence
                  .PermitSequenceDate = mdtePermitSequenceDate
                  .WarehouseReceiveStartSequence = mintWarehouseReceiveStartSequence
                  .WarehouseReceiveEndSequence = mintWarehouseReceiveEndSequence
                  .WarehouseReceiveSequence = mintWarehouseReceiveSequence
                  .WarehouseReceiveSequenceDate = mdteWarehouseReceiveSequenceDate
                  .WarehouseReleaseStartSequence = mintWarehouseReleaseStartSequence
                  .WarehouseReleaseEndSequence = mintWarehouseReleaseEndSequence
                  .WarehouseReleaseSequence = mintWarehouseReleaseSequence
                  .WarehouseReleaseSequenceDate = mdteWarehouseReleaseSequenceDate
                  .FreightQuotationStartSequence = mintFreightQuotationStartSequence
                  .FreightQuotationEndSequence = mintFreightQuotationEndSequence
                  .FreightQuotationSequence = mintFreightQuotationSequence
                  .FreightQuotationSequenceDate = mdteFreightQuotationSequenceDate
                  .FreightBookingStartSequence = mintFreightBookingStartSequence
                  .FreightBookingEndSequence = mintFreightBookingEndSequence
                  .FreightBookingSequence = mintFreightBookingSequence
                  .FreightBookingSequenceDate = mdteFreightBookingSequenceDate
                  .TimeStamp = mdteTimeStamp

               End With
               Dim fobjSequenceNumber As ISequenceNumber = New SequenceNumberDC
               fobjSequenceNumber.Save(msSequenceNumber)
               fobjSequenceNumber = Nothing
               ' Added is raised only after the data layer's Save returns without throwing. An
               ' exception skips both the event and the clearing of mblnDirty.
               CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
               mblnDirty = False
            End If
         Catch excp As System.Exception
            Throw excp
         End Try
      End If
   End Sub

   ''' <summary>
   ''' Same copy and save as Save, but without the mobjRules check, so a row edited in a grid is
   ''' written even while a rule is broken. mblnDirty still gates the write.
   ''' </summary>
   Public Sub SaveGridValue()
      Try
         If mblnDirty Then  'saves time
            Dim fstrCompanyCRNumber As String = mstrCompanyCRNumber
            Dim fstrSequenceRangeType As String = mstrSequenceRangeType

            With msSequenceNumber
               .CompanyCRNumber = mstrCompanyCRNumber
               .SequenceRangeType = mstrSequenceRangeType
               .PermitStartSequence = mintPermitStartSequence
               .PermitEndSequence = mintPermitEndSequence
               .PermitSequence = mintPermitSequence
               .PermitSequenceDate = mdtePermitSequenceDate
               .WarehouseReceiveStartSequence = mintWarehouseReceiveStartSequence
               .WarehouseReceiveEndSequence = mintWarehouseReceiveEndSequence
               .WarehouseReceiveSequence = mintWarehouseReceiveSequence
               .WarehouseReceiveSequenceDate = mdteWarehouseReceiveSequenceDate
               .WarehouseReleaseStartSequence = mintWarehouseReleaseStartSequence
               .WarehouseReleaseEndSequence = mintWarehouseReleaseEndSequence
               .WarehouseReleaseSequence = mintWarehouseReleaseSequence
               .WarehouseReleaseSequenceDate = mdteWarehouseReleaseSequenceDate
               .FreightQuotationStartSequence = mintFreightQuotationStartSequence
               .FreightQuotationEndSequence = mintFreightQuotationEndSequence
               .FreightQuotationSequence = mintFreightQuotationSequence
               .FreightQuotationSequenceDate = mdteFreightQuotationSequenceDate
               .FreightBookingStartSequence = mintFreightBookingStartSequence
               .FreightBookingEndSequence = mintFreightBookingEndSequence
               .FreightBookingSequence = mintFreightBookingSequence
               .FreightBookingSequenceDate = mdteFreightBookingSequenceDate
               .TimeStamp = mdteTimeStamp

            End With
            Dim fobjSequenceNumber As ISequenceNumber = New SequenceNumberDC
            fobjSequenceNumber.Save(msSequenceNumber)
            fobjSequenceNumber = Nothing
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
            mblnDirty = False
         End If
      Catch excp As System.Exception
         Throw excp
      End Try
   End Sub


   ''' <summary>
   ''' Writes the non-key fields to the row chosen by the current key fields and raises Updated. The
   ''' key values are passed as separate arguments rather than copied into the snapshot.
   ''' </summary>
   Public Sub Update()
      If mobjRules.Count = 0 Then
         Try
            If mblnDirty Then
               Dim fstrCompanyCRNumber As String = mstrCompanyCRNumber
               Dim fstrSequenceRangeType As String = mstrSequenceRangeType

               ' The snapshot's key members keep their loaded values here, while every other
               ' member takes the current field value.
               With msSequenceNumber
                  .PermitStartSequence = mintPermitStartSequence
                  .PermitEndSequence = mintPermitEndSequence
                  .PermitSequence = mintPermitSequence
                  .PermitSequenceDate = mdtePermitSequenceDate
                  .WarehouseReceiveStartSequence = mintWarehouseReceiveStartSequence
                  .WarehouseReceiveEndSequence = mintWarehouseReceiveEndSequence
                  .WarehouseReceiveSequence = mintWarehouseReceiveSequence
                  .WarehouseReceiveSequenceDate = mdteWarehouseReceiveSequenceDate
                  .WarehouseReleaseStartSequence = mintWarehouseReleaseStartSequence
                  .WarehouseReleaseEndSequence = mintWarehouseReleaseEndSequence
                  .WarehouseReleaseSequence = mintWarehouseReleaseSequence
                  .WarehouseReleaseSequenceDate = mdteWarehouseReleaseSequenceDate
                  .FreightQuotationStartSequence = mintFreightQuotationStartSequence
                  .FreightQuotationEndSequence = mintFreightQuotationEndSequence
                  .FreightQuotationSequence = mintFreightQuotationSequence
                  .FreightQuotationSequenceDate = mdteFreightQuotationSequenceDate
                  .FreightBookingStartSequence = mintFreightBookingStartSequence
                  .FreightBookingEndSequence = mintFreightBookingEndSequence
                  .FreightBookingSequence = mintFreightBookingSequence
                  .FreightBookingSequenceDate = mdteFreightBookingSequenceDate
                  .TimeStamp = mdteTimeStamp
               End With
               Dim fobjSequenceNumber As ISequenceNumber = New SequenceNumberDC
               ' The current mstrCompanyCRNumber and mstrSequenceRangeType choose the row that is
               ' overwritten.
               fobjSequenceNumber.Update(msSequenceNumber, mstrCompanyCRNumber, mstrSequenceRangeType)
               fobjSequenceNumber = Nothing
               CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
               mblnDirty = False
            End If
         Catch excp As System.Exception
            Throw excp
         End Try
      End If
   End Sub


   ''' <summary>
   ''' Draws the next job number of this sequence row and stores it: today as yyyyMMdd and the
   ''' day's next sequence in four digits, a new day starting again at the start sequence.
   ''' </summary>
   Public Function NextJobNumber() As String
      Dim intSequence As Integer
      ' The counter is always read fresh from storage, so values already held in this object's
      ' permit fields are replaced before the next number is worked out.
      LoadRecord()
      ' Only the date decides whether the count continues. If the stored day is the previous one,
      ' the range restarts at PermitStartSequence even when PermitSequence was near the end.
      If PermitSequenceDate = Date.Now.Date Then
         intSequence = PermitSequence + 1
      Else
         ' Going through the property setter runs the change check and Validate, since Loading is
         ' not set after LoadRecord.
         PermitSequenceDate = Date.Now.Date
         intSequence = PermitStartSequence
      End If
      ' With PermitSequence at 9998 and PermitEndSequence at 9999, 9999 is still issued and the
      ' next call throws. An end below the start makes even the first number of a day throw.
      If intSequence > PermitEndSequence Then Throw New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
      ' The "0000" format pads to four digits, so a sequence of 42 gives eight date digits
      ' followed by "0042", 12 characters in all.
      Dim strJobNumber As String = Date.Now.ToString("yyyyMMdd") & intSequence.ToString("0000")
      ' A sequence of 10000 formats as five digits and a negative one such as -1 as "-0001",
      ' giving 13 characters, so both are rejected here even when the range check above passed.
      If Len(strJobNumber) <> 12 Then Throw New CalnoRixException("Invalid Job Number. Please check User Profile.")
      ' The counter is stored only after both checks pass, so a rejected number leaves
      ' PermitSequence and the stored row unchanged. PermitSequenceDate may already have been
      ' moved to today by then.
      PermitSequence = intSequence
      ' Update writes the new sequence and date under the current key. The job number is returned
      ' after this call, so an exception from the data layer means no number is handed out.
      Update()
      Return strJobNumber
   End Function

End Class
