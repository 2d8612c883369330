Imports System.Collections.Generic
Imports System.Windows.Forms
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces

Partial Public Class TranshipmentMovement
    Inherits TradEConnectUC.BusinessBase

    Public Delegate Sub ErrsEventHandler(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
End Class

''' <summary>
''' Keyed collection of movements. One shared instance is built through GetInstance, and the
''' protected constructors stop callers from creating others.
''' </summary>
Public Class TranshipmentMovementMgr
    Inherits System.Collections.DictionaryBase

    Private Shared mobjTranshipmentMovementMgr As TranshipmentMovementMgr

    ''' <summary>
    ''' The instance is shared by both GetInstance overloads. Only the first call loads data,
    ''' and later calls return that same collection whatever arguments they pass. Call Refresh
    ''' to reload it for another CR number, user or message type.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As TranshipmentMovementMgr
        If mobjTranshipmentMovementMgr Is Nothing Then
            mobjTranshipmentMovementMgr = New TranshipmentMovementMgr(strCRNumber, strUserID)
        End If
        Return mobjTranshipmentMovementMgr
    End Function

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As TranshipmentMovementMgr
        If mobjTranshipmentMovementMgr Is Nothing Then
            mobjTranshipmentMovementMgr = New TranshipmentMovementMgr(strCRNumber, strUserID, strMessageType)
        End If
        Return mobjTranshipmentMovementMgr
    End Function

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Public Sub Add(ByVal obj As TranshipmentMovement)
        ' Dictionary.Add throws ArgumentException when the key is already present, so two rows
        ' that yield the same key stop the load partway.
        Me.Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As TranshipmentMovement
        ' The underlying hashtable returns Nothing for a key it does not hold, so a missing
        ' key gives Nothing rather than an exception.
        Return CType(Me.Dictionary.Item(Key), TranshipmentMovement)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Me.Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Loads every row returned for the CR number and user. Each key joins job, CR and user
    ''' with no separator, e.g. "J001", "CR9", "U1" gives "J001CR9U1".
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim dtr As DataRow = Nothing
        Dim myDtr As DataSet
        Dim dc As ITranshipmentMovement
        Dim bo As TranshipmentMovement

        Try
            dc = New TranshipmentMovementDC
            myDtr = dc.LoadProxy(strCRNumber, strUserID)
            dc = Nothing

            For Each dtr In myDtr.Tables(0).Rows
                ' CStr throws InvalidCastException on DBNull, so the string columns read here
                ' must never be null. Only the date columns are checked.
                bo = New TranshipmentMovement(CStr(dtr("Job_Number")).Trim, CStr(dtr("CR_Number")).Trim, CStr(dtr("User_ID")).Trim)
                With bo
                    .Loading = True

                    .Key = CStr(dtr("Job_Number")).Trim & CStr(dtr("CR_Number")).Trim & CStr(dtr("User_ID")).Trim

                    ' TradeNetMessage
                    .TradeNetMessage.JobNumber = CStr(dtr("Job_Number")).Trim
                    .TradeNetMessage.CRNumber = CStr(dtr("CR_Number")).Trim
                    .TradeNetMessage.UserID = CStr(dtr("User_ID")).Trim
                    .TradeNetMessage.MessageType = CStr(dtr("Message_Type")).Trim
                    .TradeNetMessage.MessageStatus = CStr(dtr("Message_Status")).Trim
                    .TradeNetMessage.DocumentStatus = CStr(dtr("Document_Status")).Trim
                    .TradeNetMessage.SentInterchangeNumber = CStr(dtr("Sent_Interchange_Number")).Trim
                    .TradeNetMessage.ReceivedInterchangeNumber = CStr(dtr("Received_Interchange_Number")).Trim
                    ' A null date is stored as CalnoRixConstant.MinDate, so callers must test for
                    ' that value rather than for Nothing.
                    If IsDBNull(dtr("Date_Created")) Then
                        .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateCreated = CDate(dtr("Date_Created"))
                    End If
                    If IsDBNull(dtr("Date_Submitted")) Then
                        .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateSubmitted = CDate(dtr("Date_Submitted"))
                    End If
                    If IsDBNull(dtr("Date_Received")) Then
                        .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateReceived = CDate(dtr("Date_Received"))
                    End If
                    If IsDBNull(dtr("Date_Last_Saved")) Then
                        .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateLastSaved = CDate(dtr("Date_Last_Saved"))
                    End If
                    .TradeNetMessage.UserID = CStr(dtr("User_ID")).Trim
                    .TradeNetMessage.TaskID = CStr(dtr("Task_ID")).Trim
                    If IsDBNull(dtr("Time_Stamp")) Then
                        .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.TimeStamp = CDate(dtr("Time_Stamp"))
                    End If

                    .Loading = False
                End With
                Me.Add(bo)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the two-argument Load, but the message type is also passed to the data layer and
    ''' appended to the key. A collection filled this way will not match three-part keys.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim dtr As DataRow = Nothing
        Dim myDtr As DataSet
        Dim dc As ITranshipmentMovement
        Dim bo As TranshipmentMovement

        Try
            dc = New TranshipmentMovementDC
            myDtr = dc.LoadProxy(strCRNumber, strUserID, strMessageType)
            dc = Nothing

            For Each dtr In myDtr.Tables(0).Rows
                bo = New TranshipmentMovement(CStr(dtr("Job_Number")).Trim, CStr(dtr("CR_Number")).Trim, CStr(dtr("User_ID")).Trim, CStr(dtr("Message_Type")).Trim)
                With bo
                    .Loading = True

                    .Key = CStr(dtr("Job_Number")).Trim & CStr(dtr("CR_Number")).Trim & CStr(dtr("User_ID")).Trim & CStr(dtr("Message_Type")).Trim

                    ' TradeNetMessage
                    .TradeNetMessage.JobNumber = CStr(dtr("Job_Number")).Trim
                    .TradeNetMessage.CRNumber = CStr(dtr("CR_Number")).Trim
                    .TradeNetMessage.UserID = CStr(dtr("User_ID")).Trim
                    .TradeNetMessage.MessageType = CStr(dtr("Message_Type")).Trim
                    .TradeNetMessage.MessageStatus = CStr(dtr("Message_Status")).Trim
                    .TradeNetMessage.DocumentStatus = CStr(dtr("Document_Status")).Trim
                    .TradeNetMessage.SentInterchangeNumber = CStr(dtr("Sent_Interchange_Number")).Trim
                    .TradeNetMessage.ReceivedInterchangeNumber = CStr(dtr("Received_Interchange_Number")).Trim
                    If IsDBNull(dtr("Date_Created")) Then
                        .TradeNetMessage.DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateCreated = CDate(dtr("Date_Created"))
                    End If
                    If IsDBNull(dtr("Date_Submitted")) Then
                        .TradeNetMessage.DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateSubmitted = CDate(dtr("Date_Submitted"))
                    End If
                    If IsDBNull(dtr("Date_Received")) Then
                        .TradeNetMessage.DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateReceived = CDate(dtr("Date_Received"))
                    End If
                    If IsDBNull(dtr("Date_Last_Saved")) Then
                        .TradeNetMessage.DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.DateLastSaved = CDate(dtr("Date_Last_Saved"))
                    End If
                    .TradeNetMessage.UserID = CStr(dtr("User_ID")).Trim
                    .TradeNetMessage.TaskID = CStr(dtr("Task_ID")).Trim
                    If IsDBNull(dtr("Time_Stamp")) Then
                        .TradeNetMessage.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TradeNetMessage.TimeStamp = CDate(dtr("Time_Stamp"))
                    End If

                    .Loading = False
                End With
                Me.Add(bo)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        ' The dictionary is cleared before loading. If Load throws, the rows added before the
        ' failure stay and the old contents are gone.
        Me.Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

End Class

''' <summary>
''' List of movements loaded through LoadRecord per row. Supports key search, copying out a
''' record and a descending sort by job number.
''' </summary>
Public Class TranshipmentMovements
    Inherits System.Collections.Generic.List(Of TranshipmentMovement)

    ''' <summary>
    ''' With blnLoad False the list starts empty and nothing is read from the data layer.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim dtr As DataRow
        Dim dsRecords As DataSet
        Dim dc As ITranshipmentMovement
        Dim bo As TranshipmentMovement

        Try
            dc = New TranshipmentMovementDC()
            dsRecords = dc.LoadRecords(strCRNumber, strUserID, strMessageType)
            dc = Nothing

            For Each dtr In dsRecords.Tables(0).Rows
                bo = New TranshipmentMovement()
                ' Only the four key columns are read from each row. The rest of the record
                ' comes from LoadRecord.
                bo.LoadRecord(CStr(dtr("Job_Number")).Trim, CStr(dtr("CR_Number")).Trim, CStr(dtr("User_ID")).Trim, CStr(dtr("Message_Type")).Trim)
                Me.Add(bo)
            Next
            dsRecords = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Dim dtr As DataRow
        Dim dsRecords As DataSet
        Dim dc As ITranshipmentMovement
        Dim bo As TranshipmentMovement

        Try
            dc = New TranshipmentMovementDC()
            dsRecords = dc.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            dc = Nothing

            For Each dtr In dsRecords.Tables(0).Rows
                bo = New TranshipmentMovement()
                bo.LoadRecord(CStr(dtr("Job_Number")).Trim, CStr(dtr("CR_Number")).Trim, CStr(dtr("User_ID")).Trim, CStr(dtr("Message_Type")).Trim)
                Me.Add(bo)
            Next
            dsRecords = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As ToolStripProgressBar)
        Dim dtr As DataRow
        Dim dsRecords As DataSet
        Dim dc As ITranshipmentMovement
        Dim bo As TranshipmentMovement

        Try
            dc = New TranshipmentMovementDC()
            dsRecords = dc.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo)
            dc = Nothing
            ' Maximum is set to the row count before the loop so that one PerformStep per row
            ' fills the bar. Value is not reset here, and each step adds the bar's Step
            ' setting.
            objProgressBar.Maximum = dsRecords.Tables(0).Rows.Count
            For Each dtr In dsRecords.Tables(0).Rows
                bo = New TranshipmentMovement()
                bo.LoadRecord(CStr(dtr("Job_Number")).Trim, CStr(dtr("CR_Number")).Trim, CStr(dtr("User_ID")).Trim, CStr(dtr("Message_Type")).Trim)
                Me.Add(bo)
                objProgressBar.PerformStep()
            Next
            dsRecords = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' The list is emptied first. A failed load leaves only the rows added before the
        ' exception.
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The key must be job, CR, user and message type joined with no separator. The comparison
    ''' ignores case but not spaces, e.g. "j001cr9u1tm" matches "J001", "CR9", "U1", "TM".
    ''' Returns the first matching index, or -1 when none match or the list is empty.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim counter As Integer
        Try
            For counter = 0 To Count - 1
                If Item(counter).Header.JobNumber.ToLower & Item(counter).Header.CRNumber.ToLower & Item(counter).Header.UserID.ToLower & Item(counter).Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return counter
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As TranshipmentMovement
        ' A fresh object is returned even when nothing matches. The result is never Nothing,
        ' and an empty header means no match.
        Dim myBO As New TranshipmentMovement()
        Try
            For Each bo As TranshipmentMovement In Me
                ' Uses the same key rule as FindCore, and the first match wins.
                If bo.Header.JobNumber.ToLower & bo.Header.CRNumber.ToLower & bo.Header.UserID.ToLower & bo.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' Returns a separate instance built from copied header fields. Job, CR and
                    ' user are trimmed, and the other fields are copied as they are. Header
                    ' fields not listed here keep their constructor defaults.
                    myBO.Header.JobNumber = bo.Header.JobNumber.Trim()
                    myBO.Header.CRNumber = bo.Header.CRNumber.Trim()
                    myBO.Header.UserID = bo.Header.UserID.Trim()
                    myBO.Header.MessageReference = bo.Header.MessageReference
                    myBO.Header.UCRID = bo.Header.UCRID
                    myBO.Header.UCRDate = bo.Header.UCRDate
                    myBO.Header.UCRSequence = bo.Header.UCRSequence
                    myBO.Header.DeclarantID = bo.Header.DeclarantID
                    myBO.Header.IssuingAuthorityID = bo.Header.IssuingAuthorityID
                    myBO.Header.MessageType = bo.Header.MessageType
                    myBO.Header.DeclarationType = bo.Header.DeclarationType
                    myBO.Header.ApplicationType = bo.Header.ApplicationType
                    myBO.Header.DeclarationIndicator = bo.Header.DeclarationIndicator
                    myBO.Header.PreviousPermitNumber = bo.Header.PreviousPermitNumber
                    myBO.Header.CertificateAdditionalInformation1 = bo.Header.CertificateAdditionalInformation1
                    myBO.Header.CertificateAdditionalInformation2 = bo.Header.CertificateAdditionalInformation2
                    myBO.Header.CertificateAdditionalInformation3 = bo.Header.CertificateAdditionalInformation3
                    myBO.Header.CertificateAdditionalInformation4 = bo.Header.CertificateAdditionalInformation4
                    myBO.Header.CertificateAdditionalInformation5 = bo.Header.CertificateAdditionalInformation5
                    myBO.Header.AdditionalRecipientID1 = bo.Header.AdditionalRecipientID1
                    myBO.Header.AdditionalRecipientID2 = bo.Header.AdditionalRecipientID2
                    myBO.Header.AdditionalRecipientID3 = bo.Header.AdditionalRecipientID3
                    myBO.Header.BankerGuaranteeCode = bo.Header.BankerGuaranteeCode
                    myBO.Header.CancellationReasonCode = bo.Header.CancellationReasonCode
                    myBO.Header.StrategicGoodsIndicator = bo.Header.StrategicGoodsIndicator
                    myBO.Header.SeastoreGoodsIndicator = bo.Header.SeastoreGoodsIndicator
                    myBO.Header.WithCOIndicator = bo.Header.WithCOIndicator
                    myBO.Header.CompleteIndicator = bo.Header.CompleteIndicator
                    myBO.Header.TaskID = bo.Header.TaskID
                    myBO.Header.TimeStamp = bo.Header.TimeStamp
                    Exit For
                End If
            Next
            Return myBO
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub DoSort()
        ' Sort is not stable, so rows with equal job numbers may come out in any order.
        MyBase.Sort(AddressOf SortTranshipmentMovement)
        ' Reversing the ascending sort gives descending job numbers. Nothing entries sort
        ' first, so after the reverse they move to the end.
        MyBase.Reverse()
    End Sub

    Private Function SortTranshipmentMovement(ByVal firstTranshipmentMovement As TranshipmentMovement, ByVal secondTranshipmentMovement As TranshipmentMovement) As Integer
        ' Nothing sorts before any instance, and two Nothing entries compare equal, which
        ' keeps the comparer consistent for List.Sort.
        If firstTranshipmentMovement Is Nothing Then
            If secondTranshipmentMovement Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondTranshipmentMovement Is Nothing Then
                Return 1
            Else
                Return firstTranshipmentMovement.HeaderJobNumber.CompareTo(secondTranshipmentMovement.HeaderJobNumber)
            End If
        End If
    End Function

End Class
