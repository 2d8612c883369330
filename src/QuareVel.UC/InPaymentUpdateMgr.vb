' Keeps one process-wide, keyed collection of InPaymentUpdate objects. They are built from the
' rows that InPaymentUpdateDC returns for a CR number and user, optionally narrowed by message
' type. GetInstance creates the shared instance on its first call, and the constructor runs the
' matching Load; later calls return that same instance and ignore their arguments, so Refresh is
' how it gets reloaded for other criteria. Load copies each row's columns into the item's
' InPayment.TradeNetMessage and adds the item under a key built from the row's identifying
' columns. Both Load overloads fill the same dictionary, so the key shape depends on which one ran
' last.
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.CustomTypes
Imports System.Data
Imports QuareVel.DC

Public Class InPaymentUpdateMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' Both GetInstance overloads use this field, and nothing in this class clears it, so the first
    ''' instance lasts for the rest of the process.
    ''' </summary>
    Private Shared mobjInPaymentUpdateMgr As InPaymentUpdateMgr

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As InPaymentUpdateMgr
        ' Arguments matter only on the first call: GetInstance("C2","U9") after
        ' GetInstance("C1","U1") still returns the C1/U1 rows.
        If mobjInPaymentUpdateMgr Is Nothing Then
            mobjInPaymentUpdateMgr = New InPaymentUpdateMgr(strCRNumber, strUserID)
        End If

        Return mobjInPaymentUpdateMgr
    End Function

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As InPaymentUpdateMgr
        ' This overload shares the field with the two-argument overload. If that one ran first,
        ' this returns an instance keyed without message type, and strMessageType is ignored.
        If mobjInPaymentUpdateMgr Is Nothing Then
            mobjInPaymentUpdateMgr = New InPaymentUpdateMgr(strCRNumber, strUserID, strMessageType)
        End If

        Return mobjInPaymentUpdateMgr
    End Function

    ''' <summary>
    ''' The constructor is protected so callers go through GetInstance. Because loading runs inside
    ''' the constructor, a data failure means no instance is stored, and the next GetInstance call
    ''' tries again.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' The item is stored under obj.Key. The underlying Hashtable throws ArgumentException when
    ''' that key is already present.
    ''' </summary>
    Public Sub Add(ByVal obj As InPaymentUpdate)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A missing key yields Nothing rather than an exception, because the Hashtable returns Nothing
    ''' and CType passes it through.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As InPaymentUpdate
        Return CType(Dictionary.Item(Key), InPaymentUpdate)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objDR As DataRow = Nothing
        Dim objDS As DataSet
        Dim objIInPaymentUpdate As IInPaymentUpdate
        Dim objInPaymentUpdate As InPaymentUpdate

        Try
            objIInPaymentUpdate = New InPaymentUpdateDC()
            ' This overload reaches LoadProxy through IBaseInterface, while the three-argument
            ' Load calls IInPaymentUpdate.LoadProxy directly.
            objDS = DirectCast(objIInPaymentUpdate, IBaseInterface).LoadProxy(strCRNumber, strUserID)
            objIInPaymentUpdate = Nothing
            ' Only the first table is read, and zero rows leave the collection empty.
            ' Convert.ToString turns DBNull into an empty string, so null text columns become ""
            ' before Trim.
            For Each objDR In objDS.Tables(0).Rows
            objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim(), Convert.ToString(objDR.Item("CR_Number")).Trim(), _
                                                    Convert.ToString(objDR.Item("User_ID")).Trim(), Convert.ToString(objDR.Item("Message_Type")).Trim(), "")
            With objInPaymentUpdate.InPayment
                ' Loading is True only while the row's values are copied in, and it is set back to
                ' False before the item is added.
                .Loading = True
                ' The key is the trimmed job, CR and user values joined with no separator, so
                ' "J1", "C2" and "U3" give "J1C2U3". It is copied to the outer item because Add
                ' uses that key.
                .Key = Convert.ToString(objDR.Item("Job_Number")).Trim() & _
                       Convert.ToString(objDR.Item("CR_Number")).Trim() & _
                       Convert.ToString(objDR.Item("User_ID")).Trim()
                objInPaymentUpdate.Key = .Key
                .TradeNetMessage.JobNumber = Convert.ToString(objDR.Item("Job_Number")).Trim()
                .TradeNetMessage.CRNumber = Convert.ToString(objDR.Item("CR_Number")).Trim()
                .TradeNetMessage.UserID = Convert.ToString(objDR.Item("User_ID")).Trim()
                .TradeNetMessage.MessageType = Convert.ToString(objDR.Item("Message_Type")).Trim()
                .TradeNetMessage.MessageStatus = Convert.ToString(objDR.Item("Message_Status")).Trim()
                .TradeNetMessage.DocumentStatus = Convert.ToString(objDR.Item("Document_Status")).Trim()
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(objDR.Item("Sent_Interchange_Number")).Trim()
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(objDR.Item("Received_Interchange_Number")).Trim()
                ' A null date becomes CalnoRixConstant.MinDate rather than Nothing, so date fields
                ' always hold a value. The same rule applies to the other dates and to TimeStamp.
                If IsDBNull(objDR.Item("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(objDR.Item("Date_Created"))
                End If
                If IsDBNull(objDR.Item("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(objDR.Item("Date_Submitted"))
                End If
                If IsDBNull(objDR.Item("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(objDR.Item("Date_Received"))
                End If
                If IsDBNull(objDR.Item("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(objDR.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(objDR.Item("User_ID")).Trim()
                .TradeNetMessage.TaskID = Convert.ToString(objDR.Item("Task_ID")).Trim()
                If IsDBNull(objDR.Item("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(objDR.Item("Time_Stamp"))
                End If

                .Loading = False
            End With
            ' Two rows with the same key make Add throw, which ends the load with the earlier rows
            ' already in the dictionary.
            Add(objInPaymentUpdate)
            Next

        Catch ex As System.Exception
            ' Any failure from the data call or from a row conversion, such as a non-date value in
            ' a date column, is passed to the caller.
            Throw (ex)
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim objDR As DataRow = Nothing
        Dim objDS As DataSet
        Dim objIInPaymentUpdate As IInPaymentUpdate
        Dim objInPaymentUpdate As InPaymentUpdate

        Try
            objIInPaymentUpdate = New InPaymentUpdateDC()
            ' The row mapping below is the same as in the two-argument Load; only the data call
            ' and the key differ.
            objDS = objIInPaymentUpdate.LoadProxy(strCRNumber, strUserID, strMessageType)
            objIInPaymentUpdate = Nothing
            For Each objDR In objDS.Tables(0).Rows
            objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim(), Convert.ToString(objDR.Item("CR_Number")).Trim(), _
                                                     Convert.ToString(objDR.Item("User_ID")).Trim(), Convert.ToString(objDR.Item("Message_Type")).Trim(), "")
            With objInPaymentUpdate.InPayment
                .Loading = True
                ' Message type is appended to the key, so "J1", "C2", "U3" and "M1" give
                ' "J1C2U3M1". One job, CR and user can therefore appear once per message type.
                .Key = Convert.ToString(objDR.Item("Job_Number")).Trim() & _
                       Convert.ToString(objDR.Item("CR_Number")).Trim() & _
                       Convert.ToString(objDR.Item("User_ID")).Trim() & _
                       Convert.ToString(objDR.Item("Message_Type")).Trim()
                objInPaymentUpdate.Key = .Key
                .TradeNetMessage.JobNumber = Convert.ToString(objDR.Item("Job_Number")).Trim()
                .TradeNetMessage.CRNumber = Convert.ToString(objDR.Item("CR_Number")).Trim()
                .TradeNetMessage.UserID = Convert.ToString(objDR.Item("User_ID")).Trim()
                .TradeNetMessage.MessageType = Convert.ToString(objDR.Item("Message_Type")).Trim()
                .TradeNetMessage.MessageStatus = Convert.ToString(objDR.Item("Message_Status")).Trim()
                .TradeNetMessage.DocumentStatus = Convert.ToString(objDR.Item("Document_Status")).Trim()
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(objDR.Item("Sent_Interchange_Number")).Trim()
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(objDR.Item("Received_Interchange_Number")).Trim()
                If IsDBNull(objDR.Item("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(objDR.Item("Date_Created"))
                End If
                If IsDBNull(objDR.Item("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(objDR.Item("Date_Submitted"))
                End If
                If IsDBNull(objDR.Item("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(objDR.Item("Date_Received"))
                End If
                If IsDBNull(objDR.Item("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(objDR.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(objDR.Item("User_ID")).Trim()
                .TradeNetMessage.TaskID = Convert.ToString(objDR.Item("Task_ID")).Trim()
                If IsDBNull(objDR.Item("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(objDR.Item("Time_Stamp"))
                End If

                .Loading = False
            End With

            ' A duplicate four-part key throws here and leaves the earlier rows in place, as in
            ' the other overload.
            Add(objInPaymentUpdate)
            Next

        Catch ex As System.Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clearing happens before loading, so after a failed reload the dictionary holds only the
        ' rows added before the failure.
        Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' This can be called on an instance first loaded by the two-argument path; the keys then
        ' change to include message type.
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

End Class
