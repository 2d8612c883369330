' Business object for one CASC product row of an item, keyed by job number, CR number, user ID,
' item number and sequence number, with a child collection of additional records. Its properties
' hold the working values and validate on set unless Loading is on. msItemCASCProduct is the
' structure passed to and from DC.ItemCASCProductDC through the IItemCASCProduct interface.
' LoadRecord needs the five key properties set first; it fetches the structure and unpacks it
' through LoadObject, which Rollback reuses to discard edits. Save and Update pack the fields and
' children back into that structure and send it, but only when there are no broken rules and the
' object is dirty; Delete removes the row by the current key values.
Option Strict Off
Option Explicit On

Imports TradEConnectUC
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes

''' <summary>
''' mobjRules, mblnDirty, Loading, Validate and CallChangedEvent are used throughout without being
''' declared in this class; Save and Update depend on mobjRules and mblnDirty together to decide
''' whether to write anything.
''' </summary>
Public Class ItemCASCProduct : Inherits TradEConnectUC.BusinessBase

    ''' <summary>
    ''' Shadows hides any inherited member named Errs, so a handler attached through a BusinessBase
    ''' reference binds to the inherited member, not to this event.
    ''' </summary>
    Public Shadows Event Errs(ByVal obj As BusinessErrors)

    ''' <summary>
    ''' Last structure read from or sent to the data component. LoadObject and Rollback read from
    ''' it, and Save and Update overwrite it, so after a successful write Rollback returns to the
    ''' written values rather than the originally loaded ones.
    ''' </summary>
    Private msItemCASCProduct As [Shared].Structures.structItemCASCProduct

    ''' <summary>
    ''' First of the five key properties that LoadRecord and Delete pass to the data component. The
    ''' value is stored before Validate runs, so it stays assigned even when it breaks a rule; the
    ''' other validated setters follow the same pattern.
    ''' </summary>
    <DisplayName("Job Number"), NotNull()> _
    <NotEmpty()> _
    <MaxLength(12)> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)

            mstrJobNumber = Value

            ' The literal passed to Validate matches the property name; keep the two in step if
            ' the property is renamed.
            If Not Loading Then Validate("JobNumber")

        End Set
    End Property
    Private mstrJobNumber As String = ""

    <DisplayName("CR Number"), NotNull()> _
    <NotEmpty()> _
    <MaxLength(20)> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)

            mstrCRNumber = Value

            If Not Loading Then Validate("CRNumber")

        End Set
    End Property
    Private mstrCRNumber As String = ""

    <DisplayName("User ID"), NotNull()> _
    <NotEmpty()> _
    <MaxLength(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)

            mstrUserID = Value

            If Not Loading Then Validate("UserID")

        End Set
    End Property
    Private mstrUserID As String = ""

    ''' <summary>
    ''' Key field stored as an Integer that starts at 0, so a new object loads or deletes with item
    ''' number 0 unless it is set first.
    ''' </summary>
    <DisplayName("Item Number"), NotNull()> _
    <NotEmpty()> _
    <MaxLength(2)> _
    Public Property ItemNumber() As Integer
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)

            mintItemNumber = Value

            If Not Loading Then Validate("ItemNumber")

        End Set
    End Property
    Private mintItemNumber As Integer = 0

    <DisplayName("Sequence Number"), NotNull()> _
    <NotEmpty()> _
    <MaxLength(2)> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)

            mintSequenceNumber = Value

            If Not Loading Then Validate("SequenceNumber")

        End Set
    End Property
    Private mintSequenceNumber As Integer = 0

    ''' <summary>
    ''' This field, the quantity and the unit of measure are the only scalar fields Update copies
    ''' into the structure; the key fields are passed to the data component separately.
    ''' </summary>
    <DisplayName("CASC Product Code"), MaxLength(17)> _
    Public Property CASCProductCode() As String
        Get
            Return mstrCASCProductCode
        End Get
        Set(ByVal Value As String)

            mstrCASCProductCode = Value

            If Not Loading Then Validate("CASCProductCode")

        End Set
    End Property
    Private mstrCASCProductCode As String = ""

    <DisplayName("CASC Product Quantity"), MaxLength(16)> _
    Public Property CASCProductQuantity() As Double
        Get
            Return mdblCASCProductQuantity
        End Get
        Set(ByVal Value As Double)

            mdblCASCProductQuantity = Value

            If Not Loading Then Validate("CASCProductQuantity")

        End Set
    End Property
    Private mdblCASCProductQuantity As Double = 0.0#

    <DisplayName("CASC Product UOM")> _
    <MaxLength(3)> _
    Public Property CASCProductUOM() As String
        Get
            Return mstrCASCProductUOM
        End Get
        Set(ByVal Value As String)

            mstrCASCProductUOM = Value

            If Not Loading Then Validate("CASCProductUOM")

        End Set
    End Property
    Private mstrCASCProductUOM As String = ""

    ''' <summary>
    ''' The setter swaps the collection without validation. LoadObject clears and refills whatever
    ''' collection is assigned here instead of creating a new one.
    ''' </summary>
    <DisplayName("Item CASC Product Additional")> _
    Public Property ItemCASCProductAdditionals() As ItemCASCProductAdditionals
        Get
            Return mobjItemCASCProductAdditionals
        End Get
        Set(ByVal Value As ItemCASCProductAdditionals)
            mobjItemCASCProductAdditionals = Value
        End Set
    End Property
    Private mobjItemCASCProductAdditionals As ItemCASCProductAdditionals = New ItemCASCProductAdditionals()

    ''' <summary>
    ''' Not validated on set, but still copied to the structure by Save and Update and restored by
    ''' LoadObject.
    ''' </summary>
    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolCompleteIndicator = value
        End Set
    End Property
    Private mbolCompleteIndicator As Boolean = False

    <DisplayName("Task ID"), MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)

            ' Only the stored value is trimmed before comparing. With "T1  " stored, assigning
            ' "T1" compares "T1" to "T1", so nothing is assigned or validated. Assigning "T1  "
            ' again compares "T1" to "T1  ", which differ, so the value is stored and validated.
            ' With "" stored, assigning Nothing changes nothing, because VB compares Nothing as
            ' equal to "".
            If mstrTaskID.Trim <> Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If

        End Set
    End Property
    Private mstrTaskID As String = ""

    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property
    Private mdteTimeStamp As DateTime = DateTime.MinValue

    ''' <summary>
    ''' Used only by the keyed constructor and ToString; it is never read from or written to the
    ''' structure, so loading or saving leaves it as it was.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property
    Private mstrKey As String = ""

    Public Sub New()

        ' A fresh parameterless object starts with JobNumber flagged through BrokenRule before any
        ' value is set, so Save and Update wait until mobjRules.Count reaches zero.
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("JobNumber", True)

    End Sub

    Public Sub New(ByVal strKey As String)

        ' Unlike the parameterless constructor, no rule is flagged here, so only later Validate
        ' calls decide whether Save may run.
        mobjRules = New BrokenRules
        'Normally your code would be here where it generates the Key based
        'on some combination of the unique criterea of the object.
        mstrKey = strKey

    End Sub

    Public Overrides Function ToString() As String
        ' Returns the caller-supplied key, which stays "" for objects built with the parameterless
        ' constructor.
        Return mstrKey
    End Function

    Public Sub LoadRecord()

        Try
            ' A new data component is created for each call; none is kept between operations.
            Dim fobjItemCASCProduct As [Shared].Interfaces.IItemCASCProduct = New DC.ItemCASCProductDC

            ' The lookup uses the key backing fields as they stand, so JobNumber, CRNumber,
            ' UserID, ItemNumber and SequenceNumber must be set before calling.
            msItemCASCProduct = fobjItemCASCProduct.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mintSequenceNumber)

            fobjItemCASCProduct = Nothing
            ' The structure is stored before unpacking, so a later Rollback can repeat the same
            ' unpacking.
            LoadObject()

        Catch ex As Exception
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies every field of msItemCASCProduct into the backing fields and rebuilds the children.
    ''' Because it writes fields directly, no setter runs, so nothing is validated and the TaskID
    ''' trim check is skipped.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msItemCASCProduct.JobNumber
        mstrCRNumber = msItemCASCProduct.CRNumber
        mstrUserID = msItemCASCProduct.UserID
        mintItemNumber = msItemCASCProduct.ItemNumber
        mintSequenceNumber = msItemCASCProduct.SequenceNumber
        mstrCASCProductCode = msItemCASCProduct.CASCProductCode
        mdblCASCProductQuantity = msItemCASCProduct.CASCProductQuantity
        mstrCASCProductUOM = msItemCASCProduct.CASCProductUOM

        Dim fintItemCASCProductAdditionalsIndex As Integer
        Dim fobjItemCASCProductAdditional As ItemCASCProductAdditional

        ' Clearing first means repeated loads or rollbacks replace the children rather than
        ' appending duplicates.
        mobjItemCASCProductAdditionals.Clear()

        ' When the structure carries no child array, the collection is left empty after the Clear
        ' above.
        If Not msItemCASCProduct.ItemCASCProductAdditionals Is Nothing Then

            For fintItemCASCProductAdditionalsIndex = 0 To msItemCASCProduct.ItemCASCProductAdditionals.Length - 1

                ' Each array entry becomes a new child object filled through its own properties,
                ' so the collection never shares instances with the structure's array.
                fobjItemCASCProductAdditional = New ItemCASCProductAdditional

                fobjItemCASCProductAdditional.JobNumber = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).JobNumber
                fobjItemCASCProductAdditional.CRNumber = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).CRNumber
                fobjItemCASCProductAdditional.UserID = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).UserID
                fobjItemCASCProductAdditional.ItemNumber = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).ItemNumber
                fobjItemCASCProductAdditional.SequenceNumber = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).SequenceNumber
                fobjItemCASCProductAdditional.CASCProductCode = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).CASCProductCode
                fobjItemCASCProductAdditional.AdditionalSequenceNumber = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).AdditionalSequenceNumber
                fobjItemCASCProductAdditional.CASCCodeOne = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).CASCCodeOne
                fobjItemCASCProductAdditional.CASCCodeTwo = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).CASCCodeTwo
                fobjItemCASCProductAdditional.CASCCodeThree = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).CASCCodeThree
                fobjItemCASCProductAdditional.EndUseDescription1 = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).EndUseDescription1
                fobjItemCASCProductAdditional.EndUseDescription2 = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).EndUseDescription2
                fobjItemCASCProductAdditional.EndUseDescription3 = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).EndUseDescription3
                fobjItemCASCProductAdditional.CompleteIndicator = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).CompleteIndicator
                fobjItemCASCProductAdditional.TaskID = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).TaskID
                fobjItemCASCProductAdditional.TimeStamp = msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex).TimeStamp

                mobjItemCASCProductAdditionals.Add(fobjItemCASCProductAdditional)

                fobjItemCASCProductAdditional = Nothing

            Next

        End If

        fobjItemCASCProductAdditional = Nothing

        ' The complete indicator, task ID and timestamp are restored after the children, matching
        ' the order Save and Update use to write them.
        mbolCompleteIndicator = msItemCASCProduct.CompleteIndicator
        mstrTaskID = msItemCASCProduct.TaskID
        mdteTimeStamp = msItemCASCProduct.TimeStamp

    End Sub

    ''' <summary>
    ''' Discards edits by unpacking msItemCASCProduct again, which holds the last loaded, saved or
    ''' updated state. It does not reset mblnDirty.
    ''' </summary>
    Public Sub Rollback()

        LoadObject()

    End Sub

    ''' <summary>
    ''' Deletes by the current key backing fields, not by the keys in msItemCASCProduct, so a key
    ''' edited after loading targets the edited row.
    ''' </summary>
    Public Sub Delete()

        Try
            Dim fobjItemCASCProduct As [Shared].Interfaces.IItemCASCProduct = New DC.ItemCASCProductDC

            fobjItemCASCProduct.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mintSequenceNumber)

            fobjItemCASCProduct = Nothing

        Catch ex As Exception
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the whole record, keys included, and raises an Added change. When rules are broken or
    ''' nothing is dirty, it returns without writing or raising anything.
    ''' </summary>
    Public Sub Save()

        Dim fintItemCASCProductAdditionalsIndex As Integer
        Dim fobjItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional
        Dim fclsItemCASCProductAdditionals As ItemCASCProductAdditional
        Dim fobjItemCASCProduct As [Shared].Interfaces.IItemCASCProduct

        Try

            If mobjRules.Count = 0 AndAlso mblnDirty Then

                ' Held so the structure can be put back if the data component's Save throws,
                ' leaving msItemCASCProduct as it was before this call.
                Dim sPrevious As [Shared].Structures.structItemCASCProduct = msItemCASCProduct
                msItemCASCProduct.JobNumber = mstrJobNumber
                msItemCASCProduct.CRNumber = mstrCRNumber
                msItemCASCProduct.UserID = mstrUserID
                msItemCASCProduct.ItemNumber = mintItemNumber
                msItemCASCProduct.SequenceNumber = mintSequenceNumber
                msItemCASCProduct.CASCProductCode = mstrCASCProductCode
                msItemCASCProduct.CASCProductQuantity = mdblCASCProductQuantity
                msItemCASCProduct.CASCProductUOM = mstrCASCProductUOM

                ' The array is sized to the collection count: three children give indices 0 to 2,
                ' and an empty collection gives ReDim (-1), an empty array, so the loop below does
                ' not run.
                ReDim msItemCASCProduct.ItemCASCProductAdditionals(mobjItemCASCProductAdditionals.Count - 1)

                fintItemCASCProductAdditionalsIndex = 0

                ' The running index pairs each child, in the collection's enumeration order, with
                ' its slot in the resized array.
                For Each fclsItemCASCProductAdditionals In mobjItemCASCProductAdditionals

                    fobjItemCASCProductAdditional = New [Shared].Structures.structItemCASCProductAdditional
                    fobjItemCASCProductAdditional.JobNumber = fclsItemCASCProductAdditionals.JobNumber
                    fobjItemCASCProductAdditional.CRNumber = fclsItemCASCProductAdditionals.CRNumber
                    fobjItemCASCProductAdditional.UserID = fclsItemCASCProductAdditionals.UserID
                    fobjItemCASCProductAdditional.ItemNumber = fclsItemCASCProductAdditionals.ItemNumber
                    fobjItemCASCProductAdditional.SequenceNumber = fclsItemCASCProductAdditionals.SequenceNumber
                    fobjItemCASCProductAdditional.CASCProductCode = fclsItemCASCProductAdditionals.CASCProductCode
                    fobjItemCASCProductAdditional.AdditionalSequenceNumber = fclsItemCASCProductAdditionals.AdditionalSequenceNumber
                    fobjItemCASCProductAdditional.CASCCodeOne = fclsItemCASCProductAdditionals.CASCCodeOne
                    fobjItemCASCProductAdditional.CASCCodeTwo = fclsItemCASCProductAdditionals.CASCCodeTwo
                    fobjItemCASCProductAdditional.CASCCodeThree = fclsItemCASCProductAdditionals.CASCCodeThree
                    fobjItemCASCProductAdditional.EndUseDescription1 = fclsItemCASCProductAdditionals.EndUseDescription1
                    fobjItemCASCProductAdditional.EndUseDescription2 = fclsItemCASCProductAdditionals.EndUseDescription2
                    fobjItemCASCProductAdditional.EndUseDescription3 = fclsItemCASCProductAdditionals.EndUseDescription3
                    fobjItemCASCProductAdditional.CompleteIndicator = fclsItemCASCProductAdditionals.CompleteIndicator
                    fobjItemCASCProductAdditional.TaskID = fclsItemCASCProductAdditionals.TaskID
                    fobjItemCASCProductAdditional.TimeStamp = fclsItemCASCProductAdditionals.TimeStamp

                    msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex) = fobjItemCASCProductAdditional
                    fobjItemCASCProductAdditional = Nothing

                    fintItemCASCProductAdditionalsIndex += 1

                Next

                fobjItemCASCProductAdditional = Nothing

                msItemCASCProduct.CompleteIndicator = mbolCompleteIndicator
                msItemCASCProduct.TaskID = mstrTaskID
                msItemCASCProduct.TimeStamp = mdteTimeStamp

                fobjItemCASCProduct = New DC.ItemCASCProductDC
                Try
                    ' If the write fails, the earlier structure is restored and the exception
                    ' rethrown, so mblnDirty stays True and no change event is raised.
                    fobjItemCASCProduct.Save(msItemCASCProduct)
                Catch
                    msItemCASCProduct = sPrevious
                    Throw
                End Try
                fobjItemCASCProduct = Nothing

                ' The event is raised only after a successful write, and before the dirty flag is
                ' cleared.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                ' Cleared last, so a failure at any earlier step leaves the object marked dirty
                ' for another attempt.
                mblnDirty = False

            End If

        Catch ex As Exception

            Throw (ex)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the non-key fields and children for an existing row and raises an Update change. It
    ''' has the same broken-rule and dirty guard as Save.
    ''' </summary>
    Public Sub Update()

        Dim fintItemCASCProductAdditionalsIndex As Integer
        Dim fobjItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional
        Dim fclsItemCASCProductAdditionals As ItemCASCProductAdditional
        Dim fobjItemCASCProduct As [Shared].Interfaces.IItemCASCProduct

        Try

            If mobjRules.Count = 0 AndAlso mblnDirty Then

                ' The key fields inside the structure are not refreshed here and keep the values
                ' from the last LoadRecord, Save or Update.
                msItemCASCProduct.CASCProductCode = mstrCASCProductCode
                msItemCASCProduct.CASCProductQuantity = mdblCASCProductQuantity
                msItemCASCProduct.CASCProductUOM = mstrCASCProductUOM

                ' The sizing and copy loop match Save: Count - 1 as the upper bound, with an empty
                ' collection giving an empty array.
                ReDim msItemCASCProduct.ItemCASCProductAdditionals(mobjItemCASCProductAdditionals.Count - 1)
                fintItemCASCProductAdditionalsIndex = 0
                For Each fclsItemCASCProductAdditionals In mobjItemCASCProductAdditionals

                    fobjItemCASCProductAdditional = New [Shared].Structures.structItemCASCProductAdditional
                    fobjItemCASCProductAdditional.JobNumber = fclsItemCASCProductAdditionals.JobNumber
                    fobjItemCASCProductAdditional.CRNumber = fclsItemCASCProductAdditionals.CRNumber
                    fobjItemCASCProductAdditional.UserID = fclsItemCASCProductAdditionals.UserID
                    fobjItemCASCProductAdditional.ItemNumber = fclsItemCASCProductAdditionals.ItemNumber
                    fobjItemCASCProductAdditional.SequenceNumber = fclsItemCASCProductAdditionals.SequenceNumber
                    fobjItemCASCProductAdditional.CASCProductCode = fclsItemCASCProductAdditionals.CASCProductCode
                    fobjItemCASCProductAdditional.AdditionalSequenceNumber = fclsItemCASCProductAdditionals.AdditionalSequenceNumber
                    fobjItemCASCProductAdditional.CASCCodeOne = fclsItemCASCProductAdditionals.CASCCodeOne
                    fobjItemCASCProductAdditional.CASCCodeTwo = fclsItemCASCProductAdditionals.CASCCodeTwo
                    fobjItemCASCProductAdditional.CASCCodeThree = fclsItemCASCProductAdditionals.CASCCodeThree
                    fobjItemCASCProductAdditional.EndUseDescription1 = fclsItemCASCProductAdditionals.EndUseDescription1
                    fobjItemCASCProductAdditional.EndUseDescription2 = fclsItemCASCProductAdditionals.EndUseDescription2
                    fobjItemCASCProductAdditional.EndUseDescription3 = fclsItemCASCProductAdditionals.EndUseDescription3
                    fobjItemCASCProductAdditional.CompleteIndicator = fclsItemCASCProductAdditionals.CompleteIndicator
                    fobjItemCASCProductAdditional.TaskID = fclsItemCASCProductAdditionals.TaskID
                    fobjItemCASCProductAdditional.TimeStamp = fclsItemCASCProductAdditionals.TimeStamp

                    msItemCASCProduct.ItemCASCProductAdditionals(fintItemCASCProductAdditionalsIndex) = fobjItemCASCProductAdditional
                    fobjItemCASCProductAdditional = Nothing

                    fintItemCASCProductAdditionalsIndex += 1

                Next

                fobjItemCASCProductAdditional = Nothing

                msItemCASCProduct.CompleteIndicator = mbolCompleteIndicator
                msItemCASCProduct.TaskID = mstrTaskID
                msItemCASCProduct.TimeStamp = mdteTimeStamp

                fobjItemCASCProduct = New DC.ItemCASCProductDC
                ' The current key fields travel as separate arguments next to the structure, whose
                ' own key fields may hold the earlier values. No earlier structure is kept, so if
                ' this call throws, msItemCASCProduct already holds the new values and Rollback
                ' will reload those.
                fobjItemCASCProduct.Update(msItemCASCProduct, mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mintSequenceNumber)
                fobjItemCASCProduct = Nothing

                ' Raised only after the data component returns without error. The dirty flag is
                ' cleared after it.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))

                mblnDirty = False

            End If

        Catch ex As Exception

            Throw (ex)

        End Try

    End Sub

End Class
