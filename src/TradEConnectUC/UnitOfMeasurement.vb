' Represents one unit-of-measurement record as an editable business object. It keeps code and
' description in private fields and checks them through the base class's rules whenever they are
' set outside loading. It persists through a data component that is created for each call.
' LoadRecord fetches a structure by the current code and copies it into the fields, and Rollback
' copies that same stored structure again. Save and Update write only when no broken rules remain
' and the base dirty flag is set; they then raise a change event and clear the flag.
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Public Class UnitOfMeasurement
  Inherits BusinessBase
  Public Event Errs(ByVal obj As BusinessErrors)

  ''' <summary>
  ''' Last structure read by LoadRecord, which Rollback copies back into the fields; before any
  ''' LoadRecord it still holds the structure's default field values.
  ''' </summary>
  Private msUnitOfMeasurement As structUnitOfMeasurement

#Region " Private Data "
  Private mstrUOMCode As String = ""
  Private mstrUOMDescription As String = ""
  Private mdteTimeStamp As Date = Nothing

  ''' <summary>
  ''' Outgoing buffer shared by Save and Update; Update fills only the description and passes the
  ''' key code as a separate argument.
  ''' </summary>
  Private sUnitOfMeasurement As structUnitOfMeasurement
#End Region

#Region " Overrides "
  Public Sub New()
    MyBase.mobjRules = New BrokenRules
    ' A new blank object starts with UOMCode marked as broken, so Save and Update skip the write
    ' while that rule stays in the collection.
    MyBase.mobjRules.BrokenRule("UOMCode", True)
  End Sub

  ''' <summary>
  ''' Unlike the blank constructor, this one registers no broken rule and assigns the code straight
  ''' to the field, without running validation.
  ''' </summary>
  Public Sub New(ByVal strUOMCode As String)
    MyBase.mobjRules = New BrokenRules
    mstrUOMCode = strUOMCode

  End Sub

  Public Overrides Function ToString() As String
    Return mstrUOMCode
  End Function
#End Region

#Region " Public Methods "
  Public Sub LoadRecord()
    Dim objUnitOfMeasurementDC As IUnitOfMeasurement

    objUnitOfMeasurementDC = New TradEConnectDC.UnitOfMeasurementDC
    msUnitOfMeasurement = objUnitOfMeasurementDC.LoadRecord(mstrUOMCode)
    objUnitOfMeasurementDC = Nothing

    LoadObject()
  End Sub

  Private Sub LoadObject()
    mstrUOMCode = msUnitOfMeasurement.UOMCode
    mstrUOMDescription = msUnitOfMeasurement.UOMDescription
  End Sub

  Public Sub Rollback()
    LoadObject()
  End Sub

  Public Sub Delete()
    Dim objUnitOfMeasurementDC As IUnitOfMeasurement

    objUnitOfMeasurementDC = New TradEConnectDC.UnitOfMeasurementDC
    objUnitOfMeasurementDC.Delete(mstrUOMCode)
    objUnitOfMeasurementDC = Nothing
  End Sub

  Public Sub Save()
    Dim objUnitOfMeasurement As IUnitOfMeasurement
    Dim strOldKey_Code As String

    ' Both conditions are needed: with a broken rule or with nothing changed the call does
    ' nothing, and it raises no event.
    If MyBase.mobjRules.Count = 0 AndAlso MyBase.mblnDirty Then
      strOldKey_Code = mstrUOMCode

      With sUnitOfMeasurement
        .UOMCode = mstrUOMCode
        .UOMDescription = mstrUOMDescription
      End With

      objUnitOfMeasurement = New TradEConnectDC.UnitOfMeasurementDC
      ' The current code is passed as the key next to the structure that also carries it.
      objUnitOfMeasurement.Save(sUnitOfMeasurement, mstrUOMCode)
      objUnitOfMeasurement = Nothing
      MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

      ' Clearing the flag makes a repeated Save or Update a no-op until the base marks the object
      ' dirty again.
      MyBase.mblnDirty = False
    End If
  End Sub

  Public Sub Update()
    Dim objUnitOfMeasurement As IUnitOfMeasurement
    Dim strOldKey_Code As String

    If MyBase.mobjRules.Count = 0 AndAlso MyBase.mblnDirty Then
      strOldKey_Code = mstrUOMCode

      With sUnitOfMeasurement
        .UOMDescription = mstrUOMDescription
      End With

      objUnitOfMeasurement = New TradEConnectDC.UnitOfMeasurementDC
      objUnitOfMeasurement.Update(sUnitOfMeasurement, mstrUOMCode)
      objUnitOfMeasurement = Nothing
      MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
      MyBase.mblnDirty = False
    End If
  End Sub
#End Region

#Region " Public Property"
  <Business.Rules.Base.Attributes.DisplayName("UOM Code")> _
  <Business.Rules.Base.Attributes.MaxLength(3)> _
  <Business.Rules.Base.Attributes.NotEmpty> _
  <Business.Rules.Base.Attributes.NotNull> _
  Public Property UOMCode() As String
    Get
      Return mstrUOMCode
    End Get
    Set(ByVal Value As String)
      mstrUOMCode = Value
      ' Callers set Loading while filling from stored data, so those assignments skip rule checks.
      If Not Loading Then
        MyBase.Validate("UOMCode")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("UOM Description")> _
  <Business.Rules.Base.Attributes.MaxLength(35)> _
  Public Property UOMDescription() As String
    Get
      Return mstrUOMDescription
    End Get
    Set(ByVal Value As String)
      ' Only the stored value is trimmed before comparing, so stored "KG " and new "KG" count as
      ' equal and nothing is assigned, while stored "KG" and new "KG " differ and the value is
      ' assigned.
      If mstrUOMDescription.Trim <> Value Then
        mstrUOMDescription = Value
        If Not Loading Then
          MyBase.Validate("UOMDescription")
        End If
      End If
    End Set
  End Property

#End Region

End Class
