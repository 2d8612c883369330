' Holds the summary totals for one job, CR number and user in a plain list, filled from the
' summary data component when constructed or on Refresh. Load asks ISummary for a single
' structSummary and turns it into one Summary, so each load adds exactly one item. That item's key
' is the trimmed job number, CR number and user ID joined together. FindCore and GetItem both look
' items up by this joined key, compared without regard to case: FindCore gives a position and
' GetItem gives a detached copy.
Option Strict On
Option Explicit On 

Imports QuareVel.Shared.Structures
Imports QuareVel.Shared
Imports TradEConnectUC
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports System.ComponentModel

Public Class Summaries : Inherits List(Of Summary)

#Region "   Business Methods "

    ''' <summary>
    ''' Passing blnLoad as False gives an empty list, which is filled later through Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    ''' <summary>
    ''' Fetches one record through the ISummary interface, maps it onto a new Summary and appends
    ''' it. Every string field is trimmed, so none of the returned string fields may be Nothing.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try

            Dim mgr As ISummary = New SummaryDC
            Dim data As structSummary = mgr.Load(strJobNumber, strCRNumber, strUserID)
            mgr = Nothing

            Dim x As New Summary(data.JobNumber.Trim + data.CRNumber.Trim + data.UserID.Trim)
            With x
                ' The fields are set between raising and lowering Loading, so the object is in its
                ' loading state only while it takes on stored values.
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
            ' The item is added only after all fields are set, so a failure during mapping leaves
            ' the list unchanged.
            Add(x)

            data = Nothing

        Catch ex As Exception

            ' Any failure from the data component or the mapping goes on to the caller.
            Throw ex

        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Clearing first means the list ends with only the freshly loaded item, or empty if Load
        ' throws.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As PropertyDescriptor, _
                                          ByVal key As Object) As Integer

        Dim intCount As Integer

        Try

            Do While intCount < Count
                ' The prop argument is not used. The three parts are joined in lower case, so a
                ' key of "j1c2u3" finds an item with job "J1", CR "C2" and user "U3". If nothing
                ' matches, the result is -1.
                If Me(intCount).JobNumber.ToLower & Me(intCount).CRNumber.ToLower & Me(intCount).UserID.ToLower = CType(key, String).ToLower Then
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
        ' This starts as a new, unpopulated Summary, and that is what the caller gets back when no
        ' item matches.
        Dim result As New Summary

        Try

            For Each item As Summary In Me
                ' Nothing entries are skipped so that the comparison below can read their fields.
                If Not item Is Nothing Then
                    If item.JobNumber.ToLower & item.CRNumber.ToLower & item.UserID.ToLower = CType(key, String).ToLower Then
                        ' Field values are copied into the new object, so edits to the returned
                        ' Summary do not change the item held in the list.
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
                        ' The first match wins, and later items with the same joined key are never
                        ' read.
                        Exit For
                    End If
                End If
            Next

            Return result

        Catch ex As Exception

            Throw ex

        End Try
    End Function

#End Region

End Class
