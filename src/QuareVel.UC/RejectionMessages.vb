' Builds lists of RejectionMessage objects from rows returned by RejectionMessageDC.LoadRecords,
' with one constructor and Load pair for each filter combination: message status, document status,
' or date range with a progress bar. Each constructor loads at once unless blnLoad is False, in
' which case the list starts empty. Every Load makes a new RejectionMessage for each row and
' passes the row's key columns to that object's LoadRecord. The list also offers a
' case-insensitive lookup by concatenated key (FindCore, GetItem) and a descending sort by job
' number.
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces

Public Class RejectionMessages
    Inherits List(Of RejectionMessage)

    ''' <summary>
    ''' With blnLoad False the list stays empty. Filling it later is possible only through Refresh,
    ''' which exists only for this three-filter form.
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

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strDocumentStatus, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' The same ToolStripProgressBar the caller passes is changed in place: Load sets its Maximum
    ''' and steps it once for each row.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String, _
                   ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strDocumentStatus, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    'called by constructor, gets multiple records
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objRejectionMessageDC As IRejectionMessage
        Dim objRejectionMessage As RejectionMessage
        Try
            objRejectionMessageDC = New RejectionMessageDC
            ' Only the first table of the result is read, and an empty table leaves the list
            ' unchanged.
            objDataSet = objRejectionMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            objRejectionMessageDC = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
                objRejectionMessage = New RejectionMessage
                ' Only the four key columns are read from the row. Whatever else the object holds
                ' depends on its own LoadRecord.
                objRejectionMessage.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, _
                                               Convert.ToString(objRow("CR_Number")).Trim, _
                                               Convert.ToString(objRow("User_ID")).Trim, _
                                               Convert.ToString(objRow("Message_Type")).Trim)
                Add(objRejectionMessage)
            Next
            objDataSet = Nothing

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    'called by constructor, gets multiple records
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objRejectionMessageDC As IRejectionMessage
        Dim objRejectionMessage As RejectionMessage
        Try
            objRejectionMessageDC = New RejectionMessageDC
            ' The status filter goes only to the data layer, and the rows are mapped exactly as in
            ' the three-argument Load.
            objDataSet = objRejectionMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objRejectionMessageDC = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
                objRejectionMessage = New RejectionMessage
                objRejectionMessage.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, _
                                               Convert.ToString(objRow("CR_Number")).Trim, _
                                               Convert.ToString(objRow("User_ID")).Trim, _
                                               Convert.ToString(objRow("Message_Type")).Trim)
                Add(objRejectionMessage)
            Next
            objDataSet = Nothing

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    'called by constructor, gets multiple records
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String)
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objRejectionMessageDC As IRejectionMessage
        Dim objRejectionMessage As RejectionMessage
        Try
            objRejectionMessageDC = New RejectionMessageDC
            objDataSet = objRejectionMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType, strDocumentStatus, strMessageStatus)
            objRejectionMessageDC = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
                objRejectionMessage = New RejectionMessage
                ' This overload also reads Document_Status and passes it to LoadRecord as a fifth
                ' value.
                objRejectionMessage.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, _
                                               Convert.ToString(objRow("CR_Number")).Trim, _
                                               Convert.ToString(objRow("User_ID")).Trim, _
                                               Convert.ToString(objRow("Message_Type")).Trim, _
                                               Convert.ToString(objRow("Document_Status")).Trim)
                Add(objRejectionMessage)
            Next
            objDataSet = Nothing

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    'called by constructor, gets multiple records and advances the progress bar
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String, _
                     ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objRejectionMessageDC As IRejectionMessage
        Dim objRejectionMessage As RejectionMessage
        Try
            objRejectionMessageDC = New RejectionMessageDC
            ' The data layer receives the document status and the date range, and the rows are
            ' mapped as in the five-argument Load.
            objDataSet = objRejectionMessageDC.LoadRecords(strCRNumber, strUserID, strMessageType, strDocumentStatus, dteDateFrom, dteDateTo)
            objRejectionMessageDC = Nothing
            ' Maximum equals the row count. If the bar's Step is 1 and its Value starts at 0, the
            ' last PerformStep fills the bar; with zero rows Maximum becomes 0 and the loop never
            ' steps.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count
            For Each objRow In objDataSet.Tables(0).Rows
                objRejectionMessage = New RejectionMessage
                objRejectionMessage.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, _
                                               Convert.ToString(objRow("CR_Number")).Trim, _
                                               Convert.ToString(objRow("User_ID")).Trim, _
                                               Convert.ToString(objRow("Message_Type")).Trim, _
                                               Convert.ToString(objRow("Document_Status")).Trim)
                Add(objRejectionMessage)
                ' Stepping after each Add keeps the bar in line with the number of items loaded so
                ' far. The bar's Value is not reset here, so a reused bar continues from where it
                ' stands.
                objProgressBar.PerformStep()
            Next
            objDataSet = Nothing

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    'called to reload data
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' Clear runs before Load, so an exception during Load leaves a partial list instead of the
        ' previous contents.
        Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order and returns the index of the first item whose job number, CR number,
    ''' user ID and message type, lowercased and joined with no separator, equal key lowercased; it
    ''' returns -1 when none does. prop is ignored. For example, 'J100', 'CR7', 'U1' and 'REJ' match
    ''' 'j100cr7u1rej' in any case. Because nothing separates the parts, 'AB'+'C' and 'A'+'BC' give
    ''' the same string, and any padding stored in the header fields has to appear in key too.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        Try
            While i < Count
                If Me(i).Header.JobNumber.ToLower & Me(i).Header.CRNumber.ToLower & Me(i).Header.UserID.ToLower & Me(i).Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1

        Catch excpt As Exception
            Throw excpt
        End Try
    End Function

    ''' <summary>
    ''' Uses the same matching as FindCore but returns a new RejectionMessage whose header is copied
    ''' field by field from the first match, so assigning to the result's header fields leaves the
    ''' list item alone. With no match it returns the blank object made at the start, never Nothing,
    ''' so callers have to inspect its fields to detect a miss.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As RejectionMessage
        Dim objRejectionMessage As New RejectionMessage
        Try
            For Each objItem As RejectionMessage In Me
                If objItem.Header.JobNumber.ToLower & objItem.Header.CRNumber.ToLower & objItem.Header.UserID.ToLower & objItem.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' Only the three leading key fields are trimmed on copy; MessageType and all
                    ' later fields are copied as stored.
                    objRejectionMessage.Header.JobNumber = objItem.Header.JobNumber.Trim
                    objRejectionMessage.Header.CRNumber = objItem.Header.CRNumber.Trim
                    objRejectionMessage.Header.UserID = objItem.Header.UserID.Trim
                    objRejectionMessage.Header.MessageReference = objItem.Header.MessageReference
                    objRejectionMessage.Header.UCRID = objItem.Header.UCRID
                    objRejectionMessage.Header.UCRDate = objItem.Header.UCRDate
                    objRejectionMessage.Header.UCRSequence = objItem.Header.UCRSequence
                    objRejectionMessage.Header.DeclarantID = objItem.Header.DeclarantID
                    objRejectionMessage.Header.IssuingAuthorityID = objItem.Header.IssuingAuthorityID
                    objRejectionMessage.Header.MessageType = objItem.Header.MessageType
                    objRejectionMessage.Header.DeclarationType = objItem.Header.DeclarationType
                    objRejectionMessage.Header.ApplicationType = objItem.Header.ApplicationType
                    objRejectionMessage.Header.DeclarationIndicator = objItem.Header.DeclarationIndicator
                    objRejectionMessage.Header.PreviousPermitNumber = objItem.Header.PreviousPermitNumber
                    objRejectionMessage.Header.CertificateAdditionalInformation1 = objItem.Header.CertificateAdditionalInformation1
                    objRejectionMessage.Header.CertificateAdditionalInformation2 = objItem.Header.CertificateAdditionalInformation2
                    objRejectionMessage.Header.CertificateAdditionalInformation3 = objItem.Header.CertificateAdditionalInformation3
                    objRejectionMessage.Header.CertificateAdditionalInformation4 = objItem.Header.CertificateAdditionalInformation4
                    objRejectionMessage.Header.CertificateAdditionalInformation5 = objItem.Header.CertificateAdditionalInformation5
                    objRejectionMessage.Header.AdditionalRecipientID1 = objItem.Header.AdditionalRecipientID1
                    objRejectionMessage.Header.AdditionalRecipientID2 = objItem.Header.AdditionalRecipientID2
                    objRejectionMessage.Header.AdditionalRecipientID3 = objItem.Header.AdditionalRecipientID3
                    objRejectionMessage.Header.BankerGuaranteeCode = objItem.Header.BankerGuaranteeCode
                    objRejectionMessage.Header.CancellationReasonCode = objItem.Header.CancellationReasonCode
                    objRejectionMessage.Header.SubmissionDatetime = objItem.Header.SubmissionDatetime
                    objRejectionMessage.Header.CompleteIndicator = objItem.Header.CompleteIndicator
                    objRejectionMessage.Header.TaskID = objItem.Header.TaskID
                    ' Header fields not listed here, and anything outside Header, keep the values
                    ' of a freshly constructed RejectionMessage.
                    objRejectionMessage.Header.TimeStamp = objItem.Header.TimeStamp
                    ' Leaving the loop here keeps the first match when several items share a key.
                    Exit For
                End If
            Next
            Return objRejectionMessage

        Catch excpt As Exception
            Throw excpt
        End Try
    End Function

    ''' <summary>
    ''' Sort with this comparison puts job numbers in ascending order, and Reverse turns that into
    ''' descending order. Nothing entries, which sort first, therefore end up last. List.Sort is not
    ''' stable, so items with equal job numbers have no fixed relative order.
    ''' </summary>
    Public Sub DoSort()
        Sort(New Comparison(Of RejectionMessage)(AddressOf SortRejectionMessage))
        Reverse()
    End Sub

    ''' <summary>
    ''' Treats two Nothing items as equal and orders Nothing before any item; otherwise it defers to
    ''' HeaderJobNumber's own CompareTo. If that value is text, '10' sorts before '9', because the
    ''' comparison goes character by character.
    ''' </summary>
    Private Function SortRejectionMessage(ByVal firstRejectionMessage As RejectionMessage, ByVal secondRejectionMessage As RejectionMessage) As Integer
        If firstRejectionMessage Is Nothing Then
            If secondRejectionMessage Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondRejectionMessage Is Nothing Then
                Return 1
            Else
                Return firstRejectionMessage.HeaderJobNumber.CompareTo(secondRejectionMessage.HeaderJobNumber)
            End If
        End If
    End Function
End Class
