' Shows and prints a report of customs common-code records for one company. The search object
' shared with the criteria panel holds the user ID, table name and release date range.
' LoadCustomsCodesData uses them to query SQL Server Express or SQLite into a fresh DataTable,
' which it wraps in a new BindingSource. All_Load_List_Choices must run after each load to rebind
' the grid to that new source. For output, WriteCusComReportXML turns the same table into an XML
' file; the preview path opens frmCCP, while the print menu loads the matching Crystal report and
' prints directly.
Imports System.Data
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text
Imports System.Data.Common
Imports System.Windows.Forms
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Reports.ClsPrinter
Imports TradEConnectUC.frmCrystalReportsViewer
Imports TradEConnectDC.TradEConnectTableAdapters
Imports TradEConnectDC
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms

Public Class frmCustomsCommonCodes
    Dim mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Wraps the current dtCusComCode and is replaced by a new instance on every load. It is
    ''' Nothing until the first load, and its Count is what the search and print handlers test for
    ''' an empty result.
    ''' </summary>
    Private WithEvents mbsMessages As BindingSource
    ''' <summary>
    ''' Holds the latest preview window opened by btnPrint_Click; each preview replaces the
    ''' reference.
    ''' </summary>
    Private WithEvents mfrmCCP As frmCCP
    ''' <summary>
    ''' Search criteria. Bind_Controls hands this same instance to the criteria panel, and
    ''' btnSearch, LoadCustomsCodesData and WriteCusComReportXML read the user ID, table name and
    ''' dates from it rather than from the panel controls.
    ''' </summary>
    Private mobjReportSearch As New CusComReportSearch
    ''' <summary>
    ''' Result of the last query. It is recreated in LoadCustomsCodesData and is the source of both
    ''' the grid and the XML report file.
    ''' </summary>
    Private dtCusComCode As New DataTable

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRixConstant.MinDate
    Private mstrErrorMessage As String
    Private mstrUserIDSelected As String = ""
    ''' <summary>
    ''' Holds "ASC" or "DESC" once Bind_Controls or a sort option has run; it is appended to the
    ''' Release_Number sort and passed to frmCCP. While it is empty, the DataView sort has no
    ''' direction keyword and uses its ascending default.
    ''' </summary>
    Dim mstrSortDirection As String = ""


    ''' <summary>
    ''' Write-only inputs that the caller sets before the form loads. The Load handler copies the CR
    ''' number and user ID into the status strip, and every query filters on that CR number label.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs before Shown, so the status labels are filled before the first query reads
    ''' tsStatusCRNumber.Text. The progress bar stays hidden until an XML file is being written.
    ''' </summary>
    Private Sub frmCustomsCommonCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        ' Shows the moment the form opened, converted to text in the current culture's format; it
        ' is not updated later.
        tsStatusDateFormat.Text = System.DateTime.Now
        ToolStripProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Loads with whatever criteria the search object holds at this point, such as the defaults
    ''' from Bind_Controls, then binds the grid. The order matters because the load creates the
    ''' BindingSource that the grid is bound to.
    ''' </summary>
    Private Sub frmCustomsCommonCodes_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        LoadCustomsCodesData()
        All_Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Rebinds the grid to the BindingSource created by the latest load. Clearing the columns and
    ''' the old source first lets the grid build its columns again from the new table instead of
    ''' keeping those of the previous one.
    ''' </summary>
    Private Sub All_Load_List_Choices()


        'Clear Datagridview
        dgvCustomCommonCodes.Columns.Clear()
        dgvCustomCommonCodes.DataSource = Nothing

        If dgvCustomCommonCodes.DataSource Is Nothing Then
            dgvCustomCommonCodes.DataSource = mbsMessages
        End If

        dgvCustomCommonCodes.Refresh()
    End Sub

    ''' <summary>
    ''' Sets the default state: descending sort, the form's user ID, and today's date as both ends
    ''' of the release range. These go into the panel controls and the search object alike. The
    ''' panel is given the shared search object before its own Bind_Controls is called.
    ''' </summary>
    Public Sub Bind_Controls()
        ToolStripProgressBar1.Visible = False

        optSortDsc.Checked = True
        mstrSortDirection = "DESC"

        PnlCustomsCommonCodes1.MyReportSearch = mobjReportSearch
        PnlCustomsCommonCodes1.Bind_Controls()

        PnlCustomsCommonCodes1.cmbUserID.Text = mstrUserID
        PnlCustomsCommonCodes1.cmbUserID.Invalidate()
        PnlCustomsCommonCodes1.dteReleaseFrom.Value = Now.Date
        PnlCustomsCommonCodes1.dteReleaseTo.Value = Now.Date

        'default searching criteria
        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.ReleaseDateFrom = Now.Date
        mobjReportSearch.ReleaseDateTo = Now.Date
    End Sub

    ''' <summary>
    ''' Handling this event with Cancel set stops the grid from showing its default error dialog; no
    ''' message or log entry is produced for the failing cell.
    ''' </summary>
    Private Sub dgvCustomCommonCodes_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvCustomCommonCodes.DataError
        e.Cancel = True
    End Sub

    Private Sub dgvCustomCommonCodes_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles dgvCustomCommonCodes.RowPostPaint
        ' Draws a 1-based row number in the row header after each row paints: index 0 shows "1"
        ' and index 9 shows "10". The number sits 20 pixels right of and 4 pixels below the row's
        ' top-left corner, in the row's font or in the grid font when the row has none.
        Using headerBrush As SolidBrush = New SolidBrush(dgvCustomCommonCodes.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), _
                If(e.InheritedRowStyle.Font, dgvCustomCommonCodes.Font), headerBrush, _
                e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the two sort options mutually exclusive and records the direction. The new direction
    ''' takes effect only on the next load, which builds it into the DataView sort, or on the next
    ''' preview, which receives it as an argument.
    ''' </summary>
    Private Sub optSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortAsc.Click
        If optSortAsc.Checked Then
            mstrSortDirection = "ASC"
            optSortDsc.Checked = False
        End If
    End Sub

    Private Sub optSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortDsc.Click
        If optSortDsc.Checked Then
            mstrSortDirection = "DESC"
            optSortAsc.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Validates the criteria, widens the dates to whole days and reloads. Both release dates must
    ''' be set or both left at MinDate, so a lone date is rejected. A range whose end precedes its
    ''' start, e.g. From the 10th and To the 9th, is also rejected.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            ' A user ID made only of spaces counts as missing, because it is trimmed before the
            ' length check.
            If Len(Trim(mobjReportSearch.UserID)) = 0 Then
                MessageBox.Show("Please select User ID.", "CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If mobjReportSearch.ReleaseDateTo = CalnoRixConstant.MinDate _
            And Not mobjReportSearch.ReleaseDateFrom = CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Date To'.", "CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            If mobjReportSearch.ReleaseDateFrom = CalnoRixConstant.MinDate _
            And Not mobjReportSearch.ReleaseDateTo = CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Date From'.", "CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Compared before the times are adjusted, so equal dates pass and give a one-day
            ' range.
            If mobjReportSearch.ReleaseDateTo < mobjReportSearch.ReleaseDateFrom Then
                MessageBox.Show("Date FROM should be earlier or equal Date To", "CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'if date from not empty set FROM time = 0:0:1
            If mobjReportSearch.ReleaseDateFrom <> CalnoRixConstant.MinDate Then
                ' LoadCustomsCodesData resets this start to 00:00:00 before querying, so the
                ' one-second offset never reaches the SQL parameter.
                mobjReportSearch.ReleaseDateFrom = New DateTime(mobjReportSearch.ReleaseDateFrom.Year, mobjReportSearch.ReleaseDateFrom.Month, mobjReportSearch.ReleaseDateFrom.Day, 0, 0, 1)
            End If

            'if date to not empty set TO time = 23:59:59
            If mobjReportSearch.ReleaseDateTo <> CalnoRixConstant.MinDate Then
                mobjReportSearch.ReleaseDateTo = New DateTime(mobjReportSearch.ReleaseDateTo.Year, mobjReportSearch.ReleaseDateTo.Month, mobjReportSearch.ReleaseDateTo.Day, 23, 59, 59)
            End If

            mstrUserIDSelected = mobjReportSearch.UserID

            ' Load first, then rebind, for the same reason as in the Shown handler.
            LoadCustomsCodesData()
            All_Load_List_Choices()
        Catch ex As Exception
            ' LoadCustomsCodesData handles its own errors, so this block mostly covers the
            ' validation, the date steps and the rebinding. It only hides the status label and
            ' shows no message.
            lblSearchResultInfo.Visible = False
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' The label stays visible only when the current BindingSource holds zero rows, where
            ' it reads "No records found.".
            If mbsMessages Is Nothing OrElse mbsMessages.Count <> 0 Then lblSearchResultInfo.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the Print button and the Print Preview menu item. It warns and stops when the
    ''' last load found nothing; otherwise it writes the XML file from the current table and opens
    ''' frmCCP maximized. Nothing happens before the first load, while mbsMessages is still Nothing.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click, PrintPreviewToolStripMenuItem.Click
        Try
            If Not mbsMessages Is Nothing Then
                If mbsMessages.Count = 0 Then
                    MessageBox.Show("There is no record(s) to print.", "CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                ' Can take a while for many rows, hence the wait cursor; WriteCusComReportXML also
                ' resets the cursor in its own Finally.
                WriteCusComReportXML(dtCusComCode)
                Me.Cursor = Cursors.Default

                ' Passes the report name, an empty second argument, the current sort direction and
                ' a folder path.
                mfrmCCP = New frmCCP("CusComReport", "", mstrSortDirection, "C:\Program Files\SelmeNex\iTradEConnect\Database\")
                mfrmCCP.WindowState = FormWindowState.Maximized
                mfrmCCP.Show()
            End If
        Catch ex As Exception
            ' The error is always shown and logged to the error database. The extra LogNoPrompt
            ' call happens only when the Windows user is in the Administrators role.
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "Print CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints straight to the printer with no preview. It writes the XML file, reads it back into a
    ''' DataSet, loads the report definition from the same directory and binds that DataSet as its
    ''' data. Unlike the Print button, it does nothing and shows no warning when there are no rows.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            If Not mbsMessages Is Nothing Then
                If mbsMessages.Count <> 0 Then
                    Dim objPrinter As New clsPrinter
                    Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                    Dim dsReportSource As New DataSet
                    Try
                    WriteCusComReportXML(dtCusComCode)
                    ' Both the file and the report come from the database directory, where
                    ' WriteCusComReportXML writes, so the report reads the file just written.
                    dsReportSource.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "CusComReport.xml")
                    rpt.Load(CalnoRixRegReader.getDatabaseDirectory & "CusComReport.rpt")
                    rpt.SetDataSource(dsReportSource)
                    objPrinter.PrintReport(rpt)
                    Finally
                    ' Runs even when loading or printing fails, releasing the report document and
                    ' the DataSet before the outer handler reports the error.
                    rpt.Dispose()
                    dsReportSource.Dispose()
                    objPrinter = Nothing
                    End Try
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Error at Print: " & ex.Message & ". Error has been logged", "Print CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces dtCusComCode with a new table filled from whichever database type the registry
    ''' names, wraps it in a new BindingSource and updates the result labels. Errors are shown and
    ''' logged here and not rethrown, so callers go on to rebind the grid even after a failed query.
    ''' Any database type other than the two handled leaves the new table empty, which is reported
    ''' as no records found.
    ''' </summary>
    Private Sub LoadCustomsCodesData()
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        dtCusComCode = New DataTable
        ' The invariant locale keeps sorting and comparisons on the table independent of the
        ' user's regional settings.
        dtCusComCode.Locale = System.Globalization.CultureInfo.InvariantCulture

        ' Makes the range cover whole days: From becomes 00:00:00 and To becomes 23:59:59 of their
        ' dates. For example, the 5th to the 5th becomes 00:00:00 to 23:59:59 of the 5th, so
        ' records released at any time that day match the inclusive comparisons below.
        mobjReportSearch.ReleaseDateFrom = New DateTime(mobjReportSearch.ReleaseDateFrom.Year, mobjReportSearch.ReleaseDateFrom.Month, mobjReportSearch.ReleaseDateFrom.Day, 0, 0, 0)
        mobjReportSearch.ReleaseDateTo = New DateTime(mobjReportSearch.ReleaseDateTo.Year, mobjReportSearch.ReleaseDateTo.Month, mobjReportSearch.ReleaseDateTo.Day, 23, 59, 59)

        lblSearchResultInfo.Visible = True
        lblSearchResultInfo.Text = "Loading records..."
        ' Forces the label to repaint now; the query runs on the UI thread and would otherwise
        ' hold off the paint until it finishes.
        lblSearchResultInfo.Update()

        Try


            ' Both branches build the same query; only the provider types and the parameter calls
            ' differ.
            Select Case strDBType
                Case "SQLEXPRESS"
                    Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                    Dim sConn As New SqlConnection(strConn)
                    Dim sCmd As New SqlCommand
                    Dim sDA As New SqlDataAdapter(sCmd)
                    Try
                    sConn.Open()

                    With sCmd
                        .Connection = sConn
                        .CommandTimeout = 120
                        ' The opening parenthesis is closed by the date clause appended last. With
                        ' both optional filters set, the WHERE clause becomes (CR_Number =
                        ' @CR_Number AND User_ID = @User_ID AND Customs_Common_Code_TableName =
                        ' @Customs_Common_Code_TableName AND Release_Date >= @Date_From AND
                        ' Release_Date <= @Date_To). An empty criterion drops its clause and its
                        ' parameter together.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_COMMON_CODES WHERE (CR_Number = @CR_Number "
                        If Len(mobjReportSearch.UserID) <> 0 Then
                            .CommandText &= " AND User_ID = @User_ID "
                            .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                        End If
                        If Len(mobjReportSearch.CUSCOMTableName) <> 0 Then
                            .CommandText &= " AND Customs_Common_Code_TableName = @Customs_Common_Code_TableName "
                            .Parameters.AddWithValue("@Customs_Common_Code_TableName", mobjReportSearch.CUSCOMTableName)
                        End If
                        .CommandText &= " AND Release_Date >= @Date_From AND Release_Date <= @Date_To) "

                        ' The CR number comes from the status label that the Load handler filled
                        ' from DisplayCRNumber. Parameters are matched by name, so adding these
                        ' after the optional ones is fine.
                        .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                        .Parameters.AddWithValue("@Date_From", mobjReportSearch.ReleaseDateFrom)
                        .Parameters.AddWithValue("@Date_To", mobjReportSearch.ReleaseDateTo)
                    End With

                    sDA.Fill(dtCusComCode)
                    Finally
                    ' The connection is closed and the objects disposed whether or not Fill
                    ' succeeds; any exception still reaches the outer Catch.
                    sConn.Close()
                    sCmd.Dispose()
                    sDA.Dispose()
                    End Try

                Case "SQLite"
                    Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                    Dim sConn As New SQLite.SQLiteConnection(strConn)
                    Dim sCmd As New SQLite.SQLiteCommand
                    Dim sDA As New SQLite.SQLiteDataAdapter(sCmd)
                    Try
                    sConn.Open()

                    With sCmd
                        .Connection = sConn
                        .CommandTimeout = 120
                        ' Same query as the SQL Server branch, with SQLite parameters added by
                        ' name.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_COMMON_CODES WHERE (CR_Number = @CR_Number "
                        If Len(mobjReportSearch.UserID) <> 0 Then
                            .CommandText &= " AND User_ID = @User_ID "
                            .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                        End If
                        If Len(mobjReportSearch.CUSCOMTableName) <> 0 Then
                            .CommandText &= " AND Customs_Common_Code_TableName = @Customs_Common_Code_TableName "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Customs_Common_Code_TableName", mobjReportSearch.CUSCOMTableName))
                        End If
                        .CommandText &= " AND Release_Date >= @Date_From AND Release_Date <= @Date_To )"

                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", mobjReportSearch.ReleaseDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", mobjReportSearch.ReleaseDateTo))
                    End With

                    sDA.Fill(dtCusComCode)
                    Finally
                    sConn.Close()
                    sCmd.Dispose()
                    sDA.Dispose()
                    End Try
            End Select

            ' Sorting the DefaultView orders the grid, which binds through that view. The rows in
            ' dt.Rows keep their fill order, and WriteCusComReportXML writes them in that order.
            dtCusComCode.DefaultView.Sort = "Release_Number " & mstrSortDirection
            ' Marks the freshly filled rows as unchanged.
            dtCusComCode.AcceptChanges()

            ' A new BindingSource is created each time, which is why All_Load_List_Choices must
            ' rebind the grid after every load.
            mbsMessages = New BindingSource
            mbsMessages.DataSource = dtCusComCode
            If mbsMessages.Count = 0 Then
                lblSearchResultInfo.Text = "No records found."
                lblSearchResultInfo.Visible = True
            Else
                lblSearchResultInfo.Visible = False
            End If

            lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString

        Catch ex As Exception
            ' Hidden on error instead of being left reading "Loading records...".
            lblSearchResultInfo.Visible = False
            MessageBox.Show("Error at LoadCUSCOMMessage: " & ex.Message & ". Error has been logged", "CUSCOM Message Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#Region " Private Methods "
    ''' <summary>
    ''' Builds the report XML for dt in a StringBuilder and writes it to CusComReport.xml in the
    ''' database directory. The output is a root with fixed namespaces, a ReportHeader with company
    ''' number, name, user ID and date range, then one TradeNetMessage per row. Errors go back to
    ''' the print handlers, which show and log them. The Finally restores the cursor, hides the
    ''' progress bar and disposes dt.
    ''' </summary>
    Private Sub WriteCusComReportXML(ByVal dt As DataTable)
        Dim strBuilder As New System.Text.StringBuilder
        Try
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ' Maximum equals the row count and the step is 1, so the bar is full after the last
            ' row's PerformStep.
            ToolStripProgressBar1.Maximum = dt.Rows.Count

            ' The root carries fixed namespace declarations, a dateTime attribute built from the
            ' current time and an instanceIdentifier of 0.
            strBuilder.Append("<?xml version=""1.0"" encoding=""UTF-8""?>" & _
            "<TradenetDeclaration xmlns=""urn:crimsonlogic:tn:schema:xsd:TradenetDeclaration"" xmlns:cbc=""urn:crimsonlogic:tn:schema:xsd:CommonBasicComponents-2"" xmlns:cac=""urn:crimsonlogic:tn:schema:xsd:CommonAggregateComponents-2"" xmlns:inp=""urn:crimsonlogic:tn:schema:xsd:InNonPayment"" xmlns:ipt=""urn:crimsonlogic:tn:schema:xsd:InPayment"" xmlns:out=""urn:crimsonlogic:tn:schema:xsd:OutwardDeclaration"" xmlns:tnp=""urn:crimsonlogic:tn:schema:xsd:TranshipmentMovement"" xmlns:coo=""urn:crimsonlogic:tn:schema:xsd:CertificateOfOrigin"" dateTime=""" & System.DateTime.Now.Year & System.DateTime.Now.Month & System.DateTime.Now.Day & System.DateTime.Now.Hour & System.DateTime.Now.Minute & """ instanceIdentifier=""" & 0 & """>")

            strBuilder.Append("<CusComReport>")
            '**********************
            '***** REPORT HEADER **
            '**********************
            strBuilder.Append("<ReportHeader>")
            ' The company number comes from the status label, the same value the queries filter
            ' on.
            strBuilder.Append("<CompanyUENNumber>" & tsStatusCRNumber.Text & "</CompanyUENNumber>")

            ' Looks up the company name for that number with the same database switch as
            ' LoadCustomsCodesData; the two name columns are joined with + for SQL Server and with
            ' || for SQLite.
            Dim strCompanyName, strFormattedString, strDBType As String
            strDBType = CalnoRixRegReader.getDatabaseType
            Select Case strDBType
                Case "SQLEXPRESS"
                    Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                    Dim sConn As New SqlConnection(strConn)
                    Dim sCmd As New SqlCommand

                    Try
                    sConn.Open()
                    With sCmd
                        .Connection = sConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT Company_Name_1 + Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @Company_CR_Number"
                        .Parameters.AddWithValue("@Company_CR_Number", tsStatusCRNumber.Text.Trim)
                        ' ExecuteScalar returns the first column of the first row, or Nothing when
                        ' no configuration row matches.
                        strCompanyName = .ExecuteScalar
                    End With
                    Finally
                    sConn.Close()
                    sCmd.Dispose()
                    End Try

                Case "SQLite"
                    Dim strConn As String = CalnoRixRegReader.getConnString(strDBType, "")
                    Dim sConn As New SQLite.SQLiteConnection(strConn)
                    Dim sCmd As New SQLite.SQLiteCommand

                    Try
                    sConn.Open()
                    With sCmd
                        .Connection = sConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT Company_Name_1 || Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @Company_CR_Number"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Company_CR_Number", tsStatusCRNumber.Text.Trim))
                        strCompanyName = .ExecuteScalar
                    End With
                    Finally
                    sConn.Close()
                    sCmd.Dispose()
                    End Try
            End Select

            ' A Nothing result, or an unassigned name for an unknown database type, writes an
            ' empty CompanyName element.
            If String.IsNullOrEmpty(strCompanyName) = True Then
                strBuilder.Append("<CompanyName></CompanyName>")
            Else
                ' "&" must be escaped first. Otherwise the "&" of entities added by later
                ' replacements is escaped again, so "<" would end up as "&amp;lt;".
                strFormattedString = strCompanyName.Replace("&", "&amp;").Trim
                strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
                strFormattedString = strFormattedString.Replace("'", "&apos;")
                strFormattedString = strFormattedString.Replace("<", "&lt;")
                strFormattedString = strFormattedString.Replace(">", "&gt;")
                strBuilder.Append("<CompanyName>" & strFormattedString & "</CompanyName>")
            End If

            ' The user ID and the text fields below get the same five-entity escaping, in the same
            ' order, as the company name.
            strFormattedString = mobjReportSearch.UserID.Replace("&", "&amp;").Trim
            strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
            strFormattedString = strFormattedString.Replace("'", "&apos;")
            strFormattedString = strFormattedString.Replace("<", "&lt;")
            strFormattedString = strFormattedString.Replace(">", "&gt;")
            strBuilder.Append("<UserID>" & strFormattedString & "</UserID>")

            ' The dates are converted to text in the current culture's format.
            strBuilder.Append("<DateFrom>" & mobjReportSearch.ReleaseDateFrom & "</DateFrom>")
            strBuilder.Append("<DateTo>" & mobjReportSearch.ReleaseDateTo & "</DateTo>")
            strBuilder.Append("</ReportHeader>")

            '**********************
            '** REPORT DETAIL *****
            '**********************

            For Each row As DataRow In dt.Rows
                strBuilder.Append("<TradeNetMessage>")

                strBuilder.Append("<MessageReference>" & row.Item("Message_Reference").ToString & "</MessageReference>")

                strFormattedString = row.Item("Issuing_Authority_ID").ToString.Replace("&", "&amp;").Trim
                strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
                strFormattedString = strFormattedString.Replace("'", "&apos;")
                strFormattedString = strFormattedString.Replace("<", "&lt;")
                strFormattedString = strFormattedString.Replace(">", "&gt;")
                strBuilder.Append("<IssuingAuthorityID>" & strFormattedString & "</IssuingAuthorityID>")

                strFormattedString = row.Item("Common_Access_Reference").ToString.Replace("&", "&amp;").Trim
                strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
                strFormattedString = strFormattedString.Replace("'", "&apos;")
                strFormattedString = strFormattedString.Replace("<", "&lt;")
                strFormattedString = strFormattedString.Replace(">", "&gt;")
                strBuilder.Append("<CommonAccessReference>" & strFormattedString & "</CommonAccessReference>")

                strFormattedString = row.Item("Remarks").ToString.Replace("&", "&amp;").Trim
                strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
                strFormattedString = strFormattedString.Replace("'", "&apos;")
                strFormattedString = strFormattedString.Replace("<", "&lt;")
                strFormattedString = strFormattedString.Replace(">", "&gt;")
                strBuilder.Append("<Remarks>" & strFormattedString & "</Remarks>")

                strFormattedString = row.Item("Release_Number").ToString.Replace("&", "&amp;").Trim
                strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
                strFormattedString = strFormattedString.Replace("'", "&apos;")
                strFormattedString = strFormattedString.Replace("<", "&lt;")
                strFormattedString = strFormattedString.Replace(">", "&gt;")
                strBuilder.Append("<ReleaseNumber>" & strFormattedString & "</ReleaseNumber>")

                strBuilder.Append("<ReleaseDate>" & row.Item("Release_Date").ToString & "</ReleaseDate>")

                strFormattedString = row.Item("Previous_Release_Number").ToString.Replace("&", "&amp;").Trim
                strFormattedString = strFormattedString.Replace(Chr(34), "&quot;")
                strFormattedString = strFormattedString.Replace("'", "&apos;")
                strFormattedString = strFormattedString.Replace("<", "&lt;")
                strFormattedString = strFormattedString.Replace(">", "&gt;")
                strBuilder.Append("<PreviousReleaseNumber>" & strFormattedString & "</PreviousReleaseNumber>")

                ' ToString turns a DBNull value into an empty string, so a row with no previous
                ' release date yields an empty PreviousReleaseDate element.
                strBuilder.Append("<PreviousReleaseDate>" & row.Item("Previous_Release_Date").ToString & "</PreviousReleaseDate>")

                strBuilder.Append("<CustomsCommonCodeTableName>" & row.Item("Customs_Common_Code_TableName").ToString & "</CustomsCommonCodeTableName>")

                strBuilder.Append("<LastReceived>" & row.Item("Time_Stamp").ToString & "</LastReceived>")

                strBuilder.Append("</TradeNetMessage>")
                ToolStripProgressBar1.PerformStep()
            Next

            strBuilder.Append("</CusComReport></TradenetDeclaration>")
            Dim strFile As String = CalnoRixRegReader.getDatabaseDirectory & "CusComReport.xml"
            If File.Exists(strFile) Then
                File.Delete(strFile)
            End If

            ' A StreamWriter given only a path writes UTF-8 without a byte-order mark, matching
            ' the declaration. Using closes the file before the print handlers read it.
            Using sw As StreamWriter = New StreamWriter(strFile)
                sw.Write(strBuilder)
            End Using


        Catch ex As Exception
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
            ' Both print handlers pass dtCusComCode, so this disposes that field's table.
            dt.Dispose()
        End Try
    End Sub

#End Region

End Class
