' Caches TradeNet messages in a dictionary keyed by each message's Key and exposes one shared
' manager. Each GetInstance overload builds the manager only on the first call, and the matching
' constructor runs the corresponding private Load. Later calls return the same instance whatever
' arguments they pass. The Load overloads fetch from DC.TradeNetMessageDC, build TradeNetMessage
' objects with Loading set so the setters skip validation, and Add them. Refresh clears the cache
' and reloads one record by the four key fields.
Imports QuareVel.Shared
Public Class TradeNetMessageMgr
    Inherits DictionaryBase
    ''' <summary>
    ''' Shared across the process and never reset in this class, so loading a different record into
    ''' the existing manager needs Refresh.
    ''' </summary>
    Private Shared mobjTradeNetMessageMgr As TradeNetMessageMgr
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As TradeNetMessageMgr
        If mobjTradeNetMessageMgr Is Nothing Then
            mobjTradeNetMessageMgr = New TradeNetMessageMgr(strJobNumber, strCRNumber, strUserID)
        End If
        Return mobjTradeNetMessageMgr
    End Function
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                                ByVal strUserID As String, ByVal strMessageType As String) As _
                                TradeNetMessageMgr
        If mobjTradeNetMessageMgr Is Nothing Then
            mobjTradeNetMessageMgr = New TradeNetMessageMgr(strJobNumber, strCRNumber, strUserID, _
                                                               strMessageType)
        End If
        Return mobjTradeNetMessageMgr
    End Function
    Public Shared Function GetInstance(ByVal strUserID As String, ByVal strMessageType As String) As TradeNetMessageMgr
        If mobjTradeNetMessageMgr Is Nothing Then
            mobjTradeNetMessageMgr = New TradeNetMessageMgr(strUserID, strMessageType)
        End If
        Return mobjTradeNetMessageMgr
    End Function
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String, ByVal strMessageType As String)

        Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    Protected Sub New(ByVal strUserID As String, ByVal strMessageType As String)
        Load(strUserID, strMessageType)
    End Sub
    ''' <summary>
    ''' DictionaryBase's inner Hashtable throws on a duplicate key, so adding a message whose Key is
    ''' already present fails rather than replacing the entry.
    ''' </summary>
    Public Sub Add(ByVal obj As TradeNetMessage)
        Dictionary.Add(obj.Key, obj)
    End Sub
    ''' <summary>
    ''' Returns Nothing when the key is absent, because the Hashtable indexer does not throw for a
    ''' missing key.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As TradeNetMessage
        Return CType(Dictionary.Item(Key), TradeNetMessage)
    End Function
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
    ''' <summary>
    ''' Loads one record by three keys and stores it under the trimmed job number, CR number, user
    ''' ID and message type joined together; for example "J1 ", "C2", "U3" and "M" give "J1C2U3M".
    ''' Loading is set before the setters run, so no Validate call fires, and is cleared afterwards
    ''' so that later edits are validated.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim objInterface As Interfaces.ITradeNetMessage
            Dim strcuTradeNetMessage As Structures.structTradeNetMessage
            objInterface = New DC.TradeNetMessageDC
            strcuTradeNetMessage = objInterface.Load(strJobNumber, strCRNumber, strUserID)
            objInterface = Nothing
            Dim objTradeNetMessage As New TradeNetMessage(strcuTradeNetMessage.JobNumber.Trim() & _
                                        strcuTradeNetMessage.CRNumber.Trim() & _
                                        strcuTradeNetMessage.UserID.Trim() & _
                                        strcuTradeNetMessage.MessageType.Trim())
            With objTradeNetMessage
                .Loading = True
                .Key = strcuTradeNetMessage.JobNumber.Trim() & _
                       strcuTradeNetMessage.CRNumber.Trim() & _
                       strcuTradeNetMessage.UserID.Trim() & _
                       strcuTradeNetMessage.MessageType.Trim()
                .JobNumber = strcuTradeNetMessage.JobNumber.Trim()
                .CRNumber = strcuTradeNetMessage.CRNumber.Trim()
                .UserID = strcuTradeNetMessage.UserID.Trim()
                .MessageType = strcuTradeNetMessage.MessageType.Trim()
                .MessageStatus = strcuTradeNetMessage.MessageStatus.Trim()
                .DocumentStatus = strcuTradeNetMessage.DocumentStatus.Trim()
                .SentInterchangeNumber = strcuTradeNetMessage.SentInterchangeNumber.Trim()
                .ReceivedInterchangeNumber = strcuTradeNetMessage.ReceivedInterchangeNumber.Trim()
                .DateCreated = strcuTradeNetMessage.DateCreated
                .DateSubmitted = strcuTradeNetMessage.DateSubmitted
                .DateReceived = strcuTradeNetMessage.DateReceived
                .DateLastSaved = strcuTradeNetMessage.DateLastSaved
                .TaskID = strcuTradeNetMessage.TaskID.Trim()
                .TimeStamp = strcuTradeNetMessage.TimeStamp
                .PermitPrintIndicator = strcuTradeNetMessage.PermitPrintIndicator
                .Loading = False
            End With
            Add(objTradeNetMessage)
            strcuTradeNetMessage = Nothing
        Catch objException As Exception
            Throw objException
        End Try
    End Sub
    ''' <summary>
    ''' Identical to the three-key overload except that the message type is also passed to the data
    ''' layer. Refresh uses this overload.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objInterface As Interfaces.ITradeNetMessage
            Dim strcuTradeNetMessage As Structures.structTradeNetMessage
            objInterface = New DC.TradeNetMessageDC
            strcuTradeNetMessage = objInterface.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objInterface = Nothing
            Dim objTradeNetMessage As New TradeNetMessage(strcuTradeNetMessage.JobNumber.Trim() & strcuTradeNetMessage.CRNumber.Trim() & strcuTradeNetMessage.UserID.Trim() & strcuTradeNetMessage.MessageType.Trim())
            With objTradeNetMessage
                .Loading = True
                .Key = strcuTradeNetMessage.JobNumber.Trim() & _
                       strcuTradeNetMessage.CRNumber.Trim() & _
                       strcuTradeNetMessage.UserID.Trim() & _
                       strcuTradeNetMessage.MessageType.Trim()
                .JobNumber = strcuTradeNetMessage.JobNumber.Trim()
                .CRNumber = strcuTradeNetMessage.CRNumber.Trim()
                .UserID = strcuTradeNetMessage.UserID.Trim()
                .MessageType = strcuTradeNetMessage.MessageType.Trim()
                .MessageStatus = strcuTradeNetMessage.MessageStatus.Trim()
                .DocumentStatus = strcuTradeNetMessage.DocumentStatus.Trim()
                .SentInterchangeNumber = strcuTradeNetMessage.SentInterchangeNumber.Trim()
                .ReceivedInterchangeNumber = strcuTradeNetMessage.ReceivedInterchangeNumber.Trim()
                .DateCreated = strcuTradeNetMessage.DateCreated
                .DateSubmitted = strcuTradeNetMessage.DateSubmitted
                .DateReceived = strcuTradeNetMessage.DateReceived
                .DateLastSaved = strcuTradeNetMessage.DateLastSaved
                .TaskID = strcuTradeNetMessage.TaskID.Trim()
                .TimeStamp = strcuTradeNetMessage.TimeStamp
                .PermitPrintIndicator = strcuTradeNetMessage.PermitPrintIndicator
                .Loading = False
            End With
            Add(objTradeNetMessage)
            strcuTradeNetMessage = Nothing
        Catch objException As Exception
            Throw objException
        End Try
    End Sub
    ''' <summary>
    ''' Builds one message per row of the first table that Load_By_Message_Type returns.
    ''' Convert.ToString turns DBNull into an empty string before Trim. Only the key fields and the
    ''' creation date are filled; every other field keeps its default.
    ''' </summary>
    Private Sub Load(ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objInterface As Interfaces.ITradeNetMessage
            Dim objDataSet As DataSet
            objInterface = New DC.TradeNetMessageDC
            objDataSet = objInterface.Load_By_Message_Type(strUserID, strMessageType)
            objInterface = Nothing
            For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                ' This key joins job number, CR number and user ID without the message type, so it
                ' differs from the four-part keys the other loads produce. Two rows that share
                ' those three values make Add throw.
                Dim objTradeNetMessage As New TradeNetMessage(Convert.ToString(objDataRow.Item("Job_Number")).Trim() & Convert.ToString(objDataRow.Item("CR_Number")).Trim() & Convert.ToString(objDataRow.Item("User_ID")).Trim())
                With objTradeNetMessage
                    .Loading = True
                    .JobNumber = Convert.ToString(objDataRow.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objDataRow.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(objDataRow.Item("User_ID")).Trim
                    .MessageType = Convert.ToString(objDataRow.Item("Message_Type")).Trim
                    If (IsDBNull(objDataRow.Item("Date_Created"))) Then
                        .DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .DateCreated = Convert.ToDateTime(objDataRow.Item("Date_Created"))
                    End If
                    .Loading = False
                End With
                Add(objTradeNetMessage)
            Next
            objDataSet = Nothing
        Catch objException As Exception
            Throw objException
        End Try
    End Sub
    ''' <summary>
    ''' Clears every cached message, including those added by other loads, before loading the single
    ''' four-key record. If that load throws, the cache stays empty.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                       ByVal strUserID As String, ByVal strMessageType As String)
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
End Class
