' Holds one update record keyed by job number, CR number and user ID, and moves it between its
' fields, a cached structure and the data-access layer. LoadRecord reads the record and its refund
' and amendment children through the DC classes, then copies the structure into the fields. Save
' and Update copy the fields back into that same structure before writing, so the structure also
' serves as the rollback point. Each lifecycle call is passed on to the Refund and Amendment
' children. The three key fields must hold the target keys before LoadRecord, Delete, Save or
' Update run, since all of them query by those values.
Imports QuareVel.Shared
Imports QuareVel.DC
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors

Public Class Update
    Inherits TradEConnectUC.BusinessBase

	' =================================================================================================
	'  NOTES:  Sub-classes MUST be called in the constructors, the load method, the save method,
    '          the update method and the delete method.
	' =================================================================================================

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
    ''' <summary>
    ''' Cache of the last values read by LoadRecord or written by Save or Update. LoadObject copies
    ''' it back into the fields, so after a Save, Rollback returns to the saved values rather than
    ''' the first loaded ones.
    ''' </summary>
    Private msUpdate As [Shared].Structures.structUpdate ' object used to create the single object
    ''' <summary>
    ''' Refund structure read by LoadRecord with the same three key values as the update structure.
    ''' </summary>
    Private msRefund As [Shared].Structures.structRefund
    Private msAmendment As [Shared].Structures.structAmendment

#Region " Data Elements "

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.MaxLength(12)> _
    <Business.Rules.Base.Attributes.DisplayName("Job Number")> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value
            ' Validation runs only when Loading is false, so loaders that set Loading to True, as
            ' the list classes do, fill the fields without any checks.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property
    Dim mstrJobNumber As String = ""

    <Business.Rules.Base.Attributes.NotEmptyAttribute()> _
    <Business.Rules.Base.Attributes.NotNullAttribute()> _
    <Business.Rules.Base.Attributes.MaxLength(20)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            mstrCRNumber = value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property
    Dim mstrCRNumber As String = ""

    <Business.Rules.Base.Attributes.NotEmptyAttribute()> _
    <Business.Rules.Base.Attributes.NotNullAttribute()> _
    <Business.Rules.Base.Attributes.MaxLength(18)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value
            If Not Loading Then Validate("UserID")
        End Set
    End Property
    Dim mstrUserID As String = ""

    <Business.Rules.Base.Attributes.MaxLength(17)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Number")> _
    Public Property CertificateNumber() As String
        Get
            Return mstrCertificateNumber
        End Get
        Set(ByVal value As String)
            ' The stored value is trimmed before comparing, but the new value is not. With "AB12
            ' " stored, setting "AB12" keeps the padded value and skips validation, while setting
            ' "AB12 " replaces it.
            If Not Trim(mstrCertificateNumber) = value Then
                mstrCertificateNumber = value
                If Not Loading Then Validate("CertificateNumber")
            End If
        End Set
    End Property
    Dim mstrCertificateNumber As String = ""

    <Business.Rules.Base.Attributes.MaxLength(3)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Update Indicator Code")> _
    Public Property UpdateIndicatorCode() As String
        Get
            Return mstrUpdateIndicatorCode
        End Get
        Set(ByVal value As String)
            If Not Trim(mstrUpdateIndicatorCode) = value Then
                mstrUpdateIndicatorCode = value
                If Not Loading Then Validate("UpdateIndicatorCode")
            End If
        End Set
    End Property
    Dim mstrUpdateIndicatorCode As String = ""

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Update Request Number")> _
    Public Property UpdateRequestNumber() As Int32
        Get
            Return mintUpdateRequestNumber
        End Get
        Set(ByVal value As Int32)
            ' Numeric form of the same change check: assigning the current number again neither
            ' stores nor validates.
            If mintUpdateRequestNumber <> value Then
                mintUpdateRequestNumber = value
                If Not Loading Then Validate("UpdateRequestNumber")
            End If
        End Set
    End Property
    Dim mintUpdateRequestNumber As Int32 = 0

    <Business.Rules.Base.Attributes.MaxLength(11)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Update Permit Number")> _
    Public Property UpdatePermitNumber() As String
        Get
            Return mstrUpdatePermitNumber
        End Get
        Set(ByVal value As String)
            If Not Trim(mstrUpdatePermitNumber) = value Then
                mstrUpdatePermitNumber = value
                If Not Loading Then Validate("UpdatePermitNumber")
            End If
        End Set
    End Property
    Dim mstrUpdatePermitNumber As String = ""

    <Business.Rules.Base.Attributes.MaxLength(11)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Replacement Permit Number")> _
    Public Property ReplacementPermitNumber() As String
        Get
            Return mstrReplacementPermitNumber
        End Get
        Set(ByVal value As String)
            If Not Trim(mstrReplacementPermitNumber) = value Then
                mstrReplacementPermitNumber = value
                If Not Loading Then Validate("ReplacementPermitNumber")
            End If
        End Set
    End Property
    Dim mstrReplacementPermitNumber As String = ""

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            ' Unlike the key and code properties, this setter has no change check and never
            ' validates.
            mbolCompleteIndicator = value
        End Set
    End Property
    Dim mbolCompleteIndicator As Boolean = False

    <Business.Rules.Base.Attributes.MaxLength(10)> _
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            If Not Trim(mstrTaskID) = value Then
                mstrTaskID = value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property
    Dim mstrTaskID As String = ""

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As Date)
            mdteTimeStamp = value
        End Set
    End Property
    Dim mdteTimeStamp As Date = Nothing

    Private mstrJobRefNumber As String = ""

#End Region

    Public Property Refund() As Refund
        Get
            Return mobjRefund
        End Get
        Set(ByVal value As Refund)
            mobjRefund = value
        End Set
    End Property
    ''' <summary>
    ''' Created here and replaced again by each constructor, so it is Nothing only if a caller
    ''' assigns Nothing through the property.
    ''' </summary>
    Private mobjRefund As New Refund

    Public Property Amendment() As Amendment
        Get
            Return mobjAmendment
        End Get
        Set(ByVal value As Amendment)
            mobjAmendment = value
        End Set
    End Property
    Private mobjAmendment As New Amendment

    ''' <summary>
    ''' Composite identity used by ToString and as the dictionary key in UpdateMgr. It is not
    ''' derived from the key fields, so callers keep it in step themselves.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal value As String)
            mstrKey = value
        End Set
    End Property
    Private mstrKey As String = ""

	' =================================================================
	'   USE FOR NEW, WHEN NO PKS ARE PROVIDED
	' =================================================================
    Public Sub New()
        MyBase.New()
        mobjRefund = New Refund
        mobjAmendment = New Amendment
        mobjRules = New TradEConnectUC.BrokenRules
        ' Flags JobNumber in the new rule set while it is still empty. Only this constructor does
        ' so, and the GetItem methods of the list classes use it for the copies they return.
        mobjRules.BrokenRule("JobNumber", True) ' if no PK, set how you want
    End Sub

    ' =================================================================
    '   USE FOR LOAD/REFRESH, WHEN ONLY KEY IS PROVIDED
    '   Also used when the object is a child object (i.e. part of
    '   Updates collection)
    ' =================================================================
    Public Sub New(ByVal strKey As String)
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules
        ' Only the key is stored; JobNumber, CRNumber and UserID stay empty until assigned, which
        ' the list loaders do right after construction.
        mstrKey = strKey
        mobjRefund = New Refund(strKey)
        mobjAmendment = New Amendment(strKey)
    End Sub

    ' =================================================================
    '   USE FOR NEW AND LOAD/REFRESH, WHEN ALL PKS ARE PROVIDED
    ' =================================================================
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                       Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules

        ' Key fields are assigned directly, so setter validation is bypassed. The record itself is
        ' not read here, so LoadRecord must follow to fill the other fields, and Key stays empty.
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mobjRefund = New Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

    End Sub

    ' ============================================
    '   Mainly needed when this object is part of
    '   another object or collection
    ' ============================================
    Public Overrides Function ToString() As String
        ' Returns Key, which stays empty for objects built with the parameterless or three-key
        ' constructor unless it is set afterwards.
        Return mstrKey
    End Function

    ' ===========================================
    ' Loads the object with values.
    ' It is called when component is created. 
    ' ===========================================
    Public Sub LoadRecord()

        Try
            Dim objIUpdate As [Shared].Interfaces.IUpdate
            ' Each data-access call uses the three key fields as they stand now.
            objIUpdate = New DC.UpdateDC
            msUpdate = objIUpdate.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            objIUpdate = Nothing

            Dim objIRefund As [Shared].Interfaces.IRefund
            objIRefund = New DC.RefundDC
            msRefund = objIRefund.Load(mstrJobNumber, mstrCRNumber, mstrUserID) ' gets structure
            objIRefund = Nothing

            Dim objIAmendment As [Shared].Interfaces.IAmendment
            objIAmendment = New DC.AmendmentDC
            msAmendment = objIAmendment.Load(mstrJobNumber, mstrCRNumber, mstrUserID) ' gets structure
            objIAmendment = Nothing

            If mobjRefund IsNot Nothing Then
            End If

            ' Keys are pushed to each child before its LoadRecord, so the child reads the record
            ' matching this one.
            mobjRefund.CRNumber = mstrCRNumber
            mobjRefund.JobNumber = mstrJobNumber
            mobjRefund.UserID = mstrUserID
            mobjRefund.LoadRecord()

            If mobjAmendment IsNot Nothing Then
            End If
            mobjAmendment.CRNumber = mstrCRNumber
            mobjAmendment.JobNumber = mstrJobNumber
            mobjAmendment.UserID = mstrUserID
            mobjAmendment.LoadRecord()

            ' Fields are filled last and directly from the structure. No setter validation runs,
            ' and the stored key fields are replaced by whatever keys the data class returned.
            LoadObject()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ' ============================================
    '   WORKS WITH ROLLBACK METHOD
    ' ============================================
    Private Sub LoadObject()
        ' Assigns backing fields directly, so neither the change checks nor Validate run, and
        ' values keep any padding the data class returned.
        mstrJobNumber = msUpdate.JobNumber
        mstrCRNumber = msUpdate.CRNumber
        mstrUserID = msUpdate.UserID

        mstrUpdateIndicatorCode = msUpdate.UpdateIndicatorCode
        mintUpdateRequestNumber = msUpdate.UpdateRequestNumber
        mstrUpdatePermitNumber = msUpdate.UpdatePermitNumber
        mstrReplacementPermitNumber = msUpdate.ReplacementPermitNumber
        mbolCompleteIndicator = msUpdate.CompleteIndicator
        mstrTaskID = msUpdate.TaskID
        mdteTimeStamp = msUpdate.TimeStamp

        mstrCertificateNumber = msUpdate.CertificateNumber

    End Sub

    ' ==================================================================================
    ' Rolls back the Update object to originally loaded values. 
    ' Use this with the Undo property (IUndoable interface) to permit immediate rollback,
    ' such as when the rollback needs to occur in the LostFocus() event of a textbox.
    ' ==================================================================================
    Public Sub Rollback()
        ' Own fields are restored before the children roll back. Only in-memory state changes;
        ' nothing is written to the data store.
        LoadObject()

        mobjRefund.Rollback()
        mobjAmendment.Rollback()

    End Sub

    ' ==================================================================================
    ' Deletes the Update object from the database(s). 
    ' ==================================================================================
    Public Sub Delete()
        Try
            Dim objIUpdate As [Shared].Interfaces.IUpdate
            objIUpdate = New DC.UpdateDC
            ' The update row is removed before the children. If this call throws, the exception
            ' propagates and neither child Delete runs.
            objIUpdate.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
            objIUpdate = Nothing

            mobjRefund.Delete()
            mobjAmendment.Delete()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' ================================================================================
    '   CAN BE USED WHEN ADDING TO COLLECTION
    ' ================================================================================
    Public Sub Save()
        Try
            ' The cache is overwritten before anything is written, so even a failed save moves the
            ' rollback point to the current field values.
            msUpdate.JobNumber = mstrJobNumber
            msUpdate.CRNumber = mstrCRNumber
            msUpdate.UserID = mstrUserID

            msUpdate.UpdateIndicatorCode = mstrUpdateIndicatorCode
            msUpdate.UpdateRequestNumber = mintUpdateRequestNumber
            msUpdate.UpdatePermitNumber = mstrUpdatePermitNumber
            msUpdate.ReplacementPermitNumber = mstrReplacementPermitNumber
            msUpdate.CompleteIndicator = mbolCompleteIndicator
            msUpdate.TaskID = mstrTaskID
            msUpdate.TimeStamp = mdteTimeStamp

            msUpdate.CertificateNumber = mstrCertificateNumber

            If mobjRefund Is Nothing Then
            End If

            ' Refund is saved first, then Amendment, then the update row. If the amendment save
            ' throws, the refund is already written, the update row is not, no change event is
            ' raised and the dirty flag is left unchanged.
            mobjRefund.Save()

            mobjAmendment.Save()

            Dim objIUpdate As [Shared].Interfaces.IUpdate
            objIUpdate = New DC.UpdateDC
            ' The data class's Save is called without checking whether the row exists; Update is
            ' the method that chooses between insert and update.
            objIUpdate.Save(msUpdate)
            objIUpdate = Nothing

            ' Observers hear of an Add only after all three writes succeed. Clearing mblnDirty
            ' afterwards marks the in-memory state as matching the store.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Add))
            mblnDirty = False


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' =====================================================================================================
    '   HANDLES ADD, UPDATE AND DELETE, BUT CALLER MUST MAKE SURE DATA EXISTS IN DATABASE
    ' =====================================================================================================
    Public Sub Update()
        Try
            ' The amendment is always updated, but the refund only when it holds all three keys.
            mobjAmendment.Update()

            If mobjRefund Is Nothing Then
            End If
            ' Len returns 0 for both an empty string and Nothing, so a refund missing any key,
            ' such as a UserID of "", is skipped entirely.
            If Len(mobjRefund.JobNumber) <> 0 And _
               Len(mobjRefund.CRNumber) <> 0 And _
               Len(mobjRefund.UserID) <> 0 Then
                mobjRefund.Update()
            End If
          
            With msUpdate
                .JobNumber = mstrJobNumber
                .CRNumber = mstrCRNumber
                .UserID = mstrUserID
                .UpdateIndicatorCode = mstrUpdateIndicatorCode
                .UpdateRequestNumber = mintUpdateRequestNumber
                .UpdatePermitNumber = mstrUpdatePermitNumber
                .ReplacementPermitNumber = mstrReplacementPermitNumber
                .CompleteIndicator = mbolCompleteIndicator
                .TaskID = mstrTaskID
                .TimeStamp = mdteTimeStamp

                .CertificateNumber = mstrCertificateNumber
            End With

            Dim objIUpdate As [Shared].Interfaces.IUpdate
            objIUpdate = New DC.UpdateDC
            ' The row is read back under the current keys to decide between insert and update.
            ' This read leaves msUpdate untouched, and msUpdate already holds the new values.
            Dim TheObject As [Shared].Structures.structUpdate = objIUpdate.Load(mstrJobNumber, mstrCRNumber, mstrUserID)

            ' A missing row shows up as a JobNumber of Nothing in the returned structure. An empty
            ' string counts as an existing row and takes the Update branch.
            If TheObject.JobNumber Is Nothing Then
                objIUpdate.Save(msUpdate)
                objIUpdate = Nothing
            Else
                ' The three key fields serve both as values inside msUpdate and as lookup keys, so
                ' changing a key field before calling Update targets the row under the new keys.
                objIUpdate.Update(msUpdate, mstrJobNumber, mstrCRNumber, mstrUserID)
                objIUpdate = Nothing
            End If

            ' Reports an Update change even when the row was inserted through the Save branch.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Update))
            mblnDirty = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
