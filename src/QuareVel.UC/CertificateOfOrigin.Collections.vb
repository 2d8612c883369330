Option Strict On
Option Explicit On

Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

#If False Then ' Left out: the Errs event of the main file declares this delegate already.
    Public Delegate Sub ErrsEventHandler(ByVal obj As BusinessErrors)
#End If
End Class

''' <summary>
''' A keyed cache holding at most one record per Load. The key format differs between the two Load
''' overloads, so lookups must use the key built by the overload that filled it.
''' </summary>
Public Class CertificateOfOriginMgr
    Inherits System.Collections.DictionaryBase

    Private Shared objCertificateOfOriginMgr As CertificateOfOriginMgr

    ''' <summary>
    ''' Singleton shared by both GetInstance overloads. The arguments are used only on the first
    ''' call. Later calls return the existing instance even when they pass a different CR number,
    ''' user ID or message type.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As CertificateOfOriginMgr
        If (objCertificateOfOriginMgr Is Nothing) Then
            objCertificateOfOriginMgr = New CertificateOfOriginMgr(strCRNumber, strUserID)
        End If
        GetInstance = objCertificateOfOriginMgr
    End Function

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As CertificateOfOriginMgr
        If (objCertificateOfOriginMgr Is Nothing) Then
            objCertificateOfOriginMgr = New CertificateOfOriginMgr(strCRNumber, strUserID, strMessageType)
        End If
        GetInstance = objCertificateOfOriginMgr
    End Function

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Public Sub Add(ByVal obj As CertificateOfOrigin)
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As CertificateOfOrigin
        ' A missing key returns Nothing rather than throwing, so callers must check the result.
        Item = CType(Dictionary.Item(Key), CertificateOfOrigin)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim drowItemSelected As DataRow = Nothing
        Dim dsetMain As DataSet
        Dim objCertificateOfOriginDC As ICertificateOfOrigin
        Dim objCertificateOfOrigin As CertificateOfOrigin

        Try
            objCertificateOfOriginDC = New CertificateOfOriginDC
            dsetMain = CType(objCertificateOfOriginDC, IBaseInterface).LoadProxy(strCRNumber, strUserID)
            objCertificateOfOriginDC = Nothing
            ' Only the first row is used. When the table has no rows, nothing is added and the
            ' cache stays empty.
            If dsetMain.Tables(0).Rows.Count = 0 Then Exit Sub
            drowItemSelected = dsetMain.Tables(0).Rows(0)

            objCertificateOfOrigin = New CertificateOfOrigin(CStr(drowItemSelected.Item("Job_Number")).Trim, CStr(drowItemSelected.Item("CR_Number")).Trim, CStr(drowItemSelected.Item("User_ID")).Trim)
            With objCertificateOfOrigin
                ' Every field below is assigned while Loading is True. Loading is reset only after
                ' the last field, so any field added later must go before that line.
                .Loading = True
                ' The key joins the trimmed columns with no separator, for example job "J01", CR
                ' "CR9", user "U2" give "J01CR9U2". Add throws if that key is already in the
                ' dictionary.
                .Key = CStr(drowItemSelected.Item("Job_Number")).Trim & CStr(drowItemSelected.Item("CR_Number")).Trim & CStr(drowItemSelected.Item("User_ID")).Trim
                .TradeNetMessage.JobNumber = CStr(drowItemSelected.Item("Job_Number")).Trim
                .TradeNetMessage.CRNumber = CStr(drowItemSelected.Item("CR_Number")).Trim
                .TradeNetMessage.UserID = CStr(drowItemSelected.Item("User_ID")).Trim
                .TradeNetMessage.MessageType = CStr(drowItemSelected.Item("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = CStr(drowItemSelected.Item("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = CStr(drowItemSelected.Item("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = CStr(drowItemSelected.Item("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = CStr(drowItemSelected.Item("Received_Interchange_Number")).Trim
                ' Only the date columns are checked for DBNull and mapped to MinDate. A DBNull in
                ' any string column read here makes CStr throw.
                If IsDBNull(drowItemSelected.Item("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = CDate(drowItemSelected.Item("Date_Created"))
                End If
                If IsDBNull(drowItemSelected.Item("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = CDate(drowItemSelected.Item("Date_Submitted"))
                End If
                If IsDBNull(drowItemSelected.Item("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = CDate(drowItemSelected.Item("Date_Received"))
                End If
                If IsDBNull(drowItemSelected.Item("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = CDate(drowItemSelected.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = CStr(drowItemSelected.Item("User_ID")).Trim
                .TradeNetMessage.TaskID = CStr(drowItemSelected.Item("Task_ID")).Trim
                If IsDBNull(drowItemSelected.Item("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = CDate(drowItemSelected.Item("Time_Stamp"))
                End If
                .Loading = False
            End With
            Add(objCertificateOfOrigin)

        Catch err As Exception
            Throw err
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim drowItemSelected As DataRow = Nothing
        Dim dsetMain As DataSet
        Dim objCertificateOfOriginDC As ICertificateOfOrigin
        Dim objCertificateOfOrigin As CertificateOfOrigin

        Try
            objCertificateOfOriginDC = New CertificateOfOriginDC
            dsetMain = objCertificateOfOriginDC.LoadProxy(strCRNumber, strUserID, strMessageType)
            objCertificateOfOriginDC = Nothing
            If dsetMain.Tables(0).Rows.Count = 0 Then Exit Sub
            drowItemSelected = dsetMain.Tables(0).Rows(0)

            objCertificateOfOrigin = New CertificateOfOrigin(CStr(drowItemSelected.Item("Job_Number")).Trim, CStr(drowItemSelected.Item("CR_Number")).Trim, CStr(drowItemSelected.Item("User_ID")).Trim, CStr(drowItemSelected.Item("Message_Type")).Trim)
            With objCertificateOfOrigin
                .Loading = True
                ' This key also appends the message type, for example "J01" & "CR9" & "U2" & "CO"
                ' give "J01CR9U2CO". This is the same order of parts that FindCore and GetItem
                ' match on in the list class.
                .Key = CStr(drowItemSelected.Item("Job_Number")).Trim & CStr(drowItemSelected.Item("CR_Number")).Trim & CStr(drowItemSelected.Item("User_ID")).Trim & CStr(drowItemSelected.Item("Message_Type")).Trim
                .TradeNetMessage.JobNumber = CStr(drowItemSelected.Item("Job_Number")).Trim
                .TradeNetMessage.CRNumber = CStr(drowItemSelected.Item("CR_Number")).Trim
                .TradeNetMessage.UserID = CStr(drowItemSelected.Item("User_ID")).Trim
                .TradeNetMessage.MessageType = CStr(drowItemSelected.Item("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = CStr(drowItemSelected.Item("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = CStr(drowItemSelected.Item("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = CStr(drowItemSelected.Item("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = CStr(drowItemSelected.Item("Received_Interchange_Number")).Trim
                If IsDBNull(drowItemSelected.Item("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = CDate(drowItemSelected.Item("Date_Created"))
                End If
                If IsDBNull(drowItemSelected.Item("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = CDate(drowItemSelected.Item("Date_Submitted"))
                End If
                If IsDBNull(drowItemSelected.Item("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = CDate(drowItemSelected.Item("Date_Received"))
                End If
                If IsDBNull(drowItemSelected.Item("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = CDate(drowItemSelected.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = CStr(drowItemSelected.Item("User_ID")).Trim
                .TradeNetMessage.TaskID = CStr(drowItemSelected.Item("Task_ID")).Trim
                If IsDBNull(drowItemSelected.Item("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = CDate(drowItemSelected.Item("Time_Stamp"))
                End If
                .Loading = False
            End With
            Add(objCertificateOfOrigin)

        Catch err As Exception
            Throw err
        End Try
    End Sub

    Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        ' --------------------------------------------------------------------------
        ' Re-fetch collection of current CertOfOrigin
        ' --------------------------------------------------------------------------
        Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' --------------------------------------------------------------------------
        ' Re-fetch collection of current CertOfOrigin
        ' --------------------------------------------------------------------------
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub
End Class

''' <summary>
''' A list of records filtered by CR number, user and message type, with optional status and date
''' range. Lookups match the combined key of job number, CR number, user ID and message type.
''' </summary>
Public Class CertificateOfOrigins
    Inherits System.Collections.Generic.List(Of CertificateOfOrigin)

    ''' <summary>
    ''' Passing blnLoad as False gives an empty list and no data call.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' The progress bar must be non-Nothing when blnLoad is True, because Load sets its Maximum
    ''' before the loop.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim drowItemSelected As DataRow
        Dim dsetMain As DataSet
        Dim objCertificateOfOriginDC As ICertificateOfOrigin
        Dim objCertificateOfOrigin As CertificateOfOrigin

        Try
            objCertificateOfOriginDC = New CertificateOfOriginDC
            dsetMain = objCertificateOfOriginDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            objCertificateOfOriginDC = Nothing

            ' Only the four key columns are read from each row. The rest of each record is filled
            ' by LoadRecord.
            For Each drowItemSelected In dsetMain.Tables(0).Rows
                objCertificateOfOrigin = New CertificateOfOrigin()
                ' A DBNull in any of these four columns makes CStr throw, and rows added before it
                ' stay in the list.
                objCertificateOfOrigin.LoadRecord(CStr(drowItemSelected.Item("Job_Number")).Trim, CStr(drowItemSelected.Item("CR_Number")).Trim, CStr(drowItemSelected.Item("User_ID")).Trim, CStr(drowItemSelected.Item("Message_Type")).Trim)
                Me.Add(objCertificateOfOrigin)
            Next

            dsetMain = Nothing

        Catch err As Exception
            Throw err
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Dim drowItemSelected As DataRow
        Dim dsetMain As DataSet
        Dim objCertificateOfOriginDC As ICertificateOfOrigin
        Dim objCertificateOfOrigin As CertificateOfOrigin

        Try
            objCertificateOfOriginDC = New CertificateOfOriginDC
            dsetMain = objCertificateOfOriginDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objCertificateOfOriginDC = Nothing

            For Each drowItemSelected In dsetMain.Tables(0).Rows
                objCertificateOfOrigin = New CertificateOfOrigin()
                objCertificateOfOrigin.LoadRecord(CStr(drowItemSelected.Item("Job_Number")).Trim, CStr(drowItemSelected.Item("CR_Number")).Trim, CStr(drowItemSelected.Item("User_ID")).Trim, CStr(drowItemSelected.Item("Message_Type")).Trim)
                Me.Add(objCertificateOfOrigin)
            Next

            dsetMain = Nothing

        Catch err As Exception
            Throw err
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim drowItemSelected As DataRow
        Dim dsetMain As DataSet
        Dim objCertificateOfOriginDC As ICertificateOfOrigin
        Dim objCertificateOfOrigin As CertificateOfOrigin

        Try
            objCertificateOfOriginDC = New CertificateOfOriginDC
            dsetMain = objCertificateOfOriginDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo)
            objCertificateOfOriginDC = Nothing

            ' Maximum is set to the row count, but Value is not reset here. The bar starts from
            ' whatever Value the caller left, and PerformStep moves it by the bar's Step, stopping
            ' at Maximum. With zero rows, Maximum becomes 0.
            objProgressBar.Maximum = dsetMain.Tables(0).Rows.Count
            For Each drowItemSelected In dsetMain.Tables(0).Rows
                objCertificateOfOrigin = New CertificateOfOrigin()
                objCertificateOfOrigin.LoadRecord(CStr(drowItemSelected.Item("Job_Number")).Trim, CStr(drowItemSelected.Item("CR_Number")).Trim, CStr(drowItemSelected.Item("User_ID")).Trim, CStr(drowItemSelected.Item("Message_Type")).Trim)
                ' The bar moves one step per record added, so after a full load it has advanced by
                ' the row count times Step.
                Me.Add(objCertificateOfOrigin)
                objProgressBar.PerformStep()
            Next

            dsetMain = Nothing

        Catch err As Exception
            Throw err
        End Try
    End Sub


    Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' --------------------------------------------------------------------------
        ' Re-fetch collection of current CertOfOrigin
        ' --------------------------------------------------------------------------
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

#Region "Sort and Search"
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

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCounter As Integer

        Try
            For intCounter = 0 To Count - 1
                ' The match is case-insensitive on the four header parts joined in order, for
                ' example "J01","CR9","U2","CO" match key "j01cr9u2co". The header values are not
                ' trimmed here, so stored padding must also be in the key. The first match wins,
                ' and -1 means none.
                If Me.Item(intCounter).Header.JobNumber.ToLower & Me.Item(intCounter).Header.CRNumber.ToLower & Me.Item(intCounter).Header.UserID.ToLower & Me.Item(intCounter).Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return intCounter
                End If
            Next
            Return -1

        Catch err As Exception
            Throw err
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As CertificateOfOrigin
        Dim objTel As CertificateOfOrigin
        ' This method never returns Nothing. With no match, the caller gets this blank instance,
        ' so an empty JobNumber is the only sign of a miss.
        Dim objCertificateOfOrigin As New CertificateOfOrigin()
        Try
            For Each objTel In Me
                ' Same case-insensitive four-part key as FindCore. Only the first match is copied.
                If objTel.Header.JobNumber.ToLower & objTel.Header.CRNumber.ToLower & objTel.Header.UserID.ToLower & objTel.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' The returned object is a new instance filled from the match, not the list
                    ' element itself. Only JobNumber, CRNumber and UserID are trimmed; the other
                    ' fields are copied as stored.
                    objCertificateOfOrigin.Header.JobNumber = objTel.Header.JobNumber.Trim
                    objCertificateOfOrigin.Header.CRNumber = objTel.Header.CRNumber.Trim
                    objCertificateOfOrigin.Header.UserID = objTel.Header.UserID.Trim
                    objCertificateOfOrigin.Header.MessageReference = objTel.Header.MessageReference
                    objCertificateOfOrigin.Header.UCRID = objTel.Header.UCRID
                    objCertificateOfOrigin.Header.UCRDate = objTel.Header.UCRDate
                    objCertificateOfOrigin.Header.UCRSequence = objTel.Header.UCRSequence
                    objCertificateOfOrigin.Header.DeclarantID = objTel.Header.DeclarantID
                    objCertificateOfOrigin.Header.IssuingAuthorityID = objTel.Header.IssuingAuthorityID
                    objCertificateOfOrigin.Header.MessageType = objTel.Header.MessageType
                    objCertificateOfOrigin.Header.DeclarationType = objTel.Header.DeclarationType
                    objCertificateOfOrigin.Header.ApplicationType = objTel.Header.ApplicationType
                    objCertificateOfOrigin.Header.DeclarationIndicator = objTel.Header.DeclarationIndicator
                    objCertificateOfOrigin.Header.PreviousPermitNumber = objTel.Header.PreviousPermitNumber
                    objCertificateOfOrigin.Header.CertificateAdditionalInformation1 = objTel.Header.CertificateAdditionalInformation1
                    objCertificateOfOrigin.Header.CertificateAdditionalInformation2 = objTel.Header.CertificateAdditionalInformation2
                    objCertificateOfOrigin.Header.CertificateAdditionalInformation3 = objTel.Header.CertificateAdditionalInformation3
                    objCertificateOfOrigin.Header.CertificateAdditionalInformation4 = objTel.Header.CertificateAdditionalInformation4
                    objCertificateOfOrigin.Header.CertificateAdditionalInformation5 = objTel.Header.CertificateAdditionalInformation5
                    objCertificateOfOrigin.Header.AdditionalRecipientID1 = objTel.Header.AdditionalRecipientID1
                    objCertificateOfOrigin.Header.AdditionalRecipientID2 = objTel.Header.AdditionalRecipientID2
                    objCertificateOfOrigin.Header.AdditionalRecipientID3 = objTel.Header.AdditionalRecipientID3
                    objCertificateOfOrigin.Header.BankerGuaranteeCode = objTel.Header.BankerGuaranteeCode
                    objCertificateOfOrigin.Header.CancellationReasonCode = objTel.Header.CancellationReasonCode
                    objCertificateOfOrigin.Header.StrategicGoodsIndicator = objTel.Header.StrategicGoodsIndicator
                    objCertificateOfOrigin.Header.SeastoreGoodsIndicator = objTel.Header.SeastoreGoodsIndicator
                    objCertificateOfOrigin.Header.WithCOIndicator = objTel.Header.WithCOIndicator
                    objCertificateOfOrigin.Header.SubmissionDatetime = objTel.Header.SubmissionDatetime
                    objCertificateOfOrigin.Header.CompleteIndicator = objTel.Header.CompleteIndicator
                    objCertificateOfOrigin.Header.TaskID = objTel.Header.TaskID
                    objCertificateOfOrigin.Header.TimeStamp = objTel.Header.TimeStamp
                    Exit For
                End If
            Next
            Return objCertificateOfOrigin

        Catch err As Exception
            Throw err
        End Try
    End Function

    Public Sub DoSort()
        ' Sort orders by job number ascending and Reverse then makes it descending. Nothing
        ' entries sort first, so after Reverse they end up last. List.Sort is not stable, so the
        ' order among equal job numbers is not fixed.
        Sort(AddressOf SortCertificateOfOrigin)
        Reverse()
    End Sub

    Private Function SortCertificateOfOrigin(ByVal firstCertificateOfOrigin As CertificateOfOrigin, ByVal secondCertificateOfOrigin As CertificateOfOrigin) As Integer
        ' -------------------------------------------------
        '  Sorts how collection is sorted by HeaderJobNumber.
        ' -------------------------------------------------
        Dim intResult As Integer

        If firstCertificateOfOrigin Is Nothing Then
            If secondCertificateOfOrigin Is Nothing Then
                intResult = 0
            Else
                intResult = -1
            End If
        Else
            If secondCertificateOfOrigin Is Nothing Then
                intResult = 1
            Else
                ' String.CompareTo is a culture-sensitive comparison, not an ordinal one.
                intResult = firstCertificateOfOrigin.HeaderJobNumber.CompareTo(secondCertificateOfOrigin.HeaderJobNumber)
            End If
        End If

        Return intResult
    End Function
#End Region

End Class
