' Keeps a single shared, keyed collection of TranshipmentMovementUpdate objects built from rows
' returned by TranshipmentMovementUpdateDC.LoadProxy for a CR number and user, optionally narrowed
' by message type. GetInstance creates the collection on first use, and its constructor loads it
' at once. Each row becomes a new object whose movement's TradeNetMessage is filled from the row,
' with DBNull dates replaced by MinDate. The object's Key is job number, CR number and user ID
' joined together, plus message type in the overloads. Refresh empties the collection and reloads
' it from the data layer.
Imports System.Collections
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Public Class TranshipmentMovementUpdateMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' The one shared instance returned by both GetInstance overloads.
    ''' </summary>
    Private Shared mobjTranshipmentMovementUpdateMgr As TranshipmentMovementUpdateMgr

    ''' <summary>
    ''' Only the first call builds and loads the collection. Later calls return the same instance
    ''' whatever CR number and user are passed, so Refresh is the way to load for different values.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As TranshipmentMovementUpdateMgr

        If mobjTranshipmentMovementUpdateMgr Is Nothing Then

            mobjTranshipmentMovementUpdateMgr = New TranshipmentMovementUpdateMgr(strCRNumber, strUserID)

        End If

        Return mobjTranshipmentMovementUpdateMgr

    End Function

    ''' <summary>
    ''' This overload also returns an instance already built by the other one, without applying
    ''' strMessageType.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As TranshipmentMovementUpdateMgr

        If mobjTranshipmentMovementUpdateMgr Is Nothing Then

            mobjTranshipmentMovementUpdateMgr = New TranshipmentMovementUpdateMgr(strCRNumber, strUserID, strMessageType)

        End If

        Return mobjTranshipmentMovementUpdateMgr

    End Function

    ''' <summary>
    ''' Protected, so outside code reaches the manager through GetInstance. Construction loads the
    ''' rows immediately.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)

    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)

    End Sub


    ''' <summary>
    ''' The key comes from obj.Key. Adding a second object with the same key throws from the
    ''' underlying dictionary, and so does an empty Key that was never set.
    ''' </summary>
    Public Sub Add(ByVal obj As TranshipmentMovementUpdate)
        Dictionary.Add(obj.Key, obj)

    End Sub

    ''' <summary>
    ''' A missing key yields Nothing rather than an exception.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As TranshipmentMovementUpdate
        Return CType(Dictionary.Item(Key), TranshipmentMovementUpdate)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Builds one TranshipmentMovementUpdate per row of the first table returned by LoadProxy. If
    ''' adding any row throws, the objects already added stay in the collection.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)

        Dim dtr As DataRow = Nothing
        Try

            Dim idc As ITranshipmentMovementUpdate = New TranshipmentMovementUpdateDC()
            Dim ds As DataSet = idc.LoadProxy(strCRNumber, strUserID)
            idc = Nothing
            For Each dtr In ds.Tables(0).Rows

            ' Every key column is trimmed, so "J1 " and "J1" give the same object keys.
            Dim objTranshipmentMovementUpdate As New TranshipmentMovementUpdate(Convert.ToString(dtr("Job_Number")).Trim(), Convert.ToString(dtr("CR_Number")).Trim(), Convert.ToString(dtr("User_ID")).Trim())
            With objTranshipmentMovementUpdate.TranshipmentMovement
                ' The row's values are copied between setting Loading to True and back to False.
                .Loading = True
                ' With Job_Number "J1", CR_Number "C2" and User_ID "U3", the key is "J1C2U3". Two
                ' rows with the same three values collide on Add.
                .Key = Convert.ToString(dtr("Job_Number")).Trim() + Convert.ToString(dtr("CR_Number")).Trim() + Convert.ToString(dtr("User_ID")).Trim()
                .TradeNetMessage.JobNumber = Convert.ToString(dtr("Job_Number")).Trim()
                .TradeNetMessage.CRNumber = Convert.ToString(dtr("CR_Number")).Trim()
                .TradeNetMessage.UserID = Convert.ToString(dtr("User_ID")).Trim()
                .TradeNetMessage.MessageType = Convert.ToString(dtr("Message_Type")).Trim()
                .TradeNetMessage.MessageStatus = Convert.ToString(dtr("Message_Status")).Trim()
                .TradeNetMessage.DocumentStatus = Convert.ToString(dtr("Document_Status")).Trim()
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(dtr("Sent_Interchange_Number")).Trim()
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(dtr("Received_Interchange_Number")).Trim()
                ' DBNull dates are stored as MinDate instead of failing in Convert.ToDateTime.
                ' Time_Stamp below is handled the same way.
                If IsDBNull(dtr("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(dtr("Date_Created"))
                End If
                If IsDBNull(dtr("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(dtr("Date_Submitted"))
                End If
                If IsDBNull(dtr("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(dtr("Date_Received"))
                End If
                If IsDBNull(dtr("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(dtr("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(dtr("User_ID")).Trim()
                .TradeNetMessage.TaskID = Convert.ToString(dtr("Task_ID")).Trim()
                If IsDBNull(dtr("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(dtr("Time_Stamp"))
                End If
                .Loading = False
            End With
            ' Copies the movement's key onto the wrapper, because Add uses the wrapper's Key.
            objTranshipmentMovementUpdate.Key = objTranshipmentMovementUpdate.TranshipmentMovement.Key
            Add(objTranshipmentMovementUpdate)
            Next


        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Same as the two-argument Load, except that the message type goes to LoadProxy and the
    ''' constructor and also becomes part of the key.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Dim dtr As DataRow = Nothing
        Try

            Dim idc As ITranshipmentMovementUpdate = New TranshipmentMovementUpdateDC()
            Dim ds As DataSet = idc.LoadProxy(strCRNumber, strUserID, strMessageType)
            idc = Nothing
            For Each dtr In ds.Tables(0).Rows

            Dim objTranshipmentMovementUpdate As New TranshipmentMovementUpdate(Convert.ToString(dtr("Job_Number")).Trim(), Convert.ToString(dtr("CR_Number")).Trim(), Convert.ToString(dtr("User_ID")).Trim(), Convert.ToString(dtr("Message_Type")).Trim())
            With objTranshipmentMovementUpdate.TranshipmentMovement
                .Loading = True
                ' With the message type included, "J1", "C2", "U3" and "T" give "J1C2U3T". This
                ' lets rows that differ only by type coexist.
                .Key = Convert.ToString(dtr("Job_Number")).Trim() + Convert.ToString(dtr("CR_Number")).Trim() + Convert.ToString(dtr("User_ID")).Trim() + Convert.ToString(dtr("Message_Type")).Trim()
                .TradeNetMessage.JobNumber = Convert.ToString(dtr("Job_Number")).Trim()
                .TradeNetMessage.CRNumber = Convert.ToString(dtr("CR_Number")).Trim()
                .TradeNetMessage.UserID = Convert.ToString(dtr("User_ID")).Trim()
                .TradeNetMessage.MessageType = Convert.ToString(dtr("Message_Type")).Trim()
                .TradeNetMessage.MessageStatus = Convert.ToString(dtr("Message_Status")).Trim()
                .TradeNetMessage.DocumentStatus = Convert.ToString(dtr("Document_Status")).Trim()
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(dtr("Sent_Interchange_Number")).Trim()
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(dtr("Received_Interchange_Number")).Trim()
                If IsDBNull(dtr("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(dtr("Date_Created"))
                End If
                If IsDBNull(dtr("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(dtr("Date_Submitted"))
                End If
                If IsDBNull(dtr("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(dtr("Date_Received"))
                End If
                If IsDBNull(dtr("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(dtr("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(dtr("User_ID")).Trim()
                .TradeNetMessage.TaskID = Convert.ToString(dtr("Task_ID")).Trim()
                If IsDBNull(dtr("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(dtr("Time_Stamp"))
                End If
                .Loading = False
            End With
            objTranshipmentMovementUpdate.Key = objTranshipmentMovementUpdate.TranshipmentMovement.Key
            Add(objTranshipmentMovementUpdate)
            Next


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Clears before reloading, so rows no longer returned by LoadProxy drop out. If Load throws,
    ''' the collection is left partly filled.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)

        Dictionary.Clear()
        Load(strCRNumber, strUserID)

    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)

    End Sub

End Class
