' Builds a list of approval messages from data-layer query results and offers lookup and sorting
' over it. Each constructor passes its filters to the matching private Load overload, unless
' blnLoad is False. Each Load asks an ApprovalMessageDC, through the IApprovalMessage interface,
' for a DataSet. It then turns every row of the first table into an ApprovalMessage via LoadRecord
' and appends it. FindCore and GetItem match items on one lowercased key made of job number, CR
' number, user ID and message type joined together; DoSort orders by job number, highest first.
Imports QuareVel
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports System.ComponentModel

''' <summary>
''' Inherits List(Of ApprovalMessage), so Add, Clear, Sort, Reverse and Count used below are the
''' list's own members, and the collection holds whatever the last Load appended.
''' </summary>
Public Class ApprovalMessages 
    Inherits List(Of ApprovalMessage)

    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        ' With blnLoad False the list starts empty. Refresh can fill it later, but only with the
        ' three-filter query.
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    ''' <summary>
    ''' Same as the first constructor, but the message status is also passed to the data layer as a
    ''' query filter.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal strMessageType As String, _
                ByVal strMessageStatus As String, _
                Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' Adds a document status filter. Items built by this overload also receive the Document_Status
    ''' column.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strDocumentStatus As String, _
                   ByVal strMessageStatus As String, _
                   Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strDocumentStatus, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' Date-range search. The progress bar is driven row by row while loading, so it must be a live
    ''' control when blnLoad is True.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String, _
                    ByVal strDocumentStatus As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dteDateFrom As Date, _
                    ByVal dteDateTo As Date, _
                    ByRef objProgressBar As ToolStripProgressBar, _
                    Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strDocumentStatus, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' Three-filter load. Rows are appended to whatever the list already holds, so callers that
    ''' reload must clear first, as Refresh does.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String)

        Dim drwApprovalMessages As DataRow
        Dim dseApprovalMessages As DataSet
        Dim iprApprovalMessage As IApprovalMessage
        Dim objApprovalMessage As ApprovalMessage

        Try
            iprApprovalMessage = New ApprovalMessageDC
            dseApprovalMessages = iprApprovalMessage.LoadRecords(strCRNumber, strUserID, strMessageType)
            iprApprovalMessage = Nothing
            ' Only Tables(0) is read. A DataSet with no tables makes this index throw, and an
            ' empty table leaves the list unchanged.
            For Each drwApprovalMessages In dseApprovalMessages.Tables(0).Rows
                objApprovalMessage = New ApprovalMessage
                ' Convert.ToString turns DBNull into an empty string, so Trim cannot fail on a
                ' null column. A missing column name, though, throws inside the loop.
                objApprovalMessage.LoadRecord(Convert.ToString(drwApprovalMessages("Job_Number")).Trim, Convert.ToString(drwApprovalMessages("CR_Number")).Trim, Convert.ToString(drwApprovalMessages("User_ID")).Trim, Convert.ToString(drwApprovalMessages("Message_Type")).Trim)
                Me.Add(objApprovalMessage)
            Next
            dseApprovalMessages = Nothing
        Catch excException As Exception
            ' Any failure propagates to the caller. Items added before the failing row stay in the
            ' list.
            Throw (excException)
        End Try
    End Sub

    ''' <summary>
    ''' The message status is filtered by the data layer here, so every returned row is added. The
    ''' row mapping omits Document_Status, as in the three-filter load.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String, _
                    ByVal strMessageStatus As String)

        Dim drwApprovalMessages As DataRow
        Dim dseApprovalMessages As DataSet
        Dim iprApprovalMessage As IApprovalMessage
        Dim objApprovalMessage As ApprovalMessage

        Try
            iprApprovalMessage = New ApprovalMessageDC
            dseApprovalMessages = iprApprovalMessage.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            iprApprovalMessage = Nothing
            For Each drwApprovalMessages In dseApprovalMessages.Tables(0).Rows
                objApprovalMessage = New ApprovalMessage
                objApprovalMessage.LoadRecord(Convert.ToString(drwApprovalMessages("Job_Number")).Trim, Convert.ToString(drwApprovalMessages("CR_Number")).Trim, Convert.ToString(drwApprovalMessages("User_ID")).Trim, Convert.ToString(drwApprovalMessages("Message_Type")).Trim)
                Me.Add(objApprovalMessage)
            Next
            dseApprovalMessages = Nothing
        Catch excException As Exception
            Throw (excException)
        End Try
    End Sub

    ''' <summary>
    ''' Five-filter load. The only difference in mapping is the fifth LoadRecord argument, the
    ''' trimmed Document_Status column.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal strMessageType As String, _
                ByVal strDocumentStatus As String, _
                ByVal strMessageStatus As String)

        Dim drwApprovalMessages As DataRow
        Dim dseApprovalMessages As DataSet
        Dim iprApprovalMessage As IApprovalMessage
        Dim objApprovalMessage As ApprovalMessage

        Try
            iprApprovalMessage = New ApprovalMessageDC
            dseApprovalMessages = iprApprovalMessage.LoadRecords(strCRNumber, strUserID, strMessageType, strDocumentStatus, strMessageStatus)
            iprApprovalMessage = Nothing
            For Each drwApprovalMessages In dseApprovalMessages.Tables(0).Rows
                objApprovalMessage = New ApprovalMessage
                objApprovalMessage.LoadRecord(Convert.ToString(drwApprovalMessages("Job_Number")).Trim, Convert.ToString(drwApprovalMessages("CR_Number")).Trim, Convert.ToString(drwApprovalMessages("User_ID")).Trim, Convert.ToString(drwApprovalMessages("Message_Type")).Trim, Convert.ToString(drwApprovalMessages("Document_Status")).Trim)
                Me.Add(objApprovalMessage)
            Next
            dseApprovalMessages = Nothing
        Catch excException As Exception
            Throw (excException)
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String, _
            ByVal strDocumentStatus As String, _
            ByVal strMessageStatus As String, _
            ByVal dteDateFrom As Date, _
            ByVal dteDateTo As Date, _
            ByRef objProgressBar As ToolStripProgressBar)

        Dim drwApprovalMessages As DataRow
        Dim dseApprovalMessages As DataSet
        Dim iprApprovalMessage As IApprovalMessage
        Dim objApprovalMessage As ApprovalMessage

        Try
            iprApprovalMessage = New ApprovalMessageDC
            ' This overload passes the date range to the data layer as well. Its date search has no
            ' message status condition, so the status is matched on each row below.
            dseApprovalMessages = iprApprovalMessage.LoadRecords(strCRNumber, strUserID, strMessageType, strDocumentStatus, dteDateFrom, dteDateTo)
            iprApprovalMessage = Nothing
            ' Maximum is set to the full row count before filtering. The bar therefore advances
            ' once per row, matched or not, and reaches Maximum only if its Step is 1.
            objProgressBar.Maximum = dseApprovalMessages.Tables(0).Rows.Count
            For Each drwApprovalMessages In dseApprovalMessages.Tables(0).Rows
                ' Exact, case-sensitive match against the trimmed column; strMessageStatus itself
                ' is not trimmed. A row holding "Approved " matches "Approved" but not "approved"
                ' or "Approved ".
                If Convert.ToString(drwApprovalMessages("Message_Status")).Trim = strMessageStatus Then
                    objApprovalMessage = New ApprovalMessage
                    objApprovalMessage.LoadRecord(Convert.ToString(drwApprovalMessages("Job_Number")).Trim, Convert.ToString(drwApprovalMessages("CR_Number")).Trim, Convert.ToString(drwApprovalMessages("User_ID")).Trim, Convert.ToString(drwApprovalMessages("Message_Type")).Trim, Convert.ToString(drwApprovalMessages("Document_Status")).Trim)
                    Me.Add(objApprovalMessage)
                End If
                ' Stepped outside the If so that skipped rows still move the bar.
                objProgressBar.PerformStep()
            Next
            dseApprovalMessages = Nothing
        Catch excException As Exception
            Throw (excException)
        End Try
    End Sub

    ''' <summary>
    ''' Clears and reloads with only the CR number, user ID and message type. Status, document
    ''' status or date filters from a wider constructor are not reapplied. If the load throws, the
    ''' list is left empty or partly filled.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strMessageType As String)
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' List(Of T) has no member by this name, so this property, like FindCore, is reachable only
    ''' from this class or a subclass.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores prop. Lowercases the four header fields of each item, joins them without a
    ''' separator, and compares the result with the lowercased key. For job "J1", CR "C2", user "U"
    ''' and type "T", the key "j1c2ut" matches. Returns the first matching index, or -1 when none
    ''' match or the list is empty.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As [Object]) As Integer
        Try
            Dim i As Integer = 0
            While i < Me.Count
                ' Only the joined text is compared, so the caller must build the key in this exact
                ' field order with no separators.
                If Me.Item(i).Header.JobNumber.ToLower & Me.Item(i).Header.CRNumber.ToLower & Me.Item(i).Header.UserID.ToLower & Me.Item(i).Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch excException As Exception
            Throw (excException)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same joined, case-insensitive key as FindCore. It returns a new ApprovalMessage
    ''' rather than the stored item. When nothing matches, the result is a fresh ApprovalMessage
    ''' with no header values copied, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ApprovalMessage
        Try
            Dim returnValue As New ApprovalMessage
            For Each ApprovalMessage As ApprovalMessage In Me
                If ApprovalMessage.Header.JobNumber.ToLower & ApprovalMessage.Header.CRNumber.ToLower & ApprovalMessage.Header.UserID.ToLower & ApprovalMessage.Header.MessageType.ToLower = CStr(key).ToLower Then

                    ' Job number, CR number and user ID are trimmed as they are copied. The
                    ' remaining fields are copied as stored, and only the header fields listed
                    ' here are carried over.
                    returnValue.Header.JobNumber = ApprovalMessage.Header.JobNumber.Trim
                    returnValue.Header.CRNumber = ApprovalMessage.Header.CRNumber.Trim
                    returnValue.Header.UserID = ApprovalMessage.Header.UserID.Trim
                    returnValue.Header.MessageReference = ApprovalMessage.Header.MessageReference
                    returnValue.Header.UCRID = ApprovalMessage.Header.UCRID
                    returnValue.Header.UCRDate = ApprovalMessage.Header.UCRDate
                    returnValue.Header.UCRSequence = ApprovalMessage.Header.UCRSequence

                    returnValue.Header.DeclarantID = ApprovalMessage.Header.DeclarantID
                    returnValue.Header.IssuingAuthorityID = ApprovalMessage.Header.IssuingAuthorityID
                    returnValue.Header.MessageType = ApprovalMessage.Header.MessageType
                    returnValue.Header.DeclarationType = ApprovalMessage.Header.DeclarationType
                    returnValue.Header.ApplicationType = ApprovalMessage.Header.ApplicationType
                    returnValue.Header.DeclarationIndicator = ApprovalMessage.Header.DeclarationIndicator
                    returnValue.Header.PreviousPermitNumber = ApprovalMessage.Header.PreviousPermitNumber
                    returnValue.Header.CertificateAdditionalInformation1 = ApprovalMessage.Header.CertificateAdditionalInformation1
                    returnValue.Header.CertificateAdditionalInformation2 = ApprovalMessage.Header.CertificateAdditionalInformation2
                    returnValue.Header.CertificateAdditionalInformation3 = ApprovalMessage.Header.CertificateAdditionalInformation3
                    returnValue.Header.CertificateAdditionalInformation4 = ApprovalMessage.Header.CertificateAdditionalInformation4
                    returnValue.Header.CertificateAdditionalInformation5 = ApprovalMessage.Header.CertificateAdditionalInformation5

                    returnValue.Header.AdditionalRecipientID1 = ApprovalMessage.Header.AdditionalRecipientID1
                    returnValue.Header.AdditionalRecipientID2 = ApprovalMessage.Header.AdditionalRecipientID2
                    returnValue.Header.AdditionalRecipientID3 = ApprovalMessage.Header.AdditionalRecipientID3
                    returnValue.Header.BankerGuaranteeCode = ApprovalMessage.Header.BankerGuaranteeCode
                    returnValue.Header.CancellationReasonCode = ApprovalMessage.Header.CancellationReasonCode
                    returnValue.Header.SubmissionDatetime = ApprovalMessage.Header.SubmissionDatetime
                    returnValue.Header.CompleteIndicator = ApprovalMessage.Header.CompleteIndicator
                    returnValue.Header.TaskID = ApprovalMessage.Header.TaskID
                    returnValue.Header.TimeStamp = ApprovalMessage.Header.TimeStamp
                    ' Stops at the first match, so with duplicate keys the earliest item in list
                    ' order is copied, as in FindCore.
                    Exit For
                End If
            Next
            Return returnValue
        Catch excException As Exception
            Throw (excException)
        End Try
    End Function

    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber, then reverses the list in place to get descending order.
    ''' List.Sort is not stable, so items with equal job numbers may end up in any relative order.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortApprovalMessage)
        Me.Reverse()
    End Sub

    ''' <summary>
    ''' Comparison callback for DoSort. A Nothing entry ranks below any item, so after the Reverse
    ''' in DoSort such entries end up at the end of the list.
    ''' </summary>
    Private Function SortApprovalMessage(ByVal firstApprovalMessage As ApprovalMessage, ByVal secondApprovalMessage As ApprovalMessage) As Integer
        If firstApprovalMessage Is Nothing Then
            If secondApprovalMessage Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondApprovalMessage Is Nothing Then
                Return +1
            End If
        End If
        ' Both arguments are known to be non-Nothing here, so the order rests entirely on the
        ' CompareTo of HeaderJobNumber.
        Return firstApprovalMessage.HeaderJobNumber.CompareTo(secondApprovalMessage.HeaderJobNumber)
    End Function

End Class
