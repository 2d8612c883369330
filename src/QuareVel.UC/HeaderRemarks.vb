' Holds one header remark record, identified by job number, CR number, user ID and sequence
' number, and moves it between its fields and a data-access object. LoadRecord reads a structure
' using the four key fields and copies it into the fields. Save copies every field back into that
' structure and writes it, while Update sends only the four non-key fields along with the key.
' Property setters ask the base class to validate unless Loading is set. Save and Update write
' nothing unless the rule set is empty and the dirty flag is set, and the structure doubles as the
' snapshot Rollback restores from.
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes
Public Class HeaderRemarks
    Inherits TradEConnectUC.BusinessBase

    Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ' Structure holding private data.
    Private msHeaderRemarks As QuareVel.Shared.Structures.structHeaderRemarks

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrRemarks As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Date.MinValue


    ''' <summary>
    ''' Lookup key used by the collections and returned by ToString; no setter validates it and
    ''' neither Save nor Update writes it.
    ''' </summary>
    Private mstrKey As String = ""


    <NotEmpty()> _
    <MaxLength(12)> _
    <DisplayName("Job Number")> _
    <NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value
            ' Validation is skipped while Loading is true, so the collection loaders can fill an
            ' object field by field without checks firing halfway through a row.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    <MaxLength(20)> _
    <DisplayName("CR Number")> _
    <NotEmpty()> _
    <NotNull()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            mstrCRNumber = value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property

    <NotEmpty()> _
    <NotNull()> _
    <DisplayName("User ID")> _
    <MaxLength(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value
            If Not Loading Then Validate("UserID")
        End Set
    End Property

    <DisplayName("Sequence Number")> _
    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(3)> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal value As Integer)
            mintSequenceNumber = value
            If Not Loading Then Validate("SequenceNumber")
        End Set
    End Property

    <DisplayName("Remarks")> _
    <MaxLength(512)> _
    Public Property Remarks() As String
        Get
            Return mstrRemarks
        End Get
        Set(ByVal value As String)
            ' Compares against the trimmed stored value: with "abc " stored, setting "abc" changes
            ' nothing and skips validation, so the trailing space stays.
            If Trim(mstrRemarks) <> value Then
                mstrRemarks = value
                If Not Loading Then Validate("Remarks")
            End If
        End Set
    End Property

    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            ' No Validate call here, so changing this flag never touches the rule set.
            mbolCompleteIndicator = value
        End Set
    End Property

    <DisplayName("Task ID")> _
    <MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            ' Same trimmed comparison as Remarks; a value equal to the trimmed stored one leaves
            ' the field and rule state untouched.
            If Trim(mstrTaskID) <> value Then
                mstrTaskID = value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property

    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As Date)
            mdteTimeStamp = value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal value As String)
            mstrKey = value
        End Set
    End Property

    ''' <summary>
    ''' Records a JobNumber entry in the new rule set; while any entry remains, Save and Update skip
    ''' writing.
    ''' </summary>
    Public Sub New()
        ' assign to local variable to avoid invoking IsDirty logic
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
    ''' <summary>
    ''' Keyed constructor used by the collection loaders; it records no rule entry and sets the key
    ''' without going through the property.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        ' assign to local variable to avoid invoking IsDirty logic
        mobjRules = New TradEConnectUC.BrokenRules
        mstrKey = strKey
    End Sub

    Public Overrides Function ToString() As String
        Return mstrKey
    End Function
#Region " Data Access Routines "
    ''' <summary>
    ''' The four key fields must be set first because they select the record; the loaded structure
    ''' is kept as the Rollback snapshot and then copied into the fields.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim objHeaderRemarks As IHeaderRemarks = New DC.HeaderRemarksDC
            msHeaderRemarks = objHeaderRemarks.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objHeaderRemarks = Nothing
            LoadObject()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the backing fields directly, bypassing the setters, so no validation runs and the
    ''' rule set is left as it was.
    ''' </summary>
    Private Sub LoadObject()
        With msHeaderRemarks
            mstrJobNumber = .JobNumber
            mstrCRNumber = .CRNumber
            mstrUserID = .UserID
            mintSequenceNumber = .SequenceNumber
            mstrRemarks = .Remarks
            mbolCompleteIndicator = .CompleteIndicator
            mstrTaskID = .TaskID
            mdteTimeStamp = .TimeStamp
        End With
    End Sub

    ''' <summary>
    ''' Discards field edits made since the snapshot was last loaded, saved or updated.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    Public Sub Delete()
        Try
            Dim objItem As IHeaderRemarks = New DC.HeaderRemarksDC
            ' Deletes by the current key fields, not the snapshot, so changing a key field before
            ' calling this targets a different record.
            objItem.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objItem = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub Save()
        Try
            ' Does nothing when any rule is broken or the object is not dirty; the caller gets no
            ' error in either case.
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    ' Every field, key fields included, goes into the snapshot, which is then
                    ' passed whole to the data layer.
                    With msHeaderRemarks
                        .JobNumber = mstrJobNumber
                        .CRNumber = mstrCRNumber
                        .UserID = mstrUserID
                        .SequenceNumber = mintSequenceNumber
                        .Remarks = mstrRemarks
                        .CompleteIndicator = mbolCompleteIndicator
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp
                    End With

                    Dim objHeaderRemarks As IHeaderRemarks = New DC.HeaderRemarksDC
                    objHeaderRemarks.Save(msHeaderRemarks)
                    objHeaderRemarks = Nothing
                    ' Raised as Added before the dirty flag is cleared, so handlers run while
                    ' mblnDirty is still True.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub Update()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    ' Only the non-key fields are copied; the key fields are passed separately to
                    ' locate the row, so the snapshot keeps its earlier key values.
                    With msHeaderRemarks
                        .Remarks = mstrRemarks
                        .CompleteIndicator = mbolCompleteIndicator
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp
                    End With

                    Dim objHeaderRemarks As IHeaderRemarks = New DC.HeaderRemarksDC
                    objHeaderRemarks.Update(msHeaderRemarks, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                    objHeaderRemarks = Nothing
                    'This raises an event to tell the UI to update any dependent controls
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

End Class
