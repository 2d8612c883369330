Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Reports
Imports TradEConnectDC

''' <summary>
''' The In Non-Payment declaration (INPDEC) explorer: frmMain.LoadINPDecExplorer opens it to edit
''' (TaskName "Edit") and LoadDuplicateINPDECPMTExplorer to duplicate (TaskName "Duplicate").
''' The folders hold the declarations partly completed (I), completed (C) and sent (S) in the
''' date range.
''' </summary>
Partial Public Class frmInNonPaymentExplorer

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mstrCurrentNode As String = "INPDEC"
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRixConstant.MinDate
    Private mbolLoaded As Boolean
    Private mbolNodeClicked As Boolean
    Private WithEvents mbsInNonPayments As BindingSource
    Private WithEvents frmRptViewer As frmReportViewer
    Private mobjAccount As TradEConnectUC.Account

    Public Sub New()
        InitializeComponent()
    End Sub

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
    ''' Builds the folders (a duplicate starts only from a completed or sent declaration) and sets
    ''' the default range: the last three days up to now.
    ''' </summary>
    Public Sub Bind_Controls()
        Dim tnRoot As TreeNode = tviewInNonPayment.Nodes.Add("INPDEC", "INPDEC")
        If mstrTaskName <> "Duplicate" Then tnRoot.Nodes.Add("Partly Completed", "Partly Completed")
        tnRoot.Nodes.Add("Completed", "Completed")
        tnRoot.Nodes.Add("Sent", "Sent")
        tviewInNonPayment.ExpandAll()
        ToolStripProgressBar1.Visible = False
        EditToolStripMenuItem1.Visible = (mstrTaskName <> "Duplicate")
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInNonPaymentExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
    End Sub

    Private Sub frmInNonPaymentExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewInNonPayment_Select(mstrCurrentNode)
        mbolLoaded = True
    End Sub

#Region " Folders "
    ''' <summary>
    ''' Reads the folder's declarations into the list; the root folder shows all of them. The range
    ''' is refused, and the list left as it is, when a date is missing or From is after To.
    ''' </summary>
    Public Sub tviewInNonPayment_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim astrStatus As String()
        Select Case tvSelectedText
            Case "Partly Completed" : astrStatus = New String() {"I"}
            Case "Completed" : astrStatus = New String() {"C"}
            Case "Sent" : astrStatus = New String() {"S"}
            Case Else : astrStatus = If(mstrTaskName = "Duplicate", New String() {"C", "S"}, New String() {"I", "C", "S"})
        End Select
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        Dim objDeclarations As QuareVel.UC.InNonPayments = Nothing
        For Each strStatus As String In astrStatus
            Dim objFolder As New QuareVel.UC.InNonPayments(mstrCRNumber, mstrUserID, "INPDEC", strStatus, mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
            If objDeclarations Is Nothing Then objDeclarations = objFolder Else objDeclarations.AddRange(objFolder)
        Next
        objDeclarations.DoSort()
        ToolStripProgressBar1.Visible = False

        If mbsInNonPayments Is Nothing Then mbsInNonPayments = New BindingSource
        mbsInNonPayments.DataSource = objDeclarations
        Load_List_Choices()
        lblTotalMatch.Text = "There were " & objDeclarations.Count & " record(s) found."
        lblSearchResultInfo.Visible = (objDeclarations.Count = 0)
        Dim bolSent As Boolean = (tvSelectedText = "Sent")
        EditToolStripMenuItem1.Enabled = Not bolSent
    End Sub

    Private Sub Load_List_Choices()
        dgvInNonPaymentList.DataSource = mbsInNonPayments
        bnInNonPaymentList.BindingSource = mbsInNonPayments
        dgvInNonPaymentList.Columns.Clear()
        For Each astrColumn As String() In New String()() { _
                New String() {"Job_Number", "Job Number", "HeaderJobNumber"}, _
                New String() {"User_ID", "User ID", "HeaderUserID"}, _
                New String() {"Message_Type", "Message Type", "HeaderMessageType"}, _
                New String() {"Declaration_Type", "Declaration Type", "HeaderDeclarationType"}, _
                New String() {"Supplier_Manufacturer_Name", "Supplier Manufacturer Name", "HeaderSupplierManufacturerName"}, _
                New String() {"Importer", "Importer", "HeaderImporterName"}, _
                New String() {"InMAWBOUCROBL_Number", "In MAWB/OUCR/OBL Number", "HeaderInMAWBOUCROBLNumber"}, _
                New String() {"InHAWBHUCRHBL_Number", "In HAWB/HUCR/HBL Number", "HeaderInHAWBHUCRHBLNumber"}, _
                New String() {"InVesselFlight", "In Vessel / Flight", "HeaderInVesselName"}, _
                New String() {"Exporter", "Exporter", "HeaderExporterName"}, _
                New String() {"OutMAWBOUCROBL_Number", "Out MAWB/OUCR/OBL Number", "HeaderOutMAWBOUCROBLNumber"}, _
                New String() {"OutHAWBHUCRHBL_Number", "Out HAWB/HUCR/HBL Number", "HeaderOutHAWBHUCRHBLNumber"}, _
                New String() {"OutVesselFlight", "Out Vessel / Flight", "HeaderOutVesselName"}, _
                New String() {"Message_Status", "Message Status", "TradeNetMessageStatus"}, _
                New String() {"Message_Reference", "Message Reference", "HeaderMessageReference"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            colColumn.ReadOnly = True
            dgvInNonPaymentList.Columns.Add(colColumn)
        Next
    End Sub

    Private Sub tviewInNonPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInNonPayment.Click
        mbolNodeClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once after a folder click, when the tree has moved its selection to the clicked node.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If mbolNodeClicked AndAlso tviewInNonPayment.SelectedNode IsNot Nothing Then
            mbolNodeClicked = False
            tviewInNonPayment_Select(tviewInNonPayment.SelectedNode.Text)
        End If
    End Sub

    ''' <summary>
    ''' Each picker limits the other, so From cannot be set after To nor To before From; the folder
    ''' is read again for the new range.
    ''' </summary>
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        dtpDateTo.MinDate = If(dtpDateFrom.Value Is Nothing, DateTimePicker.MinimumDateTime, CDate(dtpDateFrom.Value))
        mdteDateFrom = If(dtpDateFrom.Value Is Nothing, CalnoRixConstant.MinDate, CDate(dtpDateFrom.Value))
        If mbolLoaded Then tviewInNonPayment_Select(mstrCurrentNode)
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        dtpDateFrom.MaxDate = If(dtpDateTo.Value Is Nothing, DateTimePicker.MaximumDateTime, CDate(dtpDateTo.Value))
        mdteDateTo = If(dtpDateTo.Value Is Nothing, CalnoRixConstant.MinDate, CDate(dtpDateTo.Value))
        If mbolLoaded Then tviewInNonPayment_Select(mstrCurrentNode)
    End Sub
#End Region

#Region " Declarations "
    ''' <summary>
    ''' The job number in the selected row's first cell.
    ''' </summary>
    Private Function SelectedJobNumber() As String
        Return CStr(dgvInNonPaymentList.SelectedRows(0).Cells(0).Value)
    End Function

    ''' <summary>
    ''' Opens the selected declaration for editing; a sent declaration stays as it is. In a
    ''' duplicate explorer the double-click duplicates it instead.
    ''' </summary>
    Private Sub dgvInNonPaymentList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInNonPaymentList.DoubleClick, EditToolStripMenuItem1.Click
        Try
            If mbsInNonPayments Is Nothing OrElse mbsInNonPayments.Current Is Nothing Then Exit Sub
            If mstrTaskName = "Duplicate" Then
                DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Exit Sub
            End If
            If CType(mbsInNonPayments.Current, QuareVel.UC.InNonPayment).TradeNetMessageStatus = "S" Then Exit Sub

            Dim objInNonPayment As New QuareVel.UC.InNonPayment
            objInNonPayment.LoadRecord(SelectedJobNumber(), mstrCRNumber, mstrUserID, "INPDEC")
            Dim frmDeclaration As New frmInNonPaymentDeclaration(objInNonPayment)
            frmDeclaration.RecordType = "Edit"
            frmDeclaration.CRNumber = tsStatusCRNumber.Text
            frmDeclaration.UserID = tsStatusUserID.Text
            frmDeclaration.MailboxID = tsStatusMailboxID.Text
            frmDeclaration.Bind_Controls()
            frmDeclaration.ShowDialog()
            frmDeclaration.Dispose()
            tviewInNonPayment_Select(mstrCurrentNode)
        Catch ex As Exception
            ReportError("dgvInNonPaymentList_DoubleClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected declaration under a new job number, pointing back at the original
    ''' through the message reference, and opens the copy as a new declaration.
    ''' </summary>
    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateToolStripMenuItem.Click
        Try
            If mbsInNonPayments Is Nothing OrElse mbsInNonPayments.Current Is Nothing Then Exit Sub
            Dim objOriginal As New QuareVel.UC.InNonPayment
            objOriginal.LoadRecord(SelectedJobNumber(), mstrCRNumber, mstrUserID, "INPDEC")
            Dim strOriJobNumber As String = objOriginal.Header.JobNumber

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If
            If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                Throw New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
            End If
            Dim strJobNumber As String = CreateNewJobNumber()
            Dim objDuplicate As QuareVel.UC.InNonPayment = objOriginal.DuplicateRecord(strJobNumber, mstrCRNumber, mstrUserID)
            objDuplicate.Header.MessageReference = strOriJobNumber
            For intCte As Integer = 0 To objDuplicate.CargoTransportEquipments.Count - 1
                objDuplicate.CargoTransportEquipments.Item(intCte).SizeTypeCode = String.Empty
            Next

            Dim frmDeclaration As New frmInNonPaymentDeclaration(objDuplicate)
            frmDeclaration.RecordType = "New"
            frmDeclaration.CRNumber = tsStatusCRNumber.Text
            frmDeclaration.UserID = tsStatusUserID.Text
            frmDeclaration.MailboxID = tsStatusMailboxID.Text
            frmDeclaration.Bind_Controls()
            frmDeclaration.ShowDialog()
            frmDeclaration.Dispose()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "INPDEC", "Selected INPDEC References : " & strOriJobNumber)
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "INPDEC", "Duplicate INPDEC Declaration : " & strJobNumber)
            mobjAccount = Nothing
            tviewInNonPayment_Select(mstrCurrentNode)
        Catch ex As Exception
            ReportError("DuplicateToolStripMenuItem_Click", ex)
        End Try
    End Sub

    ''' <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
    Private Function CreateNewJobNumber() As String
        Return New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence).NextJobNumber()
    End Function

    ''' <summary>
    ''' Deletes the selected declarations, each with an audit entry. A sent declaration is kept
    ''' unless its status message or error message says it was rejected or approved.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try
            Dim intSelected As Integer = dgvInNonPaymentList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If intSelected = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete In Non-Payment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            For Each dgvRow As DataGridViewRow In dgvInNonPaymentList.SelectedRows
                Dim strJobNumber As String = dgvRow.Cells("Job_Number").FormattedValue.ToString
                Dim objInNonPayment As New QuareVel.UC.InNonPayment
                objInNonPayment.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "INPDEC")
                Dim objStatus As New QuareVel.UC.TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, "STATUS", True)
                objStatus.LoadRecord()
                Dim bolAllowDelete As Boolean = (objStatus.DocumentStatus = "R" Or objStatus.DocumentStatus = "A")
                If Not bolAllowDelete Then
                    Dim objError As New QuareVel.UC.TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, "ERRORM", True)
                    objError.LoadRecord()
                    bolAllowDelete = (objError.MessageStatus = "R")
                End If
                If objInNonPayment.TradeNetMessage.MessageStatus = "S" And Not bolAllowDelete Then
                    MessageBox.Show("Delete not permitted. Selected JobNumber " & strJobNumber & " is pending for Approval.", "Delete In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    objInNonPayment.Delete()
                    Dim objReports As New Reports
                    objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "INPDEC", "Deleted INPDEC References : INPDEC-" & strJobNumber)
                End If
            Next
            tviewInNonPayment_Select(mstrCurrentNode)
        Catch ex As Exception
            ReportError("BindingNavigatorDeleteItem_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selected declaration in the report viewer.
    ''' </summary>
    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            If mbsInNonPayments Is Nothing OrElse mbsInNonPayments.Current Is Nothing Then
                MessageBox.Show("Please kindly select from the list before previewing.")
                Exit Sub
            End If
            If frmRptViewer IsNot Nothing AndAlso Not frmRptViewer.IsDisposed Then frmRptViewer.Dispose()
            Dim objInNonPayment As New QuareVel.UC.InNonPayment
            objInNonPayment.LoadRecord(SelectedJobNumber(), mstrCRNumber, mstrUserID, "INPDEC")
            With objInNonPayment
                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.Header, .HeaderRemarks, .HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, .Cargo, .CargoTransportEquipments, _
                                                                                      .Transports, .Parties, .Licences, .SupportingDocRefs, .Invoices, .Items, .Summary, New QuareVel.UC.Permit)
            End With
            frmRptViewer = New frmReportViewer("SUMMARY")
            frmRptViewer.WindowState = FormWindowState.Maximized
            frmRptViewer.Show()
        Catch ex As Exception
            ReportError("MnuPrintPreview_Click", ex)
        End Try
    End Sub

    Private Sub dgvInNonPaymentList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentList.CellMouseClick
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.Button <> MouseButtons.Right Then Exit Sub
        dgvInNonPaymentList.CurrentCell = dgvInNonPaymentList(e.ColumnIndex, e.RowIndex)
        Dim ptMenu As Point = dgvInNonPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
        ptMenu.Offset(e.X, e.Y)
        ContextMenuStrip1.Show(dgvInNonPaymentList, ptMenu)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub

    Private Sub ReportError(ByVal strWhere As String, ByVal ex As Exception)
        Cursor = Cursors.Default
        MessageBox.Show("TradEConnect Error at " & strWhere & ": " & ex.Message & ". Error has been logged")
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
        ErrorDatabase.LogException(ex)
    End Sub
#End Region

End Class
