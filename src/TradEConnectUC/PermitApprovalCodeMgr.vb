' Keeps one shared, lazily created dictionary of `PermitApprovalCode` objects keyed by
' `CASCPermitCode`, loaded from the same proxy data set as the list classes. `GetInstance` creates
' it on first use, and the protected constructor loads it. `Refresh` reloads the existing instance
' in place, while `GetInstanceRefresh` builds and stores a new one.
Imports Business.Rules.Base
Imports TradEConnectShared.Interfaces
Public Class PermitApprovalCodeMgr
    Inherits DictionaryBase
    Private Shared mobjPermitApprovalCodeMgr As PermitApprovalCodeMgr

#Region " Methods "

    Public Shared Function GetInstance() As PermitApprovalCodeMgr
        ' The instance is created and loaded on the first call; later calls return the same object
        ' without reloading.
        If mobjPermitApprovalCodeMgr Is Nothing Then
            mobjPermitApprovalCodeMgr = New PermitApprovalCodeMgr
        End If
        Return mobjPermitApprovalCodeMgr
    End Function

    Protected Sub New()
        Load()
    End Sub

    Public Sub Add(ByVal obj As PermitApprovalCode)
        ' The key is the object's current code. A code that is already present makes the
        ' underlying `Hashtable` throw `ArgumentException`.
        Dictionary.Add(obj.CASCPermitCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As PermitApprovalCode
        ' For a missing key the `Hashtable` yields `Nothing`, so this returns `Nothing` rather
        ' than throwing.
        Return CType(Dictionary.Item(Key), PermitApprovalCode)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()

        Dim oPermitApprovalCode As IPermitApprovalCode
        oPermitApprovalCode = New TradEConnectDC.PermitApprovalCodeDC
        Dim ds As DataSet = oPermitApprovalCode.LoadProxy()
        oPermitApprovalCode = Nothing

        Dim objPermitApprovalCode As PermitApprovalCode

        With ds.Tables(0)
            Dim dr As DataRow
            For Each dr In .Rows
                objPermitApprovalCode = New PermitApprovalCode(Convert.ToString(dr.Item("CASC_Permit_Code")))
                With objPermitApprovalCode
                    ' `Loading` is raised around the assignments so that the setters store the
                    ' trimmed values without validating them.
                    .Loading = True
                    .CASCPermitCode = Convert.ToString(dr.Item("CASC_Permit_Code")).Trim
                    .CASCPermitCondition = Convert.ToString(dr.Item("CASC_Permit_Condition")).Trim
                    .Loading = False
                End With
                Me.Add(objPermitApprovalCode)
            Next
        End With

        ds = Nothing
    End Sub

    Public Sub Refresh()
        Me.Dictionary.Clear()
        Load()
    End Sub

    Public Shared Function GetInstanceRefresh() As PermitApprovalCodeMgr
        ' Any caller that still holds the previous instance keeps its old contents, because only
        ' the shared reference is replaced.
        mobjPermitApprovalCodeMgr = New PermitApprovalCodeMgr
        GetInstanceRefresh = mobjPermitApprovalCodeMgr
    End Function

#End Region

End Class
