' Keeps one certificate item in memory, checks its fields as they change, and moves it to and from
' a data-layer class through one flat structure. LoadRecord fetches that structure by four key
' fields, and LoadObject copies it into private fields and a rebuilt description collection. Save
' and Update copy the fields and descriptions back into the same structure before handing it to
' the data layer. That structure, msItemCertificate, is the shared state that Rollback also
' restores from. Save and Update act only when no rule is broken and the object is dirty, and they
' clear the dirty flag only after the data layer returns.
Imports TradEConnectUC
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.DC
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes

''' <summary>
''' Business object for a single item row. The row is addressed by JobNumber, CRNumber, UserID and
''' ItemNumber together, and each data-layer call in this class passes those four values.
''' </summary>
Public Class ItemCertificate
    Inherits BusinessBase

#Region " Events "
    ''' <summary>
    ''' Declared Shadows, so it hides any base member named Errs. Handlers must be attached through
    ''' a reference typed as ItemCertificate to reach this declaration.
    ''' </summary>
    Public Shadows Event Errs(obj As Business.Rules.Base.Errors.BusinessErrors)
#End Region

#Region " Structures "
    ''' <summary>
    ''' Last structure read from or written to the data layer. LoadObject copies from it, Save and
    ''' Update overwrite it, and Rollback depends on what it holds at that moment.
    ''' </summary>
    Private msItemCertificate As Structures.structItemCertificate
#End Region

#Region " Properties "

    ''' <summary>
    ''' The rule attributes on each property are paired with a Validate call that passes the same
    ''' property name as a string. Renaming a property without changing that string would validate
    ''' under the old name.
    ''' </summary>
    <MaxLength(12), NotNull(), DisplayName("Job Number"), NotEmpty()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value

            ' The Loading flag from the base class lets code fill properties in bulk without
            ' running validation once per field.
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property
    <NotNull(), DisplayName("CR Number"), MaxLength(20), NotEmpty()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            mstrCRNumber = value

            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property
    <NotEmpty(), MaxLength(18), NotNull(), DisplayName("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value

            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Part of the record key. No constructor sets it, so set it before calling LoadRecord or
    ''' Delete, or the data layer receives 0.
    ''' </summary>
    <DisplayName("Item Number"), MaxLength(2), NotNull(), NotEmpty()>
    Public Property ItemNumber() As Int32
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Int32)
            mintItemNumber = Value
            If Not Loading Then
                Validate("ItemNumber")
            End If
        End Set
    End Property
    <MaxLength(16), DisplayName("Item Certificate Quantity")>
    Public Property ItemCertificateQuantity() As Double
        Get
            Return mdblItemCertificateQuantity
        End Get
        Set(ByVal Value As Double)
            ' Assigning the value already held skips both the store and Validate. Setting 5 when 5
            ' is stored runs no validation.
            If mdblItemCertificateQuantity <> Value Then
                mdblItemCertificateQuantity = Value
                If Not Loading Then
                    Validate("ItemCertificateQuantity")
                End If
            End If
        End Set
    End Property
    <MaxLength(3), DisplayName("Item Certificate UOM")>
    Public Property ItemCertificateUOM() As String
        Get
            Return mstrItemCertificateUOM
        End Get
        Set(ByVal Value As String)
            ' Only the stored side is trimmed. If "KG " is stored and "KG" is assigned, they
            ' compare equal and the trailing space stays. If "KG" is stored and "KG " is assigned,
            ' they differ and "KG " is stored.
            If mstrItemCertificateUOM.Trim <> Value Then
                mstrItemCertificateUOM = Value
                If Not Loading Then
                    Validate("ItemCertificateUOM")
                End If
            End If
        End Set
    End Property
    <DisplayName("Item Value"), MaxLength(16)>
    Public Property ItemValue() As Double
        Get
            Return mdblItemValue
        End Get
        Set(ByVal Value As Double)
            If mdblItemValue <> Value Then
                mdblItemValue = Value
                If Not Loading Then
                    Validate("ItemValue")
                End If
            End If
        End Set
    End Property
    <DisplayName("CIF FOB Amount"), MaxLength(16)>
    Public Property CIFFOBAmount() As Double
        Get
            Return mdblCIFFOBAmount
        End Get
        Set(ByVal Value As Double)
            If mdblCIFFOBAmount <> Value Then
                mdblCIFFOBAmount = Value
                If Not Loading Then
                    Validate("CIFFOBAmount")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' This setter, and those of ItemInvoiceDate, CompleteIndicator and TimeStamp, store the value
    ''' without calling Validate.
    ''' </summary>
    <DisplayName("Manufacturing Cost Date")>
    Public Property ManufacturingCostDate() As Date
        Get
            Return mdteManufacturingCostDate
        End Get
        Set(ByVal Value As Date)
            mdteManufacturingCostDate = Value
        End Set
    End Property
    <MaxLength(5), DisplayName("Textile Category Code")>
    Public Property TextileCategoryCode() As String
        Get
            Return mstrTextileCategoryCode
        End Get
        Set(ByVal Value As String)
            If mstrTextileCategoryCode.Trim <> Value Then
                mstrTextileCategoryCode = Value
                If Not Loading Then
                    Validate("TextileCategoryCode")
                End If
            End If
        End Set
    End Property
    <MaxLength(16), DisplayName("Textile Quota Quantity")>
    Public Property TextileQuotaQuantity() As Double
        Get
            Return mdblTextileQuotaQuantity
        End Get
        Set(ByVal Value As Double)
            ' Unlike ItemCertificateQuantity, this setter has no equality check, so it validates
            ' even when the value is unchanged.
            mdblTextileQuotaQuantity = Value
            If Not Loading Then
                Validate("TextileQuotaQuantity")
            End If
        End Set
    End Property
    <MaxLength(3), DisplayName("Textile Quota UOM")>
    Public Property TextileQuotaUOM() As String
        Get
            Return mstrTextileQuotaUOM
        End Get
        Set(ByVal Value As String)
            mstrTextileQuotaUOM = Value
            If Not Loading Then
                Validate("TextileQuotaUOM")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Item Invoice Number")>
    Public Property ItemInvoiceNumber() As String
        Get
            Return mstrItemInvoiceNumber
        End Get
        Set(ByVal Value As String)
            mstrItemInvoiceNumber = Value
            If Not Loading Then
                Validate("ItemInvoiceNumber")
            End If
        End Set
    End Property
    <DisplayName("Item Invoice Date")>
    Public Property ItemInvoiceDate() As Date
        Get
            Return mdteItemInvoiceDate
        End Get
        Set(ByVal Value As Date)
            mdteItemInvoiceDate = Value
        End Set
    End Property
    <DisplayName("Origin Criterion 1"), MaxLength(35)>
    Public Property OriginCriterion1() As String
        Get
            Return mstrOriginCriterion1
        End Get
        Set(ByVal Value As String)
            mstrOriginCriterion1 = Value
            If Not Loading Then
                Validate("OriginCriterion1")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Origin Criterion 2")>
    Public Property OriginCriterion2() As String
        Get
            Return mstrOriginCriterion2
        End Get
        Set(ByVal Value As String)
            mstrOriginCriterion2 = Value
            If Not Loading Then
                Validate("OriginCriterion2")
            End If
        End Set
    End Property
    <DisplayName("Origin Criterion 3"), MaxLength(35)>
    Public Property OriginCriterion3() As String
        Get
            Return mstrOriginCriterion3
        End Get
        Set(ByVal Value As String)
            mstrOriginCriterion3 = Value
            If Not Loading Then
                Validate("OriginCriterion3")
            End If
        End Set
    End Property
    <MaxLength(10), DisplayName("Certificate HS Code")>
    Public Property CertificateHSCode() As String
        Get
            Return mstrCertificateHSCode
        End Get
        Set(ByVal Value As String)
            mstrCertificateHSCode = Value
            If Not Loading Then
                Validate("CertificateHSCode")
            End If
        End Set
    End Property
    <MaxLength(3), DisplayName("Content Percent")>
    Public Property ContentPercent() As Int32
        Get
            Return mintContentPercent
        End Get
        Set(ByVal Value As Int32)
            mintContentPercent = Value
            If Not Loading Then
                Validate("ContentPercent")
            End If
        End Set
    End Property
    <DisplayName("Complete Indicator")>
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property
    <DisplayName("Task ID"), MaxLength(10)>
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Uses the same one-sided Trim comparison as ItemCertificateUOM: a stored value with
            ' trailing spaces matches an untrimmed new value that has the same text.
            If mstrTaskID.Trim <> Value Then
                mstrTaskID = Value
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property
    <DisplayName("Time Stamp")>
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As Date)
            mdteTimeStamp = value
        End Set
    End Property
    ''' <summary>
    ''' Used only by the string constructor and ToString. It is not validated, and it is not copied
    ''' to or from the structure.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal value As String)
            mstrKey = value
        End Set
    End Property
    ''' <summary>
    ''' Replacing the whole collection marks the object dirty. Adding to or removing from the
    ''' existing collection does not pass through this setter.
    ''' </summary>
    <DisplayName("Item Descriptions")> _
    Public Property ItemDescriptions() As ItemCertificateDescriptions
        Get
            Return mobjItemDescriptions
        End Get
        Set(ByVal Value As ItemCertificateDescriptions)
            ' Assigning Nothing here would make the Clear call in LoadObject, and the Count read
            ' in Save and Update, fail at run time.
            mobjItemDescriptions = Value
            If Not Loading Then
                ' Sets the dirty flag directly instead of calling Validate, so Save and Update
                ' will act as long as no other rule is broken.
                mblnDirty = True
            End If
        End Set
    End Property
#End Region

#Region " Members "
    ''' <summary>
    ''' Strings start empty rather than Nothing. The Trim calls in the UOM, category and TaskID
    ''' setters depend on that.
    ''' </summary>
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintItemNumber As Int32 = 0
    Private mdblItemCertificateQuantity As Double = 0
    Private mstrItemCertificateUOM As String = ""
    Private mdblItemValue As Double = 0
    Private mdblCIFFOBAmount As Double = 0
    Private mdteManufacturingCostDate As Date = CalnoRixConstant.MinDate
    Private mstrTextileCategoryCode As String = ""
    Private mdblTextileQuotaQuantity As Double = 0
    Private mstrTextileQuotaUOM As String = ""
    Private mstrItemInvoiceNumber As String = ""
    Private mdteItemInvoiceDate As Date = CalnoRixConstant.MinDate
    Private mstrOriginCriterion1 As String = ""
    Private mstrOriginCriterion2 As String = ""
    Private mstrOriginCriterion3 As String = ""
    Private mstrCertificateHSCode As String = ""
    Private mintContentPercent As Int32 = 0
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a Date gives the language default value. The other dates here start at
    ''' CalnoRixConstant.MinDate instead.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' Created with the object, so LoadObject can always call Clear on it before a record has been
    ''' loaded.
    ''' </summary>
    Private mobjItemDescriptions As New ItemCertificateDescriptions

    Private mstrKey As String = ""
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Default constructor for a new record that has no job number yet.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        ' Passes JobNumber to BrokenRule with True. Save and Update act only while mobjRules.Count
        ' is 0, and the other constructors start with an empty rule set.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
    ''' <summary>
    ''' Sets only the display key. All record fields stay at their defaults until LoadRecord or the
    ''' property setters fill them.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        mobjRules = New BrokenRules
        mstrKey = strKey
    End Sub
    ''' <summary>
    ''' Writes three key fields straight into the private fields, bypassing the setters, so no
    ''' validation runs. ItemNumber still has to be set before loading.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
      mobjRules = New BrokenRules
      mstrJobNumber = strJobNumber
      mstrCRNumber = strCRNumber
      mstrUserID = strUserID
   End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Returns the key given to the string constructor, or an empty string when another constructor
    ''' was used.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function
    ''' <summary>
    ''' Reads one record by the current four key values, stores it as the snapshot, then copies it
    ''' into the fields through LoadObject.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim loDC As Interfaces.IItemCertificate = New DC.ItemCertificateDC
            ' The snapshot is replaced before LoadObject runs. If Load throws, msItemCertificate
            ' and the fields keep their previous values.
            msItemCertificate = loDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber)
            loDC = Nothing
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Copies every scalar field from the snapshot into the private fields. Setters are bypassed,
    ''' so no Validate call or change check runs and the dirty flag is not touched.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msItemCertificate.JobNumber
        mstrCRNumber = msItemCertificate.CRNumber
        mstrUserID = msItemCertificate.UserID
        mintItemNumber = msItemCertificate.ItemNumber
        mdblItemCertificateQuantity = msItemCertificate.ItemCertificateQuantity
        mdblItemValue = msItemCertificate.ItemValue
        mstrItemCertificateUOM = msItemCertificate.ItemCertificateUOM
        mdblCIFFOBAmount = msItemCertificate.CIFFOBAmount
        mdteManufacturingCostDate = msItemCertificate.ManufacturingCostDate
        mstrTextileCategoryCode = msItemCertificate.TextileCategoryCode
        mdblTextileQuotaQuantity = msItemCertificate.TextileQuotaQuantity
        mstrTextileQuotaUOM = msItemCertificate.TextileQuotaUOM
        mstrItemInvoiceNumber = msItemCertificate.ItemInvoiceNumber
        mdteItemInvoiceDate = msItemCertificate.ItemInvoiceDate
        mstrOriginCriterion1 = msItemCertificate.OriginCriterion1
        mstrOriginCriterion2 = msItemCertificate.OriginCriterion2
        mstrOriginCriterion3 = msItemCertificate.OriginCriterion3
        mstrCertificateHSCode = msItemCertificate.CertificateHSCode
        mintContentPercent = msItemCertificate.ContentPercent
        mbolCompleteIndicator = msItemCertificate.CompleteIndicator
        mstrTaskID = msItemCertificate.TaskID
        mdteTimeStamp = msItemCertificate.TimeStamp

        ' The collection is cleared first, so a reload replaces the descriptions instead of
        ' appending to them. With three items before and two in the snapshot, two remain.
        mobjItemDescriptions.Clear()
        ' A snapshot with no descriptions array leaves the collection empty.
        If Not msItemCertificate.ItemDescriptions Is Nothing Then
            Dim intIndex As Integer = 0
            ' Array order is kept: element 0 becomes the first item added to the collection.
            For intIndex = 0 To msItemCertificate.ItemDescriptions.Length - 1
                Dim objItemDescription As New ItemCertificateDescription
                ' Unlike the scalar fields above, each description is filled through its public
                ' properties.
                objItemDescription.JobNumber = msItemCertificate.ItemDescriptions(intIndex).JobNumber
                objItemDescription.CRNumber = msItemCertificate.ItemDescriptions(intIndex).CRNumber
                objItemDescription.UserID = msItemCertificate.ItemDescriptions(intIndex).UserID
                objItemDescription.ItemNumber = msItemCertificate.ItemDescriptions(intIndex).ItemNumber
                objItemDescription.DescriptionType = msItemCertificate.ItemDescriptions(intIndex).DescriptionType
                objItemDescription.SequenceNumber = msItemCertificate.ItemDescriptions(intIndex).SequenceNumber
                objItemDescription.Description1 = msItemCertificate.ItemDescriptions(intIndex).Description1
                objItemDescription.Description2 = msItemCertificate.ItemDescriptions(intIndex).Description2
                objItemDescription.Description3 = msItemCertificate.ItemDescriptions(intIndex).Description3
                objItemDescription.Description4 = msItemCertificate.ItemDescriptions(intIndex).Description4
                objItemDescription.Description5 = msItemCertificate.ItemDescriptions(intIndex).Description5
                objItemDescription.CompleteIndicator = msItemCertificate.ItemDescriptions(intIndex).CompleteIndicator
                objItemDescription.TaskID = msItemCertificate.ItemDescriptions(intIndex).TaskID
                objItemDescription.TimeStamp = msItemCertificate.ItemDescriptions(intIndex).TimeStamp
                mobjItemDescriptions.Add(objItemDescription)
                objItemDescription = Nothing
            Next
        End If
    End Sub

   ''' <summary>
   ''' Rollback reloads fields from the last structure snapshot, not from the database. Save and
   ''' Update overwrite that snapshot before calling the data layer, so after a Save, Rollback
   ''' restores the saved values. A failed Save puts the previous snapshot back. It
   ''' does not reset mblnDirty or the broken rules.
   ''' </summary>
   Public Sub Rollback()
      LoadObject()
   End Sub
   ''' <summary>
   ''' Deletes by the current key field values, not by the snapshot's keys. Fields and the snapshot
   ''' are left unchanged after the call.
   ''' </summary>
   Public Sub Delete()
      Try
         Dim loDC As Interfaces.IItemCertificate = New DC.ItemCertificateDC
         loDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber)
         loDC = Nothing
      Catch ex As Exception
         Throw ex
      End Try
   End Sub
   ''' <summary>
   ''' Writes every field, including the four keys, into the snapshot and passes it to the data
   ''' layer's Save. It raises an Added change event on success.
   ''' </summary>
   Public Sub Save()
      Try
         ' With any broken rule, or when the object is not dirty, the method returns without
         ' saving and without raising an error.
         If mobjRules.Count = 0 Then
            If mblnDirty Then
                ' Keeps the prior snapshot so it can be put back if the data-layer call throws.
                Dim sPrevious As Structures.structItemCertificate = msItemCertificate
                msItemCertificate.JobNumber = mstrJobNumber
                msItemCertificate.CRNumber = mstrCRNumber
                msItemCertificate.UserID = mstrUserID
                msItemCertificate.ItemNumber = mintItemNumber
                msItemCertificate.ItemCertificateQuantity = mdblItemCertificateQuantity
                msItemCertificate.ItemCertificateUOM = mstrItemCertificateUOM
                msItemCertificate.ItemValue = mdblItemValue
                msItemCertificate.CIFFOBAmount = mdblCIFFOBAmount
                msItemCertificate.ManufacturingCostDate = mdteManufacturingCostDate
                msItemCertificate.TextileCategoryCode = mstrTextileCategoryCode
                msItemCertificate.TextileQuotaQuantity = mdblTextileQuotaQuantity
                msItemCertificate.TextileQuotaUOM = mstrTextileQuotaUOM
                msItemCertificate.ItemInvoiceNumber = mstrItemInvoiceNumber
                msItemCertificate.ItemInvoiceDate = mdteItemInvoiceDate
                msItemCertificate.OriginCriterion1 = mstrOriginCriterion1
                msItemCertificate.OriginCriterion2 = mstrOriginCriterion2
                msItemCertificate.OriginCriterion3 = mstrOriginCriterion3
                msItemCertificate.CertificateHSCode = mstrCertificateHSCode
                msItemCertificate.ContentPercent = mintContentPercent
                msItemCertificate.CompleteIndicator = mbolCompleteIndicator
                msItemCertificate.TaskID = mstrTaskID
                msItemCertificate.TimeStamp = mdteTimeStamp

            ' ReDim without Preserve allocates a new array instead of resizing the old one. For 3
            ' descriptions, Count - 1 is 2 and the indices are 0 to 2. For an empty collection,
            ' the bound is -1, which gives a zero-length array.
            ReDim msItemCertificate.ItemDescriptions(mobjItemDescriptions.Count - 1)
            Dim intArrayIndex As Integer = 0
            ' intArrayIndex follows the collection's enumeration order, so the array matches the
            ' order LoadObject will rebuild on the next load.
            For Each objItemDescription As ItemCertificateDescription In mobjItemDescriptions
               Dim sItemDescription As New Structures.structItemDescription
               sItemDescription.JobNumber = objItemDescription.JobNumber
               sItemDescription.CRNumber = objItemDescription.CRNumber
               sItemDescription.UserID = objItemDescription.UserID
               sItemDescription.ItemNumber = objItemDescription.ItemNumber
               sItemDescription.DescriptionType = objItemDescription.DescriptionType
               sItemDescription.SequenceNumber = objItemDescription.SequenceNumber
               sItemDescription.Description1 = objItemDescription.Description1
               sItemDescription.Description2 = objItemDescription.Description2
               sItemDescription.Description3 = objItemDescription.Description3
               sItemDescription.Description4 = objItemDescription.Description4
               sItemDescription.Description5 = objItemDescription.Description5
               sItemDescription.CompleteIndicator = objItemDescription.CompleteIndicator
               sItemDescription.TaskID = objItemDescription.TaskID
               sItemDescription.TimeStamp = objItemDescription.TimeStamp

               msItemCertificate.ItemDescriptions(intArrayIndex) = sItemDescription
               sItemDescription = Nothing
               intArrayIndex = intArrayIndex + 1
            Next

               Dim loDC As Interfaces.IItemCertificate = New DC.ItemCertificateDC
               Try
                  ' On failure the snapshot goes back to sPrevious before rethrowing. The event is
                  ' not raised and the dirty flag stays set, so the caller can retry.
                  loDC.Save(msItemCertificate)
               Catch
                  msItemCertificate = sPrevious
                  Throw
               End Try
               loDC = Nothing
               ' Raised only after the data layer returns, reporting the change as Added.
               CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
               ' Cleared last, so any exception above leaves the object still marked dirty.
               mblnDirty = False
            End If
         End If
      Catch ex As Exception
         Throw ex
      End Try
   End Sub
   ''' <summary>
   ''' Like Save, it runs only when no rule is broken and the object is dirty. It writes the non-key
   ''' fields into the snapshot and passes the current key values as separate arguments to the data
   ''' layer's Update.
   ''' </summary>
   Public Sub Update()
      Try
         If mobjRules.Count = 0 Then
            If mblnDirty Then
         
            Dim strPrevUser As String = mstrUserID
            Dim strPrevCR As String = mstrCRNumber
            Dim strPrevUserID As String = mstrUserID
            Dim intPrevItemNumber As Integer = mintItemNumber

            ' The four key fields are not copied into the snapshot here, so the snapshot's keys
            ' stay as they were at the last load or save.
            msItemCertificate.ItemCertificateQuantity = mdblItemCertificateQuantity
            msItemCertificate.ItemCertificateUOM = mstrItemCertificateUOM
                msItemCertificate.ItemValue = mdblItemValue
                msItemCertificate.CIFFOBAmount = mdblCIFFOBAmount
            msItemCertificate.ManufacturingCostDate = mdteManufacturingCostDate
            msItemCertificate.TextileCategoryCode = mstrTextileCategoryCode
            msItemCertificate.TextileQuotaQuantity = mdblTextileQuotaQuantity
            msItemCertificate.TextileQuotaUOM = mstrTextileQuotaUOM
            msItemCertificate.ItemInvoiceNumber = mstrItemInvoiceNumber
            msItemCertificate.ItemInvoiceDate = mdteItemInvoiceDate
            msItemCertificate.OriginCriterion1 = mstrOriginCriterion1
            msItemCertificate.OriginCriterion2 = mstrOriginCriterion2
            msItemCertificate.OriginCriterion3 = mstrOriginCriterion3
            msItemCertificate.CertificateHSCode = mstrCertificateHSCode
            msItemCertificate.ContentPercent = mintContentPercent
            msItemCertificate.CompleteIndicator = mbolCompleteIndicator
            msItemCertificate.TaskID = mstrTaskID
            msItemCertificate.TimeStamp = mdteTimeStamp

            ' Rebuilds the descriptions array the same way as Save: a new array sized Count - 1,
            ' which is zero-length when the collection is empty.
            ReDim msItemCertificate.ItemDescriptions(mobjItemDescriptions.Count - 1)
            Dim intArrayIndex As Integer = 0
            For Each objItemDescription As ItemCertificateDescription In mobjItemDescriptions
               Dim sItemDescription As New Structures.structItemDescription
               sItemDescription.JobNumber = objItemDescription.JobNumber
               sItemDescription.CRNumber = objItemDescription.CRNumber
               sItemDescription.UserID = objItemDescription.UserID
               sItemDescription.ItemNumber = objItemDescription.ItemNumber
               sItemDescription.DescriptionType = objItemDescription.DescriptionType
               sItemDescription.SequenceNumber = objItemDescription.SequenceNumber
               sItemDescription.Description1 = objItemDescription.Description1
               sItemDescription.Description2 = objItemDescription.Description2
               sItemDescription.Description3 = objItemDescription.Description3
               sItemDescription.Description4 = objItemDescription.Description4
               sItemDescription.Description5 = objItemDescription.Description5
               sItemDescription.CompleteIndicator = objItemDescription.CompleteIndicator
               sItemDescription.TaskID = objItemDescription.TaskID
               sItemDescription.TimeStamp = objItemDescription.TimeStamp

               msItemCertificate.ItemDescriptions(intArrayIndex) = sItemDescription
               sItemDescription = Nothing
               intArrayIndex = intArrayIndex + 1
            Next

            Dim loDC As Interfaces.IItemCertificate = New DC.ItemCertificateDC
            ' No prior snapshot is kept in this method. If this call throws, msItemCertificate
            ' already holds the new values, and a following Rollback reloads those values rather
            ' than the earlier ones.
            loDC.Update(msItemCertificate, mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber)
            loDC = Nothing
            ' Reports the change as Update, which lets listeners tell it apart from the Added
            ' event that Save raises.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
            mblnDirty = False

            End If
         End If
      Catch ex As Exception
            Throw ex
      End Try
      
   End Sub
#End Region

End Class
