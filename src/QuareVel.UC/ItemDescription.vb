Imports System.Linq
Imports Business.Rules.Base.Attributes
Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

''' <summary>
''' Business object for one item description record. It holds the six key fields, eleven
''' 50-character description lines, a completion flag, a task ID and a time stamp.
''' </summary>
Public Class ItemDescription
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msItemDescription As structItemDescription

    ''' <summary>
    ''' JobNumber, CRNumber, UserID, ItemNumber, DescriptionType and SequenceNumber together
    ''' identify the record for LoadRecord, Delete and Update.
    ''' </summary>
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintItemNumber As Integer = 0
    Private mstrDescriptionType As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrDescription1 As String = ""
    Private mstrDescription2 As String = ""
    Private mstrDescription3 As String = ""
    Private mstrDescription4 As String = ""
    Private mstrDescription5 As String = ""
    Private mstrDescription6 As String = ""
    Private mstrDescription7 As String = ""
    Private mstrDescription8 As String = ""
    Private mstrDescription9 As String = ""
    Private mstrDescription10 As String = ""
    Private mstrDescription11 As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing assigned to a DateTime gives DateTime.MinValue, so an unloaded record has the
    ''' minimum date.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing
    Private mstrKey As String = ""

    <MaxLength(12), DisplayName("Job Number"), NotEmpty(), NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value
            ' While Loading is True the value is stored without validation, so bulk loads raise no
            ' rule checks per field.
            If Loading = False Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <MaxLength(20), DisplayName("CR Number"), NotEmpty(), NotNull()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            mstrCRNumber = value
            If Loading = False Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <MaxLength(18), DisplayName("User ID"), NotEmpty(), NotNull()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value
            If Loading = False Then
                Validate("UserID")
            End If
        End Set
    End Property

    <MaxLength(2), DisplayName("Item Number"), NotEmpty(), NotNull()> _
    Public Property ItemNumber() As Integer
        Get
            Return mintItemNumber
        End Get
        Set(ByVal value As Integer)
            mintItemNumber = value
            If Loading = False Then
                Validate("ItemNumber")
            End If
        End Set
    End Property

    <MaxLength(3), DisplayName("Description Type"), NotEmpty(), NotNull()> _
    Public Property DescriptionType() As String
        Get
            Return mstrDescriptionType
        End Get
        Set(ByVal value As String)
            mstrDescriptionType = value
            If Loading = False Then
                Validate("DescriptionType")
            End If
        End Set
    End Property

    <MaxLength(2), DisplayName("Sequence Number"), NotEmpty(), NotNull()> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal value As Integer)
            mintSequenceNumber = value
            If Loading = False Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 1"), NotEmpty(), NotNull()> _
    Public Property Description1() As String
        Get
            Return mstrDescription1
        End Get
        Set(ByVal value As String)
            mstrDescription1 = value
            If Loading = False Then
                Validate("Description1")
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 2")> _
    Public Property Description2() As String
        Get
            Return mstrDescription2
        End Get
        Set(ByVal value As String)
            ' The new value is compared with the trimmed current value. Setting the same text
            ' again skips validation. If the stored value is "ab  " and "ab" is assigned, nothing
            ' changes and the trailing spaces remain.
            If mstrDescription2.Trim <> value Then
                mstrDescription2 = value
                If Loading = False Then
                    Validate("Description2")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 3")> _
    Public Property Description3() As String
        Get
            Return mstrDescription3
        End Get
        Set(ByVal value As String)
            If mstrDescription3.Trim <> value Then
                mstrDescription3 = value
                If Loading = False Then
                    Validate("Description3")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 4")> _
    Public Property Description4() As String
        Get
            Return mstrDescription4
        End Get
        Set(ByVal value As String)
            If mstrDescription4.Trim <> value Then
                mstrDescription4 = value
                If Loading = False Then
                    Validate("Description4")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 5")> _
    Public Property Description5() As String
        Get
            Return mstrDescription5
        End Get
        Set(ByVal value As String)
            If mstrDescription5.Trim <> value Then
                mstrDescription5 = value
                If Loading = False Then
                    Validate("Description5")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 6")> _
    Public Property Description6() As String
        Get
            Return mstrDescription6
        End Get
        Set(ByVal value As String)
            If mstrDescription6.Trim <> value Then
                mstrDescription6 = value
                If Loading = False Then
                    Validate("Description6")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 7")> _
    Public Property Description7() As String
        Get
            Return mstrDescription7
        End Get
        Set(ByVal value As String)
            If mstrDescription7.Trim <> value Then
                mstrDescription7 = value
                If Loading = False Then
                    Validate("Description7")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 8")> _
    Public Property Description8() As String
        Get
            Return mstrDescription8
        End Get
        Set(ByVal value As String)
            If mstrDescription8.Trim <> value Then
                mstrDescription8 = value
                If Loading = False Then
                    Validate("Description8")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 9")> _
    Public Property Description9() As String
        Get
            Return mstrDescription9
        End Get
        Set(ByVal value As String)
            If mstrDescription9.Trim <> value Then
                mstrDescription9 = value
                If Loading = False Then
                    Validate("Description9")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 10")> _
    Public Property Description10() As String
        Get
            Return mstrDescription10
        End Get
        Set(ByVal value As String)
            If mstrDescription10.Trim <> value Then
                mstrDescription10 = value
                If Loading = False Then
                    Validate("Description10")
                End If
            End If
        End Set
    End Property

    <MaxLength(50), DisplayName("Description 11")> _
    Public Property Description11() As String
        Get
            Return mstrDescription11
        End Get
        Set(ByVal value As String)
            If mstrDescription11.Trim <> value Then
                mstrDescription11 = value
                If Loading = False Then
                    Validate("Description11")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' No validation runs here, so any value is accepted even when Loading is False.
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

    <MaxLength(10), DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            If mstrTaskID.Trim <> value Then
                mstrTaskID = value
                If Loading = False Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigned without validation; the manager supplies a minimum date when the column is null.
    ''' </summary>
    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As DateTime)
            mdteTimeStamp = value
        End Set
    End Property

    ''' <summary>
    ''' The key is only used for the collection and ToString; Save and Update never write it to the
    ''' structure.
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
    ''' JobNumber is flagged as a broken rule here, unlike in the keyed constructor. While that rule
    ''' remains, Save and Update, which need an empty rule set, do nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules()
        'add additional broken rules 
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Used by the manager for records read from the database. No broken rule is registered, so
    ''' loaded records can be saved once dirty.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules()
        mstrKey = strKey
    End Sub

    ''' <summary>
    ''' Returns the collection key, so bound lists display the key rather than a description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

    ''' <summary>
    ''' The six key fields must be set before calling, because they select the record to load.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim zDG As IItemDescription = New ItemDescriptionDC()
            msItemDescription = zDG.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mstrDescriptionType, mintSequenceNumber)
            zDG = Nothing
            ' LoadObject writes the fields directly, bypassing the setters, so no validation runs
            ' and Loading does not matter.
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies every field from the structure most recently filled by LoadRecord, Save or Update.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msItemDescription.JobNumber
        mstrCRNumber = msItemDescription.CRNumber
        mstrUserID = msItemDescription.UserID
        mintItemNumber = msItemDescription.ItemNumber
        mstrDescriptionType = msItemDescription.DescriptionType
        mintSequenceNumber = msItemDescription.SequenceNumber
        mstrDescription1 = msItemDescription.Description1
        mstrDescription2 = msItemDescription.Description2
        mstrDescription3 = msItemDescription.Description3
        mstrDescription4 = msItemDescription.Description4
        mstrDescription5 = msItemDescription.Description5
        mstrDescription6 = msItemDescription.Description6
        mstrDescription7 = msItemDescription.Description7
        mstrDescription8 = msItemDescription.Description8
        mstrDescription9 = msItemDescription.Description9
        mstrDescription10 = msItemDescription.Description10
        mstrDescription11 = msItemDescription.Description11
        mbolCompleteIndicator = msItemDescription.CompleteIndicator
        mstrTaskID = msItemDescription.TaskID
        mdteTimeStamp = msItemDescription.TimeStamp
    End Sub

    ''' <summary>
    ''' Discards edits made since the last LoadRecord, Save or Update by reloading the fields from
    ''' the held structure. The database is not read again.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Deletes by the current key fields. The object's own fields and dirty state are left
    ''' unchanged.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim zDG As IItemDescription = New ItemDescriptionDC()
            zDG.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mstrDescriptionType, mintSequenceNumber)
            zDG = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Persists the whole record, key fields included, only when no rules are broken and the object
    ''' is dirty. Otherwise it returns without doing anything or reporting why.
    ''' </summary>
    Public Overloads Sub Save()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    msItemDescription.JobNumber = mstrJobNumber
                    msItemDescription.CRNumber = mstrCRNumber
                    msItemDescription.UserID = mstrUserID
                    msItemDescription.ItemNumber = mintItemNumber
                    msItemDescription.DescriptionType = mstrDescriptionType
                    msItemDescription.SequenceNumber = mintSequenceNumber
                    msItemDescription.Description1 = mstrDescription1
                    msItemDescription.Description2 = mstrDescription2
                    msItemDescription.Description3 = mstrDescription3
                    msItemDescription.Description4 = mstrDescription4
                    msItemDescription.Description5 = mstrDescription5
                    msItemDescription.Description6 = mstrDescription6
                    msItemDescription.Description7 = mstrDescription7
                    msItemDescription.Description8 = mstrDescription8
                    msItemDescription.Description9 = mstrDescription9
                    msItemDescription.Description10 = mstrDescription10
                    msItemDescription.Description11 = mstrDescription11
                    msItemDescription.CompleteIndicator = mbolCompleteIndicator
                    msItemDescription.TaskID = mstrTaskID
                    msItemDescription.TimeStamp = mdteTimeStamp
                    Dim zItemDescription As IItemDescription = New ItemDescriptionDC()
                    zItemDescription.Save(msItemDescription)
                    zItemDescription = Nothing

                    ' The change event fires before the dirty flag is cleared, so handlers still
                    ' see the object as dirty.
                    MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the non-key fields. The record to change is located by the current key values,
    ''' which are passed separately.
    ''' </summary>
    Public Overloads Sub Update()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    Dim sJobNumber As String
                    Dim sCRNumber As String
                    Dim sUserID As String

                    sJobNumber = mstrUserID
                    sCRNumber = mstrCRNumber
                    sUserID = mstrUserID
                    Dim iItemNumber As Integer = mintItemNumber
                    Dim sDescriptionType As String = mstrDescriptionType
                    Dim iSequenceNumber As Integer = mintSequenceNumber
                    ' Key fields are not copied into the structure. They keep the values from the
                    ' last load or save, which Rollback would restore.
                    msItemDescription.Description1 = mstrDescription1
                    msItemDescription.Description2 = mstrDescription2
                    msItemDescription.Description3 = mstrDescription3
                    msItemDescription.Description4 = mstrDescription4
                    msItemDescription.Description5 = mstrDescription5
                    msItemDescription.Description6 = mstrDescription6
                    msItemDescription.Description7 = mstrDescription7
                    msItemDescription.Description8 = mstrDescription8
                    msItemDescription.Description9 = mstrDescription9
                    msItemDescription.Description10 = mstrDescription10
                    msItemDescription.Description11 = mstrDescription11
                    msItemDescription.CompleteIndicator = mbolCompleteIndicator
                    msItemDescription.TaskID = mstrTaskID
                    msItemDescription.TimeStamp = mdteTimeStamp
                    Dim zItemDescription As IItemDescription = New ItemDescriptionDC()
                    ' The current key fields are passed separately from the structure to identify
                    ' the row being updated.
                    zItemDescription.Update(msItemDescription, mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mstrDescriptionType, mintSequenceNumber)
                    zItemDescription = Nothing

                    MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
