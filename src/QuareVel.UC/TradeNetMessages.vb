Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' List of TradeNetMessage items. Each constructor overload fills it from a different data-layer
''' query. Passing blnLoad as False, where offered, leaves the list empty so a caller can fill it
''' later.
''' </summary>
Public Class TradeNetMessages

    Inherits Generic.List(Of TradeNetMessage)

    Public Sub New()
 
    End Sub

#Region " Load Records "

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub


    Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String)

        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim objStructure As structTradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception
        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objStructure = ObjTradeNetMessage.Load(strJobNumber, _
                                                    strCRNumber, _
                                                    strUserID)

            ObjTradeNetMessage = Nothing

            ' The key passed to the constructor is JobNumber, CRNumber and UserID joined with no
            ' separator. For example, "J1", "C2" and "U3" give "J1C2U3". Each part is trimmed
            ' first, so padding from the data layer never reaches the key.
            ObjTradeNetMessages = New TradeNetMessage(objStructure.JobNumber.Trim & objStructure.CRNumber.Trim & objStructure.UserID.Trim)
            With ObjTradeNetMessages
                ' Every field is assigned between this line and the matching Loading = False. Keep
                ' any new assignment inside that pair so it is also made while Loading is True.
                .Loading = True
                .Key = objStructure.JobNumber.Trim & objStructure.CRNumber.Trim & objStructure.UserID.Trim
                .JobNumber = objStructure.JobNumber.Trim
                .CRNumber = objStructure.CRNumber.Trim
                .UserID = objStructure.UserID.Trim
                .MessageType = objStructure.MessageType.Trim
                .MessageStatus = objStructure.MessageStatus.Trim()
                .DocumentStatus = objStructure.DocumentStatus.Trim()
                .SentInterchangeNumber = objStructure.SentInterchangeNumber.Trim
                .ReceivedInterchangeNumber = objStructure.ReceivedInterchangeNumber.Trim
                .DateCreated = objStructure.DateCreated
                .DateSubmitted = objStructure.DateSubmitted
                .DateReceived = objStructure.DateReceived
                .DateLastSaved = objStructure.DateLastSaved
                .TaskID = objStructure.TaskID.Trim()
                .TimeStamp = objStructure.TimeStamp
                .PermitPrintIndicator = objStructure.PermitPrintIndicator
                .Loading = False
            End With

            Me.Add(ObjTradeNetMessages)
            objStructure = Nothing
        Catch ex
            Throw ex
        End Try

    End Sub

    Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String)

        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim objStructure As structTradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception
        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objStructure = ObjTradeNetMessage.Load(strJobNumber, _
                                                    strCRNumber, _
                                                    strUserID, _
                                                    strMessageType)

            ObjTradeNetMessage = Nothing

            ObjTradeNetMessages = New TradeNetMessage(objStructure.JobNumber.Trim & objStructure.CRNumber.Trim & objStructure.UserID.Trim)
            With ObjTradeNetMessages
                .Loading = True
                ' This key also appends MessageType, so it is longer than the one passed to the
                ' constructor on the line above. For example, "J1C2U3" plus "T" gives "J1C2U3T".
                ' Unlike this overload, the overload without a message type stops at UserID.
                .Key = objStructure.JobNumber.Trim & objStructure.CRNumber.Trim & objStructure.UserID.Trim & objStructure.MessageType.Trim
                .JobNumber = objStructure.JobNumber.Trim
                .CRNumber = objStructure.CRNumber.Trim
                .UserID = objStructure.UserID.Trim
                .MessageType = objStructure.MessageType.Trim
                .MessageStatus = objStructure.MessageStatus.Trim()
                .DocumentStatus = objStructure.DocumentStatus.Trim()
                .SentInterchangeNumber = objStructure.SentInterchangeNumber.Trim
                .ReceivedInterchangeNumber = objStructure.ReceivedInterchangeNumber.Trim
                .DateCreated = objStructure.DateCreated
                .DateSubmitted = objStructure.DateSubmitted
                .DateReceived = objStructure.DateReceived
                .DateLastSaved = objStructure.DateLastSaved
                .TaskID = objStructure.TaskID.Trim()
                .TimeStamp = objStructure.TimeStamp
                .PermitPrintIndicator = objStructure.PermitPrintIndicator
                .Loading = False
            End With

            Me.Add(ObjTradeNetMessages)
            objStructure = Nothing
        Catch ex
            Throw ex
        End Try

    End Sub

#Region " Outtray "

    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strUserID As String)
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadProxy(strCRNumber, strUserID)

            ObjTradeNetMessage = Nothing

            ' Only the four key columns are copied from each row. Every other field is left to
            ' LoadRecord. CStr throws on a DBNull column, which ends the loop. Items already added
            ' stay in the list, and the exception is rethrown to the caller.
            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
        Catch ex
            Throw ex
        End Try
    End Sub

#End Region

#Region " Generic Load - 20140124 "
    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strJobNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String, _
                    ByVal strPermitNumber As String, _
                    ByVal strJobNumberReference As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    ByRef ObjProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                    Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, _
                             strJobNumber, _
                             strUserID, _
                             strMessageType, _
                             strPermitNumber, _
                             strJobNumberReference, _
                             dtePermitApprovalDateFrom, _
                             dtePermitApprovalDateTo, _
                             ObjProgressBar)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strJobNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String, _
                    ByVal strPermitNumber As String, _
                    ByVal strJobNumberReference As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    ByRef ObjProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadProxy(strCRNumber, _
                                                    strJobNumber, _
                                                    strUserID, _
                                                    strMessageType, _
                                                    strPermitNumber, _
                                                    strJobNumberReference, _
                                                    dtePermitApprovalDateFrom, _
                                                    dtePermitApprovalDateTo)

            ObjTradeNetMessage = Nothing

            ' Maximum equals the row count, so one PerformStep per row fills the bar exactly when
            ' Step is 1 and the bar starts at its minimum. For example, 40 rows give Maximum 40
            ' and 40 steps. With no rows, Maximum becomes 0 and the loop body never runs.
            ObjProgressBar.Maximum = objDataSet.Tables(0).Rows.Count()
            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()
                ' Here the bar advances before the item is added. If Add were to fail, the bar
                ' would already count that row.
                ObjProgressBar.PerformStep()
                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
        Catch ex
            Throw ex
        End Try
    End Sub
#End Region

#Region " Document Receive and Processing Screen - 20140121 "
    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    ByRef ObjProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                    ByVal mstrDateParam As String, _
                    Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageStatus, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, ObjProgressBar, mstrDateParam)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    ByRef ObjProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                    ByVal mstrDateParam As String)
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadAllProxy(strCRNumber, _
                                                    strUserID, _
                                                    strMessageStatus, _
                                                    dtePermitApprovalDateFrom, _
                                                    dtePermitApprovalDateTo, _
                                                    mstrDateParam)

            ObjTradeNetMessage = Nothing

            ObjProgressBar.Maximum = objDataSet.Tables(0).Rows.Count()
            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()
                ObjProgressBar.PerformStep()
                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
        Catch ex
            Throw ex
        End Try
    End Sub

#End Region

#Region " TradeNetMessage Tray - 20140123 "
    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    ByRef ObjProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                    Optional blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageStatus, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, ObjProgressBar)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    ByRef ObjProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadReplyProxy(strCRNumber, _
                                                    strUserID, _
                                                    strMessageStatus, _
                                                    dtePermitApprovalDateFrom, _
                                                    dtePermitApprovalDateTo)

            ObjTradeNetMessage = Nothing

            ObjProgressBar.Maximum = objDataSet.Tables(0).Rows.Count()
            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()
                ObjProgressBar.PerformStep()
                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
        Catch ex
            Throw ex
        End Try
    End Sub
#End Region

#End Region

#Region " Individual TradeNetMessage Tray/ Generic Load From Tracking "
    Public Sub New(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date, _
                    Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, strMessageStatus, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dtePermitApprovalDateFrom As Date, _
                    ByVal dtePermitApprovalDateTo As Date)
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadSentProxy(strJobNumber, _
                                                        strCRNumber, _
                                                        strUserID, _
                                                        strMessageStatus, _
                                                        dtePermitApprovalDateFrom, _
                                                        dtePermitApprovalDateTo)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ' Unlike the other row loops, this one copies Message_Status from the row as well
                ' as the four key columns, before LoadRecord runs.
                ObjTradeNetMessages.MessageStatus = CStr(objDataRow("Message_Status")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
        Catch ex
            Throw ex
        End Try
    End Sub
#End Region

#Region "TradeNet Messages For Archieve Form"
    ''' <summary>
    ''' This adds to the existing contents and returns the same instance, not a new list. Calling it
    ''' twice without Clear leaves each row in the list twice.
    ''' </summary>
    Public Function Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As TradeNetMessages
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadProxy(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' UserID is not read from the row here, and LoadRecords (plural) is called instead of
    ''' LoadRecord. UserID keeps whatever value a new TradeNetMessage starts with.
    ''' </summary>
    Public Function Load(ByVal strCRNumber As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As TradeNetMessages
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadUserIDProxy(strCRNumber, strMessageType, dteDateFrom, dteDateTo)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecords()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same row mapping as the archive Load above, but it drives the progress bar. The step comes
    ''' after Add, so the bar only counts rows already in the list.
    ''' </summary>
    Public Function LoadArchieve(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As Windows.Forms.ToolStripProgressBar) As TradeNetMessages
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadArchieveProxy(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)

            ObjTradeNetMessage = Nothing
            ' Maximum is set to the row count before the loop, so the bar reaches full on the last
            ' row when Step is 1.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count()
            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
                objProgressBar.PerformStep()
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function
#End Region

#Region " Load Records (Document Receive and Processing) "
#Region " Outtray "

    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                    Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageStatus, objProgressBar)
    End Sub

    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageStatus As String, _
                    ByVal dteDateFrom As Date, _
                    ByVal dteDateTo As Date, _
                    ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, _
                    ByRef objProgressBar2 As System.Windows.Forms.ToolStripProgressBar, _
                    Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strCRNumber, strUserID, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar, objProgressBar2)
    End Sub

    ''' <summary>
    ''' Appends to this instance and returns it. The constructor that calls this ignores the return
    ''' value.
    ''' </summary>
    Private Function Load(ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strMessageStatus As String, _
                        ByRef objProgressbar As Windows.Forms.ToolStripProgressBar) As TradeNetMessages
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadOutTrayProxy(strCRNumber, strUserID, strMessageStatus)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Calls LoadOutTray with a date range, not LoadOutTrayProxy. The rows are mapped exactly as in
    ''' the overload above.
    ''' </summary>
    Private Function Load(ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strMessageStatus As String, _
                        ByVal dteDateFrom As Date, _
                        ByVal dteDateTo As Date, _
                        ByRef objProgressbar As Windows.Forms.ToolStripProgressBar, _
                        ByRef objProgressbar2 As Windows.Forms.ToolStripProgressBar) As TradeNetMessages
        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadOutTray(strCRNumber, strUserID, strMessageStatus, dteDateFrom, dteDateTo)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function

#Region " Previous Permit No. Report "
    ''' <summary>
    ''' There is no blnLoad flag here, so constructing always queries the data layer.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strPreviousPermitNo As String, _
                    ByRef objProgressBar As System.Windows.Forms.Label)
        Load(strCRNumber, strUserID, strPreviousPermitNo, objProgressBar)
    End Sub

    ''' <summary>
    ''' There is no blnLoad flag here either, so this always loads previous-permit records for the
    ''' given job, company, user and type.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String, _
                    ByVal strPreviousPermitNo As String, _
                    ByRef objProgressBar As System.Windows.Forms.Label)
        Load(strJobNumber, strCRNumber, strUserID, strMessageType, strPreviousPermitNo, objProgressBar)
    End Sub

    ''' <summary>
    ''' Appends the permit report rows to this list and returns it. Calling it on a list that
    ''' already holds items keeps those items.
    ''' </summary>
    Public Function Load(ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strPreviousPermitNo As String, _
                        ByRef objProgressBar As Windows.Forms.Label) As TradeNetMessages

        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadPermitRpt(strCRNumber, _
                                                        strUserID, _
                                                        strPreviousPermitNo)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function

    Public Function Load(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal strMessageType As String, _
                        ByVal strPreviousPermitNo As String, _
                        ByRef objProgressBar As Windows.Forms.Label) As TradeNetMessages

        Dim objDataRow As DataRow
        Dim objDataSet As DataSet
        Dim ObjTradeNetMessage As ITradeNetMessage
        Dim ObjTradeNetMessages As TradeNetMessage
        Dim ex As Exception

        Try
            ObjTradeNetMessage = New TradeNetMessageDC
            objDataSet = ObjTradeNetMessage.LoadPreviousPermitRecords(strJobNumber, _
                                                                    strCRNumber, _
                                                                    strUserID, _
                                                                    strMessageType, _
                                                                    strPreviousPermitNo)

            ObjTradeNetMessage = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows
                ObjTradeNetMessages = New TradeNetMessage

                ObjTradeNetMessages.JobNumber = CStr(objDataRow("Job_Number")).Trim
                ObjTradeNetMessages.CRNumber = CStr(objDataRow("CR_Number")).Trim
                ObjTradeNetMessages.UserID = CStr(objDataRow("User_ID")).Trim
                ObjTradeNetMessages.MessageType = CStr(objDataRow("Message_Type")).Trim
                ObjTradeNetMessages.LoadRecord()

                Me.Add(ObjTradeNetMessages)
            Next
            objDataSet = Nothing
            Return Me
        Catch ex
            Throw ex
        End Try
    End Function
#End Region

#End Region

#End Region

#Region "Refresh"

    ''' <summary>
    ''' Clear runs before the query, so a failed load leaves the list empty rather than stale. The
    ''' single-record Load adds its item only after all fields are set, so on failure nothing is
    ''' added.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String)

        Me.Clear()
        Load(strJobNumber, _
            strCRNumber, _
            strUserID)
    End Sub

    ''' <summary>
    ''' Same as the overload above, but the reloaded item's key also includes MessageType.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String)

        Me.Clear()
        Load(strJobNumber, _
            strCRNumber, _
            strUserID, _
            strMessageType)
    End Sub

#End Region

#Region "Search"

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The prop argument is ignored. A match is the lowercased JobNumber, CRNumber, UserID and
    ''' MessageType joined with no separator, compared to the lowercased key. For example, "J1",
    ''' "C2", "U3" and "T" match the key "j1c2u3t" or "J1C2U3T". The first matching index is
    ''' returned, or -1 when none match or the list is empty.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer
        Dim ex As Exception
        Try
            ' The stored fields were trimmed on load, so a caller must build the key from trimmed
            ' values for it to match.
            For intIndex = 0 To Me.Count - 1
                If Me.Item(intIndex).JobNumber.ToLower + _
                    Me.Item(intIndex).CRNumber.ToLower + _
                    Me.Item(intIndex).UserID.ToLower + _
                    Me.Item(intIndex).MessageType.ToLower = CStr(key).ToLower Then
                    Return intIndex
                End If
            Next
            Return -1
        Catch ex
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns a new TradeNetMessage filled from the first match, not the stored instance. Changes
    ''' to the result do not reach the list. When nothing matches, it returns a blank
    ''' TradeNetMessage, never Nothing. The copy's Key is not set.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As TradeNetMessage

        Dim ObjTradeNetMessage As New TradeNetMessage
        Dim ObjTradeNetMessage2 As TradeNetMessage
        Dim ex As Exception
        Try


            For Each ObjTradeNetMessage2 In Me
                ' Nothing entries are skipped, so a list holding Nothing items can still be
                ' searched.
                If Not ObjTradeNetMessage2 Is Nothing Then
                    ' Uses the same four-part lowercase key as FindCore.
                    If ObjTradeNetMessage2.JobNumber.ToLower + _
                        ObjTradeNetMessage2.CRNumber.ToLower + _
                        ObjTradeNetMessage2.UserID.ToLower + _
                        ObjTradeNetMessage2.MessageType.ToLower = CStr(key).ToLower Then

                        With ObjTradeNetMessage
                            .JobNumber = ObjTradeNetMessage2.JobNumber.Trim
                            .CRNumber = ObjTradeNetMessage2.CRNumber.Trim
                            .UserID = ObjTradeNetMessage2.UserID.Trim
                            .MessageType = ObjTradeNetMessage2.MessageType.Trim
                            .MessageStatus = ObjTradeNetMessage2.MessageStatus.Trim()
                            .DocumentStatus = ObjTradeNetMessage2.DocumentStatus.Trim()
                            .SentInterchangeNumber = ObjTradeNetMessage2.SentInterchangeNumber.Trim
                            .ReceivedInterchangeNumber = ObjTradeNetMessage2.ReceivedInterchangeNumber.Trim
                            .DateCreated = ObjTradeNetMessage2.DateCreated
                            .DateSubmitted = ObjTradeNetMessage2.DateSubmitted
                            .DateReceived = ObjTradeNetMessage2.DateReceived
                            .DateLastSaved = ObjTradeNetMessage2.DateLastSaved
                            .TaskID = ObjTradeNetMessage2.TaskID.Trim()
                            .TimeStamp = ObjTradeNetMessage2.TimeStamp
                            .PermitPrintIndicator = ObjTradeNetMessage2.PermitPrintIndicator
                        End With
                        ' Only the first match is copied. Later items with the same key are not
                        ' checked.
                        Exit For
                    End If
                End If
            Next
            Return ObjTradeNetMessage
        Catch ex
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The stored item at the zero-based position.
    ''' </summary>
    Public Function GetItemAt(ByVal index As Integer) As TradeNetMessage
        Return Me(index)
    End Function

    ''' <summary>
    ''' Sorts by JobNumber ascending, then reverses, so the list ends in descending JobNumber order.
    ''' For example, "A", "C", "B" becomes "C", "B", "A". List.Sort is not stable, so items sharing
    ''' a JobNumber may end in any order.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortTradeNetMessage)
        Reverse()
    End Sub

    ''' <summary>
    ''' Comparer for List.Sort. Nothing sorts before every item, so after DoSort's Reverse, Nothing
    ''' entries end up last.
    ''' </summary>
    Private Function SortTradeNetMessage(ByVal firstTradeNetMessage As TradeNetMessage, ByVal secondTradeNetMessage As TradeNetMessage) As Integer

        If firstTradeNetMessage Is Nothing Then
            If secondTradeNetMessage Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondTradeNetMessage Is Nothing Then
                Return 1
            Else
                ' String.CompareTo is culture-sensitive, so the order follows the current culture
                ' rather than plain character codes.
                Return firstTradeNetMessage.JobNumber.CompareTo _
                      (secondTradeNetMessage.JobNumber)
            End If
        End If

    End Function

#Region "RemoveItem"
    ''' <summary>
    ''' Leaves this list unchanged and returns a new list of the items whose key does not match. The
    ''' key here is only JobNumber, CRNumber and UserID, with no MessageType. So "J1C2U3" drops
    ''' every message type for that job, company and user. Nothing entries are not copied into the
    ''' result.
    ''' </summary>
    Public Function RemoveItem(ByVal key As Object) As TradeNetMessages
        Dim ObjTradeNetMessage As TradeNetMessage
        Dim ObjTradeNetMessages As New TradeNetMessages
        Dim ex As Exception
        Try


            ' Items keep their original order in the returned list, because each non-matching item
            ' is added as the loop reaches it.
            For Each ObjTradeNetMessage In Me
                If Not ObjTradeNetMessage Is Nothing Then
                    If ObjTradeNetMessage.JobNumber.ToLower + _
                        ObjTradeNetMessage.CRNumber.ToLower + _
                        ObjTradeNetMessage.UserID.ToLower = CStr(key).ToLower Then

                        ObjTradeNetMessages.Remove(ObjTradeNetMessage)
                    Else
                        ObjTradeNetMessages.Add(ObjTradeNetMessage)
                    End If
                End If
            Next
            Return ObjTradeNetMessages
        Catch ex
            Throw ex
        End Try
    End Function
#End Region

End Class
