' Loads the summary totals for one job, CR number and user into a data-binding list, so bound
' controls see items as they are added and cleared. Load maps the single structSummary returned by
' ISummary onto one Summary. Its key is the trimmed job number, CR number and user ID joined
' together. Searching is switched on, so IBindingList.Find reaches FindCore, which compares that
' joined key without regard to case. GetItem uses the same comparison but returns a detached copy
' instead of a position.
Option Strict On
Option Explicit On 

Imports QuareVel.Shared.Structures
Imports QuareVel.Shared
Imports TradEConnectUC
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports System.ComponentModel

Public Class SummaryList : Inherits BindingList(Of Summary)

#Region "   Business Methods "

    ''' <summary>
    ''' With blnLoad False the list starts empty and is filled only by Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    ''' <summary>
    ''' Each call appends exactly one item built from one data component record. Every string field
    ''' is trimmed, so none of them may be Nothing.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try

            Dim mgr As ISummary = New SummaryDC
            Dim data As structSummary = mgr.Load(strJobNumber, strCRNumber, strUserID)
            mgr = Nothing

            Dim x As New Summary(data.JobNumber.Trim + data.CRNumber.Trim + data.UserID.Trim)
            With x
                ' Loading stays True only while the stored values are assigned, and it is lowered
                ' before the item is added.
                .Loading = True
                .Key = data.JobNumber.Trim + data.CRNumber.Trim + data.UserID.Trim
                .JobNumber = data.JobNumber.Trim
                .CRNumber = data.CRNumber.Trim
                .UserID = data.UserID.Trim
                .NumberOfItems = data.NumberOfItems
                .TotalCIFFOBAmount = data.TotalCIFFOBAmount
                .TotalOuterPackValue = data.TotalOuterPackValue
                .TotalOuterPackUOM = data.TotalOuterPackUOM.Trim
                .TotalGrossWeightValue = data.TotalGrossWeightValue
                .TotalGrossWeightUOM = data.TotalGrossWeightUOM.Trim
                .TotalGoodsServicesTaxAmount = data.TotalGoodsServicesTaxAmount
                .TotalExciseDutyAmount = data.TotalExciseDutyAmount
                .TotalCustomsDutyAmount = data.TotalCustomsDutyAmount
                .TotalOtherTaxAmount = data.TotalOtherTaxAmount
                .TotalAmountPayable = data.TotalAmountPayable
                .TotalGoodsServicesTaxRefundAmount = data.TotalGoodsServicesTaxRefundAmount
                .TotalExciseDutyRefundAmount = data.TotalExciseDutyRefundAmount
                .TotalCustomsDutyRefundAmount = data.TotalCustomsDutyRefundAmount
                .TotalOtherTaxRefundAmount = data.TotalOtherTaxRefundAmount
                .CompleteIndicator = data.CompleteIndicator
                .TaskID = data.TaskID.Trim
                .TimeStamp = data.TimeStamp
                .Loading = False
            End With
            ' Adding to a BindingList raises its ListChanged event, so bound views update only
            ' once the item is complete.
            Add(x)

            data = Nothing

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Clear raises a reset notification to bound views, and if Load then throws, the list is
        ' left empty.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Returning True tells BindingList that Find may be called, and Find routes to FindCore below.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, _
                                          ByVal key As Object) As Integer

        Dim intCount As Integer

        Try

            Do While intCount < Items.Count
                ' The property descriptor is ignored. For job "J1", CR "C2" and user "U3", the
                ' item matches a key of "J1C2U3" in any letter case and its index is returned. The
                ' result is -1 if no item matches.
                If Me.Items(intCount).JobNumber.ToLower & Me.Items(intCount).CRNumber.ToLower & Me.Items(intCount).UserID.ToLower = CType(key, String).ToLower Then
                    Return intCount
                End If
                intCount += 1
            Loop
            Return -1

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function GetItem(ByVal key As Object) As Summary
        ' This is returned unpopulated when no item matches, so callers cannot detect a miss by
        ' checking for Nothing.
        Dim result As New Summary

        Try

            For Each item As Summary In Me
                ' Every item is read directly, so a Nothing entry in the list makes this
                ' comparison throw.
                If item.JobNumber.ToLower & item.CRNumber.ToLower & item.UserID.ToLower = CType(key, String).ToLower Then
                    ' Values are copied field by field, so changing the result does not alter the
                    ' bound item.
                    result.JobNumber = item.JobNumber.Trim
                    result.CRNumber = item.CRNumber.Trim
                    result.UserID = item.UserID.Trim
                    result.NumberOfItems = item.NumberOfItems
                    result.TotalCIFFOBAmount = item.TotalCIFFOBAmount
                    result.TotalOuterPackValue = item.TotalOuterPackValue
                    result.TotalOuterPackUOM = item.TotalOuterPackUOM.Trim
                    result.TotalGrossWeightValue = item.TotalGrossWeightValue
                    result.TotalGrossWeightUOM = item.TotalGrossWeightUOM.Trim
                    result.TotalGoodsServicesTaxAmount = item.TotalGoodsServicesTaxAmount
                    result.TotalExciseDutyAmount = item.TotalExciseDutyAmount
                    result.TotalCustomsDutyAmount = item.TotalCustomsDutyAmount
                    result.TotalOtherTaxAmount = item.TotalOtherTaxAmount
                    result.TotalAmountPayable = item.TotalAmountPayable
                    result.TotalGoodsServicesTaxRefundAmount = item.TotalGoodsServicesTaxRefundAmount
                    result.TotalExciseDutyRefundAmount = item.TotalExciseDutyRefundAmount
                    result.TotalCustomsDutyRefundAmount = item.TotalCustomsDutyRefundAmount
                    result.TotalOtherTaxRefundAmount = item.TotalOtherTaxRefundAmount
                    result.CompleteIndicator = item.CompleteIndicator
                    result.TaskID = item.TaskID.Trim
                    result.TimeStamp = item.TimeStamp
                    ' Only the first matching item is copied.
                    Exit For
                End If
            Next

            Return result

        Catch ex As Exception

            Throw ex

        End Try
    End Function

#End Region

End Class
