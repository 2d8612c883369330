' Holds one additional CASC code record for an item's CASC product and moves it to and from a data
' component through a structure. The record is keyed by job number, CR number, user ID, item
' number, sequence number, product code and additional sequence number. LoadRecord asks the data
' component for the record matching the key fields already set, keeps the returned structure as a
' snapshot, and LoadObject copies that snapshot into the private fields. Save and Update copy the
' fields back into the snapshot before calling the data component, and Rollback restores the
' fields from it. Property setters call the inherited Validate only while Loading is False, and
' Save and Update act only when the inherited rule list is empty and the inherited dirty flag is
' set.
Option Strict On
Option Explicit On
Option Compare Binary

Imports Business.Rules.Base.Attributes
Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures


''' <summary>
''' Loading, Validate, mobjRules, mblnDirty and CallChangedEvent used below come from BusinessBase.
''' </summary>
Public Class ItemCASCProductAdditional
Inherits BusinessBase

Public Event Errs(obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Snapshot of the record as last loaded, saved or updated: LoadObject reads from it and Save
    ''' and Update write to it, which is what lets Rollback undo property changes made since then.
    ''' </summary>
    Dim msItemCASCProductAdditional As structItemCASCProductAdditional

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintItemNumber As Integer = 0
    Private mintSequenceNumber As Integer = 0
    Private mstrCASCProductCode As String = ""
    Private mintAdditionalSequenceNumber As Integer = 0
    Private mstrCASCCodeOne As String = ""
    Private mstrCASCCodeTwo As String = ""
    Private mstrCASCCodeThree As String = ""
    Private mstrEndUseDescription1 As String = ""
    Private mstrEndUseDescription2 As String = ""
    Private mstrEndUseDescription3 As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a Date gives the Date default of midnight on 1 January of year 1, kept until a
    ''' load or an assignment replaces it.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing

    ''' <summary>
    ''' Identity string for list binding and ToString; it is set only by the keyed constructor or
    ''' the Key property and is never built from the key fields in this class.
    ''' </summary>
    Private mstrKey As String = ""

    <DisplayName("Job Number"), NotNull(), NotEmpty(), MaxLength(12)>
    Public Property JobNumber() As String
        Get
            JobNumber = mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Values assigned while Loading is True skip validation, so a bulk load does not run
            ' rule checks for each field.
            If (Loading = False) Then Validate("JobNumber")
        End Set
    End Property

    <DisplayName("CR Number"), NotNull(), NotEmpty(), MaxLength(20)>
    Public Property CRNumber() As String
        Get
            CRNumber = mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If (Not Loading) Then Validate("CRNumber")
        End Set
    End Property

    <NotNull(), NotEmpty(), DisplayName("User ID"), MaxLength(18)>
    Public Property UserID() As String
        Get
            UserID = mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If (Not Loading) Then Validate("UserID")
        End Set
    End Property

    <NotNull(), NotEmpty(), DisplayName("Item Number"), MaxLength(2)>
    Public Property ItemNumber() As Integer
        Get
            ItemNumber = mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            mintItemNumber = Value
            If (Not Loading) Then Validate("ItemNumber")
        End Set
    End Property

    <NotNull(), NotEmpty(), DisplayName("Sequence Number"), MaxLength(2)>
    Public Property SequenceNumber() As Integer
        Get
            SequenceNumber = mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If (Not Loading) Then Validate("SequenceNumber")
        End Set
    End Property

    <DisplayName("CASC Product Code"), MaxLength(35)>
    Public Property CASCProductCode() As String
        Get
            CASCProductCode = mstrCASCProductCode
        End Get
        Set(ByVal Value As String)
            mstrCASCProductCode = Value
            If (Not Loading) Then Validate("CASCProductCode")
        End Set
    End Property

    <NotNull(), NotEmpty(), DisplayName("Addtional Sequence Number"), MaxLength(2)>
    Public Property AdditionalSequenceNumber() As Integer
        Get
            AdditionalSequenceNumber = mintAdditionalSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintAdditionalSequenceNumber = Value
            If (Not Loading) Then Validate("AdditionalSequenceNumber")
        End Set
    End Property

    <DisplayName("CASC Code One"), MaxLength(35)>
    Public Property CASCCodeOne() As String
        Get
            CASCCodeOne = mstrCASCCodeOne
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the comparison. With "AB  " stored, assigning
            ' "AB" changes nothing and skips validation, while assigning "AB  " again replaces the
            ' value and validates. VB compares Nothing as an empty string, so assigning Nothing
            ' over an empty value is also ignored.
            If (mstrCASCCodeOne.Trim <> Value) Then
                mstrCASCCodeOne = Value
                If (Not Loading) Then Validate("CASCCodeOne")
            End If
        End Set
    End Property
    <DisplayName("CASC Code Two"), MaxLength(35)>
    Public Property CASCCodeTwo() As String
        Get
            CASCCodeTwo = mstrCASCCodeTwo
        End Get
        Set(ByVal Value As String)
            If (mstrCASCCodeTwo.Trim <> Value) Then
                mstrCASCCodeTwo = Value
                If (Not Loading) Then Validate("CASCCodeTwo")
            End If
        End Set
    End Property
    <DisplayName("CASC Code Three"), MaxLength(35)>
    Public Property CASCCodeThree() As String
        Get
            CASCCodeThree = mstrCASCCodeThree
        End Get
        Set(ByVal Value As String)
            If (mstrCASCCodeThree.Trim <> Value) Then
                mstrCASCCodeThree = Value
                If (Not Loading) Then Validate("CASCCodeThree")
            End If
        End Set
    End Property
    <DisplayName("End Use Description 1"), MaxLength(256)>
    Public Property EndUseDescription1() As String
        Get
            EndUseDescription1 = mstrEndUseDescription1
        End Get
        Set(ByVal Value As String)
            ' Same trimmed-value comparison as the CASC code setters, but the current value is
            ' read through the property getter, which returns the same field.
            If (EndUseDescription1.Trim <> Value) Then
                mstrEndUseDescription1 = Value
                If (Not Loading) Then Validate("EndUseDescription1")
            End If
        End Set
    End Property
    <DisplayName("End Use Description 2"), MaxLength(35)>
    Public Property EndUseDescription2() As String
        Get
            EndUseDescription2 = mstrEndUseDescription2
        End Get
        Set(ByVal Value As String)
            If (EndUseDescription2.Trim <> Value) Then
                mstrEndUseDescription2 = Value
                If (Not Loading) Then Validate("EndUseDescription2")
            End If
        End Set
    End Property
    <DisplayName("End Use Description 3"), MaxLength(35)>
    Public Property EndUseDescription3() As String
        Get
            EndUseDescription3 = mstrEndUseDescription3
        End Get
        Set(ByVal Value As String)
            If (EndUseDescription3.Trim <> Value) Then
                mstrEndUseDescription3 = Value
                If (Not Loading) Then Validate("EndUseDescription3")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This setter and the TimeStamp setter never call Validate, whatever Loading is.
    ''' </summary>
    <DisplayName("Complete Indicator")>
    Public Property CompleteIndicator() As Boolean
        Get
            CompleteIndicator = mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property
    <DisplayName("Task ID"), MaxLength(10)>
    Public Property TaskID() As String
        Get
            TaskID = mstrTaskID
        End Get
        Set(ByVal Value As String)
            If (mstrTaskID.Trim <> Value) Then
                mstrTaskID = Value
                If (Not Loading) Then Validate("TaskID")
            End If
        End Set
    End Property
    <DisplayName("Time Stamp")>
    Public Property TimeStamp() As Date
        Get
            TimeStamp = mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property
    Public Property Key() As String
        Get
            Key = mstrKey
        End Get
        Set(ByVal value As String)
            mstrKey = value
        End Set
    End Property


    ''' <summary>
    ''' Records a JobNumber entry through BrokenRule with True, which the keyed constructor does not
    ''' do; Save and Update proceed only when mobjRules.Count is 0.
    ''' </summary>
    Public Sub New()

        mobjRules = New BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Sets only the binding key, leaving every key field empty or zero, so those fields must be
    ''' assigned before LoadRecord or Delete uses them.
    ''' </summary>
    Public Sub New(ByVal strKey As String)

        mobjRules = New BrokenRules
        mstrKey = strKey
    End Sub

    Public Overrides Function ToString() As String

        ' Used for Binding Text
        Return mstrKey
    End Function

    ''' <summary>
    ''' Precondition: all seven key fields must be set, because they are passed unchanged to the
    ''' data component's Load. The returned structure replaces the snapshot, and LoadObject then
    ''' overwrites every field from it. Any exception is rethrown to the caller.
    ''' </summary>
    Public Sub LoadRecord()

        Try


            Dim dc As IItemCASCProductAdditional

            dc = New QuareVel.DC.ItemCASCProductAdditionalDC
            msItemCASCProductAdditional = dc.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mintSequenceNumber, _
                                                   mstrCASCProductCode, mintAdditionalSequenceNumber)
            dc = Nothing
            LoadObject()
        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes straight to the backing fields, so no setter runs and no validation or change
    ''' comparison happens; both LoadRecord and Rollback rely on this.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msItemCASCProductAdditional.JobNumber
        mstrCRNumber = msItemCASCProductAdditional.CRNumber
        mstrUserID = msItemCASCProductAdditional.UserID
        mintItemNumber = msItemCASCProductAdditional.ItemNumber
        mintSequenceNumber = msItemCASCProductAdditional.SequenceNumber
        mstrCASCProductCode = msItemCASCProductAdditional.CASCProductCode
        mintAdditionalSequenceNumber = msItemCASCProductAdditional.AdditionalSequenceNumber
        mstrCASCCodeOne = msItemCASCProductAdditional.CASCCodeOne
        mstrCASCCodeTwo = msItemCASCProductAdditional.CASCCodeTwo
        mstrCASCCodeThree = msItemCASCProductAdditional.CASCCodeThree
        mstrEndUseDescription1 = msItemCASCProductAdditional.EndUseDescription1
        mstrEndUseDescription2 = msItemCASCProductAdditional.EndUseDescription2
        mstrEndUseDescription3 = msItemCASCProductAdditional.EndUseDescription3
        mbolCompleteIndicator = msItemCASCProductAdditional.CompleteIndicator
        mstrTaskID = msItemCASCProductAdditional.TaskID
        mdteTimeStamp = msItemCASCProductAdditional.TimeStamp

    End Sub

    ''' <summary>
    ''' Puts back the snapshot's values, discarding field changes made since the last LoadRecord,
    ''' Save or Update.
    ''' </summary>
    Public Overloads Sub Rollback()

        LoadObject()

    End Sub

    ''' <summary>
    ''' Removes the record identified by the current key field values, which can differ from the
    ''' snapshot if key properties were changed after loading; the fields and the snapshot are left
    ''' as they are.
    ''' </summary>
    Public Sub Delete()

        Try

            Dim dc As IItemCASCProductAdditional
            dc = New QuareVel.DC.ItemCASCProductAdditionalDC
            dc.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mintSequenceNumber, _
                                                   mstrCASCProductCode, mintAdditionalSequenceNumber)

            dc = Nothing
        Catch ex As Exception

            Throw ex
        End Try
    End Sub


    Public Sub Save()

        Try
            ' Both conditions must hold, otherwise Save returns without writing anything, raising
            ' an event or clearing the dirty flag. And does not short-circuit, so both sides are
            ' evaluated every time.
            If (Me.mobjRules.Count = 0 And mblnDirty) Then

                ' The earlier snapshot is kept so that a failed dc.Save leaves the snapshot, and
                ' so Rollback, at the values before the save rather than at values that were never
                ' stored.
                Dim sPrevious As structItemCASCProductAdditional = msItemCASCProductAdditional
                msItemCASCProductAdditional.JobNumber = mstrJobNumber
                msItemCASCProductAdditional.CRNumber = mstrCRNumber
                msItemCASCProductAdditional.UserID = mstrUserID
                msItemCASCProductAdditional.ItemNumber = mintItemNumber
                msItemCASCProductAdditional.SequenceNumber = mintSequenceNumber
                msItemCASCProductAdditional.CASCProductCode = mstrCASCProductCode
                msItemCASCProductAdditional.AdditionalSequenceNumber = mintAdditionalSequenceNumber
                msItemCASCProductAdditional.CASCCodeOne = mstrCASCCodeOne
                msItemCASCProductAdditional.CASCCodeTwo = mstrCASCCodeTwo
                msItemCASCProductAdditional.CASCCodeThree = mstrCASCCodeThree
                msItemCASCProductAdditional.EndUseDescription1 = mstrEndUseDescription1
                msItemCASCProductAdditional.EndUseDescription2 = mstrEndUseDescription2
                msItemCASCProductAdditional.EndUseDescription3 = mstrEndUseDescription3
                msItemCASCProductAdditional.CompleteIndicator = mbolCompleteIndicator
                msItemCASCProductAdditional.TaskID = mstrTaskID
                ' All sixteen fields are copied, so the structure sent to dc.Save matches the
                ' current property values.
                msItemCASCProductAdditional.TimeStamp = mdteTimeStamp

                Dim dc As IItemCASCProductAdditional
                dc = New QuareVel.DC.ItemCASCProductAdditionalDC

                Try
                    dc.Save(msItemCASCProductAdditional)
                Catch
                    msItemCASCProductAdditional = sPrevious
                    ' A bare Throw passes the original exception to the outer handler, which
                    ' rethrows it to the caller.
                    Throw
                End Try

                dc = Nothing

                ' The ADD change event and the reset of the dirty flag run only after dc.Save
                ' returns without error.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.ADD))

                mblnDirty = False

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub


    ''' <summary>
    ''' Only non-key fields go into the snapshot. The key fields are passed to dc.Update separately,
    ''' taken from the current fields, so the snapshot's own key fields keep their last loaded or
    ''' saved values. The rule-count and dirty checks are the same as in Save, and an Updated change
    ''' event is raised on success.
    ''' </summary>
    Public Sub Update()

        Try

            If Me.mobjRules.Count = 0 And mblnDirty Then

                Dim strUserIDKey, strCRNumberKey, strJobNumberKey As String
                Dim intItemNumberKey, intSqnNumberKey, intAdtlSqnNumberKey As Integer
                Dim strCASCProductCodeKey As String
                strUserIDKey = mstrUserID
                strCRNumberKey = mstrCRNumber
                strJobNumberKey = mstrUserID
                intItemNumberKey = mintItemNumber
                intSqnNumberKey = mintSequenceNumber
                strCASCProductCodeKey = mstrCASCProductCode
                intAdtlSqnNumberKey = mintAdditionalSequenceNumber

                msItemCASCProductAdditional.CASCCodeOne = mstrCASCCodeOne
                msItemCASCProductAdditional.CASCCodeTwo = mstrCASCCodeTwo
                msItemCASCProductAdditional.CASCCodeThree = mstrCASCCodeThree
                msItemCASCProductAdditional.EndUseDescription1 = mstrEndUseDescription1
                msItemCASCProductAdditional.EndUseDescription2 = mstrEndUseDescription2
                msItemCASCProductAdditional.EndUseDescription3 = mstrEndUseDescription3
                msItemCASCProductAdditional.CompleteIndicator = mbolCompleteIndicator
                msItemCASCProductAdditional.TaskID = mstrTaskID
                msItemCASCProductAdditional.TimeStamp = mdteTimeStamp

                Dim dc As IItemCASCProductAdditional
                dc = New QuareVel.DC.ItemCASCProductAdditionalDC
                dc.Update(msItemCASCProductAdditional, mstrJobNumber, mstrCRNumber, mstrUserID, _
                    mintItemNumber, mintSequenceNumber, mstrCASCProductCode, mintAdditionalSequenceNumber)

                dc = Nothing

                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                mblnDirty = False
            End If
        Catch ex As Exception

            Throw ex

        End Try
    End Sub

End Class
