Imports CalnoRix.Utilities
Imports QuareVel.UC

''' <summary>
''' The rest of the update explorer: the properties frmMain.LoadIPTUpdExplorer sets, the folders
''' and the lists behind them, the list's columns, and opening an update for editing.
''' </summary>
Partial Public Class frmInPaymentUpdateExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrMailboxID As String
    Private mstrTaskName As String

    Private mobjAMEAllInPaymentUpdates As UC.InPaymentUpdates
    Private mobjAMEPartlyCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjAMECompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjAMESentInPaymentUpdates As UC.InPaymentUpdates
    Private mobjAMRPartlyCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjAMRCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjAMRSentInPaymentUpdates As UC.InPaymentUpdates
    Private mobjCNLPartlyCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjCNLCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjCNLSentInPaymentUpdates As UC.InPaymentUpdates
    Private mobjFRFPartlyCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjFRFCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjFRFSentInPaymentUpdates As UC.InPaymentUpdates
    Private mobjPRGPartlyCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjPRGCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjPRGSentInPaymentUpdates As UC.InPaymentUpdates
    Private mobjPRSPartlyCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjPRSCompletedInPaymentUpdates As UC.InPaymentUpdates
    Private mobjPRSSentInPaymentUpdates As UC.InPaymentUpdates

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    Public WriteOnly Property TaskName() As String
        Set(ByVal value As String)
            mstrTaskName = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the folders that tviewInpaymentUpdate_Select knows and sets the default range: the
    ''' last three days up to today.
    ''' </summary>
    Public Sub Bind_Controls()
        Dim tnRoot As TreeNode = tviewInPaymentUpdate.Nodes.Add("IPTUPD")
        For Each strUpdate As String In New String() {"AME", "AMR", "CNL", "FRF", "PRG", "PRS"}
            For Each strStatus As String In New String() {"Partly Completed", "Completed", "Sent"}
                tnRoot.Nodes.Add(strUpdate & " - " & strStatus)
            Next
        Next
        tviewInPaymentUpdate.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInPaymentUpdateExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
    End Sub

    Private Sub frmInPaymentUpdateExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewInpaymentUpdate_Select("IPTUPD")
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's columns over the current list, under the names that the column chooser,
    ''' the delete and the search read.
    ''' </summary>
    Private Sub New_Load_List_Choices()
        dgvInPaymentUpdateList.AutoGenerateColumns = False
        dgvInPaymentUpdateList.DataSource = mbsInPaymentUpdates
        bnInPaymentUpdateList.BindingSource = mbsInPaymentUpdates
        dgvInPaymentUpdateList.Columns.Clear()
        For Each astrColumn As String() In New String()() { _
                New String() {"Job_Number", "Job Number", "HeaderJobNumber"}, _
                New String() {"User_ID", "User ID", "HeaderUserID"}, _
                New String() {"Message_Type", "Message Type", "HeaderMessageType"}, _
                New String() {"Declaration_Type", "Declaration Type", "HeaderDeclarationType"}, _
                New String() {"Update_Indicator", "Update Indicator", "UpdateUpdateIndicator"}, _
                New String() {"Permit_Number", "Permit Number", "UpdateUpdatePermitNumber"}, _
                New String() {"Supplier_Manufacturer_Name", "Supplier Manufacturer Name", "HeaderSupplierManufacturerName"}, _
                New String() {"Importer", "Importer", "HeaderImporterName"}, _
                New String() {"InMAWBOUCROBL_Number", "In MAWB/OUCR/OBL Number", "HeaderInMAWBOUCROBLNumber"}, _
                New String() {"InHAWBHUCRHBL_Number", "In HAWB/HUCR/HBL Number", "HeaderInHAWBHUCRHBLNumber"}, _
                New String() {"InVesselFlight", "In Vessel / Flight", "HeaderInVesselName"}, _
                New String() {"Total_Outer_Pack_Value", "Total Outer Pack Value", "HeaderTotalOuterPackValue"}, _
                New String() {"Message_Status", "Message Status", "TradeNetMessageStatus"}, _
                New String() {"Message_Reference", "Message Reference", "HeaderMessageReference"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            colColumn.ReadOnly = True
            dgvInPaymentUpdateList.Columns.Add(colColumn)
        Next
        If mbsInPaymentUpdates IsNot Nothing AndAlso mbsInPaymentUpdates.Count <> 0 Then
            LoadLastSavedColumns()
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected update for editing (double-click); a sent update stays as it is. The
    ''' folder is read again after the editor closes.
    ''' </summary>
    Private Sub dgvInPaymentUpdateList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInPaymentUpdateList.DoubleClick
        Dim strTreeNode As String = mstrCurrentNode
        Try
            If mbsInPaymentUpdates Is Nothing OrElse mbsInPaymentUpdates.Current Is Nothing Then Exit Sub
            mobjCurrentInPaymentUpdate = CType(mbsInPaymentUpdates.Current, UC.InPaymentUpdate)
            If mobjCurrentInPaymentUpdate.TradeNetMessageStatus = "S" Then Exit Sub
            ' A cancellation (CNL) opens in the cancellation screen, which updates it as a cancellation.
            If mobjCurrentInPaymentUpdate.InPaymentUpdate.UpdateIndicatorCode = "CNL" Then
                Using frmCancel As New QuareVel.Cancel.frmCancellation(mobjCurrentInPaymentUpdate)
                    frmCancel.UpdateType = "Cancellation"
                    frmCancel.RecordType = "Edit"
                    frmCancel.CRNumber = tsStatusCRNumber.Text
                    frmCancel.UserID = tsStatusUserID.Text
                    frmCancel.MailboxID = tsStatusMailboxID.Text
                    frmCancel.MessageType = "IPTUPD"
                    frmCancel.Bind_Controls()
                    frmCancel.ShowDialog()
                End Using
                tviewInpaymentUpdate_Select(strTreeNode)
                Exit Sub
            End If

            ' A refund (the refund screen's indicators) opens in the refund screen, for editing.
            If Array.IndexOf(New String() {"AMR", "FRF", "PRG", "PRS"}, mobjCurrentInPaymentUpdate.InPaymentUpdate.UpdateIndicatorCode) >= 0 Then
                Using frmRefund As New QuareVel.Refund.frmRefund(mobjCurrentInPaymentUpdate)
                    frmRefund.UpdateType = "Refund"
                    frmRefund.RecordType = "Edit"
                    frmRefund.CRNumber = tsStatusCRNumber.Text
                    frmRefund.UserID = tsStatusUserID.Text
                    frmRefund.MailboxID = tsStatusMailboxID.Text
                    frmRefund.Bind_Controls()
                    With New CalnoRix.Reports.Reports
                        .Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTUPD", "Edit IPTUPD Refund : " & mobjCurrentInPaymentUpdate.HeaderJobNumber)
                    End With
                    frmRefund.ShowDialog()
                End Using
                mobjCurrentInPaymentUpdate = Nothing
                tviewInpaymentUpdate_Select(strTreeNode)
                Exit Sub
            End If

            Dim frmUpdate As New frmInPaymentUpdate(mobjCurrentInPaymentUpdate)
            frmUpdate.RecordType = "Edit"
            frmUpdate.CRNumber = tsStatusCRNumber.Text
            frmUpdate.UserID = tsStatusUserID.Text
            frmUpdate.MailboxID = tsStatusMailboxID.Text
            frmUpdate.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTUPD", "Edit IPTUPD Declaration : " & mobjCurrentInPaymentUpdate.HeaderJobNumber)
            objReports = Nothing

            frmUpdate.ShowDialog()
            frmUpdate.Dispose()
            mobjCurrentInPaymentUpdate = Nothing
            tviewInpaymentUpdate_Select(strTreeNode)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvInPaymentUpdateList_DoubleClick: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected update under the next job number of the account's sequence range, for
    ''' the same permit and amended declaration (Task ID), and opens the copy as a new update.
    ''' </summary>
    Private Sub mnuDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDuplicate.Click
        Dim strTreeNode As String = mstrCurrentNode
        Try
            If mbsInPaymentUpdates Is Nothing OrElse mbsInPaymentUpdates.Current Is Nothing Then Exit Sub
            Dim strOriJobNumber As String = CType(mbsInPaymentUpdates.Current, UC.InPaymentUpdate).HeaderJobNumber
            Dim objOriginal As New UC.InPaymentUpdate(strOriJobNumber, mstrCRNumber, mstrUserID, "IPTUPD")
            objOriginal.LoadRecord(strOriJobNumber, mstrCRNumber, mstrUserID, "IPTUPD")

            Dim objAccount As New TradEConnectUC.Account(tsStatusUserID.Text)
            objAccount.LoadRecord()
            If Len(objAccount.MailboxTypeForSequence.Trim) = 0 Then
                Throw New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
            End If
            Dim strJobNumber As String = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, objAccount.MailboxTypeForSequence).NextJobNumber()

            Dim objDuplicate As New UC.InPaymentUpdate(strJobNumber, tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD")
            objDuplicate.InPaymentUpdate.UpdatePermitNumber = objOriginal.InPaymentUpdate.UpdatePermitNumber
            objDuplicate.InPaymentUpdate.UpdateRequestNumber = objOriginal.InPaymentUpdate.UpdateRequestNumber
            objDuplicate.InPaymentUpdate.TaskID = objOriginal.InPaymentUpdate.TaskID
            objDuplicate.InPayment = objOriginal.DuplicateRecord(strJobNumber)
            objDuplicate.InPayment.Header.MessageReference = strOriJobNumber
            For intCte As Integer = 0 To objDuplicate.InPayment.CargoTransportEquipments.Count - 1
                objDuplicate.InPayment.CargoTransportEquipments(intCte).SizeTypeCode = String.Empty
            Next

            Dim frmUpdate As New frmInPaymentUpdate(objDuplicate)
            frmUpdate.RecordType = "New"
            frmUpdate.CRNumber = tsStatusCRNumber.Text
            frmUpdate.UserID = tsStatusUserID.Text
            frmUpdate.MailboxID = tsStatusMailboxID.Text
            frmUpdate.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTUPD", "Selected IPTUPD References : " & strOriJobNumber)
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTUPD", "Duplicate IPTUPD Declaration : " & strJobNumber)
            objReports = Nothing

            frmUpdate.ShowDialog()
            frmUpdate.Dispose()
            tviewInpaymentUpdate_Select(strTreeNode)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at mnuDuplicate_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

End Class
