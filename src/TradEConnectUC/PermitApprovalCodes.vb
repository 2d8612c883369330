' Holds a plain `List` of `PermitApprovalCode` objects filled from
' `PermitApprovalCodeDC.LoadProxy`. The constructor loads it unless told not to, and `Refresh`
' clears the list and loads it again. `FindCore` and `GetItem` look up entries by
' `CASCPermitCode`, ignoring case.
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.ComponentModel
Public Class PermitApprovalCodes
    Inherits List(Of PermitApprovalCode)

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub

    ''' <summary>
    ''' Unlike `PermitApprovalCodeMgr.Load`, this does not set `Loading` around the property
    ''' assignments. Each row's code and condition are trimmed before they are stored.
    ''' </summary>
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
                    .CASCPermitCode = Convert.ToString(dr.Item("CASC_Permit_Code")).Trim
                    .CASCPermitCondition = Convert.ToString(dr.Item("CASC_Permit_Condition")).Trim
                End With
                Me.Add(objPermitApprovalCode)
            Next
        End With

        ds = Nothing
    End Sub

    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCount As Integer
        ' Codes are lower-cased on both sides and the first matching index is returned. For
        ' example, key "p01" finds "P01" at index 0 and returns 0; with no match the result is -1.
        For intCount = 0 To Me.Count - 1
            If Me.Item(intCount).CASCPermitCode.ToLower = CStr(key).ToLower Then
                Return intCount
            End If
        Next
        'indicates that no match was found
        Return -1
    End Function


    Public Function GetItem(ByVal key As Object) As PermitApprovalCode
        ' With no match the caller gets this blank object, which has an empty code and its code
        ' rule marked broken by the parameterless constructor.
        Dim objReturn As New PermitApprovalCode
        With Me
            For Each objPermitApprovalCode As PermitApprovalCode In Me
                If objPermitApprovalCode.CASCPermitCode.ToLower = CStr(key).ToLower Then
                    With objReturn
                        ' The values are copied and trimmed into a separate object, so edits to it
                        ' leave the list entry unchanged.
                        .CASCPermitCode = objPermitApprovalCode.CASCPermitCode.Trim
                        .CASCPermitCondition = objPermitApprovalCode.CASCPermitCondition.Trim
                    End With
                    Exit For
                End If
            Next
        End With
        GetItem = objReturn
    End Function
End Class
