Imports CalnoRix.Utilities

''' <summary>
''' The explorer's shell: the properties frmMain.LoadINPUpdExplorer sets, the folders, the list
''' columns the column picker and the handlers read by name, and opening an update for editing.
''' </summary>
Partial Public Class frmInNonPaymentUpdateExplorer

    Private mstrMailboxID As String
    Private mstrTaskName As String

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
    ''' Builds the folders and sets the default range: the last three days up to now.
    ''' </summary>
    Public Sub Bind_Controls()
        Dim tnRoot As TreeNode = tviewInNonPaymentUpdate.Nodes.Add("INPUPD", "INPUPD")
        For Each strFolder As String In New String() {"AME - Partly Completed", "AME - Completed", "AME - Sent", "CNL - Partly Completed", "CNL - Completed", "CNL - Sent"}
            tnRoot.Nodes.Add(strFolder, strFolder)
        Next
        tviewInNonPaymentUpdate.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInNonPaymentUpdateExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
    End Sub

    Private Sub frmInNonPaymentUpdateExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewInNonpaymentUpdate_Select("AME - Partly Completed")
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' Rebuilds the grid columns over the current list; the column names are the ones the column
    ''' picker, the delete and the search read.
    ''' </summary>
    Private Sub New_Load_List_Choices()
        dgvInNonPaymentUpdateList.DataSource = mbsInNonPaymentUpdates
        bnInNonPaymentUpdateList.BindingSource = mbsInNonPaymentUpdates
        dgvInNonPaymentUpdateList.Columns.Clear()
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
                New String() {"Exporter", "Exporter", "HeaderExporterName"}, _
                New String() {"OutMAWBOUCROBL_Number", "Out MAWB/OUCR/OBL Number", "HeaderOutMAWBOUCROBLNumber"}, _
                New String() {"OutHAWBHUCRHBL_Number", "Out HAWB/HUCR/HBL Number", "HeaderOutHAWBHUCRHBLNumber"}, _
                New String() {"OutVesselFlight", "Out Vessel / Flight", "HeaderOutVesselName"}, _
                New String() {"Total_Outer_Pack_Value", "Total Outer Pack Value", "HeaderTotalOuterPackValue"}, _
                New String() {"Message_Status", "Message Status", "TradeNetMessageStatus"}, _
                New String() {"Message_Reference", "Message Reference", "HeaderMessageReference"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            colColumn.ReadOnly = True
            dgvInNonPaymentUpdateList.Columns.Add(colColumn)
        Next
        If mbsInNonPaymentUpdates IsNot Nothing AndAlso mbsInNonPaymentUpdates.Count <> 0 Then
            LoadLastSavedColumns()
        End If
    End Sub

    ''' <summary>
    ''' Opens the selected update for editing (double-click); a sent update stays as it is. The
    ''' folder is read again after the editor closes.
    ''' </summary>
    Private Sub dgvInNonPaymentUpdateList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInNonPaymentUpdateList.DoubleClick
        Dim strTreeNode As String = mstrCurrentNode
        Try
            If mbsInNonPaymentUpdates Is Nothing OrElse mbsInNonPaymentUpdates.Current Is Nothing Then Exit Sub
            Dim objSelected As UC.InNonPaymentUpdate = CType(mbsInNonPaymentUpdates.Current, UC.InNonPaymentUpdate)
            If objSelected.TradeNetMessageStatus = "S" Then Exit Sub

            mobjCurrentInNonPaymentUpdate = New UC.InNonPaymentUpdate(objSelected.HeaderJobNumber, mstrCRNumber, mstrUserID, "INPUPD")
            mobjCurrentInNonPaymentUpdate.LoadRecord(objSelected.HeaderJobNumber, mstrCRNumber, mstrUserID, "INPUPD")
            ' A cancellation (CNL) opens in the cancellation screen, which updates it as a cancellation.
            If mobjCurrentInNonPaymentUpdate.InNonPaymentUpdate.UpdateIndicatorCode = "CNL" Then
                Using frmCancel As New QuareVel.Cancel.frmCancellation(mobjCurrentInNonPaymentUpdate)
                    frmCancel.UpdateType = "Cancellation"
                    frmCancel.RecordType = "Edit"
                    frmCancel.CRNumber = tsStatusCRNumber.Text
                    frmCancel.UserID = tsStatusUserID.Text
                    frmCancel.MailboxID = tsStatusMailboxID.Text
                    frmCancel.MessageType = "INPUPD"
                    frmCancel.Bind_Controls()
                    frmCancel.ShowDialog()
                End Using
                tviewInNonpaymentUpdate_Select(strTreeNode)
                Exit Sub
            End If
            Dim frmUpdate As New frmInNonPaymentUpdate(mobjCurrentInNonPaymentUpdate)
            frmUpdate.RecordType = "Edit"
            frmUpdate.CRNumber = tsStatusCRNumber.Text
            frmUpdate.UserID = tsStatusUserID.Text
            frmUpdate.MailboxID = tsStatusMailboxID.Text
            frmUpdate.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "INPUPD", "Edit INPUPD Declaration : " & objSelected.HeaderJobNumber)
            objReports = Nothing

            frmUpdate.ShowDialog()
            frmUpdate.Dispose()
            mobjCurrentInNonPaymentUpdate = Nothing
            tviewInNonpaymentUpdate_Select(strTreeNode)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvInNonPaymentUpdateList_DoubleClick: " & ex.Message & ". Error has been logged")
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
            If mbsInNonPaymentUpdates Is Nothing OrElse mbsInNonPaymentUpdates.Current Is Nothing Then Exit Sub
            Dim strOriJobNumber As String = CType(mbsInNonPaymentUpdates.Current, UC.InNonPaymentUpdate).HeaderJobNumber
            Dim objOriginal As New UC.InNonPaymentUpdate(strOriJobNumber, mstrCRNumber, mstrUserID, "INPUPD")
            objOriginal.LoadRecord(strOriJobNumber, mstrCRNumber, mstrUserID, "INPUPD")

            Dim objAccount As New TradEConnectUC.Account(tsStatusUserID.Text)
            objAccount.LoadRecord()
            If Len(objAccount.MailboxTypeForSequence.Trim) = 0 Then
                Throw New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
            End If
            Dim strJobNumber As String = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, objAccount.MailboxTypeForSequence).NextJobNumber()

            Dim objDuplicate As New UC.InNonPaymentUpdate(strJobNumber, tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD")
            objDuplicate.InNonPaymentUpdate.UpdatePermitNumber = objOriginal.InNonPaymentUpdate.UpdatePermitNumber
            objDuplicate.InNonPaymentUpdate.UpdateRequestNumber = objOriginal.InNonPaymentUpdate.UpdateRequestNumber
            objDuplicate.InNonPaymentUpdate.TaskID = objOriginal.InNonPaymentUpdate.TaskID
            objDuplicate.InNonPayment = objOriginal.DuplicateRecord(strJobNumber)
            objDuplicate.InNonPayment.Header.MessageReference = strOriJobNumber
            For intCte As Integer = 0 To objDuplicate.InNonPayment.CargoTransportEquipments.Count - 1
                objDuplicate.InNonPayment.CargoTransportEquipments(intCte).SizeTypeCode = String.Empty
            Next

            Dim frmUpdate As New frmInNonPaymentUpdate(objDuplicate)
            frmUpdate.RecordType = "New"
            frmUpdate.CRNumber = tsStatusCRNumber.Text
            frmUpdate.UserID = tsStatusUserID.Text
            frmUpdate.MailboxID = tsStatusMailboxID.Text
            frmUpdate.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "INPUPD", "Selected INPUPD References : " & strOriJobNumber)
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "INPUPD", "Duplicate INPUPD Declaration : " & strJobNumber)
            objReports = Nothing

            frmUpdate.ShowDialog()
            frmUpdate.Dispose()
            tviewInNonpaymentUpdate_Select(strTreeNode)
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
