Imports TradEConnectUC
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

''' <summary>
''' One supporting-document reference, identified by job number, CR number, user ID and sequence
''' number. msSupportingDocRef keeps the values last copied in by LoadRecord, Save or Update, and
''' Rollback restores from it.
''' </summary>
Public Class SupportingDocRef : Inherits BusinessBase

#Region " Error Events "

    Public Event Errs(ByVal obj As BusinessErrors)

#End Region

#Region " Business Properties & Methods "

    Private msSupportingDocRef As structSupportingDocumentReference

    Private mstrJobNumber As String = ""

    Private mstrCRNumber As String = ""

    Private mstrUserID As String = ""

    Private mintSequenceNumber As Integer = 0

    Private mstrDocumentID As String = ""

    Private mstrFileName As String = ""

    Private mbolCompleteIndicator As Boolean = False

    Private mstrTaskID As String = ""

    ''' <summary>
    ''' This literal is midnight on 1 January of year 1, the same value as Date.MinValue.
    ''' </summary>
    Private mdteTimeStamp As Date = #12:00:00 AM#

    Private mstrKey As String = ""

#Region "   Properties   "

    <NotNullAttribute(), _
    MaxLengthAttribute(12), _
    NotEmptyAttribute(), _
    DisplayName("Job Number")> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Validation runs on every assignment, even when the value is unchanged, unless
            ' Loading is set.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    <NotNullAttribute(), _
    MaxLengthAttribute(20), _
    NotEmptyAttribute(), _
    DisplayName("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property

    <NotNullAttribute(), _
    MaxLengthAttribute(18), _
    NotEmptyAttribute(), _
    DisplayName("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property

    <NotNullAttribute(), _
    MaxLengthAttribute(2), _
    NotEmptyAttribute(), _
    DisplayName("Sequence Number")> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the three key strings, this setter validates only when the value actually
            ' changes.
            If mintSequenceNumber <> Value Then
                mintSequenceNumber = Value
                If Not Loading Then Validate("SequenceNumber")
            End If
        End Set
    End Property

    <MaxLengthAttribute(35), _
    DisplayName("Document ID")> _
    Public Property DocumentID() As String
        Get
            Return mstrDocumentID
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed but the new one is not. Stored "AB " and new "AB"
            ' therefore count as equal and nothing is assigned, while stored "AB" and new "AB " do
            ' assign.
            If Trim(mstrDocumentID) <> Value Then
                mstrDocumentID = Value
                If Not Loading Then Validate("DocumentID")
            End If
        End Set
    End Property

    <MaxLengthAttribute(70), _
    DisplayName("File Name")> _
    Public Property FileName() As String
        Get
            Return mstrFileName
        End Get
        Set(ByVal Value As String)
            ' Same trimmed comparison as DocumentID.
            If Trim(mstrFileName) <> Value Then
                mstrFileName = Value
                If Not Loading Then Validate("FileName")
            End If
        End Set
    End Property

    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <MaxLengthAttribute(10), _
    DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Same trimmed comparison as DocumentID.
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property

    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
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

#Region "   Methods  "

    ''' <summary>
    ''' Flags JobNumber through BrokenRule. Update writes only when mobjRules.Count is 0, so that
    ''' rule must be cleared by validation first.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

#End Region

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Unlike the parameterless constructor, this one registers no JobNumber rule.
    ''' </summary>
    Public Sub New(ByVal strKey As String)

        mobjRules = New TradEConnectUC.BrokenRules
        mstrKey = strKey

    End Sub

#End Region

#Region " Overrides "

    Public Overrides Function ToString() As String

        Return mstrKey

    End Function

#End Region

#Region " Data Access Region "

    ''' <summary>
    ''' Fetches by the current key fields, so those must be set first. The loaded values then
    ''' replace every field.
    ''' </summary>
    Public Sub LoadRecord()

        Try
            Dim mgr As ISupportingDocRef = New SupportingDocRefDC
            msSupportingDocRef = mgr.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            mgr = Nothing
            Me.LoadObject()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Assigns the fields directly and bypasses the property setters. No validation runs, and the
    ''' setters' change checks are skipped.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msSupportingDocRef.JobNumber
        mstrCRNumber = msSupportingDocRef.CRNumber
        mstrUserID = msSupportingDocRef.UserID
        mintSequenceNumber = msSupportingDocRef.SequenceNumber
        mstrDocumentID = msSupportingDocRef.DocumentID
        mstrFileName = msSupportingDocRef.FileName
        mbolCompleteIndicator = msSupportingDocRef.CompleteIndicator
        mstrTaskID = msSupportingDocRef.TaskID
        mdteTimeStamp = msSupportingDocRef.TimeStamp
    End Sub

    ''' <summary>
    ''' Before any load, save or update, the structure holds only its defaults.
    ''' </summary>
    Public Sub Rollback()
        Me.LoadObject()
    End Sub

    Public Sub Delete()

        Try
            Dim mgr As ISupportingDocRef = New SupportingDocRefDC
            ' Deletes by the current key fields, which can differ from the loaded ones if they
            ' were edited.
            mgr.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            mgr = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Writes every field, key included, without checking broken rules or the dirty flag. The Add
    ''' event is raised and mblnDirty cleared only when the data layer call returns normally.
    ''' </summary>
    Public Sub Save()

        Try

            msSupportingDocRef.JobNumber = mstrJobNumber
            msSupportingDocRef.CRNumber = mstrCRNumber
            msSupportingDocRef.UserID = mstrUserID
            msSupportingDocRef.SequenceNumber = mintSequenceNumber
            msSupportingDocRef.DocumentID = mstrDocumentID
            msSupportingDocRef.FileName = mstrFileName
            msSupportingDocRef.CompleteIndicator = mbolCompleteIndicator
            msSupportingDocRef.TaskID = mstrTaskID
            msSupportingDocRef.TimeStamp = mdteTimeStamp

            Dim mgr As ISupportingDocRef = New SupportingDocRefDC
            mgr.Save(msSupportingDocRef)
            mgr = Nothing

            MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Add))

            mblnDirty = False

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub Update()

        Try

            ' Nothing is written while any rule is broken or when no change is pending, and the
            ' call returns without notice.
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    Dim strOldJobNumber As String = mstrUserID
                    Dim strOldCRNumber As String = mstrCRNumber
                    Dim strOldUserID As String = mstrUserID
                    Dim intOldSequenceNumber As Integer = mintSequenceNumber
                    ' Only non-key fields are copied into the structure. Its key fields stay as
                    ' last loaded or saved, and the current key fields are passed to the data
                    ' layer separately.
                    msSupportingDocRef.DocumentID = mstrDocumentID
                    msSupportingDocRef.FileName = mstrFileName
                    msSupportingDocRef.CompleteIndicator = mbolCompleteIndicator
                    msSupportingDocRef.TaskID = mstrTaskID
                    msSupportingDocRef.TimeStamp = mdteTimeStamp

                    Dim mgr As ISupportingDocRef = New SupportingDocRefDC
                    mgr.Update(msSupportingDocRef, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                    mgr = Nothing

                    ' Raised only after the data layer call returns normally. A failure leaves
                    ' mblnDirty set.
                    MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                    mblnDirty = False

                End If

            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

End Class
