' Keeps one shared dictionary of FeeMessageDetail objects keyed by the trimmed concatenation of
' job number, CR number and user ID. GetInstance creates it on the first call, which reads a
' single record through FeeMessageDetailDC and builds its object. Refresh empties the dictionary
' and repeats that read for new keys.
Imports System.Collections.Generic
Imports QuareVel.DC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Public Class FeeMessageDetailMgr
	Inherits DictionaryBase

#Region "Properties"

	Private Shared mobjFeeMessageDetailMgr As FeeMessageDetailMgr

#End Region

#Region "Constructor"

	' GetInstance - class creator
	Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As FeeMessageDetailMgr

		' The arguments matter only on the first call; later calls return the existing instance
		' even with different keys, so use Refresh to switch records.
		If mobjFeeMessageDetailMgr Is Nothing Then
			mobjFeeMessageDetailMgr = New FeeMessageDetailMgr(strJobNumber, strCRNumber, strUserID)
		End If
		Return mobjFeeMessageDetailMgr

	End Function

	' Constructor - tries to load all 
	Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
		MyBase.New()

		Load(strJobNumber, strCRNumber, strUserID)

	End Sub

#End Region

#Region "Methods"

	' Add to collection
	Public Sub Add(ByVal obj As FeeMessageDetail)
		' Keyed by obj.Key; adding an object whose key is already present throws
		' ArgumentException.
		Dictionary.Add(obj.Key, obj)
	End Sub

	' Retrieve item from collection
	Public Function Item(ByVal Key As Object) As FeeMessageDetail
		' A missing key returns Nothing rather than raising an error.
		Return CType(Dictionary(Key), FeeMessageDetail)
	End Function

	' Delete item from collection
	Public Sub Remove(ByVal Key As Object)
		Dictionary.Remove(Key)
	End Sub

	' Load - load from database
	Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

		Try
			' Get list object
			Dim objFeeMessageDetailDC As IFeeMessageDetail = New FeeMessageDetailDC
			Dim structLoadFeeMessageDetail As structFeeMessageDetail = objFeeMessageDetailDC.Load(strJobNumber, strCRNumber, strUserID)
			objFeeMessageDetailDC = Nothing

			' The key-only constructor does no database read, so the structure just fetched is the
			' only source of values. Each of its string fields must be non-null for Trim to
			' succeed.
			Dim obj As FeeMessageDetail = New FeeMessageDetail(structLoadFeeMessageDetail.JobNumber.Trim & structLoadFeeMessageDetail.CRNumber.Trim & structLoadFeeMessageDetail.UserID.Trim)

			' Set dataset into object
			With obj
				' Loading suppresses Validate in the setters during assignment. For example, job
				' "J1 ", CR "CR9" and user "U1" give the key "J1CR9U1".
				.Loading = True
				.Key = structLoadFeeMessageDetail.JobNumber.Trim & structLoadFeeMessageDetail.CRNumber.Trim & structLoadFeeMessageDetail.UserID.Trim
				.JobNumber = structLoadFeeMessageDetail.JobNumber.Trim
				.CRNumber = structLoadFeeMessageDetail.CRNumber.Trim
				.UserID = structLoadFeeMessageDetail.UserID.Trim
                .ReferenceID = structLoadFeeMessageDetail.ReferenceID.Trim
                .FeeAmount = structLoadFeeMessageDetail.FeeAmount
                .FeeCurrencyCode = structLoadFeeMessageDetail.FeeCurrencyCode.Trim
				.FeeDate = structLoadFeeMessageDetail.FeeDate
				.FeeRemarks1 = structLoadFeeMessageDetail.FeeRemarks1.Trim
				.FeeRemarks2 = structLoadFeeMessageDetail.FeeRemarks2.Trim
				.CompleteIndicator = structLoadFeeMessageDetail.CompleteIndicator
				.TaskID = structLoadFeeMessageDetail.TaskID.Trim
				.TimeStamp = structLoadFeeMessageDetail.TimeStamp
				.Loading = False
			End With

			' Add this object to the collection
			Add(obj)
			structLoadFeeMessageDetail = Nothing

		Catch e As Exception
			Throw e
		End Try

	End Sub

	' Refresh - Reload dataset
	Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

		' Clear dictionary
		Dictionary.Clear()

		' Reload dataset
		Load(strJobNumber, strCRNumber, strUserID)

	End Sub
#End Region

End Class
