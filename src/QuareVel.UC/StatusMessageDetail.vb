' Holds one status message detail record (job, CR, user, error ID, sequence number, trace,
' completion flag, task and timestamp), plus two collections that load many such records through
' the StatusMessageDetailDC data layer. StatusMessageDetail keeps its values in private fields and
' in a structure snapshot. LoadRecord fills the snapshot from the data layer and copies it into
' the fields, while Save and Update copy the fields back into the snapshot before handing it over.
' The validated setters call Validate only while Loading is off, so the loaders switch Loading on
' around bulk assignment. StatusMessageDetailMgr is a shared keyed dictionary built from the first
' arguments it receives, and StatusMessageDetails is a list searched by joined key text.
Option Strict On
Option Explicit On

Imports TradEConnectUC
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities


Public Class StatusMessageDetail
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#Region " Private Properties "
    ''' <summary>
    ''' This is the last snapshot read from or written to the data layer. Rollback restores the
    ''' fields from it, and Update reads the stored identifying values from it before overwriting
    ''' them.
    ''' </summary>
    Private msStatusMessageDetail As Structures.structStatusMessageDetail

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintErrorID As Integer = 0
    Private mintSequenceNumber As Integer = 0
    Private mstrErrorTrace As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As DateTime = DateTime.MinValue
    Private mstrKey As String = ""

#End Region

#Region " Public Properties "

    <MaxLengthAttribute(12), DisplayNameAttribute("Job Number"), NotNullAttribute(), NotEmptyAttribute()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Validation is skipped while Loading is on, so bulk filling by the loaders does not
            ' evaluate rules on each assignment; only later edits are checked.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    <NotEmptyAttribute(), MaxLengthAttribute(20), DisplayNameAttribute("CR Number"), NotNullAttribute()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property

    <MaxLengthAttribute(18), DisplayNameAttribute("User ID"), NotEmptyAttribute(), NotNullAttribute()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property

    <DisplayNameAttribute("Error ID"), MaxLengthAttribute(8)> _
    Public Property ErrorID() As Integer
        Get
            Return mintErrorID
        End Get
        Set(ByVal Value As Integer)
            ' The ErrorID, CompleteIndicator, TimeStamp and Key setters never call Validate, so
            ' changing them leaves the broken-rule set as it was.
            mintErrorID = Value
        End Set
    End Property

    <MaxLengthAttribute(1), DisplayNameAttribute("Sequence Number"), NotEmptyAttribute(), NotNullAttribute()> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then Validate("SequenceNumber")
        End Set
    End Property

    <DisplayNameAttribute("Error Trace"), MaxLengthAttribute(512)> _
    Public Property ErrorTrace() As String
        Get
            Return mstrErrorTrace
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed but the incoming one is not. With "abc  " stored,
            ' setting "abc" counts as no change, so the field keeps its trailing spaces and
            ' Validate is not called. Setting "abc " does replace it. TaskID follows the same
            ' rule.
            If Trim(mstrErrorTrace) <> Value Then
                mstrErrorTrace = Value
                If Not Loading Then Validate("ErrorTrace")
            End If
        End Set
    End Property

    <DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <MaxLengthAttribute(10), DisplayNameAttribute("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property

    <DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' StatusMessageDetailMgr uses this as the dictionary key, and ToString returns it. Nothing in
    ''' this class derives it, and LoadRecord and Rollback leave it untouched.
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

#Region " Construction "

    Public Sub New()
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules
        ' A blank instance starts with JobNumber recorded as a broken rule, so Save and Update do
        ' nothing until that rule is cleared.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' With blnLoad True (the default), the four identifying values are used at once to fetch the
    ''' full record. With False, only these four fields are set and the rest keep their defaults.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mintErrorID = intErrorID
        If blnLoad Then LoadRecord()
    End Sub

    Public Sub New(ByVal strKey As String)
        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules
        ' Only the key is set and no data is read, so every other field stays at its default.
        mstrKey = strKey
    End Sub

    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

#End Region

#Region " Public Methods "

    Public Sub LoadRecord()
        Try
            ' A data layer object is created for this call and released afterwards. Any exception
            ' is rethrown to the caller before LoadObject runs, so the fields are left unchanged
            ' on failure.
            Dim oDC As IStatusMessageDetail = New StatusMessageDetailDC
            ' The record is looked up by job, CR, user and error ID as set before the call.
            msStatusMessageDetail = oDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintErrorID)
            oDC = Nothing
            ' LoadObject overwrites every field except Key with the values just returned.
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub LoadObject()
        ' The values are copied straight into the fields, bypassing the property setters, so no
        ' validation runs and the broken-rule set is not touched.
        With msStatusMessageDetail
            mstrJobNumber = .JobNumber
            mstrCRNumber = .CRNumber
            mstrUserID = .UserID
            mintErrorID = .ErrorID
            mintSequenceNumber = .SequenceNumber
            mstrErrorTrace = .ErrorTrace
            mbolCompleteIndicator = .CompleteIndicator
            mstrTaskID = .TaskID
            mdteTimeStamp = .TimeStamp
        End With
    End Sub

    Public Sub Rollback()
        ' This undoes unsaved edits by recopying the snapshot. After a Save or Update the snapshot
        ' holds what was written, so Rollback returns to those values.
        LoadObject()
    End Sub
    Public Sub Delete()
        Try
            Dim oDC As IStatusMessageDetail = New StatusMessageDetailDC
            ' The row is identified by the current field values, including the sequence number. If
            ' key fields were edited since loading, the edited values are what is sent. No changed
            ' event is raised, and the object's fields stay as they are.
            oDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintErrorID, mintSequenceNumber)
            oDC = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save()
        Try
            ' Nothing happens unless no broken rules are recorded and mblnDirty is True. mblnDirty
            ' is cleared only after the data layer call returns, so a failed save leaves the
            ' object dirty for a retry.
            If mobjRules.Count = 0 Then

                If mblnDirty Then

                    'update msStatusMessage with values from global variable
                    msStatusMessageDetail.JobNumber = mstrJobNumber
                    msStatusMessageDetail.CRNumber = mstrCRNumber
                    msStatusMessageDetail.UserID = mstrUserID
                    msStatusMessageDetail.ErrorID = mintErrorID
                    msStatusMessageDetail.SequenceNumber = mintSequenceNumber
                    msStatusMessageDetail.ErrorTrace = mstrErrorTrace
                    msStatusMessageDetail.CompleteIndicator = mbolCompleteIndicator
                    msStatusMessageDetail.TaskID = mstrTaskID
                    msStatusMessageDetail.TimeStamp = mdteTimeStamp

                    'Call InsertUpdate on DataAccess Object
                    Dim oDC As IStatusMessageDetail = New StatusMessageDetailDC
                    oDC.Save(msStatusMessageDetail)
                    oDC = Nothing

                    ' Listeners are told the record was added, even though the data layer call is
                    ' Save.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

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

                    ' The identifying values are read from the snapshot before it is overwritten.
                    ' The data layer therefore gets both the new values and the ones the stored
                    ' row was loaded or last saved with. For example, loaded with sequence 1 and
                    ' edited to 2, the structure carries 2 while intOldQuinaryKey is 1.
                    Dim strOldPrimaryKey As String = msStatusMessageDetail.JobNumber
                    Dim strOldSecondaryKey As String = msStatusMessageDetail.CRNumber
                    Dim strOldTertiaryKey As String = msStatusMessageDetail.UserID
                    Dim intOldQuaternaryKey As Integer = msStatusMessageDetail.ErrorID
                    Dim intOldQuinaryKey As Integer = msStatusMessageDetail.SequenceNumber

                    'update msStatusMessage with values from global variable
                    msStatusMessageDetail.JobNumber = mstrJobNumber
                    msStatusMessageDetail.CRNumber = mstrCRNumber
                    msStatusMessageDetail.UserID = mstrUserID
                    msStatusMessageDetail.ErrorID = mintErrorID
                    msStatusMessageDetail.SequenceNumber = mintSequenceNumber
                    msStatusMessageDetail.ErrorTrace = mstrErrorTrace
                    msStatusMessageDetail.CompleteIndicator = mbolCompleteIndicator
                    msStatusMessageDetail.TaskID = mstrTaskID
                    msStatusMessageDetail.TimeStamp = mdteTimeStamp

                    'Call InsertUpdate on DataAccess Object
                    Dim oDC As IStatusMessageDetail = New StatusMessageDetailDC
                    ' The previously stored job, CR, user, error and sequence values are passed as
                    ' the identifying arguments alongside the structure.
                    oDC.Update(msStatusMessageDetail, strOldPrimaryKey, strOldSecondaryKey, strOldTertiaryKey, intOldQuaternaryKey, intOldQuinaryKey)
                    oDC = Nothing

                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class

Public Class StatusMessageDetailMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' One instance is shared by every caller in the process.
    ''' </summary>
    Private Shared mobjStatusMessageDetailMgr As StatusMessageDetailMgr

    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer) As StatusMessageDetailMgr

        ' Only the first call's arguments are used for loading. Later calls return the same
        ' instance whatever they pass, so a caller wanting other data must call Refresh.
        If mobjStatusMessageDetailMgr Is Nothing Then
            mobjStatusMessageDetailMgr = New StatusMessageDetailMgr(strJobNumber, strCRNumber, strUserID, intErrorID)
        End If

        Return mobjStatusMessageDetailMgr

    End Function

    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer)
        Load(strJobNumber, strCRNumber, strUserID, intErrorID)
    End Sub

    Public Sub Add(ByVal obj As StatusMessageDetail)
        ' The underlying Hashtable throws ArgumentException when the same Key is added twice.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As StatusMessageDetail
        Return CType(Dictionary.Item(Key), StatusMessageDetail)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer)
        Try
            Dim StatusMessageDetail As StatusMessageDetail

            Dim oDC As IStatusMessageDetail = New StatusMessageDetailDC
            Dim oDS As DataSet = oDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intErrorID)
            oDC = Nothing
            Dim dRow As DataRow
            For Each dRow In oDS.Tables(0).Rows

                ' This constructor only sets a key built from all five identifying columns. No
                ' record is fetched, and the key is replaced just below.
                StatusMessageDetail = New StatusMessageDetail(Convert.ToString(dRow("Job_Number")).Trim & Convert.ToString(dRow("CR_Number")).Trim & Convert.ToString(dRow("User_ID")).Trim & Convert.ToInt32(dRow("Error_ID")).ToString & Convert.ToInt32(dRow("Sequence_Number")).ToString)
                With StatusMessageDetail

                    ' Loading is switched on so the validated setters below skip Validate, and it
                    ' is switched off again once the row is copied.
                    .Loading = True

                    ' The key joins trimmed job, CR and user with the sequence number, leaving out
                    ' the error ID. Job "J1", CR "CR2", user "U3" and sequence 1 give "J1CR2U31".
                    ' Two rows that differ only in error ID produce the same key, and the second
                    ' Add then throws.
                    .Key = Convert.ToString(dRow("Job_Number")).Trim & _
                        Convert.ToString(dRow("CR_Number")).Trim & _
                        Convert.ToString(dRow("User_ID")).Trim & _
                        Convert.ToInt32(dRow("Sequence_Number")).ToString()

                    .JobNumber = Convert.ToString(dRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dRow("CR_Number")).Trim
                    .ErrorID = Convert.ToInt32(dRow("Error_ID"))
                    .UserID = Convert.ToString(dRow("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dRow("Sequence_Number"))
                    .ErrorTrace = Convert.ToString(dRow("Error_Trace")).Trim
                    ' A null completion flag becomes False and a null timestamp becomes
                    ' CalnoRixConstant.MinDate. The other columns are converted directly.
                    If IsDBNull(dRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dRow("Task_ID")).Trim
                    If IsDBNull(dRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dRow("Time_Stamp"))
                    End If

                    .Loading = False

                End With
                Me.Add(StatusMessageDetail)
            Next
            oDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer)
        ' The dictionary is cleared first so reloaded rows do not collide with keys already
        ' present. The arguments may differ from the ones used at construction.
        Dictionary.Clear()

        Load(strJobNumber, strCRNumber, strUserID, intErrorID)
    End Sub
End Class

Public Class StatusMessageDetails
    'DO NOT change the inheritance!
    Inherits Generic.List(Of StatusMessageDetail)

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        ' With blnLoad False, the list starts empty and can be filled later through Refresh or
        ' Add.
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID, intErrorID)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer)
        Try
            Dim StatusMessageDetail As StatusMessageDetail

            Dim oDC As IStatusMessageDetail = New StatusMessageDetailDC
            Dim oDS As DataSet = oDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intErrorID)
            oDC = Nothing
            Dim dRow As DataRow
            For Each dRow In oDS.Tables(0).Rows

                ' Passing True makes each item call LoadRecord, which reads its record from the
                ' data layer by job, CR, user and error ID. The row values assigned below then
                ' overwrite what that read returned.
                StatusMessageDetail = New StatusMessageDetail(Convert.ToString(dRow("Job_Number")), Convert.ToString(dRow("CR_Number")), Convert.ToString(dRow("User_ID")), Convert.ToInt32(dRow("Error_ID")), True)
                With StatusMessageDetail

                    .Loading = True

                    ' This key includes the error ID, but it is replaced a few lines later by the
                    ' row's own Key column, so the final Key comes from the data.
                    .Key = Convert.ToString(dRow("Job_Number")).Trim & Convert.ToString(dRow("CR_Number")).Trim & Convert.ToString(dRow("User_ID")).Trim & Convert.ToInt32(dRow("Error_ID")).ToString

                    If IsDBNull(dRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dRow("Complete_Indicator"))
                    End If
                    .CRNumber = Convert.ToString(dRow("CR_Number")).Trim
                    .ErrorID = Convert.ToInt32(dRow("Error_ID"))
                    .ErrorTrace = Convert.ToString(dRow("Error_Trace")).Trim
                    .JobNumber = Convert.ToString(dRow("Job_Number")).Trim
                    .Key = Convert.ToString(dRow("Key")).Trim
                    .SequenceNumber = Convert.ToInt32(dRow("Sequence_Number"))
                    .TaskID = Convert.ToString(dRow("Task_ID")).Trim
                    If IsDBNull(dRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dRow("Time_Stamp"))
                    End If
                    .UserID = Convert.ToString(dRow("User_ID")).Trim

                    .Loading = False

                End With
                Me.Add(StatusMessageDetail)
            Next

            Dim oStatusMessage As New Structures.structStatusMessage

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intErrorID As Integer)
        ' Existing items are dropped before reloading, and new items are appended in the order the
        ' rows come back.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intErrorID)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim keyPosition As Integer
        Try
            Dim ListString As String

            ' The scan goes in list order and returns the first index whose lowercased job, CR and
            ' user, joined, equal the lowercased key. Error ID and sequence number play no part.
            ' For example, key "j1cr2u3" matches an item with JobNumber "J1", CRNumber "CR2" and
            ' UserID "U3". An empty list or no match gives -1.
            Do Until keyPosition >= Count
                ListString = Me.Item(keyPosition).JobNumber.ToLower + _
                                 Me.Item(keyPosition).CRNumber.ToLower + _
                                 Me.Item(keyPosition).UserID.ToLower

                If ListString = CStr(key).ToLower Then
                    Return keyPosition
                End If
                keyPosition += 1
            Loop

            Return -1

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As StatusMessageDetail
        Try
            Dim ret As New StatusMessageDetail
            For Each detail As StatusMessageDetail In Me
                ' The match uses lowercased job, CR and user plus the error ID in decimal. For
                ' example, key "J1CR2U37" finds error ID 7 for "J1", "CR2" and "U3".
                If detail.JobNumber.ToLower + _
                                           detail.CRNumber.ToLower + _
                                           detail.UserID.ToLower + _
                                           CStr(detail.ErrorID) = CStr(key).ToLower Then
                    ' The result is a new object holding trimmed copies of the first match's
                    ' values, not the list item itself, so edits to it leave the list unchanged.
                    ret.JobNumber = detail.JobNumber.Trim
                    ret.CRNumber = detail.CRNumber.Trim
                    ret.UserID = detail.UserID.Trim
                    ret.CompleteIndicator = detail.CompleteIndicator
                    ret.ErrorID = detail.ErrorID
                    ret.ErrorTrace = detail.ErrorTrace
                    ret.Key = detail.Key.Trim
                    ret.SequenceNumber = detail.SequenceNumber
                    ret.TaskID = detail.TaskID.Trim
                    ret.TimeStamp = detail.TimeStamp
                    Exit For
                End If
            Next
            ' When nothing matches, the caller gets a blank instance, which starts with JobNumber
            ' flagged as a broken rule.
            Return ret

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
