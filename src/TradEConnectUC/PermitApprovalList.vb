' Holds a `BindingList` of `PermitApprovalCode` objects so bound views can search and track
' changes. It is filled from `PermitApprovalCodeDC.LoadProxy` in the same way as
' `PermitApprovalCodes`. `BindingList.Find` reaches `FindCore` because `SupportsSearchingCore`
' returns `True`, and the search matches on the code, ignoring case. `GetItem` returns a trimmed,
' detached copy of the first match, or a blank object if there is none.
Imports Business.Rules.Base
Imports TradEConnectShared.Interfaces
Imports System.ComponentModel
Public Class PermitApprovalList
    Inherits BindingList(Of PermitApprovalCode)

    ''' <summary>
    ''' Passing `False` skips the data call and leaves the list empty.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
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
                    .CASCPermitCode = Convert.ToString(dr.Item("CASC_Permit_Code")).Trim
                    .CASCPermitCondition = Convert.ToString(dr.Item("CASC_Permit_Condition")).Trim
                End With
                ' Each `Add` on a `BindingList` raises `ListChanged`, so bound controls see every
                ' row as it is added.
                Me.Add(objPermitApprovalCode)
            Next
        End With

        ds = Nothing
    End Sub

    Public Sub Refresh()
        ' `Clear` raises a reset notification before the reload adds the rows back.
        Me.Clear()
        Load()
    End Sub

#Region "Search by Code in editableDV"
    'Allows searching on the CASCPermitCode property.
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    'Performs the search and returns the index of the item with the matching CASCPermitCode property.
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCount As Integer
        For intCount = 0 To Me.Count - 1
            ' The search reads from `Items`, the underlying list. The key is converted with `CStr`
            ' and compared in lower case, so `prop` does not affect which item matches.
            If Me.Items(intCount).CASCPermitCode.ToLower = CStr(key).ToLower Then
                Return intCount
            End If
        Next
        'indicates that no match was found
        Return -1
    End Function
#End Region
    Public Function GetItem(ByVal key As Object) As PermitApprovalCode
        Dim objPermitApprovalCode As New PermitApprovalCode
        ' `objReturn` stays blank, with an empty code and its code rule broken, when the loop
        ' finds no match.
        Dim objReturn As New PermitApprovalCode
        For Each objPermitApprovalCode In Me
            ' The loop stops at the first match, so among duplicate codes only the earliest entry
            ' is copied.
            If objPermitApprovalCode.CASCPermitCode.ToLower = CStr(key).ToLower Then
                With objReturn
                    .CASCPermitCode = objPermitApprovalCode.CASCPermitCode.Trim
                    .CASCPermitCondition = objPermitApprovalCode.CASCPermitCondition.Trim
                End With
                Exit For
            End If
        Next
        GetItem = objReturn
    End Function

End Class
