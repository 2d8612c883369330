' Keeps cargo records in a keyed collection that is shared process-wide through GetInstance. The
' first GetInstance call builds the only instance, and its constructor calls Load. Load fetches
' one cargo structure through the ICargo data component, copies its trimmed fields into a Cargo,
' and adds it under a key made from job number, CR number and user ID. Refresh empties the
' collection and runs that load again, while Add, Item and Remove give typed access to the
' entries.
Imports QuareVel.Shared
Imports QuareVel.DC

Public Class CargoMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' Shared by all callers and assigned only by GetInstance.
    ''' </summary>
    Private Shared mobjCargoMgr As CargoMgr

    Public Shared Function GetInstance(ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String) As CargoMgr
        ' The arguments matter only on the first call; later calls return the existing instance
        ' even with a different job, CR or user, so Refresh is the way to load another record.
        If mobjCargoMgr Is Nothing Then
            mobjCargoMgr = New CargoMgr(strJobNumber, strCRNumber, strUserID)
        End If
        Return mobjCargoMgr
    End Function

    ''' <summary>
    ''' Protected, so outside code reaches the instance only through GetInstance.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Public Sub Add(ByVal obj As Cargo)
        ' The Hashtable behind DictionaryBase throws on a duplicate or Nothing key.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As Cargo

        ' Returns Nothing when the key is absent, because the Hashtable lookup yields null rather
        ' than throwing.
        Return CType(Dictionary.Item(Key), Cargo)

    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String)
        Try
            Dim objCargo As Interfaces.ICargo
            Dim sCargo As Structures.structCargo
            objCargo = New DC.CargoDC()
            sCargo = objCargo.Load(strJobNumber, strCRNumber, strUserID)
            objCargo = Nothing

            Dim obj As Cargo
            ' The key joins the trimmed parts with no separator, so job "J100 ", CR "7" and user
            ' "ann" give "J1007ann".
            obj = New Cargo(sCargo.JobNumber.Trim() + _
                            sCargo.CRNumber.Trim() + _
                            sCargo.UserID.Trim())

            With obj
                .Loading = True
                .Key() = sCargo.JobNumber.Trim() + _
                         sCargo.CRNumber.Trim() + _
                         sCargo.UserID.Trim()
                .JobNumber = sCargo.JobNumber.Trim()
                .CRNumber = sCargo.CRNumber.Trim()
                .UserID = sCargo.UserID.Trim()
                .CargoPackingType = sCargo.CargoPackingType.Trim()
                .ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode.Trim()
                .ReleaseLocationCode = sCargo.ReleaseLocationCode.Trim()
                .ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress.Trim()
                .ReleaseLocationCategory = sCargo.ReleaseLocationCategory.Trim()
                .ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode.Trim()
                .ReceiptLocationCode = sCargo.ReceiptLocationCode.Trim()
                .ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress.Trim()
                .ReceiptLocationCategory = sCargo.ReceiptLocationCategory.Trim()
                .StorageLocationShortCode = sCargo.StorageLocationShortCode.Trim()
                .StorageLocationCode = sCargo.StorageLocationCode.Trim()
                .StorageLocationCategory = sCargo.StorageLocationCategory.Trim()
                .SupplyIndicator = sCargo.SupplyIndicator
                .ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
                .ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
                .RemovalStartDate = sCargo.RemovalStartDate
                .CompleteIndicator = sCargo.CompleteIndicator
                .TaskID = sCargo.TaskID.Trim()
                .TimeStamp = sCargo.TimeStamp
                .Loading = False
            End With

            Add(obj)

            sCargo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String)

        ' Clearing first keeps Add from meeting the old entry's key; if Load then throws, the
        ' collection is left empty.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

End Class
