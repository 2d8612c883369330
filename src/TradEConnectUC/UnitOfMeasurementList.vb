' Bindable list of every unit-of-measurement row returned by the data component's proxy dataset,
' with case-insensitive lookup by code for binding consumers.
Imports TradEConnectShared.Interfaces

Public Class UnitOfMeasurementList
  Inherits ComponentModel.BindingList(Of UnitOfMeasurement)

  Public Sub New(Optional ByVal blnLoad As Boolean = True)
    If blnLoad Then
      Load()
    End If
  End Sub

  Private Sub Load()
    Dim objDataRow As DataRow
    Dim dtsUnitOfMeasurementMgr As DataSet
    Dim objUnitOfMeasurementDC As IUnitOfMeasurement = New TradEConnectDC.UnitOfMeasurementDC
    dtsUnitOfMeasurementMgr = objUnitOfMeasurementDC.LoadProxy
    objUnitOfMeasurementDC = Nothing
    Dim obj As UnitOfMeasurement

    For Each objDataRow In dtsUnitOfMeasurementMgr.Tables(0).Rows
      ' The item is built with the raw code, then the code is assigned again in trimmed form;
      ' Loading is not set here, so both setters run validation.
      obj = New UnitOfMeasurement(Convert.ToString(objDataRow("UOM_Code")))
      With obj
        .UOMCode = Convert.ToString(objDataRow("UOM_Code")).Trim
        .UOMDescription = Convert.ToString(objDataRow("UOM_Description")).Trim
      End With
      Add(obj)
    Next
    dtsUnitOfMeasurementMgr = Nothing
  End Sub

  Public Sub Refresh()
    Clear()
    Load()
  End Sub

  Protected Overloads Overrides ReadOnly Property SupportsSearchingCore As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' The property descriptor is ignored; the key is converted to a string and matched
  ''' case-insensitively against UOMCode, and -1 means no match.
  ''' </summary>
  Protected Overloads Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
    Dim intCounter As Integer

    While intCounter < Me.Count
      If Items(intCounter).UOMCode.ToLower = CStr(key).ToLower Then Return intCounter
      intCounter = intCounter + 1
    End While
    Return -1
  End Function

  ''' <summary>
  ''' Returns a new copy with trimmed values rather than the stored item; when no code matches, the
  ''' result is a blank object that still carries the UOMCode rule.
  ''' </summary>
  Public Function GetItem(ByVal key As Object) As UnitOfMeasurement
    Dim objUnitOfMeasurement As New UnitOfMeasurement
    For Each obj As UnitOfMeasurement In Me
      If obj.UOMCode.ToLower = CStr(key).ToLower Then
        objUnitOfMeasurement.UOMCode = obj.UOMCode.Trim
        objUnitOfMeasurement.UOMDescription = obj.UOMDescription.Trim
        Exit For
      End If
    Next
    Return objUnitOfMeasurement
  End Function

End Class
