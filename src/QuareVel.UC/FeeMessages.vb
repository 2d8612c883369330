' Ordered list of FeeMessage objects for a CR number and user ID, filtered by message type and
' optionally by status or by a date range. Each constructor picks the matching Load overload,
' which fetches a DataSet of keys from FeeMessageDC. Every FeeMessage then loads itself with
' LoadRecord, one call per row. Lookup by the combined job, CR and user key uses linear scans in
' FindCore and GetItem, and DoSort orders the list by job number in descending text order.
Option Explicit On 

Imports System.ComponentModel
Imports System.Windows.Forms
Imports QuareVel.DC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Public Class FeeMessages
	Inherits List(Of FeeMessage)

#Region "Methods"

	' Constructor
	Public Sub New(ByVal strCRNumber As String, _
	ByVal strUserID As String, _
	ByVal strMessageType As String, _
	Optional ByVal blnLoad As Boolean = True)

		MyBase.New()

		' Load dataset
		If blnLoad Then
			' Passing blnLoad False gives an empty list that stays empty until Refresh is called.
			Load(strCRNumber, strUserID, strMessageType)
		End If

	End Sub

    ' Constructor
    Public Sub New(ByVal strCRNumber As String, _
    ByVal strUserID As String, _
    ByVal strMessageType As String, _
    ByVal strMessageStatus As String, _
    Optional ByVal blnLoad As Boolean = True)

        MyBase.New()

        ' Load dataset
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If

    End Sub

	' Constructor
	Public Sub New(ByVal strCRNumber As String, _
	ByVal strUserID As String, _
	ByVal strMessageType As String, _
	ByVal dteDateFrom As Date, _
	ByVal dteDateTo As Date, _
    ByRef objProgressBar As ToolStripProgressBar, _
	Optional ByVal blnLoad As Boolean = True)

		MyBase.New()

		' Load dataset
		If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
		End If

	End Sub

	' Load
	Private Sub Load(ByVal strCRNumber As String, _
	ByVal strUserID As String, _
	ByVal strMessageType As String)

		Try
			' Declare dataset
            Dim objFeeMessageDC As IFeeMessage = New FeeMessageDC
			Dim dsFeeMessages As DataSet = objFeeMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            objFeeMessageDC = Nothing

			' Load each row of dataset
			For Each dr As DataRow In dsFeeMessages.Tables(0).Rows
				Dim obj As FeeMessage = New FeeMessage
				' Only the three key columns are read from the row; the rest of each message comes
				' from the per-row LoadRecord call.
				obj.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, Convert.ToString(dr("CR_Number")).Trim, Convert.ToString(dr("User_ID")).Trim)
				Add(obj)
			Next
			dsFeeMessages = Nothing

		Catch e As Exception
			Throw e
		End Try

	End Sub

	' Load - load from database
	Private Sub Load(ByVal strCRNumber As String, _
	ByVal strUserID As String, _
	ByVal strMessageType As String, _
	ByVal strMessageStatus As String)

		Try
            ' Declare dataset
            Dim objFeeMessageDC As IFeeMessage = New FeeMessageDC
            Dim dsFeeMessages As DataSet = objFeeMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objFeeMessageDC = Nothing

            ' Load each row of dataset
            For Each dr As DataRow In dsFeeMessages.Tables(0).Rows
                Dim obj As FeeMessage = New FeeMessage
                ' This overload also passes the row's Message_Type to LoadRecord, so the returned
                ' rows must carry that column.
                obj.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, Convert.ToString(dr("CR_Number")).Trim, Convert.ToString(dr("User_ID")).Trim, Convert.ToString(dr("Message_Type")).Trim)
                Add(obj)
            Next
            dsFeeMessages = Nothing

		Catch e As Exception
			Throw e
		End Try

	End Sub

	' Load - load from database
	Private Sub Load(ByVal strCRNumber As String, _
	ByVal strUserID As String, _
	ByVal strMessageType As String, _
	ByVal dteDateFrom As Date, _
	ByVal dteDateTo As Date, _
    ByRef objProgressBar As ToolStripProgressBar)

		Try
			' Declare dataset
            Dim objFeeMessageDC As IFeeMessage = New FeeMessageDC
            Dim dsFeeMessages As DataSet = objFeeMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            objFeeMessageDC = Nothing

			' Set progress bar maximum
			objProgressBar.Maximum = dsFeeMessages.Tables(0).Rows.Count

			' Load each row of dataset
			For Each dr As DataRow In dsFeeMessages.Tables(0).Rows
				' Maximum was set to the row count, so with a Step of 1 and a Value starting at 0,
				' a 40-row result fills the bar exactly at the last row. objProgressBar must not
				' be Nothing.
				Dim obj As FeeMessage = New FeeMessage
				obj.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, Convert.ToString(dr("CR_Number")).Trim, Convert.ToString(dr("User_ID")).Trim)
				Add(obj)

				' Increment progress bar
				objProgressBar.PerformStep()
			Next
			dsFeeMessages = Nothing

		Catch e As Exception
			Throw e
		End Try

	End Sub

	' Refresh - Reload dataset
	Public Sub Refresh(ByVal strCRNumber As String, _
	ByVal strUserID As String, _
	ByVal strMessageType As String)

		' Clear
		Clear()

		' Reload dataset
		Load(strCRNumber, strUserID, strMessageType)

	End Sub

	''' <summary>
	''' Returns True to report that searching through FindCore is available.
	''' </summary>
	Protected ReadOnly Property SupportsSearchingCore() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' Scans in list order and returns the index of the first message whose lowercased header job,
	''' CR and user, joined together, equal the lowercased key, or -1 if none match. For example,
	''' the key "J1CR9U1" matches a header of "j1", "cr9", "U1", but header values with trailing
	''' spaces do not match, since nothing is trimmed.
	''' </summary>
	Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

		Dim index As Integer

		Try

            While index < Count
                If Me(index).Header.JobNumber.ToLower & Me(index).Header.CRNumber.ToLower & Me(index).Header.UserID.ToLower = CStr(key).ToLower Then
                    Return index
                End If
                index += 1
            End While

            Return -1

		Catch e As Exception
			Throw e
		End Try

	End Function

	''' <summary>
	''' Returns a new FeeMessage with only its header copied from the first match, using the same
	''' case-insensitive key rule as FindCore. The key fields are trimmed and the rest copied as
	''' they are. With no match, the caller gets a blank FeeMessage rather than Nothing, so its
	''' header must be checked to tell the difference.
	''' </summary>
	Public Function GetItem(ByVal key As Object) As FeeMessage

		Dim obj As FeeMessage = New FeeMessage

        For Each item As FeeMessage In Me
            If item.Header.JobNumber.ToLower & item.Header.CRNumber.ToLower & item.Header.UserID.ToLower = CStr(key).ToLower Then
                ' If we found a match, exit the loop and return the object
                obj.Header.JobNumber = item.Header.JobNumber.Trim
                obj.Header.CRNumber = item.Header.CRNumber.Trim
                obj.Header.UserID = item.Header.UserID.Trim
                obj.Header.MessageReference = item.Header.MessageReference
                obj.Header.UCRID = item.Header.UCRID
                obj.Header.UCRDate = item.Header.UCRDate
                obj.Header.UCRSequence = item.Header.UCRSequence
                obj.Header.DeclarantID = item.Header.DeclarantID
                obj.Header.IssuingAuthorityID = item.Header.IssuingAuthorityID
                obj.Header.MessageType = item.Header.MessageType
                obj.Header.DeclarationType = item.Header.DeclarationType
                obj.Header.ApplicationType = item.Header.ApplicationType
                obj.Header.DeclarationIndicator = item.Header.DeclarationIndicator
                obj.Header.PreviousPermitNumber = item.Header.PreviousPermitNumber
                obj.Header.CertificateAdditionalInformation1 = item.Header.CertificateAdditionalInformation1
                obj.Header.CertificateAdditionalInformation2 = item.Header.CertificateAdditionalInformation2
                obj.Header.CertificateAdditionalInformation3 = item.Header.CertificateAdditionalInformation3
                obj.Header.CertificateAdditionalInformation4 = item.Header.CertificateAdditionalInformation4
                obj.Header.CertificateAdditionalInformation5 = item.Header.CertificateAdditionalInformation5
                obj.Header.AdditionalRecipientID1 = item.Header.AdditionalRecipientID1
                obj.Header.AdditionalRecipientID2 = item.Header.AdditionalRecipientID2
                obj.Header.AdditionalRecipientID3 = item.Header.AdditionalRecipientID3
                obj.Header.BankerGuaranteeCode = item.Header.BankerGuaranteeCode
                obj.Header.CancellationReasonCode = item.Header.CancellationReasonCode
                obj.Header.SubmissionDatetime = item.Header.SubmissionDatetime
                obj.Header.CompleteIndicator = item.Header.CompleteIndicator
                obj.Header.TaskID = item.Header.TaskID
                obj.Header.TimeStamp = item.Header.TimeStamp
                Exit For
            End If
        Next

        ' Return the object (empty if not found)
        Return obj

	End Function

	' DoSort - sorts the list by job number in descending order
	' Define custom sort.
	Public Sub DoSort()

		' Sorts ascending by HeaderJobNumber with String.CompareTo, then Reverse makes the order
		' descending by text, not by number. For example, J10, J3, J2 sorts to J10, J2, J3 and
		' ends as J3, J2, J10.
		Sort(AddressOf SortFeeMessage)
		Reverse()

	End Sub

	Private Function SortFeeMessage(ByVal firstFeeMessage As FeeMessage, ByVal secondFeeMessage As FeeMessage) As Integer

		' Nothing entries compare lower than any message, so they lead the ascending sort and
		' trail after DoSort's Reverse.
		If firstFeeMessage Is Nothing Then
			If secondFeeMessage Is Nothing Then
				Return 0
			Else
				Return -1
			End If
		Else
			If secondFeeMessage Is Nothing Then
				Return 1
			End If
		End If
		Return firstFeeMessage.HeaderJobNumber.CompareTo(secondFeeMessage.HeaderJobNumber)

	End Function
#End Region

End Class
