' Loads every unit-of-measurement row from the proxy dataset into a plain generic list, with the
' same trimming and case-insensitive code lookup as the bindable list. The search members here
' override nothing, because the generic list declares no such members; they are ordinary protected
' members reachable only from this class or derived classes.
Imports TradEConnectShared.Interfaces

Public Class UnitOfMeasurements
  Inherits List(Of UnitOfMeasurement)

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
      ' Loading is not set, so each property assignment below runs validation on the new item.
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

  Protected ReadOnly Property SupportsSearchingCore As Boolean
    Get
      Return True
    End Get
  End Property

  Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
    Dim intCounter As Integer

    While intCounter < Me.Count
      ' Item here is the list's indexer, so the scan runs in insertion order and returns the first
      ' case-insensitive match, or -1.
      If Item(intCounter).UOMCode.ToLower = CStr(key).ToLower Then Return intCounter
      intCounter = intCounter + 1
    End While
    Return -1
  End Function

  ''' <summary>
  ''' Gives back a trimmed copy; when no code matches, the result is a blank object whose UOMCode
  ''' rule is still broken.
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
