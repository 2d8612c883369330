' Keeps one shared dictionary of FeeMessage objects for a CR number and user, built from the rows
' that FeeMessageDC.LoadProxy returns. GetInstance builds it on the first call only. Refresh
' clears it and reloads for the given CR number and user.
Imports System.Data
Imports QuareVel.DC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Public Class FeeMessageMgr
	Inherits DictionaryBase

#Region "Properties"

	Private Shared mobjFeeMessageMgr As FeeMessageMgr

#End Region

#Region "Methods"

	' GetInstance - class creator
	Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As FeeMessageMgr

		' The arguments are ignored once the instance exists.
		If mobjFeeMessageMgr Is Nothing Then
			mobjFeeMessageMgr = New FeeMessageMgr(strCRNumber, strUserID)
		End If
		Return mobjFeeMessageMgr

	End Function

	' Constructor - tries to load all 
	Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
		MyBase.New()

		Load(strCRNumber, strUserID)

	End Sub

	' Add to collection
	Public Sub Add(ByVal obj As FeeMessage)
		Dictionary.Add(obj.Key, obj)
	End Sub

	' Retrieve item from collection
	Public Function Item(ByVal Key As Object) As FeeMessage
		Return CType(Dictionary(Key), FeeMessage)
	End Function

	' Delete item from collection
	Public Sub Remove(ByVal Key As Object)
		Dictionary.Remove(Key)
	End Sub

	' Load - load from database
	Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)

		Dim dr As DataRow = Nothing
		Dim obj As FeeMessage
		Dim ds As DataSet

		Try
			' Get list object
			Dim objFeeMessageDC As IFeeMessage = New FeeMessageDC
			ds = objFeeMessageDC.LoadProxy(strCRNumber, strUserID)
			objFeeMessageDC = Nothing

			' Creates one FeeMessage per row of the first table. Two rows whose trimmed job, CR
			' and user join to the same key make Add throw, leaving the earlier rows already
			' added.
			For Each dr In ds.Tables(0).Rows
				' Set dataset into object
				obj = New FeeMessage(Convert.ToString(dr("Job_Number")).Trim, Convert.ToString(dr("CR_Number")).Trim, Convert.ToString(dr("User_ID")).Trim)
				With obj
					.Loading = True
					' The key follows the same trimmed job, CR and user concatenation as
					' FeeMessageDetailMgr. Only the three detail key fields are set, with Loading
					' on so their setters skip Validate.
					.Key = Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim
					.FeeMessageDetail.JobNumber = Convert.ToString(dr("Job_Number")).Trim
					.FeeMessageDetail.CRNumber = Convert.ToString(dr("CR_Number")).Trim
					.FeeMessageDetail.UserID = Convert.ToString(dr("User_ID")).Trim
					.Loading = False
				End With

				' Add this object to the collection
				Add(obj)
			Next

		Catch e As Exception
			Throw e
		End Try

	End Sub

	' Refresh - Reload dataset
	Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)

		' Clear dictionary
		Dictionary.Clear()

		' Reload dataset
		Load(strCRNumber, strUserID)

	End Sub
#End Region

End Class
