Imports System.Runtime.InteropServices.Marshal
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CalnoRix.Utilities.ConfigEngine

Partial Public Class frmSubmittedDeclaration
    Inherits System.Windows.Forms.Form

#Region "GLOBAL VARIABLES AND PROPERTIES"

    'Global object for search criteria

    'Global variable for current sort direction
    'Global variable for current sort column
    ' Global variables to store the grid sort column and direction

    'Global datatable to hold datasource

#End Region

#Region "FORM EVENTS"

    ''' <summary>
    ''' Search for records based on user's criteria
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Both flags count filled-in entries within their group; each group may have at most one,
        ' and the first extra entry stops the search with a message.
        Dim blnInCarrierDet As Boolean = False
        Dim blnTransportDet As Boolean = False
        Try
            'Reset sort column
            mstrGridSortColumnName = String.Empty

            'Dispose Trade Document Form
            If Not IsNothing(mfrmCCP) Then
                ' Closes the viewer left from an earlier print so it does not stay open showing
                ' results from before this search.
                If Not mfrmCCP.IsDisposed Then
                    mfrmCCP.Dispose()
                End If
            End If

            'Validate search criteria for User ID
            If Len(Trim(mobjReportSearch.UserID)) = 0 Then
                ' Len(Trim(...)) is 0 for Nothing, an empty string or whitespace only, so all
                ' three count as not selected.
                MessageBox.Show("Please select User ID.", "Submitted Declaration Report",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'Validate search criteria for Message Type
            If Len(Trim(mobjReportSearch.MessageType)) = 0 Then
                MessageBox.Show("Please select MessageType.", "Submitted Declaration Report",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' MinDate marks an unset date. From and To must be both set or both unset; these two
            ' checks run first so the comparison below only ever sees a complete range or an empty
            ' one.
            If mobjReportSearch.PermitApprovalDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate _
            And mobjReportSearch.PermitApprovalDateFrom <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Permit Approval Date To'.", "Submitted Declaration Report",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If mobjReportSearch.PermitApprovalDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate _
            And mobjReportSearch.PermitApprovalDateTo <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Permit Approval Date From'.", "Submitted Declaration Report",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' When both dates are unset they are equal, so this check passes and the search runs
            ' without a date range.
            If mobjReportSearch.PermitApprovalDateTo < mobjReportSearch.PermitApprovalDateFrom Then
                MessageBox.Show("Permit Approval Date FROM should be earlier or equal Permit Approval Date To", "Submitted Declaration Report",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Validate Importer/Exporter/CarrierAgent details, fill only one at a time
            If Len(Trim(mobjReportSearch.InCarrierAgent)) <> 0 Then
                ' Party group: InCarrierAgent, OutCarrierAgent, ImporterName and ExporterName. The
                ' flag is reused for every party field.
                blnInCarrierDet = True
            End If
            If Len(Trim(mobjReportSearch.OutCarrierAgent)) <> 0 Then
                If blnInCarrierDet Then
                    MessageBox.Show("Should only fill-in one Party Name at a time.", "Submitted Declaration Report",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    blnInCarrierDet = True
                End If
            End If

            If Len(Trim(mobjReportSearch.ImporterName)) <> 0 Then
                If blnInCarrierDet Then
                    MessageBox.Show("Should only fill-in one Party Name at a time.",
                                    "Submitted Declaration Report",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    blnInCarrierDet = True
                End If
            End If

            ' ExporterName is checked last, so the flag does not need setting when it is the only
            ' party.
            If Len(Trim(mobjReportSearch.ExporterName)) <> 0 Then
                If blnInCarrierDet Then
                    MessageBox.Show("Should only fill-in one Party Name at a time.",
                                    "Submitted Declaration Report",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            'Validate Transport details, fill one at a time only
            If Len(Trim(mobjReportSearch.InFlightNumber)) <> 0 Then
                ' Transport group: InFlightNumber, OutFlightNumber, InVesselName and
                ' OutVesselName. The same one-entry rule applies.
                blnTransportDet = True
            End If

            If Len(Trim(mobjReportSearch.OutFlightNumber)) <> 0 Then
                If blnTransportDet Then
                    MessageBox.Show("Should only fill-in one Transport Information at a time." _
                    , "Submitted Declaration Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    blnTransportDet = True
                End If
            End If

            If Len(Trim(mobjReportSearch.InVesselName)) <> 0 Then
                If blnTransportDet Then
                    MessageBox.Show("Should only fill-in one Transport Information at a time." _
                    , "Submitted Declaration Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    blnTransportDet = True
                End If
            End If

            ' OutVesselName is checked last, so the flag is not set again.
            If Len(Trim(mobjReportSearch.OutVesselName)) <> 0 Then
                If blnTransportDet Then
                    MessageBox.Show("Should only fill-in one Transport Information at a time." _
                    , "Submitted Declaration Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If

            ' Widens the range to whole days. For example, From 5 March 14:30 becomes 5 March
            ' 00:00:01 and To 7 March becomes 7 March 23:59:59. This runs after the order check,
            ' so that check compares the dates as entered.
            If mobjReportSearch.PermitApprovalDateFrom <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                mobjReportSearch.PermitApprovalDateFrom = New Date(mobjReportSearch.PermitApprovalDateFrom.Year, _
                                                                   mobjReportSearch.PermitApprovalDateFrom.Month, _
                                                                   mobjReportSearch.PermitApprovalDateFrom.Day, _
                                                                   0, 0, 1)
            End If
            If mobjReportSearch.PermitApprovalDateTo <> CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                mobjReportSearch.PermitApprovalDateTo = New Date(mobjReportSearch.PermitApprovalDateTo.Year, _
                                                                 mobjReportSearch.PermitApprovalDateTo.Month, _
                                                                 mobjReportSearch.PermitApprovalDateTo.Day, _
                                                                 23, 59, 59)
            End If

            ' Every early Exit Sub above still passes through Finally, so the cursor is always
            ' restored.
            Me.Cursor = Cursors.WaitCursor

            ' Loads the data first, then rebinds the grid; a load that fails shows its error and
            ' leaves no results, so the grid is emptied.
            LoadSubmittedDeclarationData()

            All_Load_List_Choices()

        Catch ex As Exception
            lblSearchResultInfo.Visible = False
            MessageBox.Show("Error at Search: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Print button to print report
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click, PrintPreviewToolStripMenuItem.Click
        Try
            'Check if there's object to print else exit sub
            If mbsMessages IsNot Nothing Then
                ' When mbsMessages is Nothing, the click does nothing and shows no message.
                If mbsMessages.Count = 0 Then
                    MessageBox.Show("There is no record(s) to Print.",
                                    "Submitted Declaration Report - Print",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                ' Write Submitted Dec Report XML File
                WriteSubmittedDecReportXML(mdtSubmittedDec)

                ' The cursor is restored before the viewer opens, so the wait cursor covers only
                ' the XML write.
                Me.Cursor = Cursors.Default

                ' CrystalReportViewer Form
                mfrmCCP = New frmCCP("SubmittedDeclarationReport", "", mstrSortDirection, "C:\Program Files\Northwind Systems\iTradEConnect\Database\")
                ' This form is kept in mfrmCCP, and the next search disposes it.
                mfrmCCP.WindowState = FormWindowState.Maximized
                mfrmCCP.Show()

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error at Print: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Print",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' LogNoPrompt runs only for users in the Administrator role; the database log below
            ' runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Print report directly to the printer
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            ' With no records this menu item does nothing and shows no message, unlike the preview
            ' button.
            If mbsMessages IsNot Nothing AndAlso mbsMessages.Count <> 0 Then
                Dim objCR As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                Dim prtPrinter As clsPrinter = New clsPrinter
                Dim objds As DataSet

                objds = New DataSet

                Me.Cursor = Cursors.WaitCursor

                ' Write Submitted Dec Report XML File
                WriteSubmittedDecReportXML(mdtSubmittedDec)

                Me.Cursor = Cursors.Default

                'Output into CrystalReport
                objds.ReadXml(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "SubmittedDeclarationReport.xml")
                objCR.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "SubmittedDeclarationReport.rpt")
                ' The report is bound to the data read back from the XML file just written, so the
                ' write must come first and both files must be in getDatabaseDirectory.
                objCR.SetDataSource(objds)
                prtPrinter.PrintReport(objCR)
                objCR.Close()
                objCR.Dispose()
                objCR = Nothing
                objds = Nothing
                prtPrinter = Nothing
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error at Print: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Print",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Print the selected records
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PrintSelectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSelectedToolStripMenuItem.Click
        Dim dtSubmittedDecision As New DataTable
        Try
            dtSubmittedDecision.Rows.Clear()
            'Initialize column names
            If dtSubmittedDecision.Columns.Count = 0 Then
                ' Columns take the grid column names so cells can be copied by name below. Columns
                ' added by name only are typed String, so the sort further down compares text; for
                ' example, "10" sorts before "9".
                For Each dgvCol As DataGridViewColumn In dgvSubmittedDecList.Columns
                    dtSubmittedDecision.Columns.Add(dgvCol.Name)
                Next
            End If

            For Each grdRow As DataGridViewRow In dgvSubmittedDecList.SelectedRows
                Dim strJobNumber As String = grdRow.Cells("Job_Number").Value.ToString
                ' Rows are keyed by Job_Number. A second selected row with the same number is
                ' skipped and the first one is kept. Quotes are doubled for the filter expression,
                ' so O'Neil is matched as 'O''Neil'.
                Dim drSubmittedDec() As DataRow = dtSubmittedDecision.Select("Job_Number = '" & strJobNumber.Replace("'", "''") & "'")
                If drSubmittedDec.Length = 0 Then
                    Dim drNewRow As DataRow = dtSubmittedDecision.NewRow
                    For Each dtCol As DataColumn In dtSubmittedDecision.Columns
                        drNewRow(dtCol.ColumnName) = grdRow.Cells(dtCol.ColumnName).Value
                    Next

                    dtSubmittedDecision.Rows.Add(drNewRow)
                End If
            Next

            ' An empty selection gets the same message as an empty list.
            If dtSubmittedDecision.Rows.Count > 0 Then

                'To allow sort
                If Not String.IsNullOrEmpty(mstrGridSortColumnName) Then

                    ' Sort text is the column name followed by the stored direction. It takes
                    ' effect only through DefaultView.ToTable below, which copies the rows in
                    ' sorted order. The search clears the column name, so no sort is applied until
                    ' one is set again.
                    dtSubmittedDecision.DefaultView.Sort = mstrGridSortColumnName & " " & mstrGridSortDirection
                    dtSubmittedDecision.AcceptChanges()
                End If

                ' Write Submitted Dec Report XML File
                WriteSubmittedDecReportXML(dtSubmittedDecision.DefaultView.ToTable)

                ' CrystalReportViewer Form
                mfrmCCP = New frmCCP("SubmittedDeclarationReport", mstrGridSortColumnName, mstrGridSortDirection, "C:\Program Files\Northwind Systems\iTradEConnect\Database\")
                ' The viewer gets the same column and direction as the table written above, so its
                ' order matches.
                mfrmCCP.WindowState = FormWindowState.Maximized
                mfrmCCP.Show()

            Else
                MessageBox.Show("There is no record(s) to Print.",
                                "Submitted Declaration Report - Print",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As Exception
            MessageBox.Show("Error at Print Selected Record: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Print",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' The table is disposed only after its sorted copy has been written out, and this runs
            ' on both success and failure.
            dtSubmittedDecision.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Export the report in a chosen format
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordToolStripMenuItem.Click
        Dim objExcelRep As clsExcelReport
        Dim objds As DataSet

        Try
            'Check if there's object to print else exit sub
            If mbsMessages IsNot Nothing AndAlso mbsMessages.Count <> 0 Then
                ' Uses the same XML-to-report steps as direct printing, but passes the bound
                ' report to ExportFormatTo instead of a printer.
                objExcelRep = New clsExcelReport()
                Dim objCR As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                objds = New DataSet

                ' Write Submitted Dec Report XML File
                WriteSubmittedDecReportXML(mdtSubmittedDec)

                'Output into CrystalReport
                objds.ReadXml(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "SubmittedDeclarationReport.xml")
                objCR.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "SubmittedDeclarationReport.rpt")
                objCR.SetDataSource(objds)
                'Export result
                objExcelRep.ExportFormatTo(objCR)
                objCR.Close()
                objCR.Dispose()
                objCR = Nothing
                objds = Nothing

                'Initialise the memory flushing after 1 min
                objExcelRep.FlushMemory()
            End If

        Catch ex As Exception
            MessageBox.Show("Error at Export: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Export",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Export list to Excel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuItem.Click
        Dim objExcelRep As clsExcelReport
        Try
            'Check if there's object to print else exit sub
            If mbsMessages IsNot Nothing AndAlso mbsMessages.Count <> 0 Then
                objExcelRep = New clsExcelReport()
                ' Full-list export. The fifth argument, False, is the only difference from the
                ' selected-rows export below.
                objExcelRep.ExportNew(dgvSubmittedDecList, _
                                      Nothing, _
                                      "Job_Number", _
                                      mstrSortDirection, _
                                      False, _
                                      "SubmittedDec", _
                                      ToolStripProgressBar1)
                'Initialise the memory flushing after 1 min
                objExcelRep.FlushMemory()
                objExcelRep = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Error at Export: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Export",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Remove when not required because file is already locked
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Export selected rows to Excel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExcelToolStripMenuSelItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuSelItem.Click
        Dim objExcelRep As clsExcelReport
        Try
            'Check if there's object to print else exit sub
            If mbsMessages IsNot Nothing AndAlso mbsMessages.Count <> 0 Then
                objExcelRep = New clsExcelReport()
                ' Same as the full-list export except the fifth argument is True.
                objExcelRep.ExportNew(dgvSubmittedDecList, _
                                      Nothing, _
                                      "Job_Number", _
                                      mstrSortDirection, _
                                      True, _
                                      "SubmittedDec", _
                                      ToolStripProgressBar1)
                'Initialise the memory flushing after 1 min
                objExcelRep.FlushMemory()
                objExcelRep = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Error at Export: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Export",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Remove when not required because file is already locked
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Export list with item detail to Excel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ExcelWithItemInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelWithItemInfoToolStripMenuItem.Click
        Dim objExcelRep As clsExcelReport
        Dim dtListWithItemInfo As New DataTable
        Dim blnSelectedRows As Boolean = False
        Try
            'Check if there's object to print else exit sub
            If mbsMessages IsNot Nothing AndAlso mbsMessages.Count <> 0 Then
                ' An empty result from ProcessItemDetailsOperation is reported as a failed export;
                ' nothing is written.
                dtListWithItemInfo = ProcessItemDetailsOperation()
                If dtListWithItemInfo.Rows.Count > 0 Then
                    ' Any selection in the grid switches this export to the selected rows. With no
                    ' selection, all rows are exported.
                    If dgvSubmittedDecList.SelectedRows.Count > 0 Then blnSelectedRows = True

                    'Export when data is available
                    objExcelRep = New clsExcelReport()
                    objExcelRep.ExportNew(dgvSubmittedDecList, _
                                        dtListWithItemInfo, _
                                        "Job_Number", _
                                        mstrSortDirection, _
                                        blnSelectedRows, _
                                        "SubmittedDec", _
                                        ToolStripProgressBar1)
                    'Initialise the memory flushing after 1 min
                    objExcelRep.FlushMemory()
                    objExcelRep = Nothing
                Else
                    'Show when export failed
                    MessageBox.Show("Export with Item Info Failed!",
                                    "Submitted Declaration Report - Export With ItemInfo", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Error at Export: " + ex.Message + ". Error has been logged",
                            "Submitted Declaration Report - Export", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log exception to database
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Remove when not required because file is already locked
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

#End Region

End Class
