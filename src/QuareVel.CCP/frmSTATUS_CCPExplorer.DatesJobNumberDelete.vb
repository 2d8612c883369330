Imports TradEConnectUC.SequenceNumber
Imports CrystalDecisions.CrystalReports.Engine
Imports QuareVel.UC

Partial Public Class frmSTATUS_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tviewCCP As System.Windows.Forms.TreeView
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

#Region "Private Variables"
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrItemMenuSelect As String
    Private mobjAccount As TradEConnectUC.Account
    Private mbolLoaded As Boolean
#End Region

#Region "Load"
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim pobjDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        pobjDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Raising the other picker's MinDate keeps To from falling before From.
            If pobjDateTimePicker.Value IsNot Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = pobjDateTimePicker.Value
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                ' A cleared picker stands for an open start, stored as CalnoRixConstant.MinDate.
                mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
            ' The list is reloaded only once mbolLoaded is set, so value changes made while the
            ' form is set up do not run queries.
            If mbolLoaded Then
                ' Both the short code (set when a folder loads) and the full node label map to
                ' the full label, so either way the same list reloads.
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "STATUSA", "STATUSA - Cancellation Approval Message"
                        tviewCCP_Select("STATUSA - Cancellation Approval Message")
                    Case "STATUSR", "STATUSR - Rejection Message"
                        tviewCCP_Select("STATUSR - Rejection Message")
                    Case "ERRORM", "ERRORM - SollaVio Error Status Message"
                        tviewCCP_Select("ERRORM - SollaVio Error Status Message")
                    Case "FEEMSG", "FEEMSG - C.A Fee Collection Message"
                        tviewCCP_Select("FEEMSG - C.A Fee Collection Message")
                End Select
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim pobjDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        pobjDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Leaving the From date returns the tree to "Received CCPs".
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")

        Try
            If pobjDateTimePicker.Value IsNot Nothing Then
                mdteDateFrom = pobjDateTimePicker.Value
            Else
                mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim pobjDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        pobjDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Leaving the To date returns the tree to "Received CCPs".
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")

        Try
            If pobjDateTimePicker.Value IsNot Nothing Then
                mdteDateTo = pobjDateTimePicker.Value
            Else
                mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim pobjDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        pobjDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' Lowering the other picker's MaxDate keeps From from passing To.
            If pobjDateTimePicker.Value IsNot Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = pobjDateTimePicker.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                ' A cleared picker is stored as CalnoRixConstant.MinDate, the same value a cleared
                ' From uses.
                mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
            If mbolLoaded Then
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "STATUSA", "STATUSA - Cancellation Approval Message"
                        tviewCCP_Select("STATUSA - Cancellation Approval Message")
                    Case "STATUSR", "STATUSR - Rejection Message"
                        tviewCCP_Select("STATUSR - Rejection Message")
                    Case "ERRORM", "ERRORM - SollaVio Error Status Message"
                        tviewCCP_Select("ERRORM - SollaVio Error Status Message")
                    Case "FEEMSG", "FEEMSG - C.A Fee Collection Message"
                        tviewCCP_Select("FEEMSG - C.A Fee Collection Message")
                End Select
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub dgvCCPList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvCCPList.DoubleClick
        Dim pobjApproval      As QuareVel.UC.ApprovalMessage
        Dim pobjRejection     As QuareVel.UC.RejectionMessage
        Dim pobjError         As QuareVel.UC.ErrorMessage
        Dim pobjFee           As QuareVel.UC.FeeMessage
        Dim pstrMessageType      As String = ""
        Dim pstrDocumentStatus   As String = ""
        Dim pstrReport           As String = ""

        Try
            ' Only one report viewer is kept open. The previous one is disposed before a new row
            ' is shown.
            If Not IsNothing(mfrmCCP) Then
                If Not mfrmCCP.IsDisposed Then
                    mfrmCCP.Dispose()
                End If
            End If

            ' Only a single row can be printed. With none or more than one selected, the user is
            ' warned and nothing opens.
            If dgvCCPList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print Response Message", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            pstrMessageType = dgvCCPList.SelectedRows(0).Cells("Message_Type").Value.ToString
            pstrDocumentStatus = dgvCCPList.SelectedRows(0).Cells("Document_Status").Value.ToString

            ' Maps the row's message type and status to a report key, kept apart from the
            ' folder's mstrItemMenuSelect. If nothing matches, no report is opened.
            If pstrMessageType = "STATUS" And pstrDocumentStatus = "Approved" Then
                pstrReport = "STATUSA"
            ElseIf pstrMessageType = "STATUS" And pstrDocumentStatus = "Rejected" Then
                pstrReport = "STATUSR"
            ElseIf pstrMessageType = "ERRORM" And pstrDocumentStatus = "ERRORM" Then
                pstrReport = "ERRORM"
            ElseIf pstrMessageType = "FEEMSG" Then
                pstrReport = "FEEMSG"
            Else
                Exit Sub
            End If

            If mbsCCP IsNot Nothing AndAlso mbsCCP.Current IsNot Nothing Then
                Select Case pstrReport
                    Case "STATUSA" '- Cancellation Approval Message"
                        pobjApproval = New QuareVel.UC.ApprovalMessage
                        ' Column 0 holds the record key passed to LoadRecord.
                        pobjApproval.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID)
                        ' The report data is written before the viewer with the same key is
                        ' created and shown.
                        CreateXML.NewTradeNetDeclarationXML.WriteApprovalMessageReport(pobjApproval)
                        mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("STATUSA")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()
                        pobjApproval = Nothing
                    Case "STATUSR"                                                  'REJECTION
                        pobjRejection = New QuareVel.UC.RejectionMessage
                        pobjRejection.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID)
                        CreateXML.NewTradeNetDeclarationXML.WriteRejectionMessageReport(pobjRejection)
                        mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("STATUSR")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()
                        pobjRejection = Nothing
                    Case "ERRORM"                                                   'ERROR
                        pobjError = New QuareVel.UC.ErrorMessage
                        pobjError.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "ERRORM")
                        CreateXML.NewTradeNetDeclarationXML.WriteErrorMessageReport(pobjError)
                        mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("ERRORM")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()
                        pobjError = Nothing
                    Case "FEEMSG"                                                   'FEE MESSAGE
                        pobjFee = New QuareVel.UC.FeeMessage
                        pobjFee.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID)
                        CreateXML.NewTradeNetDeclarationXML.WriteFeeMessageReport(pobjFee)
                        mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("FEEMSG")
                        mfrmCCP.WindowState = FormWindowState.Maximized
                        mfrmCCP.Show()
                        pobjFee = Nothing
                End Select

            End If

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at STATUS_CCP: " & ex.Message & ". Error has been logged")
            ' Every error goes to the error database. Administrators are also logged locally.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs after both success and failure.
            FlushMemory()
        End Try

    End Sub
#End Region

#Region "Job Number"
    Private Function CreateNewJobNumber() As String
        Dim pobjSequenceNumber As TradEConnectUC.SequenceNumber
        Dim pobjException As CalnoRix.Utilities.CalnoRixException
        Dim pstrNewJobNumber As String = ""
        Dim pintSequence As Integer = 0
        Dim pstrJobNumberTemp As String = ""
        Dim pstrDateTime As String = ""
        Try
            If Not mobjAccount Is Nothing Then
                ' A blank MailboxTypeForSequence throws before any sequence is read or changed.
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    pobjException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw pobjException
                End If
            Else
                pobjException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw pobjException
            End If

            pobjSequenceNumber = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)

            pobjSequenceNumber.LoadRecord()


            ' The count restarts each day. If the stored date is today, the next value is the
            ' stored one plus 1. Otherwise the date becomes today and numbering starts at
            ' PermitStartSequence.
            If pobjSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                pintSequence = pobjSequenceNumber.PermitSequence + 1
            Else
                pobjSequenceNumber.PermitSequenceDate = Date.Now.Date
                pintSequence = pobjSequenceNumber.PermitStartSequence
            End If

            If pintSequence > pobjSequenceNumber.PermitEndSequence Then
                pobjException = New CalnoRix.Utilities.CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw pobjException
            End If

            pstrDateTime = StringFormatDateNow()


            ' Left-pads the sequence to 4 digits. For example, 7 becomes "0007" and 123 becomes
            ' "0123".
            Select Case Len(pintSequence.ToString)
                Case 1
                    pstrJobNumberTemp = "000" & pintSequence.ToString
                Case 2
                    pstrJobNumberTemp = "00" & pintSequence.ToString
                Case 3
                    pstrJobNumberTemp = "0" & pintSequence.ToString
                Case 4
                    pstrJobNumberTemp = pintSequence.ToString
            End Select

            pstrNewJobNumber = pstrDateTime & pstrJobNumberTemp

            ' The job number must be 12 characters: 8 from the yyyyMMdd date plus a 4-digit
            ' sequence. A sequence of 5 or more digits matches no case above, leaving only the
            ' 8-character date, so it fails here and the stored sequence is not advanced.
            If Len(pstrNewJobNumber.Trim) <> 12 Then
                pobjException = New CalnoRix.Utilities.CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw pobjException
            Else
                ' The new sequence and date are written back only after the number passes the
                ' length check, so a rejected number does not use up a sequence value.
                pobjSequenceNumber.PermitSequence = pintSequence
                pobjSequenceNumber.Update()
            End If

        Catch ex As Exception
            Throw ex
        Finally
            pobjSequenceNumber = Nothing
            pintSequence = Nothing
            pstrJobNumberTemp = Nothing
            pstrDateTime = Nothing
            pobjException = Nothing
        End Try

        Return pstrNewJobNumber

    End Function

    Private Function StringFormatDateNow() As String
        Dim pstrDateNow As String = ""
        Dim pstrMonth As String = ""
        Dim pstrMonthTemp As String = ""
        Dim pstrDay As String = ""
        Dim pstrDayTemp As String = ""

        Try
            pstrMonth = Date.Now.Month.ToString
            pstrDay = Date.Now.Day.ToString

            If Len(pstrMonth) = 1 Then
                pstrMonthTemp = "0" & pstrMonth
            Else
                pstrMonthTemp = pstrMonth
            End If

            If Len(pstrDay) = 1 Then
                pstrDayTemp = "0" & pstrDay
            Else
                pstrDayTemp = pstrDay
            End If

            ' Month and day are padded to two digits, so March 5 gives "0305" after the year and
            ' the result is always 8 characters.
            pstrDateNow = Date.Now.Year.ToString & pstrMonthTemp & pstrDayTemp
        Catch ex As Exception
            Throw ex
        Finally
            pstrMonth = Nothing
            pstrDay = Nothing
        End Try

        Return pstrDateNow

    End Function
#End Region

#Region "Delete CCP Record"
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        Dim pintMsgResult As Integer = 0
        Dim pobjApproval As QuareVel.UC.ApprovalMessage
        Dim pobjRejection As QuareVel.UC.RejectionMessage
        Dim pobjError As QuareVel.UC.ErrorMessage
        Dim pobjFee As QuareVel.UC.FeeMessage
        Try

            pintMsgResult = MessageBox.Show("Are you sure you want to delete this Job Number?", "Delete CCP-Status ", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' 6 is DialogResult.Yes. Any other answer deletes nothing.
            If pintMsgResult = 6 Then
                ' The record type comes from the tree selection. With "Received CCPs"
                ' selected, no case matches and nothing is deleted.
                Select Case mstrItemMenuSelect
                    Case "STATUSA" '- Cancellation Approval Message"
                        pobjApproval = New QuareVel.UC.ApprovalMessage
                        ' Approval and rejection records are loaded with type "STATUS" and error
                        ' records with "ERRORM". Fee records take no type argument.
                        pobjApproval.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "STATUS")
                        pobjApproval.Delete()
                        ' The grid is not rebuilt here. The flag and Timer1 are left for the timer
                        ' handler.
                        mboltvCCPClicked = True
                        Timer1.Enabled = True
                    Case "STATUSR"    '- Rejection Message"
                        pobjRejection = New QuareVel.UC.RejectionMessage
                        pobjRejection.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "STATUS")
                        pobjRejection.Delete()
                        mboltvCCPClicked = True
                        Timer1.Enabled = True
                    Case "ERRORM"    '- SollaVio Error Status Message"
                        pobjError = New QuareVel.UC.ErrorMessage
                        pobjError.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "ERRORM")
                        pobjError.Delete()
                        mboltvCCPClicked = True
                        Timer1.Enabled = True
                    Case "FEEMSG"    '- Fee Collection Message"
                        pobjFee = New QuareVel.UC.FeeMessage
                        pobjFee.LoadRecord(CType(dgvCCPList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID)
                        pobjFee.Delete()
                        mboltvCCPClicked = True
                        Timer1.Enabled = True
                End Select
            End If

            dgvCCPList.Refresh()
            bnCCPList.Refresh()

        Catch ex As Exception
            ' Delete errors are logged but no message is shown. Administrators also get the local
            ' log.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

End Class
