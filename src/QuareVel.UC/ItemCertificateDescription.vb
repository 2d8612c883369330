Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports Business.Rules.Base

''' <summary>
''' Business object for one goods-description row of an item certificate. Job number, CR number,
''' user ID, item number, description type and sequence number together identify the row in the data
''' layer.
''' </summary>
Public Class ItemCertificateDescription
  Inherits BusinessBase

  Public Event Errs(obj As Business.Rules.Base.Errors.BusinessErrors)

#Region " Constructors "

  ''' <summary>
  ''' A new blank object starts with JobNumber flagged in the rules. This keeps it from passing the
  ''' Count = 0 check in Save and Update until JobNumber has been set and validated.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    mobjRules = New BrokenRules()
    mobjRules.BrokenRule("JobNumber", True)
  End Sub

  ''' <summary>
  ''' Unlike the default constructor, nothing is flagged here. Save and Update are then held back
  ''' only by rules broken later and by the dirty flag.
  ''' </summary>
  Public Sub New(ByVal strKey As String)
    MyBase.New()
    mobjRules = New BrokenRules()
    mstrKey = strKey
  End Sub

#End Region

#Region " Properties "

  '#############
  <DisplayNameAttribute("Job Number")> _
  <MaxLength(12)> _
  <NotEmpty()> _
  <NotNull()> _
  Public Property JobNumber() As String
    Get
      JobNumber = mstrJobNumber
    End Get
    Set(ByVal Value As String)
      mstrJobNumber = Value
      ' Setters validate only when Loading is False, so bulk loads can fill every property without
      ' running a rule check per field.
      If Not Loading Then Validate("JobNumber")
    End Set
  End Property
  '#############
  <NotEmpty()> _
  <MaxLength(20)> _
 <DisplayName("CR Number")> _
  <NotNull()> _
  Public Property CRNumber() As String
    Get
      CRNumber = mstrCRNumber
    End Get
    Set(ByVal Value As String)
      mstrCRNumber = Value
      If Not Loading Then Validate("CRNumber")
    End Set
  End Property
  '#############
  <MaxLength(18)> _
  <DisplayName("User ID")> _
  <NotEmpty()> _
  <NotNull()> _
  Public Property UserID() As String
    Get
      UserID = mstrUserID
    End Get
    Set(ByVal Value As String)
      mstrUserID = Value
      If Not Loading Then Validate("UserID")
    End Set
  End Property

  '#############
  <DisplayName("Item Number")> _
  <NotEmpty()> _
  <MaxLength(2)> _
  <NotNull()> _
  Public Property ItemNumber() As Integer
    Get
      ItemNumber = mintItemNumber
    End Get
    Set(ByVal Value As Integer)
      mintItemNumber = Value
      If Not Loading Then Validate("ItemNumber")
    End Set
  End Property

  '#############
  <NotEmpty()> _
  <DisplayName("Description Type")> _
  <MaxLength(3)> _
  <NotNull()> _
  Public Property DescriptionType() As String
    Get
      DescriptionType = mstrDescriptionType
    End Get
    Set(ByVal Value As String)
      mstrDescriptionType = Value
      If Not Loading Then Validate("DescriptionType")
    End Set
  End Property
  '#############
  <NotNull()> _
  <DisplayName("Sequence Number")> _
  <NotEmpty()> _
  <MaxLength(2)> _
  Public Property SequenceNumber() As Integer
    Get
      SequenceNumber = mintSequenceNumber
    End Get
    Set(ByVal Value As Integer)
      mintSequenceNumber = Value
      If Not Loading Then Validate("SequenceNumber")
    End Set
  End Property


  '#############
  <NotNull()> _
  <MaxLength(35)> _
  <DisplayName("Description 1")> _
  <NotEmpty()> _
  Public Property Description1() As String
    Get
      Description1 = mstrDescription1
    End Get
    Set(ByVal Value As String)
      mstrDescription1 = Value
      If Not Loading Then Validate("Description1")
    End Set
  End Property

  '#############
  <DisplayNameAttribute("Description 2")> _
<MaxLengthAttribute(35)> _
  Public Property Description2() As String
    Get
      Description2 = mstrDescription2
    End Get
    Set(ByVal Value As String)
      ' Only the stored value is trimmed before the compare. Assigning " abc" over "abc" still
      ' counts as a change, while assigning "abc" over "abc  " is skipped and leaves the trailing
      ' blanks in place.
      If mstrDescription2.Trim <> Value Then
        mstrDescription2 = Value
        If Not Loading Then Validate("Description2")
      End If
    End Set
  End Property

  '#############
  <DisplayNameAttribute("Description 3")> _
      <MaxLengthAttribute(35)> _
  Public Property Description3() As String
    Get
      Description3 = mstrDescription3
    End Get
    Set(ByVal Value As String)
      If mstrDescription3.Trim <> Value Then
        mstrDescription3 = Value
        If Not Loading Then Validate("Description3")
      End If
    End Set
  End Property

  '#############
  <MaxLengthAttribute(35)> _
  <DisplayNameAttribute("Description 4")> _
  Public Property Description4() As String
    Get
      Description4 = mstrDescription4
    End Get
    Set(ByVal Value As String)
      If mstrDescription4.Trim <> Value Then
        mstrDescription4 = Value
        If Not Loading Then Validate("Description4")
      End If
    End Set
  End Property

  '#############
  <MaxLengthAttribute(35)> _
      <DisplayNameAttribute("Description 5")> _
  Public Property Description5() As String
    Get
      Description5 = mstrDescription5
    End Get
    Set(ByVal Value As String)
      If mstrDescription5.Trim <> Value Then
        mstrDescription5 = Value
        If Not Loading Then Validate("Description5")
      End If
    End Set
  End Property

  '#############
  <DisplayName("Complete Indicator")> _
  Public Property CompleteIndicator() As Boolean
    Get
      CompleteIndicator = mbolCompleteIndicator
    End Get
    Set(ByVal Value As Boolean)
      ' No validation runs for this property, so changing it alone never adds or clears a broken
      ' rule.
      mbolCompleteIndicator = Value
    End Set
  End Property
  '#############
  <DisplayName("Task ID")> _
  <MaxLength(10)> _
  Public Property TaskID() As String
    Get
      TaskID = mstrTaskID
    End Get
    Set(ByVal Value As String)
      If mstrTaskID.Trim <> Value Then

        mstrTaskID = Value
        If Not Loading Then Validate("TaskID")
      End If
    End Set
  End Property

  '#############
  <DisplayName("Time Stamp")> _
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
    Set(ByVal Value As String)
      mstrKey = Value
    End Set
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Returns the key given at construction or through Key, not the row's identifying fields.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return mstrKey
  End Function


  ''' <summary>
  ''' The six identifying fields must be set before this call, because they select the row.
  ''' Afterwards every field, including those six, is overwritten from what the data layer returned.
  ''' </summary>
  Public Sub LoadRecord()

    Try
      Dim objItemCertificateDescription As IItemDescription

      'create the Data Component
      objItemCertificateDescription = New DC.ItemCertificateDescriptionDC
      msItemCertificateDescription = objItemCertificateDescription.Load(mstrJobNumber, mstrCRNumber, _
                                                                        mstrUserID, mintItemNumber, _
                                                                        mstrDescriptionType, mintSequenceNumber)
      'release the DC
      objItemCertificateDescription = Nothing

      ' The structure is kept as the last known stored state, and Rollback restores from it.
      LoadObject()
    Catch ex As Exception
      Throw ex
    End Try

  End Sub

  ''' <summary>
  ''' Writes the fields directly rather than through the properties, so no validation runs whatever
  ''' Loading is. The dirty flag and broken rules are left unchanged.
  ''' </summary>
  Private Sub LoadObject()

    mstrJobNumber = msItemCertificateDescription.JobNumber
    mstrCRNumber = msItemCertificateDescription.CRNumber
    mstrUserID = msItemCertificateDescription.UserID
    mintItemNumber = msItemCertificateDescription.ItemNumber

    mstrDescriptionType = msItemCertificateDescription.DescriptionType
    mintSequenceNumber = msItemCertificateDescription.SequenceNumber

    mstrDescription1 = msItemCertificateDescription.Description1
    mstrDescription2 = msItemCertificateDescription.Description2
    mstrDescription3 = msItemCertificateDescription.Description3
    mstrDescription4 = msItemCertificateDescription.Description4
    mstrDescription5 = msItemCertificateDescription.Description5
    mbolCompleteIndicator = msItemCertificateDescription.CompleteIndicator
    mstrTaskID = msItemCertificateDescription.TaskID
    mdteTimeStamp = msItemCertificateDescription.TimeStamp

  End Sub

  ''' <summary>
  ''' Restores the values from the last LoadRecord, Save or Update.
  ''' </summary>
  Public Sub Rollback()

    LoadObject()

  End Sub

  ''' <summary>
  ''' Deletes by the current identifying field values. Unlike Save and Update, it checks neither
  ''' rules nor the dirty flag and raises no change event.
  ''' </summary>
  Public Sub Delete()
    Try
      Dim obj As IItemDescription

      obj = New ItemCertificateDescriptionDC
      obj.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mstrDescriptionType, mintSequenceNumber)
      obj = Nothing
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Sub Save()
    Try
      ' When rules are broken or nothing is dirty, this returns without saving and without an
      ' error.
      If mobjRules.Count = 0 AndAlso mblnDirty Then

        ' The snapshot is updated before the data layer call. If that call throws, the previous
        ' snapshot is put back, so a later Rollback brings back the previously stored values.
        Dim sPrevious As QuareVel.Shared.Structures.structItemDescription = msItemCertificateDescription
        msItemCertificateDescription.JobNumber = mstrJobNumber
        msItemCertificateDescription.CRNumber = mstrCRNumber
        msItemCertificateDescription.UserID = mstrUserID
        msItemCertificateDescription.ItemNumber = mintItemNumber

        msItemCertificateDescription.DescriptionType = mstrDescriptionType
        msItemCertificateDescription.SequenceNumber = mintSequenceNumber

        msItemCertificateDescription.Description1 = mstrDescription1
        msItemCertificateDescription.Description2 = mstrDescription2
        msItemCertificateDescription.Description3 = mstrDescription3
        msItemCertificateDescription.Description4 = mstrDescription4
        msItemCertificateDescription.Description5 = mstrDescription5
        msItemCertificateDescription.CompleteIndicator = mbolCompleteIndicator
        msItemCertificateDescription.TaskID = mstrTaskID
        msItemCertificateDescription.TimeStamp = mdteTimeStamp


        Dim objItemCertificateDescription As IItemDescription
        objItemCertificateDescription = New DC.ItemCertificateDescriptionDC
        Try
          objItemCertificateDescription.Save(msItemCertificateDescription)
        Catch
          msItemCertificateDescription = sPrevious
          Throw
        End Try
        objItemCertificateDescription = Nothing

        CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
        ' The dirty flag is cleared only after the save and the change event have both succeeded.
        mblnDirty = False


      End If
    Catch ex As Exception
      Throw ex
    End Try

  End Sub

  Public Sub Update()

    Try
      If mobjRules.Count = 0 AndAlso mblnDirty Then

        ' Identifying fields are not copied into the snapshot. The row is located by the current
        ' field values passed to Update, so the snapshot keeps the identifying values from the
        ' last load or save.
        msItemCertificateDescription.Description1 = mstrDescription1
        msItemCertificateDescription.Description2 = mstrDescription2
        msItemCertificateDescription.Description3 = mstrDescription3
        msItemCertificateDescription.Description4 = mstrDescription4
        msItemCertificateDescription.Description5 = mstrDescription5

        msItemCertificateDescription.CompleteIndicator = mbolCompleteIndicator
        msItemCertificateDescription.TaskID = mstrTaskID
        msItemCertificateDescription.TimeStamp = mdteTimeStamp

        Dim objItemCertificateDescription As IItemDescription
        objItemCertificateDescription = New DC.ItemCertificateDescriptionDC
        objItemCertificateDescription.Update(msItemCertificateDescription, mstrJobNumber, mstrCRNumber, mstrUserID, mintItemNumber, mstrDescriptionType, mintSequenceNumber)
        objItemCertificateDescription = Nothing

        CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
        mblnDirty = False


      End If
    Catch ex As Exception

      Throw ex
    End Try

  End Sub


#End Region

#Region " Private Members "
    Private msItemCertificateDescription As QuareVel.Shared.Structures.structItemDescription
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
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a Date is 1 January 0001 at midnight.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing

    Private mstrKey As String = ""

#End Region

End Class
