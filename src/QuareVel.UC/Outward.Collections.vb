Imports System.ComponentModel

Imports CalnoRix.Utilities
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Access
Imports TradEConnect = TradEConnectUC
Imports QuareVel.Shared.Interfaces


Partial Public Class Outward
    Inherits TradEConnect.BusinessBase

#Region " Events "

#If False Then ' Left out: the Errs event of the main file declares this delegate already.
    Public Delegate Sub ErrsEventHandler(ByVal obj As BusinessErrors)
#End If

#End Region

End Class

Public Class OutwardMgr
    Inherits DictionaryBase

#Region " Methods "

    Private Shared objOutwardMgr As OutwardMgr

    ''' <summary>
    ''' The shared instance is built only on the first call. Later calls return it unchanged and
    ''' ignore their arguments, so switching company or user needs Refresh.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As OutwardMgr
        If objOutwardMgr Is Nothing Then
            objOutwardMgr = New OutwardMgr(strCRNumber, strUserID)
        End If
        Return objOutwardMgr
    End Function

    ''' <summary>
    ''' Shares the same single instance as the two-argument overload. Whichever overload runs
    ''' first decides how the store is loaded.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As OutwardMgr
        If objOutwardMgr Is Nothing Then
            objOutwardMgr = New OutwardMgr(strCRNumber, strUserID, strMessageType)
        End If
        Return objOutwardMgr
    End Function

    ''' <summary>
    ''' Protected so callers go through GetInstance and get the shared instance.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Dictionary.Add throws when the key already exists, so each record's Key must be unique
    ''' within the store.
    ''' </summary>
    Public Sub Add(ByVal obj As Outward)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A key that is not present gives Nothing rather than an exception.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Outward
        Return CType(Dictionary.Item(Key), Outward)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim drwDataRow As DataRow = Nothing

        Try
            Dim objOutwardDC As IOutward = New DC.OutwardDC()
            Dim objDataSet As DataSet = objOutwardDC.LoadProxy(strCRNumber, strUserID)
            objOutwardDC = Nothing

            For Each drwDataRow In objDataSet.Tables(0).Rows
            Dim objOutward As New Outward( _
                Convert.ToString(drwDataRow.Item("Job_Number")).Trim, _
                Convert.ToString(drwDataRow.Item("CR_Number")).Trim, _
                Convert.ToString(drwDataRow.Item("User_ID")).Trim)

            With objOutward
                ' Every assignment to TradeNetMessage below must stay between setting Loading
                ' and clearing it.
                .Loading = True
                ' The key joins the trimmed values with no separator, e.g. "J001" & "CR9" &
                ' "U1" gives "J001CR9U1". Lookups through Item and Remove must build the key
                ' the same way.
                .Key = Convert.ToString(drwDataRow.Item("Job_Number")).Trim & _
                       Convert.ToString(drwDataRow.Item("CR_Number")).Trim & _
                       Convert.ToString(drwDataRow.Item("User_ID")).Trim
                .TradeNetMessage.JobNumber = Convert.ToString(drwDataRow.Item("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(drwDataRow.Item("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(drwDataRow.Item("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(drwDataRow.Item("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(drwDataRow.Item("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(drwDataRow.Item("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(drwDataRow.Item("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(drwDataRow.Item("Received_Interchange_Number")).Trim
                ' Convert.ToDateTime throws on DBNull, so empty dates are stored as
                ' CalnoRixConstant.MinDate(). Readers must treat that value as "no date".
                If IsDBNull(drwDataRow.Item("Date_Created")) = True Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(drwDataRow.Item("Date_Created"))
                End If
                If IsDBNull(drwDataRow.Item("Date_Submitted")) = True Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(drwDataRow.Item("Date_Submitted"))
                End If
                If IsDBNull(drwDataRow.Item("Date_Received")) = True Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(drwDataRow.Item("Date_Received"))
                End If
                If IsDBNull(drwDataRow.Item("Date_Last_Saved")) = True Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(drwDataRow.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(drwDataRow.Item("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(drwDataRow.Item("Task_ID")).Trim
                If IsDBNull(drwDataRow.Item("Time_Stamp")) = True Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(drwDataRow.Item("Time_Stamp"))
                End If

                .Loading = False
            End With

            ' The record is added only after Loading is cleared, so the stored record is never
            ' left mid-load.
            Add(objOutward)
            Next
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim drwDataRow As DataRow = Nothing

        Try
            Dim objOutwardDC As IOutward = New DC.OutwardDC()
            Dim objDataSet As DataSet = objOutwardDC.LoadProxy(strCRNumber, strUserID)
            objOutwardDC = Nothing

            For Each drwDataRow In objDataSet.Tables(0).Rows
            Dim objOutward As New Outward( _
                Convert.ToString(drwDataRow.Item("Job_Number")).Trim, _
                Convert.ToString(drwDataRow.Item("CR_Number")).Trim, _
                Convert.ToString(drwDataRow.Item("User_ID")).Trim, _
                Convert.ToString(drwDataRow.Item("Message_Type")).Trim)

            With objOutward
                .Loading = True
                ' In this overload the key also carries the message type, e.g. "J001CR9U1" &
                ' "OUT" gives "J001CR9U1OUT".
                .Key = Convert.ToString(drwDataRow.Item("Job_Number")).Trim & _
                       Convert.ToString(drwDataRow.Item("CR_Number")).Trim & _
                       Convert.ToString(drwDataRow.Item("User_ID")).Trim & _
                       Convert.ToString(drwDataRow.Item("Message_Type")).Trim
                .TradeNetMessage.JobNumber = Convert.ToString(drwDataRow.Item("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(drwDataRow.Item("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(drwDataRow.Item("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(drwDataRow.Item("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(drwDataRow.Item("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(drwDataRow.Item("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(drwDataRow.Item("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(drwDataRow.Item("Received_Interchange_Number")).Trim
                ' Same DBNull rule as the two-argument load: a missing date becomes
                ' CalnoRixConstant.MinDate().
                If IsDBNull(drwDataRow.Item("Date_Created")) = True Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(drwDataRow.Item("Date_Created"))
                End If
                If IsDBNull(drwDataRow.Item("Date_Submitted")) = True Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(drwDataRow.Item("Date_Submitted"))
                End If
                If IsDBNull(drwDataRow.Item("Date_Received")) = True Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(drwDataRow.Item("Date_Received"))
                End If
                If IsDBNull(drwDataRow.Item("Date_Last_Saved")) = True Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(drwDataRow.Item("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(drwDataRow.Item("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(drwDataRow.Item("Task_ID")).Trim
                If IsDBNull(drwDataRow.Item("Time_Stamp")) = True Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(drwDataRow.Item("Time_Stamp"))
                End If

                .Loading = False
            End With

            Add(objOutward)
            Next
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' The store is cleared before loading. If the load throws, the store stays empty rather
    ''' than keeping the old records.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Clears the store first, like the two-argument Refresh.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

#End Region

End Class

''' <summary>
''' A list of outward records loaded one per data row, in the order the data layer returns them.
''' </summary>
Public Class Outwards
    Inherits List(Of Outward)

#Region " Constructors "

    ''' <summary>
    ''' With blnLoad set to False the list starts empty and the filter arguments are not kept. A
    ''' later Refresh must be given them again.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                   ByVal strMessageStatus As String, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' The progress bar is updated while rows are loaded, so it must already exist when this
    ''' constructor runs.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                   ByVal strMessageStatus As String, _
                   ByVal dteDateFrom As Date, ByVal dteDateTo As Date, _
                   ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

#End Region

#Region " Methods "

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim drwDataRow As DataRow

        Try
            Dim objOutwardDC As IOutward = New DC.OutwardDC()
            Dim objDataSet As DataSet = objOutwardDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            objOutwardDC = Nothing

            ' Each row only provides the four identifying columns. The rest of the record is
            ' filled by LoadRecord.
            For Each drwDataRow In objDataSet.Tables(0).Rows
                Dim objOutward As New Outward()

                objOutward.LoadRecord( _
                    Convert.ToString(drwDataRow.Item("Job_Number")).Trim, _
                    Convert.ToString(drwDataRow.Item("CR_Number")).Trim, _
                    Convert.ToString(drwDataRow.Item("User_ID")).Trim, _
                    Convert.ToString(drwDataRow.Item("Message_Type")).Trim)

                Me.Add(objOutward)
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                     ByVal strMessageStatus As String)
        Dim drwDataRow As DataRow

        Try
            Dim objOutwardDC As IOutward = New DC.OutwardDC()
            Dim objDataSet As DataSet = objOutwardDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objOutwardDC = Nothing

            For Each drwDataRow In objDataSet.Tables(0).Rows
                Dim objOutward As New Outward()

                objOutward.LoadRecord( _
                    Convert.ToString(drwDataRow.Item("Job_Number")).Trim, _
                    Convert.ToString(drwDataRow.Item("CR_Number")).Trim, _
                    Convert.ToString(drwDataRow.Item("User_ID")).Trim, _
                    Convert.ToString(drwDataRow.Item("Message_Type")).Trim)

                Me.Add(objOutward)
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                     ByVal strMessageStatus As String, _
                     ByVal dteDateFrom As Date, ByVal dteDateTo As Date, _
                     ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim drwDataRow As DataRow

        Try
            Dim objOutwardDC As IOutward = New DC.OutwardDC()
            Dim objDataSet As DataSet = objOutwardDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus, _
                                                                 dteDateFrom, dteDateTo)
            objOutwardDC = Nothing

            ' Maximum is set to the row count, so the bar reaches Maximum after the last row
            ' when its Step is 1. With no rows, the loop never steps the bar.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each drwDataRow In objDataSet.Tables(0).Rows
                Dim objOutward As New Outward()

                objOutward.LoadRecord( _
                    Convert.ToString(drwDataRow.Item("Job_Number")).Trim, _
                    Convert.ToString(drwDataRow.Item("CR_Number")).Trim, _
                    Convert.ToString(drwDataRow.Item("User_ID")).Trim, _
                    Convert.ToString(drwDataRow.Item("Message_Type")).Trim)

                Me.Add(objOutward)
                ' Steps once per added record, after the Add, so the bar never runs ahead of
                ' the list.
                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Reloads with the type filter only. Any status or date-range filter used at construction
    ''' is not reapplied.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' Clearing first means a failed load leaves the list empty.
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

#End Region

#Region " List Base "

#Region " Searching and Sorting "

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
    ''' Matches by the case-insensitive concatenation of job number, CR number, user ID and
    ''' message type. Key "j001cr9u1out" finds a record with "J001", "CR9", "U1", "OUT". The
    ''' prop argument is not used.
    ''' </summary>
    Protected Overloads Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intdx As Integer
        Try
            With Me
                For intdx = 0 To .Count - 1
                    ' Header fields are compared untrimmed here, so stray spaces in them stop
                    ' a match.
                    If Me(intdx).Header.JobNumber.ToLower & _
                       Me(intdx).Header.CRNumber.ToLower & _
                       Me(intdx).Header.UserID.ToLower & _
                       Me(intdx).Header.MessageType.ToLower = CStr(key).ToLower Then
                        Return intdx
                    End If
                Next
            End With
            ' -1 means no record matched the key.
            Return -1
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Returns a new Outward holding copies of the matched record's header fields, so changes
    ''' to the result do not touch the record in the list. If nothing matches, an empty new
    ''' Outward is returned rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Outward
        ' Created before the search so an unmatched key still returns an object.
        Dim objOutward As New Outward

        Try
            For Each tmpOutward As Outward In Me
                If tmpOutward.Header.JobNumber.ToLower & _
                   tmpOutward.Header.CRNumber.ToLower & _
                   tmpOutward.Header.UserID.ToLower & _
                   tmpOutward.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' Only the three identifying fields are trimmed. The other header fields
                    ' are copied as they are.
                    objOutward.Header.JobNumber = tmpOutward.Header.JobNumber.Trim
                    objOutward.Header.CRNumber = tmpOutward.Header.CRNumber.Trim
                    objOutward.Header.UserID = tmpOutward.Header.UserID.Trim
                    objOutward.Header.MessageReference = tmpOutward.Header.MessageReference
                    objOutward.Header.UCRID = tmpOutward.Header.UCRID
                    objOutward.Header.UCRDate = tmpOutward.Header.UCRDate
                    objOutward.Header.UCRSequence = tmpOutward.Header.UCRSequence
                    objOutward.Header.DeclarantID = tmpOutward.Header.DeclarantID
                    objOutward.Header.IssuingAuthorityID = tmpOutward.Header.IssuingAuthorityID
                    objOutward.Header.MessageType = tmpOutward.Header.MessageType
                    objOutward.Header.DeclarationType = tmpOutward.Header.DeclarationType
                    objOutward.Header.ApplicationType = tmpOutward.Header.ApplicationType
                    objOutward.Header.DeclarationIndicator = tmpOutward.Header.DeclarationIndicator
                    objOutward.Header.PreviousPermitNumber = tmpOutward.Header.PreviousPermitNumber
                    objOutward.Header.CertificateAdditionalInformation1 = tmpOutward.Header.CertificateAdditionalInformation1
                    objOutward.Header.CertificateAdditionalInformation2 = tmpOutward.Header.CertificateAdditionalInformation2
                    objOutward.Header.CertificateAdditionalInformation3 = tmpOutward.Header.CertificateAdditionalInformation3
                    objOutward.Header.CertificateAdditionalInformation4 = tmpOutward.Header.CertificateAdditionalInformation4
                    objOutward.Header.CertificateAdditionalInformation5 = tmpOutward.Header.CertificateAdditionalInformation5
                    objOutward.Header.AdditionalRecipientID1 = tmpOutward.Header.AdditionalRecipientID1
                    objOutward.Header.AdditionalRecipientID2 = tmpOutward.Header.AdditionalRecipientID2
                    objOutward.Header.AdditionalRecipientID3 = tmpOutward.Header.AdditionalRecipientID3
                    objOutward.Header.BankerGuaranteeCode = tmpOutward.Header.BankerGuaranteeCode
                    objOutward.Header.CancellationReasonCode = tmpOutward.Header.CancellationReasonCode
                    objOutward.Header.StrategicGoodsIndicator = tmpOutward.Header.StrategicGoodsIndicator
                    objOutward.Header.SeastoreGoodsIndicator = tmpOutward.Header.SeastoreGoodsIndicator
                    objOutward.Header.WithCOIndicator = tmpOutward.Header.WithCOIndicator
                    objOutward.Header.CompleteIndicator = tmpOutward.Header.CompleteIndicator
                    objOutward.Header.TaskID = tmpOutward.Header.TaskID
                    objOutward.Header.TimeStamp = tmpOutward.Header.TimeStamp

                    ' Stops at the first match, so if keys repeat, the earliest record in the
                    ' list wins.
                    Exit For
                End If
            Next

            Return objOutward
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Sorting "

    ''' <summary>
    ''' Leaves the list in descending job-number order. Job numbers "A1", "A3", "A2" end up as
    ''' "A3", "A2", "A1".
    ''' </summary>
    Public Sub DoSort()
        Me.Sort(AddressOf SortOutward)
        ' Reverse runs after the ascending sort, so Nothing entries, which the comparison puts
        ' first, end up last.
        Me.Reverse()
    End Sub

    ''' <summary>
    ''' Nothing sorts before any record, and two Nothing entries count as equal.
    ''' </summary>
    Private Function SortOutward(ByVal firstOutward As Outward, ByVal secondOutward As Outward) As Integer
        If firstOutward Is Nothing Then
            If secondOutward Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondOutward Is Nothing Then
                Return 1
            Else
                ' Uses String.CompareTo, which is culture-sensitive, so job numbers compare as
                ' text, not as numbers. "10" sorts before "9".
                Return firstOutward.HeaderJobNumber.CompareTo(secondOutward.HeaderJobNumber)
            End If
        End If
    End Function

#End Region

#End Region

End Class
