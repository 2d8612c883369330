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
    ''' Opens the selected update for editing (double-click or the Edit menu item); a sent update
    ''' stays as it is. The folder is read again after the editor closes.
    ''' </summary>
    Private Sub dgvInNonPaymentUpdateList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInNonPaymentUpdateList.DoubleClick, mnuDuplicate.Click
        Dim strTreeNode As String = mstrCurrentNode
        Try
            If mbsInNonPaymentUpdates Is Nothing OrElse mbsInNonPaymentUpdates.Current Is Nothing Then Exit Sub
            Dim objSelected As UC.InNonPaymentUpdate = CType(mbsInNonPaymentUpdates.Current, UC.InNonPaymentUpdate)
            If objSelected.TradeNetMessageStatus = "S" Then Exit Sub

            mobjCurrentInNonPaymentUpdate = New UC.InNonPaymentUpdate(objSelected.HeaderJobNumber, mstrCRNumber, mstrUserID, "INPUPD")
            mobjCurrentInNonPaymentUpdate.LoadRecord(objSelected.HeaderJobNumber, mstrCRNumber, mstrUserID, "INPUPD")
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

End Class
