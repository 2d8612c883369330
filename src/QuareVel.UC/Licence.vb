' Represents one licence row, identified by job number, CR number, user ID and sequence number, as
' an editable business object on BusinessBase. Property setters store values and, unless Loading
' is set, run Validate for the checked fields. LoadRecord pulls the row into the msLicence
' structure and copies it into the fields. Save and Update write the fields back through
' QuareVel.DC.LicenceDC only when there are no broken rules and the object is dirty, then raise a
' change event and clear the dirty flag. Rollback copies the values last loaded or written into
' msLicence back into the fields.
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports TradEConnectUC
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities

Public Class Licence
    Inherits BusinessBase

#Region "Member Variables"
    Public Event Errs(ByVal obj As BusinessErrors)
    ''' <summary>
    ''' Snapshot of the persisted row; LoadObject copies it into the fields, and Save and Update
    ''' overwrite it from the fields just before calling the data component.
    ''' </summary>
    Private msLicence As Structures.structLicence

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrIDNumber As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a DateTime is DateTime.MinValue, so an unloaded object carries that time stamp.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing

    ' note: Do not change this to Public Property Key As String, because the key is a calculated field
    Private mstrKey As String = ""
#End Region

#Region " Public properties "
    <NotNull(), _
    NotEmpty(), _
    MaxLengthAttribute(12), _
    DisplayNameAttribute("Job Number")> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' During a load Validate is skipped, so rules are only checked for values set
            ' afterwards.
            If Not Loading Then Call Validate("JobNumber")
        End Set
    End Property
    <NotNull(), _
    NotEmpty, _
    MaxLength(20), _
    DisplayName("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Call Validate("CRNumber")
        End Set
    End Property
    <NotNull(), _
    NotEmpty(), _
    MaxLength(18), _
    DisplayNameAttribute("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Call Validate("UserID")
        End Set
    End Property
    <NotNull(), _
    NotEmpty(), _
    MaxLength(18), _
    DisplayNameAttribute("Sequence Number")> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then Call Validate("SequenceNumber")
        End Set
    End Property
    <MaxLength(35), _
    DisplayNameAttribute("ID Number")> _
    Public Property IDNumber() As String
        Get
            Return mstrIDNumber
        End Get
        Set(ByVal Value As String)
            ' Compares the trimmed stored value with the untrimmed new one. If the field holds "AB
            ' " and "AB" is assigned, nothing changes and Validate is not run. Assigning "AB " to
            ' a field holding "AB" does store it.
            If mstrIDNumber.Trim <> Value Then
                mstrIDNumber = Value
                If Not Loading Then Call Validate("IDNumber")
            End If
        End Set
    End Property
    <DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Assigned without any Validate call, even when Loading is False.
            mbolCompleteIndicator = Value
        End Set
    End Property
    <MaxLength(10), _
    DisplayNameAttribute("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If mstrTaskID.Trim <> Value Then
                mstrTaskID = Value
                If Not Loading Then Call Validate("TaskID")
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
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property
#End Region

#Region " New "
    Public Sub New()
        ' *******************************************************
        ' Remarks: New instance
        '
        ' Parameters: None
        '
        ' Returns: Nothing
        ' *********************************************************
        mobjRules = New BrokenRules ' Set to prevent .Clear in .Refresh from causing an error
        mobjRules.BrokenRule("JobNumber", True) ' Makes JobNumber broken when loading the collection
    End Sub
    ''' <summary>
    ''' Keyed constructor used when building from a data row; it marks no rule broken, and the
    ''' identifying fields stay empty until set.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        ' *******************************************************
        ' Remarks: New instance
        '
        ' Parameters: strKey, key of the object
        '
        ' Returns: Nothing
        ' *********************************************************
        mobjRules = New BrokenRules ' Set to prevent .Clear in .Refresh from causing an error
        mstrKey = strKey
    End Sub

    ' This returns the key
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function
#End Region

#Region " Load Record "
    ''' <summary>
    ''' Reads the row named by the current job number, CR number, user ID and sequence number, so
    ''' those must be set first. The result replaces msLicence and is copied into the fields; Key is
    ''' not updated.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim objData As ILicence
            objData = New QuareVel.DC.LicenceDC
            msLicence = objData.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objData = Nothing

            Call LoadObject()
        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub
    ''' <summary>
    ''' Writes the private fields directly, bypassing the setters, so no Validate call is made.
    ''' </summary>
    Private Sub LoadObject()
        ' *******************************************************
        ' Remarks: Loads object variables
        '
        ' Parameters: None
        '
        ' Returns: Nothing
        ' *********************************************************
        mstrJobNumber = msLicence.JobNumber
        mstrCRNumber = msLicence.CRNumber
        mstrUserID = msLicence.UserID
        mintSequenceNumber = msLicence.SequenceNumber
        mstrIDNumber = msLicence.IDNumber
        mbolCompleteIndicator = msLicence.CompleteIndicator
        mstrTaskID = msLicence.TaskID
        mdteTimeStamp = msLicence.TimeStamp
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by copying msLicence back into the fields. After LoadRecord or a
    ''' successful Save this restores the stored values; on a new object it restores the structure's
    ''' default values.
    ''' </summary>
    Public Sub Rollback()
        ' *******************************************************
        ' Remarks: Calls Load Object
        '
        ' Parameters: None
        '
        ' Returns: Nothing
        ' *********************************************************
        Call LoadObject()
    End Sub
#End Region

#Region " Delete "
    ''' <summary>
    ''' Deletes by the current field values rather than by msLicence, so if a key field has been
    ''' edited since loading, the row matching the edited values is targeted.
    ''' </summary>
    Public Sub Delete()
        ' *******************************************************
        ' Remarks: Delete
        '
        ' Parameters: None
        '
        ' Returns: Nothing
        ' *********************************************************
        Try
            Dim objData As ILicence
            objData = New QuareVel.DC.LicenceDC
            objData.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objData = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region

#Region " Save, Update "
    Public Sub Save()
        ' *******************************************************
        ' Remarks: Save
        '
        ' Parameters: None
        '
        ' Returns: Nothing
        ' *********************************************************
        Dim objData As ILicence
        Try
            ' When rules are broken or nothing changed, Save returns without writing or raising an
            ' event.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                ' figure out <type>.structure from object values
                Dim sPrevious As Structures.structLicence = msLicence
                msLicence.JobNumber = mstrJobNumber
                msLicence.CRNumber = mstrCRNumber
                msLicence.UserID = mstrUserID
                msLicence.SequenceNumber = mintSequenceNumber
                msLicence.IDNumber = mstrIDNumber
                msLicence.CompleteIndicator = mbolCompleteIndicator
                msLicence.TaskID = mstrTaskID
                msLicence.TimeStamp = mdteTimeStamp

                objData = New QuareVel.DC.LicenceDC
                Try
                    objData.Save(msLicence)
                Catch
                    msLicence = sPrevious
                    Throw
                End Try
                objData = Nothing
                ' The event is raised only after the data component returns, and reports the
                ' change as Added.
                Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                mblnDirty = False
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    Public Sub Update()
        ' *******************************************************
        ' Remarks: Update
        '
        ' Parameters: None
        '
        ' Returns: Nothing
        ' *********************************************************
        Dim strOldUserID As String
        Dim strOldCRNumber As String
        Dim strPrevUserID As String
        Dim intOldSequenceNumber As Integer

        ' DO NOT OVERWRITE THE ORIGINAL VALUES !!!!!
        Dim objData As ILicence
        Try

            ' Same guard as Save. If objData.Update throws, msLicence already holds the new values
            ' and mblnDirty stays True.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                ' figure out <type>.structure from object values
                strOldUserID = mstrUserID
                strOldCRNumber = mstrCRNumber
                strPrevUserID = mstrUserID
                intOldSequenceNumber = mintSequenceNumber
                msLicence.JobNumber = mstrJobNumber
                msLicence.CRNumber = mstrCRNumber
                msLicence.UserID = mstrUserID
                msLicence.SequenceNumber = mintSequenceNumber
                msLicence.IDNumber = mstrIDNumber
                msLicence.CompleteIndicator = mbolCompleteIndicator
                msLicence.TaskID = mstrTaskID
                msLicence.TimeStamp = mdteTimeStamp

                objData = New QuareVel.DC.LicenceDC
                ' The identifying arguments are the current fields, the same values just copied
                ' into msLicence.
                objData.Update(msLicence, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                objData = Nothing
                Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
                mblnDirty = False
            End If
        Catch Ex As Exception
            Throw Ex

        End Try
    End Sub
#End Region
End Class
