Imports system.data
Imports system.collections.generic
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces

''' <summary>
''' Bindable list of every entry LoadProxy returns, searchable through IBindingList.Find. Pass
''' blnLoad False for an empty list.
''' </summary>
Public Class AuditTrailList
    Inherits System.ComponentModel.BindingList(Of AuditTrail)

    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Load()
    End Sub

    Private Sub Load()
        Dim objAuditTrailImpl As IAuditTrail
        objAuditTrailImpl = New TradEConnectDC.AuditTrailDC()
        Dim odsAuditTrail As DataSet = objAuditTrailImpl.LoadProxy()
        objAuditTrailImpl = Nothing
        For Each odrAuditTrail As DataRow In odsAuditTrail.Tables(0).Rows
            Dim objAuditTrail As New AuditTrail(Convert.ToString(odrAuditTrail("CR_Number")), _
                                                          Convert.ToString(odrAuditTrail("User_ID")))
            With objAuditTrail
                .CRNumber = Convert.ToString(odrAuditTrail("CR_Number")).Trim
                .UserID = Convert.ToString(odrAuditTrail("User_ID")).Trim
                ' A null Execution_Date_Time is skipped and leaves the property at its
                ' default value.
                If Not IsDBNull(odrAuditTrail("Execution_Date_Time")) Then .ExecutionDateTime = Convert.ToDateTime(odrAuditTrail("Execution_Date_Time"))
                .FunctionName = Convert.ToString(odrAuditTrail("Function_Name")).Trim
                .Action = Convert.ToString(odrAuditTrail("Action")).Trim
            End With
            Me.Add(objAuditTrail)
        Next
        odsAuditTrail = Nothing
    End Sub

    Public Sub Refresh()
        ' Clear comes first so Refresh replaces rather than appends.
        Me.Clear()
        Load()
    End Sub

    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Used by Find. prop is ignored, and CRNumber is matched case-insensitively. The key must be a
    ''' String.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCounter As Integer

        While intCounter < Me.Count
            If Me.Items(intCounter).CRNumber.ToLower = CType(key, String).ToLower Then Return intCounter
            intCounter += 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Returns a new trimmed copy. With no match it is a blank entry, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As AuditTrail
        Dim objAuditTrail As New AuditTrail
        For Each objATT As AuditTrail In Me
            If objATT.CRNumber.ToLower = CType(key, String).ToLower Then
                'Me returns the value of the first match key and returns.

                objAuditTrail.CRNumber = objATT.CRNumber.Trim
                objAuditTrail.UserID = objATT.UserID.Trim
                objAuditTrail.ExecutionDateTime = objATT.ExecutionDateTime
                objAuditTrail.FunctionName = objATT.FunctionName.Trim
                objAuditTrail.Action = objATT.Action.Trim
                Exit For
            End If
        Next
        Return objAuditTrail
    End Function

End Class
