' Process-wide cache of units keyed by code, built lazily by GetInstance and filled from the proxy
' dataset when constructed. Refresh reloads the existing instance in place, while
' GetInstanceRefresh builds and stores a new one, so references held to the old instance keep
' their old contents.
Imports TradEConnectShared.Interfaces

Public Class UnitOfMeasurementMgr
  Inherits DictionaryBase

  Private Shared mobjUnitOfMeasurementMgr As UnitOfMeasurementMgr

  Public Shared Function GetInstance() As UnitOfMeasurementMgr
    If mobjUnitOfMeasurementMgr Is Nothing Then
      mobjUnitOfMeasurementMgr = New UnitOfMeasurementMgr
    End If
    Return mobjUnitOfMeasurementMgr
  End Function

  Protected Sub New()
    MyBase.New()
    Load()
  End Sub

  Public Sub Add(ByVal obj As UnitOfMeasurement)
    ' Keys are the trimmed codes and are compared case-sensitively; a duplicate code in the
    ' dataset makes the underlying hashtable throw during Load.
    Me.Dictionary.Add(obj.UOMCode, obj)
  End Sub

  Public Function Item(ByVal Key As Object) As UnitOfMeasurement
    ' A missing key yields Nothing rather than an exception.
    Return CType(Me.Dictionary.Item(Key), UnitOfMeasurement)
  End Function

  Public Sub Remove(ByVal Key As Object)
    Me.Dictionary.Remove(Key)
  End Sub

  Private Sub Load()
    Dim objDataRow As DataRow
    Dim dtsUnitOfMeasurementMgr As DataSet
    Dim objUnitOfMeasurementDC As IUnitOfMeasurement = New TradEConnectDC.UnitOfMeasurementDC
    dtsUnitOfMeasurementMgr = objUnitOfMeasurementDC.LoadProxy
    objUnitOfMeasurementDC = Nothing
    Dim objUnitOfMeasurement As UnitOfMeasurement

    For Each objDataRow In dtsUnitOfMeasurementMgr.Tables(0).Rows
      objUnitOfMeasurement = New UnitOfMeasurement(Convert.ToString(objDataRow("UOM_Code")))
      With objUnitOfMeasurement
        ' Loading is switched on around the setters so filling from stored rows runs no
        ' validation.
        .Loading = True
        .UOMCode = Convert.ToString(objDataRow("UOM_Code")).Trim
        .UOMDescription = Convert.ToString(objDataRow("UOM_Description")).Trim
        .Loading = False
      End With
      Add(objUnitOfMeasurement)
    Next
    dtsUnitOfMeasurementMgr = Nothing
  End Sub

  Public Sub Refresh()
    Me.Dictionary.Clear()
    Load()
  End Sub

  Public Shared Function GetInstanceRefresh() As UnitOfMeasurementMgr
    mobjUnitOfMeasurementMgr = New UnitOfMeasurementMgr
    Return mobjUnitOfMeasurementMgr
  End Function

End Class
