' Holds Cargo objects for data binding, filled from the cargo data component by job number, CR
' number and user ID. The constructor and Refresh both go through Load, which makes one data
' component call, turns the returned structure into one Cargo with trimmed strings and adds it, so
' each load yields a single item. Searching is switched on so that BindingList.Find reaches
' FindCore. FindCore and GetItem both match on the lower-cased job number, CR number and user ID
' joined with no separator. GetItem hands back a fresh copy rather than the stored object.
Option Strict Off
Option Explicit On

Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports System.ComponentModel

Public Class CargoList
    Inherits BindingList(Of Cargo)

    ''' <summary>
    ''' Passing blnLoad as False leaves the list empty, and the three key arguments are not kept;
    ''' the list is only filled when Refresh is called.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        MyBase.New

        If blnLoad Then

            Load(strJobNumber, strCRNumber, strUserID)

        End If

    End Sub

    ''' <summary>
    ''' Any exception is rethrown before Add is reached, including one from Trim on a Nothing string
    ''' field of the returned structure, so a failed load adds nothing.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)


        Dim objCargoDC As QuareVel.Shared.Interfaces.ICargo

        Dim structCargo As QuareVel.Shared.Structures.structCargo

        Dim obj As Cargo

        Try

            objCargoDC = New DC.CargoDC

            structCargo = objCargoDC.Load(strJobNumber, strCRNumber, strUserID)

            objCargoDC = Nothing

            ' The key is the trimmed job number, CR number and user ID joined directly: "J1 ",
            ' "CR7" and "ann" give "J1CR7ann". The same value is assigned again to Key below.
            obj = New Cargo(structCargo.JobNumber.Trim & structCargo.CRNumber.Trim & structCargo.UserID.Trim)

            With obj

                ' Loading stays True through every assignment and is cleared only after the last
                ' one. In CargoTransportEquipment the same flag makes property setters skip
                ' Validate.
                .Loading = True

                .Key = structCargo.JobNumber.Trim & structCargo.CRNumber.Trim & structCargo.UserID.Trim

                .JobNumber = structCargo.JobNumber.Trim

                .CRNumber = structCargo.CRNumber.Trim

                .UserID = structCargo.UserID.Trim

                .CargoPackingType = structCargo.CargoPackingType.Trim

                .ReleaseLocationShortCode = structCargo.ReleaseLocationShortCode.Trim

                .ReleaseLocationCode = structCargo.ReleaseLocationCode.Trim

                .ReleaseLocationNameAddress = structCargo.ReleaseLocationNameAddress.Trim

                .ReleaseLocationCategory = structCargo.ReleaseLocationCategory.Trim

                .ReceiptLocationShortCode = structCargo.ReceiptLocationShortCode.Trim

                .ReceiptLocationCode = structCargo.ReceiptLocationCode.Trim

                .ReceiptLocationNameAddress = structCargo.ReceiptLocationNameAddress.Trim

                .ReceiptLocationCategory = structCargo.ReceiptLocationCategory.Trim

                .StorageLocationShortCode = structCargo.StorageLocationShortCode.Trim

                .StorageLocationCode = structCargo.StorageLocationCode.Trim

                .StorageLocationCategory = structCargo.StorageLocationCategory.Trim

                .SupplyIndicator = structCargo.SupplyIndicator

                .ExhibitionTemporaryImportPeriod = structCargo.ExhibitionTemporaryImportPeriod

                .ExhibitionTemporaryImportPeriodStart = structCargo.ExhibitionTemporaryImportPeriodStart

                .RemovalStartDate = structCargo.RemovalStartDate

                .CompleteIndicator = structCargo.CompleteIndicator

                .TaskID = structCargo.TaskID.Trim

                .TimeStamp = structCargo.TimeStamp

                .Loading = False

            End With

            ' Add runs only after the object is fully filled and Loading is cleared, so the
            ' ListChanged notification that BindingList raises carries a finished item.
            Add(obj)

            structCargo = Nothing

        Catch ex As Exception

            Throw ex

        End Try


    End Sub

    ''' <summary>
    ''' Clear runs before Load, so if Load throws, the list is left empty instead of keeping the
    ''' previous item.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Clear()

        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Returning True makes BindingList.Find route to FindCore instead of throwing
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored, and the key is always compared with JobNumber, CRNumber
    ''' and UserID lower-cased and joined. An item holding "J1", "CR7" and "ann" matches the key
    ''' "j1cr7ANN". The comparison sees only the joined string, not the separate fields. The key
    ''' must be a String, and a Nothing key makes ToLower throw. Returns the first matching index,
    ''' or -1.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCount As Integer
        Try
            For intCount = 0 To Items.Count - 1
                If Items.Item(intCount).JobNumber.ToLower & Items.Item(intCount).CRNumber.ToLower & Items.Item(intCount).UserID.ToLower = CType(key, String).ToLower Then
                    Return intCount
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns a new Cargo filled with trimmed copies of the first matching item's fields, not the
    ''' stored instance, so edits to the result do not reach the list. Key is not copied. With no
    ''' match, the blank Cargo from the default constructor is returned.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Cargo
        Dim obj As New Cargo
        Try
            For Each objCargo As Cargo In Me
                If objCargo.JobNumber.ToLower & objCargo.CRNumber.ToLower & objCargo.UserID.ToLower = CType(key, String).ToLower Then
                    obj.JobNumber = objCargo.JobNumber.Trim
                    obj.CRNumber = objCargo.CRNumber.Trim
                    obj.UserID = objCargo.UserID.Trim
                    obj.CargoPackingType = objCargo.CargoPackingType.Trim
                    obj.ReleaseLocationShortCode = objCargo.ReleaseLocationShortCode.Trim
                    obj.ReleaseLocationCode = objCargo.ReleaseLocationCode.Trim
                    obj.ReleaseLocationNameAddress = objCargo.ReleaseLocationNameAddress.Trim
                    obj.ReleaseLocationCategory = objCargo.ReleaseLocationCategory.Trim
                    obj.ReceiptLocationShortCode = objCargo.ReceiptLocationShortCode.Trim
                    obj.ReceiptLocationCode = objCargo.ReceiptLocationCode.Trim
                    obj.ReceiptLocationNameAddress = objCargo.ReceiptLocationNameAddress.Trim
                    obj.ReceiptLocationCategory = objCargo.ReceiptLocationCategory.Trim
                    obj.StorageLocationShortCode = objCargo.StorageLocationShortCode.Trim
                    obj.StorageLocationCode = objCargo.StorageLocationCode.Trim
                    obj.StorageLocationCategory = objCargo.StorageLocationCategory.Trim
                    obj.SupplyIndicator = objCargo.SupplyIndicator
                    obj.ExhibitionTemporaryImportPeriod = objCargo.ExhibitionTemporaryImportPeriod
                    obj.ExhibitionTemporaryImportPeriodStart = objCargo.ExhibitionTemporaryImportPeriodStart
                    obj.RemovalStartDate = objCargo.RemovalStartDate
                    obj.CompleteIndicator = objCargo.CompleteIndicator
                    obj.TaskID = objCargo.TaskID.Trim
                    obj.TimeStamp = objCargo.TimeStamp
                    Exit For
                End If
            Next
            Return obj
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
