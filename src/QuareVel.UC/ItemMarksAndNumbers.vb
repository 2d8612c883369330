#Region " Imports "

Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.DC.DataFramework
Imports TradEConnectUC

#End Region

''' <summary>
''' One marks-and-numbers line of an item. The structure field holds the values last read or written
''' through the data layer.
''' </summary>
Public Class ItemMarksAndNumbers
    Inherits TradEConnectUC.BusinessBase

#Region " Declarations "

    Private msItemMarksAndNumbers As QuareVel.Shared.Structures.structItemMarksAndNumbers
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintItemNumber As Integer = 0
    Private mintSequenceNumber As Integer = 0
    Private mstrMarksAndNumbers As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As DateTime = Nothing
    Private mstrKey As String = ""

    'Events
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region " Constructors "

    'Object
    Public Sub New()
        ' A new object starts with JobNumber flagged, so Save and Update do nothing until the
        ' broken-rule count drops to zero.
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    'Collection
    Public Sub New(ByVal strKey As String)
        mobjRules = New TradEConnectUC.BrokenRules
        mstrKey = strKey
    End Sub

    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

#End Region

#Region " Properties "

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Job Number")> _
    <Business.Rules.Base.Attributes.MaxLength(12)> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            If (Not Loading) Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("CR Number")> _
    <Business.Rules.Base.Attributes.MaxLength(20)> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If (Not Loading) Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("User ID")> _
    <Business.Rules.Base.Attributes.MaxLength(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If (Not Loading) Then
                Validate("UserID")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Item Number")> _
    <Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property ItemNumber() As Integer
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            mintItemNumber = Value
            If (Not Loading) Then
                Validate("ItemNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Sequence Number")> _
    <Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If (Not Loading) Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Marks And Numbers")> _
    <Business.Rules.Base.Attributes.MaxLength(17)> _
    Public Property MarksAndNumbers() As String
        Get
            Return mstrMarksAndNumbers
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed, the incoming one is not. Stored "X1 " with incoming
            ' "X1" is treated as unchanged and the value is not written.
            If mstrMarksAndNumbers.Trim <> Value Then
                mstrMarksAndNumbers = Value
                If (Not Loading) Then
                    Validate("MarksAndNumbers")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Task ID")> _
    <Business.Rules.Base.Attributes.MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If mstrTaskID.Trim <> Value Then
                mstrTaskID = Value
                If (Not Loading) Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

#End Region

#Region " Saving, Updating, Deleting Data "

    '******************************************************************************
    ' Load ItemMarksAndNumbers
    '******************************************************************************
    Public Sub LoadRecord()
        Try
            ' Job, CR, user, item and sequence numbers must already be set on this object; they
            ' are the lookup key.
            Dim objItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC()
            msItemMarksAndNumbers = objItemMarksAndNumbers.Load(mstrJobNumber, mstrCRNumber, mstrUserID, _
                            mintItemNumber, mintSequenceNumber)
            objItemMarksAndNumbers = Nothing
            ' Overwrites every field with what the data layer returned, including the key fields.
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub LoadObject()
        ' Writes the fields directly rather than through the properties, so no rule is checked
        ' here.
        mstrJobNumber = msItemMarksAndNumbers.JobNumber
        mstrCRNumber = msItemMarksAndNumbers.CRNumber
        mstrUserID = msItemMarksAndNumbers.UserID
        mintItemNumber = msItemMarksAndNumbers.ItemNumber
        mintSequenceNumber = msItemMarksAndNumbers.SequenceNumber
        mstrMarksAndNumbers = msItemMarksAndNumbers.MarksAndNumbers
        mbolCompleteIndicator = msItemMarksAndNumbers.CompleteIndicator
        mstrTaskID = msItemMarksAndNumbers.TaskID
        mdteTimeStamp = msItemMarksAndNumbers.TimeStamp
    End Sub

    '******************************************************************************
    ' Rollback
    '******************************************************************************
    Public Sub Rollback()
        ' Restores the fields from the structure. That holds the last loaded record, or the values
        ' last written by Save or Update. After Update, the key fields in the structure are still
        ' the ones from the last load or save.
        LoadObject()
    End Sub

    '******************************************************************************
    ' Delete ItemMarksAndNumbers
    '******************************************************************************
    Public Sub Delete()
        Try
            Dim objItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC
            ' Deletes by the current key field values, not by the values last loaded.
            objItemMarksAndNumbers.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mintSequenceNumber)
            objItemMarksAndNumbers = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '******************************************************************************
    ' Save ItemMarksAndNumbers
    '******************************************************************************
    Public Sub Save()
        Try
            ' When rules are broken or nothing has changed, Save returns without saving and
            ' without raising any error.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                Dim sPrevious As QuareVel.Shared.Structures.structItemMarksAndNumbers = msItemMarksAndNumbers
                msItemMarksAndNumbers.JobNumber = mstrJobNumber
                msItemMarksAndNumbers.CRNumber = mstrCRNumber
                msItemMarksAndNumbers.UserID = mstrUserID
                msItemMarksAndNumbers.ItemNumber = mintItemNumber
                msItemMarksAndNumbers.SequenceNumber = mintSequenceNumber
                msItemMarksAndNumbers.MarksAndNumbers = mstrMarksAndNumbers
                msItemMarksAndNumbers.CompleteIndicator = mbolCompleteIndicator
                msItemMarksAndNumbers.TaskID = mstrTaskID
                msItemMarksAndNumbers.TimeStamp = mdteTimeStamp
                Dim objItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC
                Try
                    objItemMarksAndNumbers.Save(msItemMarksAndNumbers)
                Catch
                    msItemMarksAndNumbers = sPrevious
                    Throw
                End Try
                objItemMarksAndNumbers = Nothing
                ' Listeners are told before the dirty flag is cleared, so during the event the
                ' object still reports itself as dirty.
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Add))
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '******************************************************************************
    ' Update ItemMarksAndNumbers
    '******************************************************************************
    Public Sub Update()
        Try
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                Dim strUserID, strCRNumber, strUserIDW As String
                Dim intItemNumber, intSequenceNumber As Integer
                strUserID = mstrUserID
                strCRNumber = mstrCRNumber
                strUserIDW = mstrUserID
                intItemNumber = mintItemNumber
                intSequenceNumber = mintSequenceNumber
                ' Only the non-key fields go into the structure; the key values are passed
                ' separately to the data layer.
                msItemMarksAndNumbers.MarksAndNumbers = mstrMarksAndNumbers
                msItemMarksAndNumbers.CompleteIndicator = mbolCompleteIndicator
                msItemMarksAndNumbers.TaskID = mstrTaskID
                msItemMarksAndNumbers.TimeStamp = mdteTimeStamp
                Dim objItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC
                ' The current key fields identify the record to update. If a key field has changed
                ' since loading, a different record is targeted.
                objItemMarksAndNumbers.Update(msItemMarksAndNumbers, mstrJobNumber, mstrCRNumber, mstrUserID, _
                                            mintItemNumber, mintSequenceNumber)
                objItemMarksAndNumbers = Nothing
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Update))
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
