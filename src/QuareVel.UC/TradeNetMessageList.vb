Imports System.ComponentModel
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Each Load call adds exactly one entry, built from the single record the data layer returns,
''' so a loaded list normally holds one message.
''' </summary>
Public Class TradeNetMessageList
	Inherits BindingList(Of TradeNetMessage)
#Region "       DB Manipulation Methods"

#Region "           Public Methods"

	''' <summary>
	''' Loads the list with the latest dB data. The strJobNumber, strCRNumber, 
	''' strUserID are typically used 
	''' </summary>
	''' <remarks></remarks>
	Public Sub Refresh(ByVal strJobNumber As String,
					   ByVal strCRNumber As String,
					   ByVal strUserID As String)

		' Clearing first makes Refresh replace the entry instead of adding a second one with
		' the same key alongside it.
		Me.Clear()
		Load(strJobNumber,
			 strCRNumber,
			 strUserID)

	End Sub

	''' <summary>
	''' Loads the list with the latest dB data. The strJobNumber, strCRNumber, 
	''' strUserID and strMessageType are typically used 
	''' </summary>
	''' <remarks></remarks>
	Public Sub Refresh(ByVal strJobNumber As String,
					   ByVal strCRNumber As String,
					   ByVal strUserID As String,
					   ByVal strMessageType As String)

		Me.Clear()
		Load(strJobNumber,
			 strCRNumber,
			 strUserID,
			 strMessageType)

	End Sub

#End Region

#Region "           Private Methods"

#Region "           Load"

	''' <summary>
	''' Loads the list with specific dB data. 
	''' </summary>
	''' <remarks></remarks>
	Private Sub Load(ByVal strJobNumber As String,
					 ByVal strCRNumber As String,
					 ByVal strUserID As String)

		Try

			Dim ITradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
			Dim structTradeNetMessage As structTradeNetMessage = ITradeNetMessageDC.Load(strJobNumber,
																						 strCRNumber,
																						 strUserID)

			ITradeNetMessageDC = Nothing

			' The key joins the trimmed fields with no separator, e.g. job "J1", CR "C2", user
			' "U3" gives "J1C2U3". Trim on a field that is Nothing throws, and the Catch
			' passes that exception on.
			Dim TradeNetMessage As New TradeNetMessage(structTradeNetMessage.JobNumber.Trim & structTradeNetMessage.CRNumber.Trim & structTradeNetMessage.UserID.Trim)
			With TradeNetMessage
				' Every field copied from the record is set while Loading is True. Loading is
				' set back to False before the entry is added to the list.
				.Loading = True
				.Key = structTradeNetMessage.JobNumber.Trim & structTradeNetMessage.CRNumber.Trim & structTradeNetMessage.UserID.Trim
				.JobNumber = structTradeNetMessage.JobNumber.Trim
				.CRNumber = structTradeNetMessage.CRNumber.Trim
				.UserID = structTradeNetMessage.UserID.Trim
				.MessageType = structTradeNetMessage.MessageType.Trim
				.MessageStatus = structTradeNetMessage.MessageStatus.Trim
				.DocumentStatus = structTradeNetMessage.DocumentStatus.Trim
				.SentInterchangeNumber = structTradeNetMessage.SentInterchangeNumber.Trim
				.ReceivedInterchangeNumber = structTradeNetMessage.ReceivedInterchangeNumber.Trim
				.DateCreated = structTradeNetMessage.DateCreated
				.DateSubmitted = structTradeNetMessage.DateSubmitted
				.DateReceived = structTradeNetMessage.DateReceived
				.DateLastSaved = structTradeNetMessage.DateLastSaved
				.TaskID = structTradeNetMessage.TaskID.Trim
				.TimeStamp = structTradeNetMessage.TimeStamp
				.PermitPrintIndicator = structTradeNetMessage.PermitPrintIndicator

				.Loading = False
			End With

			Me.Add(TradeNetMessage)

			structTradeNetMessage = Nothing

		Catch ex As Exception

			Throw ex

		End Try

	End Sub

	''' <summary>
	''' Loads the list with specific dB data. 
	''' </summary>
	''' <remarks></remarks>
	Private Sub Load(ByVal strJobNumber As String,
					 ByVal strCRNumber As String,
					 ByVal strUserID As String,
					 ByVal strMessageType As String)

		Try

			Dim ITradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
			Dim structTradeNetMessage As structTradeNetMessage = ITradeNetMessageDC.Load(strJobNumber,
																						 strCRNumber,
																						 strUserID,
																						 strMessageType)
			ITradeNetMessageDC = Nothing

			' The key also includes the message type, e.g. "J1C2U3" plus type "T4" gives
			' "J1C2U3T4".
			Dim TradeNetMessage As New TradeNetMessage(structTradeNetMessage.JobNumber.Trim & structTradeNetMessage.CRNumber.Trim & structTradeNetMessage.UserID.Trim & structTradeNetMessage.MessageType.Trim)
			With TradeNetMessage
				.Loading = True
				.Key = structTradeNetMessage.JobNumber.Trim & structTradeNetMessage.CRNumber.Trim & structTradeNetMessage.UserID.Trim & structTradeNetMessage.MessageType.Trim
				.JobNumber = structTradeNetMessage.JobNumber.Trim
				.CRNumber = structTradeNetMessage.CRNumber.Trim
				.UserID = structTradeNetMessage.UserID.Trim
				.MessageType = structTradeNetMessage.MessageType.Trim
				.MessageStatus = structTradeNetMessage.MessageStatus.Trim
				.DocumentStatus = structTradeNetMessage.DocumentStatus.Trim
				.SentInterchangeNumber = structTradeNetMessage.SentInterchangeNumber.Trim
				.ReceivedInterchangeNumber = structTradeNetMessage.ReceivedInterchangeNumber.Trim
				.DateCreated = structTradeNetMessage.DateCreated
				.DateSubmitted = structTradeNetMessage.DateSubmitted
				.DateReceived = structTradeNetMessage.DateReceived
				.DateLastSaved = structTradeNetMessage.DateLastSaved
				.TaskID = structTradeNetMessage.TaskID.Trim
				.TimeStamp = structTradeNetMessage.TimeStamp
				.PermitPrintIndicator = structTradeNetMessage.PermitPrintIndicator

				.Loading = False
			End With

			Me.Add(TradeNetMessage)

			structTradeNetMessage = Nothing

		Catch ex As Exception

			Throw ex

		End Try

	End Sub
#End Region

#End Region

#End Region


	''' <summary>
	''' Constructor used for when a single instance of given codes is reqd.
	''' </summary>
	''' <param name="blnLoad">Optional parameter requesting immediate 
	''' Load. Default is True.</param>
	''' <remarks></remarks>
	Public Sub New(ByVal strJobNumber As String,
				   ByVal strCRNumber As String,
				   ByVal strUserID As String,
				   Optional ByVal blnLoad As Boolean = True)

		' With blnLoad False the list stays empty until Refresh is called with the same codes.
		If blnLoad = True Then
			Load(strJobNumber,
				 strCRNumber,
				 strUserID)
		End If

	End Sub

	''' <summary>
	''' Constructor used for when a single instance of given codes is reqd.
	''' </summary>
	''' <param name="blnLoad">Optional parameter requesting immediate 
	''' Load. Default is True.</param>
	''' <remarks></remarks>
	Public Sub New(ByVal strJobNumber As String,
				   ByVal strCRNumber As String,
				   ByVal strUserID As String,
				   ByVal strMessageType As String,
				   Optional ByVal blnLoad As Boolean = True)

		If blnLoad = True Then
			Load(strJobNumber,
				 strCRNumber,
				 strUserID,
				 strMessageType)
		End If

	End Sub

	''' <summary>
	''' Returning True lets IBindingList.Find on this list reach FindCore.
	''' </summary>
	Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' The prop argument is ignored. The match is always the lowercased concatenation of job,
	''' CR, user and message type, compared with the lowercased key. The first match wins, and
	''' -1 means none. A key that is not a String throws InvalidCastException, and a Nothing key
	''' throws on ToLower.
	''' </summary>
	Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

		Try

			'ok comparing two strings (in this case a passed key and the property value). Notice the need
			'to convert the property value in my case to lower so that the search is case insensitive.
			For i As Integer = 0 To Me.Count - 1
				If Me.Items(i).JobNumber.ToLower & Me.Items(i).CRNumber.ToLower & Me.Items(i).UserID.ToLower & Me.Items(i).MessageType.ToLower = CType(key, String).ToLower Then
					Return i
				End If
			Next

			Return -1

		Catch ex As Exception

			Throw ex

		End Try

	End Function

	''' <summary>
	''' This uses the same four-field, case-insensitive match as FindCore, but it returns a
	''' separate TradeNetMessage with its string fields trimmed. Changing the copy does not
	''' touch the entry in the list.
	''' </summary>
	Public Overloads Function GetItem(ByVal key As Object) As TradeNetMessage

		' The copy is created before the search, so when nothing matches the caller gets a
		' blank instance rather than Nothing. Callers must inspect its fields to tell that no
		' entry matched.
		Dim tempTradeNetMessage As New TradeNetMessage

		Try

			For Each item As TradeNetMessage In Me

				'ok comparing two strings (in this case a passed key and the property value). Notice the need
				'to convert the property value in my case to lower so that the search is case insensitive.
				If item.JobNumber.ToLower & item.CRNumber.ToLower & item.UserID.ToLower & item.MessageType.ToLower = CType(key, String).ToLower Then


					' Key and Loading are not copied onto the returned instance.
					tempTradeNetMessage.JobNumber = item.JobNumber.Trim
					tempTradeNetMessage.CRNumber = item.CRNumber.Trim
					tempTradeNetMessage.UserID = item.UserID.Trim
					tempTradeNetMessage.MessageType = item.MessageType.Trim
					tempTradeNetMessage.MessageStatus = item.MessageStatus.Trim
					tempTradeNetMessage.DocumentStatus = item.DocumentStatus.Trim
					tempTradeNetMessage.SentInterchangeNumber = item.SentInterchangeNumber.Trim
					tempTradeNetMessage.ReceivedInterchangeNumber = item.ReceivedInterchangeNumber.Trim
					tempTradeNetMessage.DateCreated = item.DateCreated
					tempTradeNetMessage.DateSubmitted = item.DateSubmitted
					tempTradeNetMessage.DateReceived = item.DateReceived
					tempTradeNetMessage.DateLastSaved = item.DateLastSaved
					tempTradeNetMessage.TaskID = item.TaskID.Trim
					tempTradeNetMessage.TimeStamp = item.TimeStamp
					tempTradeNetMessage.PermitPrintIndicator = item.PermitPrintIndicator

					Return tempTradeNetMessage

				End If
			Next

			Return tempTradeNetMessage

		Catch ex As Exception

			Throw ex

		End Try

	End Function

End Class
