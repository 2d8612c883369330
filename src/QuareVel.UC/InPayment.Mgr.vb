Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces

Partial Public Class InPayment
    Inherits TradEConnectUC.BusinessBase

    Public Delegate Sub ErrsEventHandler(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

End Class

''' <summary>
''' Single shared collection of inbox payments, keyed by the string each InPayment carries in
''' Key.
''' </summary>
Public Class InPaymentMgr
    Inherits Collections.DictionaryBase

    Private Shared mobjInPaymentMgr As InPaymentMgr

    ''' <summary>
    ''' The arguments are used only on the first call; later calls return the existing instance
    ''' whatever they pass. Use Refresh to load a different registry number or user.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As InPaymentMgr
        If mobjInPaymentMgr Is Nothing Then
            mobjInPaymentMgr = New InPaymentMgr(strCRNumber, strUserID)
        End If
        Return mobjInPaymentMgr
    End Function

    ''' <summary>
    ''' This overload shares the same instance as the two-argument one, so whichever runs first
    ''' decides whether the message type is part of the load and of the key.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As InPaymentMgr
        If mobjInPaymentMgr Is Nothing Then
            mobjInPaymentMgr = New InPaymentMgr(strCRNumber, strUserID, strMessageType)
        End If
        Return mobjInPaymentMgr
    End Function

    ''' <summary>
    ''' Protected so that outside code gets the collection through GetInstance rather than
    ''' building a second copy.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Dictionary.Add throws ArgumentException if another item already has the same Key, so a
    ''' duplicate aborts the add instead of replacing the entry.
    ''' </summary>
    Public Sub Add(ByVal obj As InPayment)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent, because the underlying Hashtable indexer does
    ''' not throw on a missing key.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As InPayment
        Return CType(Dictionary.Item(Key), QuareVel.UC.InPayment)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim dr As DataRow = Nothing
        Dim objTradeNetHeader As InPayment
        Try
            Dim dcInPayment As IInPayment = New DC.InPaymentDC
            Dim dsTradeNetHeader As DataSet = dcInPayment.LoadProxy(strCRNumber, strUserID)
            dcInPayment = Nothing
            For Each dr In dsTradeNetHeader.Tables(0).Rows

            '-- load header info
            objTradeNetHeader = New InPayment(Convert.ToString(dr.Item("Job_Number")).Trim, Convert.ToString(dr.Item("CR_Number")).Trim, Convert.ToString(dr.Item("User_ID")).Trim)
            With objTradeNetHeader
                ' Loading stays True while the fields are filled and is cleared before Add, so
                ' the stored object is never left in the loading state.
                .Loading = True
                ' The key joins job number, registry number and user with no separator, for
                ' example "J1" & "CR9" & "U2" gives "J1CR9U2". Lookups through Item must build
                ' it the same way.
                .Key = Convert.ToString(dr.Item("Job_Number")).Trim & Convert.ToString(dr.Item("CR_Number")).Trim & Convert.ToString(dr.Item("User_ID")).Trim

                .TradeNetMessage.JobNumber = Convert.ToString(dr.Item("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(dr.Item("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(dr.Item("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(dr.Item("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(dr.Item("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(dr.Item("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(dr.Item("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(dr.Item("Received_Interchange_Number")).Trim
                ' A DBNull date becomes CalnoRixConstant.MinDate, because Date is a value type
                ' and cannot hold null. Callers test against that constant.
                If IsDBNull(dr.Item("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(dr.Item("Date_Created"))
                End If
                If IsDBNull(dr.Item("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else

                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(dr.Item("Date_Submitted"))
                End If
                If IsDBNull(dr.Item("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(dr.Item("Date_Received"))
                End If
                If IsDBNull(dr.Item("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(dr.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(dr.Item("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(dr.Item("Task_ID")).Trim
                If IsDBNull(dr.Item("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                End If
                .Loading = False
            End With
            Add(objTradeNetHeader)
            Next
        Catch oExcept As Exception
            Throw oExcept
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the two-argument Load, except that the message type is added to the
    ''' constructor and to the end of the key.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim dr As DataRow = Nothing
        Dim objTradeNetHeader As InPayment
        Try
            Dim dcInPayment As IInPayment = New DC.InPaymentDC
            Dim dsTradeNetHeader As DataSet = dcInPayment.LoadProxy(strCRNumber, strUserID, strMessageType)
            dcInPayment = Nothing
            For Each dr In dsTradeNetHeader.Tables(0).Rows

            '-- load header info
            objTradeNetHeader = New InPayment(Convert.ToString(dr.Item("Job_Number")).Trim, Convert.ToString(dr.Item("CR_Number")).Trim, Convert.ToString(dr.Item("User_ID")).Trim, Convert.ToString(dr.Item("Message_Type")).Trim)
            With objTradeNetHeader
                .Loading = True
                ' Example key: "J1" & "CR9" & "U2" & "IPM" gives "J1CR9U2IPM".
                .Key = Convert.ToString(dr.Item("Job_Number")).Trim & Convert.ToString(dr.Item("CR_Number")).Trim & Convert.ToString(dr.Item("User_ID")).Trim & Convert.ToString(dr.Item("Message_Type")).Trim

                .TradeNetMessage.JobNumber = Convert.ToString(dr.Item("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(dr.Item("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(dr.Item("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(dr.Item("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(dr.Item("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(dr.Item("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(dr.Item("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(dr.Item("Received_Interchange_Number")).Trim
                If IsDBNull(dr.Item("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(dr.Item("Date_Created"))
                End If
                If IsDBNull(dr.Item("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else

                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(dr.Item("Date_Submitted"))
                End If
                If IsDBNull(dr.Item("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(dr.Item("Date_Received"))
                End If
                If IsDBNull(dr.Item("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(dr.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(dr.Item("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(dr.Item("Task_ID")).Trim
                If IsDBNull(dr.Item("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                End If
                .Loading = False
            End With
            Add(objTradeNetHeader)
            Next
        Catch oExcept As Exception
            Throw oExcept
        End Try
    End Sub

    ''' <summary>
    ''' The collection is cleared before loading, so if Load throws it stays empty rather than
    ''' keeping the old items.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Clears and reloads with the message type filter, so the keys will include the message
    ''' type from now on.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub
End Class
