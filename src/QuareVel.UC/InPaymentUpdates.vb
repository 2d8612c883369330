''' <summary>
''' Builds a list of InPaymentUpdate items from rows that DC.InPaymentUpdateDC returns for a CR
''' number, user ID and message type, optionally narrowed by message status, update indicator or a
''' date range. Each constructor passes its filters to the matching private Load overload unless
''' blnLoad is False, in which case the list starts empty. Every Load appends to the list and does
''' not clear it first, so Refresh clears before reloading. Items can then be found by a lower-cased
''' key made of four header fields (FindCore, GetItem), and DoSort orders them by job number,
''' highest first.
''' </summary>
Public Class InPaymentUpdates
    Inherits List(Of InPaymentUpdate)
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageType)
    End Sub
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
    End Sub
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus)
    End Sub
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
    End Sub
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
    End Sub
    ''' <summary>
    ''' Fetches rows filtered only by CR number, user ID and message type, and appends one item per
    ''' row; if the first table has no rows, nothing is added. Refresh also calls this overload.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objInPaymentUpdateDC As [Shared].Interfaces.IInPaymentUpdate
            Dim objDS As DataSet
            Dim objDR As DataRow
            Dim objInPaymentUpdate As InPaymentUpdate

            ' The data object is used for a single query and then dropped, so each Load call
            ' creates its own.
            objInPaymentUpdateDC = New DC.InPaymentUpdateDC
            objDS = objInPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            objInPaymentUpdateDC = Nothing

            ' Each column is read with Convert.ToString and then trimmed, so a DBNull value
            ' becomes an empty string rather than throwing. The same four trimmed keys go both to
            ' the constructor and to LoadRecord, which fills the item before it is added.
            For Each objDR In objDS.Tables(0).Rows
                objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                objInPaymentUpdate.LoadRecord(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                Me.Add(objInPaymentUpdate)
            Next
            objDS = Nothing
        Catch ex As Exception
            ' Throw ex rethrows the same exception object, but its stack trace restarts at this
            ' line.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same as the three-filter overload, except the message status is also passed to LoadRecords,
    ''' so the narrowing by status is done by the data object.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Try
            Dim objInPaymentUpdateDC As [Shared].Interfaces.IInPaymentUpdate
            Dim objDS As DataSet
            Dim objDR As DataRow
            Dim objInPaymentUpdate As InPaymentUpdate

            objInPaymentUpdateDC = New DC.InPaymentUpdateDC
            objDS = objInPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objInPaymentUpdateDC = Nothing

            For Each objDR In objDS.Tables(0).Rows
                objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                objInPaymentUpdate.LoadRecord(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                Me.Add(objInPaymentUpdate)
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' LoadRecords gets the message type and status but not the update indicator. The indicator is
    ''' applied here, after each item is loaded, so rows whose item does not match are fetched and
    ''' built but never added.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String)
        Try
            Dim objInPaymentUpdateDC As [Shared].Interfaces.IInPaymentUpdate
            Dim objDS As DataSet
            Dim objDR As DataRow
            Dim objInPaymentUpdate As InPaymentUpdate

            objInPaymentUpdateDC = New DC.InPaymentUpdateDC
            objDS = objInPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objInPaymentUpdateDC = Nothing

            For Each objDR In objDS.Tables(0).Rows
                objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                objInPaymentUpdate.LoadRecord(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                ' Uses VB's = string comparison on the indicator code as LoadRecord set it. The
                ' row-level values are trimmed, but strUpdateIndicator is not, so "A " would not
                ' match a stored code "A".
                If objInPaymentUpdate.InPaymentUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    Me.Add(objInPaymentUpdate)
                End If
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Passes every filter, including the date range, to LoadRecords and reports progress on the
    ''' caller's ToolStripProgressBar as rows are turned into items.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Try
            Dim objInPaymentUpdateDC As [Shared].Interfaces.IInPaymentUpdate
            Dim objDS As DataSet
            Dim objDR As DataRow
            Dim objInPaymentUpdate As InPaymentUpdate

            objInPaymentUpdateDC = New DC.InPaymentUpdateDC
            objDS = objInPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, dteDateTo)
            objInPaymentUpdateDC = Nothing
            ' Maximum is the row count, so an empty result sets it to 0. Each PerformStep below
            ' advances the bar by its own Step value, which this code does not set.
            objProgressBar.Maximum = objDS.Tables(0).Rows.Count
            For Each objDR In objDS.Tables(0).Rows
                objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                objInPaymentUpdate.LoadRecord(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                Me.Add(objInPaymentUpdate)
                ' Called once per row after the item is added, so the bar moves even while
                ' LoadRecord runs for later rows.
                objProgressBar.PerformStep()
            Next
            objDS = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Differs from the other date-range overload by calling LoadAllRecords, which takes no update
    ''' indicator or message status.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Try
            Dim objInPaymentUpdateDC As [Shared].Interfaces.IInPaymentUpdate
            Dim objDS As DataSet
            Dim objDR As DataRow
            Dim objInPaymentUpdate As InPaymentUpdate

            objInPaymentUpdateDC = New DC.InPaymentUpdateDC
            objDS = objInPaymentUpdateDC.LoadAllRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            objInPaymentUpdateDC = Nothing
            objProgressBar.Maximum = objDS.Tables(0).Rows.Count
            For Each objDR In objDS.Tables(0).Rows
                objInPaymentUpdate = New InPaymentUpdate(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                objInPaymentUpdate.LoadRecord(Convert.ToString(objDR.Item("Job_Number")).Trim, Convert.ToString(objDR.Item("CR_Number")).Trim, Convert.ToString(objDR.Item("User_ID")).Trim, Convert.ToString(objDR.Item("Message_Type")).Trim)
                Me.Add(objInPaymentUpdate)
                objProgressBar.PerformStep()
            Next
            objDS = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Clear must come first, because Load only appends; without it every refresh would duplicate
    ''' the items. Only the three-filter query can be refreshed this way, whichever constructor
    ''' built the list.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub
    ''' <summary>
    ''' Both properties return True unconditionally. The other members of this class do not read
    ''' them.
    ''' </summary>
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
    ''' Builds a key for each item by joining, with no separator, the lower-cased job number, CR
    ''' number, user ID and message type, then compares it to the lower-cased key. For example, job
    ''' "J1", CR "C2", user "U" and type "T" give "j1c2ut", so the key "J1C2UT" returns that item's
    ''' index. The first match wins; -1 means none matched.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intCount As Integer
            For intCount = 0 To Me.Count - 1
                ' Because there is no separator, different field splits can give the same key: job
                ' "J1" with CR "C2" and job "J1C" with CR "2" both start "j1c2".
                If Me.Item(intCount).InPayment.Header.JobNumber.ToLower & _
                    Me.Item(intCount).InPayment.Header.CRNumber.ToLower & _
                    Me.Item(intCount).InPayment.Header.UserID.ToLower & _
                    Me.Item(intCount).InPayment.Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return intCount
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Uses the same concatenated, case-insensitive key as FindCore, but returns a new
    ''' InPaymentUpdate rather than an index. When no item matches, the freshly constructed object
    ''' is returned unchanged, so the result is never Nothing and callers cannot tell "not found" by
    ''' a null check.
    ''' </summary>
    Public Overloads Function GetItem(ByVal key As Object) As InPaymentUpdate
        Dim objInPaymentUpdate As New InPaymentUpdate
        Try
            For Each objItem As InPaymentUpdate In Me
                If objItem.InPayment.Header.JobNumber.ToLower & _
                    objItem.InPayment.Header.CRNumber.ToLower & _
                    objItem.InPayment.Header.UserID.ToLower & _
                    objItem.InPayment.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' Only JobNumber, CRNumber and UserID are trimmed while being copied. The
                    ' other header fields are assigned as they are. Only header fields are copied
                    ' onto the new object, and it shares no reference with the list item.
                    objInPaymentUpdate.InPayment.Header.JobNumber = objItem.InPayment.Header.JobNumber.Trim
                    objInPaymentUpdate.InPayment.Header.CRNumber = objItem.InPayment.Header.CRNumber.Trim
                    objInPaymentUpdate.InPayment.Header.UserID = objItem.InPayment.Header.UserID.Trim
                    objInPaymentUpdate.InPayment.Header.MessageReference = objItem.InPayment.Header.MessageReference
                    objInPaymentUpdate.InPayment.Header.UCRID = objItem.InPayment.Header.UCRID
                    objInPaymentUpdate.InPayment.Header.UCRDate = objItem.InPayment.Header.UCRDate
                    objInPaymentUpdate.InPayment.Header.UCRSequence = objItem.InPayment.Header.UCRSequence
                    objInPaymentUpdate.InPayment.Header.DeclarantID = objItem.InPayment.Header.DeclarantID
                    objInPaymentUpdate.InPayment.Header.IssuingAuthorityID = objItem.InPayment.Header.IssuingAuthorityID
                    objInPaymentUpdate.InPayment.Header.MessageType = objItem.InPayment.Header.MessageType
                    objInPaymentUpdate.InPayment.Header.DeclarationType = objItem.InPayment.Header.DeclarationType
                    objInPaymentUpdate.InPayment.Header.ApplicationType = objItem.InPayment.Header.ApplicationType
                    objInPaymentUpdate.InPayment.Header.DeclarationIndicator = objItem.InPayment.Header.DeclarationIndicator
                    objInPaymentUpdate.InPayment.Header.PreviousPermitNumber = objItem.InPayment.Header.PreviousPermitNumber
                    objInPaymentUpdate.InPayment.Header.CertificateAdditionalInformation1 = objItem.InPayment.Header.CertificateAdditionalInformation1
                    objInPaymentUpdate.InPayment.Header.CertificateAdditionalInformation2 = objItem.InPayment.Header.CertificateAdditionalInformation2
                    objInPaymentUpdate.InPayment.Header.CertificateAdditionalInformation3 = objItem.InPayment.Header.CertificateAdditionalInformation3
                    objInPaymentUpdate.InPayment.Header.CertificateAdditionalInformation4 = objItem.InPayment.Header.CertificateAdditionalInformation4
                    objInPaymentUpdate.InPayment.Header.CertificateAdditionalInformation5 = objItem.InPayment.Header.CertificateAdditionalInformation5
                    objInPaymentUpdate.InPayment.Header.AdditionalRecipientID1 = objItem.InPayment.Header.AdditionalRecipientID1
                    objInPaymentUpdate.InPayment.Header.AdditionalRecipientID2 = objItem.InPayment.Header.AdditionalRecipientID2
                    objInPaymentUpdate.InPayment.Header.AdditionalRecipientID3 = objItem.InPayment.Header.AdditionalRecipientID3
                    objInPaymentUpdate.InPayment.Header.BankerGuaranteeCode = objItem.InPayment.Header.BankerGuaranteeCode
                    objInPaymentUpdate.InPayment.Header.CancellationReasonCode = objItem.InPayment.Header.CancellationReasonCode
                    objInPaymentUpdate.InPayment.Header.StrategicGoodsIndicator = objItem.InPayment.Header.StrategicGoodsIndicator
                    objInPaymentUpdate.InPayment.Header.SeastoreGoodsIndicator = objItem.InPayment.Header.SeastoreGoodsIndicator
                    objInPaymentUpdate.InPayment.Header.WithCOIndicator = objItem.InPayment.Header.WithCOIndicator
                    objInPaymentUpdate.InPayment.Header.CompleteIndicator = objItem.InPayment.Header.CompleteIndicator
                    objInPaymentUpdate.InPayment.Header.TaskID = objItem.InPayment.Header.TaskID
                    objInPaymentUpdate.InPayment.Header.TimeStamp = objItem.InPayment.Header.TimeStamp
                    ' Stops at the first match, so if two items share a key, later ones are never
                    ' returned.
                    Exit For
                End If
            Next
            Return objInPaymentUpdate
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber and then reverses the whole list, leaving it in
    ''' descending order. For example, "J1", "J3", "J2" end up as "J3", "J2", "J1". List.Sort is not
    ''' stable, so items with equal job numbers can end up in any relative order.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortInPaymentUpdate)
        Reverse()
    End Sub
    ''' <summary>
    ''' A Nothing item sorts before any non-Nothing item, so after DoSort's Reverse any Nothing
    ''' entries end up at the bottom. Two non-Nothing items are compared with the job number's
    ''' CompareTo.
    ''' </summary>
    Private Function SortInPaymentUpdate(ByVal firstInPaymentUpdate As InPaymentUpdate, ByVal secondInPaymentUpdate As InPaymentUpdate) As Integer
        Dim intResult As Integer
        If firstInPaymentUpdate Is Nothing Then
            If secondInPaymentUpdate Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondInPaymentUpdate Is Nothing Then
                Return 1
            Else
                intResult = firstInPaymentUpdate.HeaderJobNumber.CompareTo(secondInPaymentUpdate.HeaderJobNumber)
                Return intResult
            End If
        End If
    End Function
End Class
