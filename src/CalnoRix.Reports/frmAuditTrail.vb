Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Utilities

''' <summary>
''' Audit trail report screen. It lists the audit entries of one company, identified by CR number,
''' filtered by user, function and a whole-day date range, and prints, previews or exports them.
''' </summary>
Public Class frmAuditTrail
    Private mobjReportSearch As AuditTrailReportSearch = New AuditTrailReportSearch

    Private WithEvents mbsAudit As BindingSource
    Private WithEvents mfrmCCP As frmCCP

    Private mstrUserID As String
    Private mstrCRNumber As String
    Private bolContinue As Boolean = False
    Private mcolUserID As DataGridViewTextBoxColumn
    Private mcolExecutionDateTime As DataGridViewTextBoxColumn
    Private mcolFunctionName As DataGridViewTextBoxColumn
    Private mcolAction As DataGridViewTextBoxColumn
    Private mdtAuditTrail As DataTable

    ''' <summary>
    ''' Must be set before the form loads; Load and Bind_Controls copy it from here.
    ''' </summary>
    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form loads. The CR number limits every query and the company name
    ''' lookup to one company.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public ReadOnly Property toContinue() As Boolean
        Get
            toContinue = bolContinue
        End Get
    End Property

    ''' <summary>
    ''' It copies the display values into the status labels that the queries and the XML header
    ''' read.
    ''' </summary>
    Private Sub frmAuditTrail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID

    End Sub

    ''' <summary>
    ''' The data loads on Shown rather than Load, so the "Loading records..." label can paint on a
    ''' visible form. LoadAuditTrailData must run before ALL_Load_List_Choices, because it creates
    ''' the BindingSource that the grid is bound to.
    ''' </summary>
    Private Sub frmAuditTrail_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadAuditTrailData()
        ALL_Load_List_Choices()
    End Sub

    Private Sub frmAuditTrail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the columns and detaching the grid first makes it build its columns again from the
    ''' new BindingSource. If loading failed before mbsAudit was created, the grid is left empty.
    ''' </summary>
    Private Sub ALL_Load_List_Choices()
        dgvAuditTrailList.Columns.Clear()
        dgvAuditTrailList.DataSource = Nothing

        If dgvAuditTrailList.DataSource Is Nothing Then dgvAuditTrailList.DataSource = mbsAudit
        dgvAuditTrailList.Refresh()
    End Sub

    ''' <summary>
    ''' Gives the search panel the same search object this form reads, so the panel's choices reach
    ''' the queries. Call it after DisplayUserID and DisplayCRNumber are set. Defaults are the
    ''' display user, every function, and today to today.
    ''' </summary>
    Public Sub Bind_Controls()

        ToolStripProgressBar1.Visible = False

        PnlAuditTrailSearch1.MyReportSearch = mobjReportSearch

        PnlAuditTrailSearch1.CRNumber = mstrCRNumber

        PnlAuditTrailSearch1.Bind_Controls()


        PnlAuditTrailSearch1.cmbUserID.Text = mstrUserID
        PnlAuditTrailSearch1.cmbFunction.Text = "ALL"
        PnlAuditTrailSearch1.dtpStartDate.Value = Now
        PnlAuditTrailSearch1.dtpEndDate.Value = Now
        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.AuditFunction = "ALL"

        ' The time of day is dropped here; LoadAuditTrailData truncates it again in any case.
        mobjReportSearch.StartDate = Now.Date
        mobjReportSearch.EndDate = Now.Date
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            ' Closes any open preview before a new search, since that preview was built from the
            ' previous result.
            If IsNothing(mfrmCCP) = False AndAlso mfrmCCP.IsDisposed = False Then
                mfrmCCP.Dispose()
            End If

            ' CalnoRixConstant.MinDate stands for a date not chosen; one end of the range set
            ' without the other is rejected. When both are MinDate, neither check fires.
            If mobjReportSearch.EndDate = CalnoRixConstant.MinDate And mobjReportSearch.StartDate <> CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'End Date'.", "Audit Trail Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If mobjReportSearch.StartDate = CalnoRixConstant.MinDate And mobjReportSearch.EndDate <> CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Start Date'.", "Audit Trail Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' Equal dates are allowed; the range still covers that whole day.
            If mobjReportSearch.EndDate < mobjReportSearch.StartDate Then
                MessageBox.Show("Start Date should be earlier or equal End Date", "Audit Trail Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            ' A blank value stops the search, while "ALL" passes and means no filter.
            If Len(Trim(mobjReportSearch.UserID)) = 0 Then
                MessageBox.Show("Please select User ID.", "Audit Trail Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            If Len(Trim(mobjReportSearch.AuditFunction)) = 0 Then
                MessageBox.Show("Please select Function.", "Audit Trail Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            Me.Cursor = Cursors.WaitCursor

            lblSearchResultInfo.Visible = False
            LoadAuditTrailData()
            ALL_Load_List_Choices()

            Me.Cursor = Cursors.Default
            Return

        Catch ex As Exception
            lblSearchResultInfo.Visible = False
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the Print button and the Print Preview menu item. The XML must be written
    ''' before frmCCP opens, as the report name "AuditTrailReport" matches the XML and .rpt files.
    ''' When mbsAudit is Nothing, nothing happens.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click, PrintPreviewToolStripMenuItem.Click
        Try
            If Not mbsAudit Is Nothing Then
                If mbsAudit.Count = 0 Then
                    MessageBox.Show("There is no record(s) to print.", "Print AuditTrailReport", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                Else
                    Me.Cursor = Cursors.WaitCursor
                    WriteAuditTrailReportXML(mdtAuditTrail)
                    Me.Cursor = Cursors.Default
                    mfrmCCP = New frmCCP("AuditTrailReport", "", "", "C:\Program Files\Obnotix Lord\iTradEConnect\Database\")
                    mfrmCCP.WindowState = FormWindowState.Maximized

                    mfrmCCP.Show()
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default

            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "Print AuditTrailReport", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' The event log entry is written only for administrators; LogException runs for every
            ' user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints without a preview. The XML is written, then read back as the report's data source, so
    ''' its element names must match the fields of AuditTrailReport.rpt.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Dim ds As DataSet
        Try
            If Not mbsAudit Is Nothing Then
                If mbsAudit.Count <> 0 Then
                    Dim clsprint As clsPrinter = New clsPrinter
                    Dim ReportDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                    ds = New DataSet

                    Me.Cursor = Cursors.WaitCursor

                    WriteAuditTrailReportXML(mdtAuditTrail)
                    ds.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.xml")
                    ReportDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.rpt")


                    ReportDoc.SetDataSource(ds)

                    Me.Cursor = Cursors.Default
                    clsprint.PrintReport(ReportDoc)
                    ds = Nothing
                    clsprint = Nothing
                    ReportDoc.Close()
                    ReportDoc.Dispose()
                    ReportDoc = Nothing
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default

            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "Print AuditTrailReport", MessageBoxButtons.OK, MessageBoxIcon.Error)

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the whole grid as displayed, including the user's column order.
    ''' </summary>
    Private Sub ExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuItem.Click
        Try
            If Not mbsAudit Is Nothing Then
                If mbsAudit.Count <> 0 Then
                    Dim clsexcel As clsExcelReport = New clsExcelReport

                    clsexcel.ExportNew(dgvAuditTrailList, Nothing, String.Empty, String.Empty, False, String.Empty, ToolStripProgressBar1)

                    clsexcel = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error at Export:" & ex.Message, "Export - AuditTrailReport", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' ExportNew is given the progress bar, so it is hidden here whether the export
            ' succeeds or fails.
            ToolStripProgressBar1.Visible = False

        End Try
    End Sub
    ''' <summary>
    ''' Differs from the Excel export above only in the fifth argument, True, which this menu item
    ''' labels as exporting the selected rows.
    ''' </summary>
    Private Sub ExcelToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcelToolStripMenuItem1.Click
        Try
            If Not mbsAudit Is Nothing Then
                If mbsAudit.Count <> 0 Then
                    Dim clsexcel As clsExcelReport = New clsExcelReport

                    clsexcel.ExportNew(dgvAuditTrailList, Nothing, String.Empty, String.Empty, True, String.Empty, ToolStripProgressBar1)

                    clsexcel = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error at Export:" & ex.Message, "Export - AuditTrailReport", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ToolStripProgressBar1.Visible = False

        End Try
    End Sub
    ''' <summary>
    ''' Builds the same Crystal report as Print and hands it to ExportFormatTo for Word, RichText or
    ''' PDF output.
    ''' </summary>
    Private Sub WordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordToolStripMenuItem.Click
        Dim ds As DataSet
        Try
            If Not mbsAudit Is Nothing Then
                If mbsAudit.Count <> 0 Then
                    Dim clsexcel As clsExcelReport = New clsExcelReport
                    Dim ReportDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                    ds = New DataSet
                    WriteAuditTrailReportXML(mdtAuditTrail)
                    ds.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.xml")
                    ReportDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.rpt")
                    ReportDoc.SetDataSource(ds)
                    clsexcel.ExportFormatTo(ReportDoc)

                    ds = Nothing
                    ReportDoc.Close()
                    ReportDoc.Dispose()
                    ReportDoc = Nothing


                    clsexcel.FlushMemory()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error at Export: " & ex.Message & ". Error has been logged", "Export - AuditTrailReport", MessageBoxButtons.OK, MessageBoxIcon.Error)

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicks on the header row or row header column are ignored.
    ''' </summary>
    Private Sub dgvAuditTrailList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvAuditTrailList.CellMouseClick
        If e.RowIndex = -1 Then Return

        If e.ColumnIndex = -1 Then Return

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' With exactly one row selected, the right-clicked row becomes the selection. With
            ' several selected, the selection is kept so "Export Selected Row" covers them all.
            If dgvAuditTrailList.SelectedRows.Count = 1 Then
                dgvAuditTrailList.CurrentCell = dgvAuditTrailList(e.ColumnIndex, e.RowIndex)
                dgvAuditTrailList.CurrentCell.Selected = True
            End If

            Dim rec As Rectangle
            rec = dgvAuditTrailList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)

            ' e.X and e.Y are relative to the cell, so the cell's origin is added to place the
            ' menu under the mouse.
            Dim p As Point
            p = rec.Location
            p.X = p.X + e.X
            p.Y = p.Y + e.Y

            Me.ContextMenuExport.Show(dgvAuditTrailList, p)
        End If
    End Sub
    Private Sub dgvAuditTrailList_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAuditTrailList.DataError
        ' Cancelling stops the grid from raising its default error dialog for cell values it
        ' cannot format.
        e.Cancel = True

    End Sub
    Private Sub dgvAuditTrailList_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvAuditTrailList.RowPostPaint
        Using brush As New SolidBrush(Me.dgvAuditTrailList.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws a 1-based row number in the row header, offset 20 pixels right and 4 down from
            ' the row's corner.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, dgvAuditTrailList.Font), brush, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub
    Private Sub LoadAuditTrailData()
        ' A new table on each load, so rows from a previous search never remain. The invariant
        ' locale keeps sorting and filtering of the table independent of the user's culture.
        mdtAuditTrail = New DataTable
        mdtAuditTrail.Locale = System.Globalization.CultureInfo.InvariantCulture

        ' Widens the range to whole days, so a start and end on the same day covers 00:00:00
        ' through 23:59:59 of that day. This also changes the search object, so the DateFrom and
        ' DateTo written to the report XML carry these times.
        mobjReportSearch.StartDate = New Date(mobjReportSearch.StartDate.Year, mobjReportSearch.StartDate.Month, mobjReportSearch.StartDate.Day, 0, 0, 0)
        mobjReportSearch.EndDate = New Date(mobjReportSearch.EndDate.Year, mobjReportSearch.EndDate.Month, mobjReportSearch.EndDate.Day, 23, 59, 59)


        Try
            ' Update paints the label at once, since the query blocks the UI thread.
            lblSearchResultInfo.Visible = True
            lblSearchResultInfo.Text = "Loading records..."
            lblSearchResultInfo.Update()

            ' A database type other than these two runs no query; the empty table then shows "No
            ' records found."
            Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
            Select Case strDatabaseType
                Case "SQLEXPRESS"
                    Dim myConn As SqlConnection
                    Dim myCmd As SqlCommand
                    Dim myAdapt As SqlDataAdapter

                    Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                    myConn = New SqlConnection(strConn)
                    myCmd = New SqlCommand
                    myAdapt = New SqlDataAdapter(myCmd)

                    myConn.Open()
                    Try

                    ' "ALL" in User ID or Function means no filter on that column. Each of the
                    ' four combinations has its own query, and the SQLite block repeats them, so a
                    ' change to one query must be made in all eight.
                    Select Case Trim(mobjReportSearch.UserID)
                        Case "ALL"
                            Select Case Trim(mobjReportSearch.AuditFunction)
                                Case "ALL"

                                    With myCmd
                                        .Connection = myConn
                                        ' Allows up to 120 seconds for large date ranges before
                                        ' the command times out.
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        ' Newest entries first; the grid and the printed report
                                        ' keep this order.
                                        .CommandText &= " WHERE ( CR_Number = @CR_Number AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <=  @Date_To ) ORDER BY Execution_Date_Time DESC"
                                        ' The CR number is read from the status label, which the
                                        ' Load handler fills from DisplayCRNumber. A search run
                                        ' before Load would filter on an empty CR number.
                                        .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                        .Parameters.AddWithValue("@Date_From", mobjReportSearch.StartDate)
                                        .Parameters.AddWithValue("@Date_To", mobjReportSearch.EndDate)

                                    End With

                                Case Else
                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= " WHERE( CR_Number = @CR_Number AND Function_Name = @Function_Name AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To ) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                        .Parameters.AddWithValue("@Function_Name", mobjReportSearch.AuditFunction.Trim)
                                        .Parameters.AddWithValue("@Date_From", mobjReportSearch.StartDate)
                                        .Parameters.AddWithValue("@Date_To", mobjReportSearch.EndDate)

                                    End With
                            End Select

                        Case Else
                            Select Case Trim(mobjReportSearch.AuditFunction)
                                Case "ALL"
                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID "
                                        .CommandText &= " AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                        .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                        .Parameters.AddWithValue("@Date_From", mobjReportSearch.StartDate)
                                        .Parameters.AddWithValue("@Date_To", mobjReportSearch.EndDate)
                                    End With
                                Case Else
                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID "
                                        .CommandText &= " AND Function_Name = @Function_Name AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                        .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                        .Parameters.AddWithValue("@Function_Name", mobjReportSearch.AuditFunction.Trim)
                                        .Parameters.AddWithValue("@Date_From", mobjReportSearch.StartDate)
                                        .Parameters.AddWithValue("@Date_To", mobjReportSearch.EndDate)
                                    End With
                            End Select
                    End Select

                    myAdapt.Fill(mdtAuditTrail)

                    Finally
                        myConn.Close()
                    End Try
                    myCmd.Dispose()
                    myAdapt.Dispose()

                Case "SQLite"
                    Dim myConn As SQLiteConnection
                    Dim myCmd As SQLiteCommand
                    Dim myAdapt As SQLiteDataAdapter

                    Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                    myConn = New SQLiteConnection(strConn)
                    myCmd = New SQLiteCommand
                    myAdapt = New SQLiteDataAdapter(myCmd)

                    myConn.Open()

                    Select Case Trim(mobjReportSearch.UserID)
                        Case "ALL"
                            Select Case Trim(mobjReportSearch.AuditFunction)
                                Case "ALL"

                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= " WHERE ( CR_Number = @CR_Number AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <=  @Date_To ) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                        .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.StartDate))
                                        .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.EndDate))

                                    End With

                                Case Else
                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= " WHERE( CR_Number = @CR_Number AND Function_Name = @Function_Name AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To ) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                        .Parameters.Add(New SQLiteParameter("@Function_Name", mobjReportSearch.AuditFunction.Trim))
                                        .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.StartDate))
                                        .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.EndDate))

                                    End With
                            End Select

                        Case Else
                            Select Case Trim(mobjReportSearch.AuditFunction)
                                Case "ALL"
                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID "
                                        .CommandText &= " AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                        .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                        .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.StartDate))
                                        .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.EndDate))
                                    End With
                                Case Else
                                    With myCmd
                                        .Connection = myConn
                                        .CommandTimeout = 120
                                        .CommandText = "SELECT User_ID, Function_Name, Action, Execution_Date_Time FROM TTEC_AUDIT_TRAIL "
                                        .CommandText &= "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID "
                                        .CommandText &= " AND Function_Name = @Function_Name AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To) ORDER BY Execution_Date_Time DESC"
                                        .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                        .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                        .Parameters.Add(New SQLiteParameter("@Function_Name", mobjReportSearch.AuditFunction.Trim))
                                        .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.StartDate))
                                        .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.EndDate))
                                    End With
                            End Select
                    End Select

                    myAdapt.Fill(mdtAuditTrail)


                    myConn.Close()
                    myCmd.Dispose()
                    myAdapt.Dispose()
            End Select

            ' A new BindingSource on every load, so the grid must be bound again afterwards, which
            ' ALL_Load_List_Choices does.
            mbsAudit = New BindingSource

            mbsAudit.DataSource = mdtAuditTrail

            ' An empty result shows the message over the grid and clears the total.
            If mbsAudit.Count = 0 Then
                lblSearchResultInfo.Text = "No records found."
                lblSearchResultInfo.Visible = True
                lblTotalRecord.Text = ""
                Return
            Else
                lblSearchResultInfo.Visible = False
                lblTotalRecord.Text = "Total Record Found : " & mbsAudit.Count.ToString
            End If

        Catch ex As Exception
            lblSearchResultInfo.Visible = False
            mbsAudit = Nothing
            lblTotalRecord.Text = ""

            MessageBox.Show("Error at LoadAuditTrail: " & ex.Message & ". Error has been logged", "AuditTrail Report", MessageBoxButtons.OK, MessageBoxIcon.Error)

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report XML by hand, deletes any previous file and writes the new one into the
    ''' database directory. Print, Print Preview and the Word export all read that file back.
    ''' Callers pass mdtAuditTrail, but the loop below reads mdtAuditTrail directly, so dt only
    ''' sizes the progress bar. Errors are rethrown to the calling handler, which shows and logs
    ''' them.
    ''' </summary>
    Private Sub WriteAuditTrailReportXML(ByVal dt As DataTable)
        Dim mSb As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim strCompanyName As String
        Dim strFormattedText As String
        Dim strDatabaseType As String
        Dim strXMLAuditTrailPath As String
        Dim objWriter As IO.StreamWriter

        Try
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = dt.Rows.Count

            ' The timestamp joins the date and time parts without zero padding, so month 3, day 5,
            ' hour 9, minute 7 append as "3597" and the length of the value varies.
            mSb.Append("<?xml version=""1.0"" encoding=""UTF-8""?>" & _
                "<TradenetDeclaration xmlns=""urn:crimsonlogic:tn:schema:xsd:TradenetDeclaration"" xmlns:cbc=""urn:crimsonlogic:tn:schema:xsd:CommonBasicComponents-2"" xmlns:cac=""urn:crimsonlogic:tn:schema:xsd:CommonAggregateComponents-2"" xmlns:inp=""urn:crimsonlogic:tn:schema:xsd:InNonPayment"" xmlns:ipt=""urn:crimsonlogic:tn:schema:xsd:InPayment"" xmlns:out=""urn:crimsonlogic:tn:schema:xsd:OutwardDeclaration"" xmlns:tnp=""urn:crimsonlogic:tn:schema:xsd:TranshipmentMovement"" xmlns:coo=""urn:crimsonlogic:tn:schema:xsd:CertificateOfOrigin"" dateTime=""" & Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & """ instanceIdentifier=""" & 0 & """>")

            mSb.Append("<AuditTrailReport>")
            mSb.Append("<ReportHeader>")
            mSb.Append("<CompanyUENNumber>" & tsStatusCRNumber.Text & "</CompanyUENNumber>")

            strDatabaseType = CalnoRixRegReader.getDatabaseType

            Select Case strDatabaseType
                Case "SQLEXPRESS"
                    Dim strXMLAuditTrailConnectionString As String
                    Dim myConn As SqlConnection
                    Dim myCmd As SqlCommand

                    strXMLAuditTrailConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                    myConn = New SqlConnection(strXMLAuditTrailConnectionString)
                    myCmd = New SqlCommand

                    myConn.Open()
                    With myCmd
                        .Connection = myConn
                        .CommandTimeout = 120
                        ' SQL Server concatenates with + and SQLite with ||, so the two branches
                        ' need different SQL. When no configuration row matches, ExecuteScalar
                        ' returns Nothing and an empty CompanyName element is written.
                        .CommandText = "SELECT Company_Name_1 + Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text.Trim)
                        strCompanyName = CStr(.ExecuteScalar)
                    End With
                    myConn.Close()
                    myCmd.Dispose()
                Case "SQLite"
                    Dim strXMLAuditTrailConnectionString As String
                    Dim myConn As SQLiteConnection
                    Dim myCmd As SQLiteCommand

                    strXMLAuditTrailConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                    myConn = New SQLiteConnection(strXMLAuditTrailConnectionString)
                    myCmd = New SQLiteCommand

                    myConn.Open()
                    With myCmd
                        .Connection = myConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT Company_Name_1 || Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text.Trim))
                        strCompanyName = CStr(.ExecuteScalar)
                    End With
                    myConn.Close()
                    myCmd.Dispose()
            End Select
            If String.IsNullOrEmpty(strCompanyName) Then
                mSb.Append("<CompanyName></CompanyName>")
            Else
                ' The ampersand must be replaced first; otherwise the entities added by the later
                ' replacements would be escaped again. For example, "A&B <C>" becomes "A&amp;B
                ' &lt;C&gt;".
                strFormattedText = strCompanyName.Replace("&", "&amp;").Trim
                strFormattedText = strFormattedText.Replace("""", "&quot;")
                strFormattedText = strFormattedText.Replace("'", "&apos;")
                strFormattedText = strFormattedText.Replace("<", "&lt;")
                strFormattedText = strFormattedText.Replace(">", "&gt;")
                mSb.Append("<CompanyName>" & strFormattedText & "</CompanyName>")
            End If

            strFormattedText = mobjReportSearch.UserID.Replace("&", "&amp;").Trim
            strFormattedText = strFormattedText.Replace("""", "&quot;")
            strFormattedText = strFormattedText.Replace("'", "&apos;")
            strFormattedText = strFormattedText.Replace("<", "&lt;")
            strFormattedText = strFormattedText.Replace(">", "&gt;")
            mSb.Append("<UserID>" & strFormattedText & "</UserID>")

            strFormattedText = mobjReportSearch.AuditFunction.Replace("&", "&amp;").Trim
            strFormattedText = strFormattedText.Replace("""", "&quot;")
            strFormattedText = strFormattedText.Replace("'", "&apos;")
            strFormattedText = strFormattedText.Replace("<", "&lt;")
            strFormattedText = strFormattedText.Replace(">", "&gt;")
            mSb.Append("<AuditFunction>" & strFormattedText & "</AuditFunction>")

            ' Dates and execution times are written with the default Date-to-string conversion, so
            ' their text follows the current culture.
            mSb.Append("<DateFrom>" & mobjReportSearch.StartDate & "</DateFrom>")
            mSb.Append("<DateTo>" & mobjReportSearch.EndDate & "</DateTo>")
            mSb.Append("</ReportHeader>")

            For Each dr As DataRow In mdtAuditTrail.Rows
                mSb.Append("<TradeNetMessage>")

                strFormattedText = dr("User_ID").ToString.Replace("&", "&amp;").Trim
                strFormattedText = strFormattedText.Replace("""", "&quot;")
                strFormattedText = strFormattedText.Replace("'", "&apos;")
                strFormattedText = strFormattedText.Replace("<", "&lt;")
                strFormattedText = strFormattedText.Replace(">", "&gt;")
                mSb.Append("<ExecutedUser>" & strFormattedText & "</ExecutedUser>")

                mSb.Append("<ExecutionDateTime>" & dr("Execution_Date_Time").ToString & "</ExecutionDateTime>")

                strFormattedText = dr("Function_Name").ToString.Replace("&", "&amp;").Trim
                strFormattedText = strFormattedText.Replace("""", "&quot;")
                strFormattedText = strFormattedText.Replace("'", "&apos;")
                strFormattedText = strFormattedText.Replace("<", "&lt;")
                strFormattedText = strFormattedText.Replace(">", "&gt;")
                mSb.Append("<FunctionName>" & strFormattedText & "</FunctionName>")

                strFormattedText = dr("Action").ToString.Replace("&", "&amp;").Trim
                strFormattedText = strFormattedText.Replace("""", "&quot;")
                strFormattedText = strFormattedText.Replace("'", "&apos;")
                strFormattedText = strFormattedText.Replace("<", "&lt;")
                strFormattedText = strFormattedText.Replace(">", "&gt;")
                mSb.Append("<Action>" & strFormattedText & "</Action>")

                mSb.Append("</TradeNetMessage>")

                ToolStripProgressBar1.PerformStep()
            Next
            mSb.Append("</AuditTrailReport></TradenetDeclaration>")

            strXMLAuditTrailPath = CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.xml"

            'Clear the file first before creating a new one
            If System.IO.File.Exists(strXMLAuditTrailPath) Then
                System.IO.File.Delete(strXMLAuditTrailPath)
            End If

            ' StreamWriter(path) writes UTF-8 without a byte order mark, which agrees with the
            ' encoding named in the XML declaration.
            objWriter = New IO.StreamWriter(strXMLAuditTrailPath)
            objWriter.Write(mSb)
            objWriter.Dispose()

        Catch ex As Exception
            Throw ex
        Finally
            ' Restores the cursor even when the write fails, since callers set the wait cursor
            ' before calling.
            Me.Cursor = Cursors.Default
            dt.Dispose()
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub
End Class
