Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO
Imports System.Collections.Specialized
Imports TradEConnectDC
Imports TradEConnectUC
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Reports
Imports CalnoRix.Windows.Control.Base.Others

Partial Public Class frmInNonPaymentPermitExplorer
    Inherits System.Windows.Forms.Form

    Private Icnt As Integer
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mobjAccount As Account
    Private mstrCurrentNode As String
    Private mbolINPPMTClicked As Boolean
    Private rowIndex As Integer
    Private mTotRowCount As Integer

    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tviewInNonPayment As System.Windows.Forms.TreeView

    ''' <summary>
    ''' This returns today's date as yyyyMMdd. For example, month 3 and day 5 are padded to "03" and
    ''' "05" and follow the four-digit year.
    ''' </summary>
    Private Function StringFormatDateNow() As String

        Dim TempString As String = ""
        Dim Month_And_Year As String = ""
        Dim Day As String = ""
        Dim MonthString As String = ""
        Dim DayString As String = ""

        Try

            Month_And_Year = Date.Now.Month.ToString
            Day = Date.Now.Day.ToString


            If Len(Month_And_Year) = 1 Then
                MonthString = "0" & Month_And_Year
            Else
                MonthString = Month_And_Year
            End If

            If Len(Day) = 1 Then
                DayString = "0" & Day
            Else
                DayString = Day
            End If

            TempString = Date.Now.Year.ToString & MonthString & DayString
            'Return Formated Datetime
            Return TempString
        Catch ex As Exception
            Throw ex
        Finally
            Month_And_Year = Nothing
            Day = Nothing
        End Try

    End Function

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Only one report viewer is kept. Any earlier one is disposed before a new one is
            ' built.
            If Not IsNothing(frmRptViewer) AndAlso Not frmRptViewer.IsDisposed Then
                frmRptViewer.Dispose()
            End If

            If Not mbsInNonPayments Is Nothing Then

                If Not mbsInNonPayments.Current Is Nothing Then

                    Dim objInNonPayment As New UC.InNonPayment
                    ' The first cell of the selected row holds the key passed to LoadRecord.
                    objInNonPayment.LoadRecord(CType(dgvInNonPaymentList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "INPPMT")
                    mobjCurrentInNonPayment = objInNonPayment
                    'Generate the Xml
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInNonPayment.Header, mobjCurrentInNonPayment.HeaderRemarks, mobjCurrentInNonPayment.HeaderCustomsProcedureCodes, New UC.Certificate, mobjCurrentInNonPayment.Cargo, mobjCurrentInNonPayment.CargoTransportEquipments, mobjCurrentInNonPayment.Transports, mobjCurrentInNonPayment.Parties, mobjCurrentInNonPayment.Licences, mobjCurrentInNonPayment.SupportingDocRefs, mobjCurrentInNonPayment.Invoices, mobjCurrentInNonPayment.Items, mobjCurrentInNonPayment.Summary, New UC.Permit)
                    'Show the created rpt friendly xml
                    frmRptViewer = New CalnoRix.Windows.Control.Base.frmReportViewer("SUMMARY")

                    With frmRptViewer
                        .WindowState = FormWindowState.Maximized
                        .Show()
                    End With

                    objInNonPayment = Nothing
                    mobjCurrentInNonPayment = Nothing

                Else
                    MessageBox.Show("Please kindly select from the list before previewing.")
                End If
            Else
                MessageBox.Show("Please kindly select from the list before previewing.")
            End If
        Catch ex As Exception

            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")

            ' Administrators also get a local log entry; every user's error goes to the error
            ' database.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log the Error Accordingly
            ErrorDatabase.LogException(ex)

        Finally
            ' This runs after every preview attempt, including failed ones.
            FlushMemory()
        End Try
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click

        Dim dbConn As System.Data.Common.DbConnection
        Dim dbCmd As SqlCommand
        Dim result As Integer
        Dim intRowSelectedcount As Integer = 0
        Dim rowIndex As Integer
        Dim databasetype, ConnString As String
        databasetype = CalnoRixRegReader.getDatabaseType
        ConnString = CalnoRixRegReader.getConnString(databasetype, "")
        If databasetype = "SQLite" Then
            dbConn = New System.Data.SQLite.SQLiteConnection(ConnString)
        Else
            dbConn = New SqlConnection(ConnString)
        End If
        dbCmd = New SqlCommand
        Dim strRef As String
        Dim strDecNo As String = Nothing

        Try

            ' The account is loaded once, from the status-bar user ID, and is only used for the
            ' audit trail. The record itself is loaded with mstrCRNumber and mstrUserID.
            If mobjAccount Is Nothing Then
                mobjAccount = New Account(tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If

            dbConn.Open()

            result = MessageBox.Show("Do you want to delete Selected Job Number(s)?", "Delete In Non-Payment", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            If result = vbNo Then
                Return
            Else
                intRowSelectedcount = dgvInNonPaymentList.Rows.GetRowCount(DataGridViewElementStates.Selected)
                ' Icnt is a form-level field, also used by SelectAllToolStripMenuItem_Click, not a
                ' local counter.
                For Icnt = 0 To intRowSelectedcount - 1
                    rowIndex = dgvInNonPaymentList.Rows.IndexOf(dgvInNonPaymentList.SelectedRows(Icnt))
                    strRef = dgvInNonPaymentList.Rows(rowIndex).Cells(0).FormattedValue.ToString
                    ' strRef and strDecNo both come from the first column, so the audit entry
                    ' records the same value on both sides of the dash.
                    strDecNo = dgvInNonPaymentList.Rows(rowIndex).Cells(0).FormattedValue.ToString
                    dgvInNonPaymentList.SelectedRows(Icnt).Selected = True
                    Dim mobjCurrentInNonPayment As New UC.InNonPayment
                    mobjCurrentInNonPayment.LoadRecord(strDecNo, mstrCRNumber, mstrUserID)

                    mobjCurrentInNonPayment.Delete()
                    Dim objReports As New Reports
                    ' One audit entry is written per deleted record, after its Delete call
                    ' returns.
                    objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "INPPMT", "Deleted INPPMT References : " & strRef & "-" & strDecNo)
                    objReports = Nothing

                Next Icnt
                dbConn.Close()
                bnInNonPaymentList.Refresh()
                dgvInNonPaymentList.Refresh()
                ' The folder shown is read again: the tree may have no node selected.
                tviewInNonPayment_Select(mstrCurrentNode)
            End If
        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'Log the Error Accordingly
            ErrorDatabase.LogException(ex)

        Finally
            dbConn.Close()
        End Try
    End Sub

    Private Sub tviewInNonPayment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInNonPayment.Click
        mbolINPPMTClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer runs once per enable. The flag is cleared before the reload, so one click or
    ''' delete gives one reload.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mbolINPPMTClicked = True Then
            mbolINPPMTClicked = False
            If tviewInNonPayment.SelectedNode IsNot Nothing Then
                tviewInNonPayment_Select(tviewInNonPayment.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Icnt = 0 To dgvInNonPaymentList.Rows.Count - 1
            dgvInNonPaymentList.Rows(Icnt).Selected = True
        Next Icnt
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dpk As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        ' The From picker reselects the node saved in mstrCurrentNode, while the To picker always
        ' selects the first node.
        tviewInNonPayment.SelectedNode = tviewInNonPayment.Nodes(mstrCurrentNode)

        Try
            If dpk.Value IsNot Nothing Then
                mdteDateFrom = dpk.Value()
            Else
                ' A cleared picker stands for no lower bound and is stored as MinDate().
                mdteDateFrom = MinDate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dpk As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        tviewInNonPayment.SelectedNode = tviewInNonPayment.Nodes(0)

        Try
            If dpk.Value IsNot Nothing Then
                mdteDateTo = dpk.Value()
            Else
                mdteDateTo = MinDate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged

        Dim dpk As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)

        Try
            ' This keeps the To date from falling before the From date. dtpDateTo_ValueChanged
            ' applies the matching limit to the From date.
            If dpk.Value IsNot Nothing Then
                Me.dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = dpk.Value()
            Else
                Me.dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = MinDate()
            End If

            ' mbolLoaded stops a list reload while the pickers are being set during form load.
            ' Either matching node reloads the "Received" view.
            If mbolLoaded Then
                Select Case mstrCurrentNode
                    Case "INPPMT"
                        tviewInNonPayment_Select("Received")
                    Case "Received", "INPPMT"
                        tviewInNonPayment_Select("Received")
                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged

        Dim dpk As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)

        Try
            ' This keeps the From date from passing the To date.
            If dpk.Value IsNot Nothing Then
                Me.dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = dpk.Value()
            Else
                Me.dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = MinDate()
            End If

            If mbolLoaded Then
                Select Case mstrCurrentNode
                    Case "INPPMT"
                        tviewInNonPayment_Select("Received")
                    Case "Received", "INPPMT"
                        tviewInNonPayment_Select("Received")
                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim i As Integer = 0
        Dim blnResultsFound As Boolean = False
        mTotRowCount = 0
        Dim intLastFoundRow As Integer = -1


        Try
            ' ReDim gives an upper bound of Rows.Count, so there is one more slot than rows.
            ' Matches are stored from index 1 because rowIndex is incremented before each store.
            ReDim FoundIndex(dgvInNonPaymentList.Rows.Count)
            If Len(tspFind.Text.ToString) > 0 Then

                If IsNothing(strOldValue) Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    Array.Clear(FoundIndex, 0, dgvInNonPaymentList.Rows.Count)
                End If

                ' String CompareTo returns only -1, 0 or 1, so together these tests match every
                ' case. The list is reloaded and the match counters reset on every search with
                ' text.
                If strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0 Then
                    Me.All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, dgvInNonPaymentList.Rows.Count)

                End If

                While (i < dgvInNonPaymentList.Rows.Count)

                    dgvInNonPaymentList.Rows(i).DefaultCellStyle.BackColor = Color.White
                    Dim j As Integer = 0
                    While (j < dgvInNonPaymentList.Rows(i).Cells.Count)

                        With dgvInNonPaymentList.Rows(i).Cells(j)
                            If Not .Value Is DBNull.Value Then

                                If .Value IsNot Nothing Then

                                    ' Contains is case-sensitive, and the last matching cell
                                    ' becomes the current cell.
                                    If .Value.ToString.Contains(tspFind.Text) Then
                                        .Style.BackColor = Color.BurlyWood
                                        blnResultsFound = True
                                        dgvInNonPaymentList.CurrentCell = dgvInNonPaymentList.Rows(i).Cells(j)
                                        dgvInNonPaymentList.CurrentCell.Selected = True
                                        ' A row is recorded once, however many of its cells
                                        ' contain the text in a row.
                                        If intLastFoundRow <> i Then
                                            rowIndex += 1
                                            FoundIndex(rowIndex) = i
                                            mTotRowCount += 1
                                        End If
                                        intLastFoundRow = i
                                    End If
                                End If
                            End If
                        End With
                        j += 1
                    End While
                    i += 1
                End While

                ' When no cell matches, the counters and the saved search text are cleared, so the
                ' next search starts fresh.
                If Not blnResultsFound Then
                    mTotRowCount = 0
                    strOldValue = ""
                    IntCounter = 0
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                ' Empty search text takes this path: it reports no match and reloads the list.
                mTotRowCount = 0
                strOldValue = ""
                IntCounter = 0
                MessageBox.Show("Search text not found!", "Search")
                Me.All_Load_List_Choices()

            End If
            lblTotalMatch.Text = "There were " & mTotRowCount & " record(s) found."
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try

            ' FoundIndex, IntCounter, rowIndex and mTotRowCount are filled by btnSearch_Click. The
            ' position assumes grid rows line up with BindingSource positions.
            IntCounter += 1
            Dim pos As Integer = FoundIndex(IntCounter)
            mbsInNonPayments.Position = pos
            mTotRowCount -= 1
            ' After the last match the walk wraps to the start. The remaining count is refilled as
            ' rowIndex, because the matches sit in entries 1 to rowIndex.
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub dgvInNonPaymentList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentList.CellMouseClick

        'Ignore clicks that are not in our table
        If e.RowIndex = -1 Then Return
        If e.ColumnIndex = -1 Then Return

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' The clicked cell becomes current first, so the context menu acts on that row and not
            ' the previous selection.
            dgvInNonPaymentList.CurrentCell = dgvInNonPaymentList(e.ColumnIndex, e.RowIndex)
            dgvInNonPaymentList.CurrentCell.Selected = True

            ' e.X and e.Y are relative to the cell, so the cell's location is added to place the
            ' menu at the pointer within the grid.
            Dim relativeMousePosition As Point = dgvInNonPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            relativeMousePosition.X += e.X
            relativeMousePosition.Y += e.Y

            ContextMenuStrip1.Show(dgvInNonPaymentList, relativeMousePosition)
        End If
    End Sub

    Private Sub mnuDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicate.Click
        ' This forwards to the menu item's handler, so both menus share one action.
        DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        PrintPreviewToolStripMenuItem_Click(PrintPreviewToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub LoadLastSavedColumns()
        Try

            If My.Settings.DataGridViewFormColumnName IsNot Nothing Then

                Dim myStringCollection As StringCollection = My.Settings.DataGridViewFormColumnName
                Dim myStringArray(myStringCollection.Count - 1) As String
                myStringCollection.CopyTo(myStringArray, 0)
                ' The D2 padding in the saved display index makes this string sort follow numeric
                ' order, so "02,..." comes before "10,...". Display indexes are then applied
                ' lowest first, because setting one DisplayIndex shifts the others.
                Array.Sort(myStringArray)

                For i As Integer = 0 To myStringArray.Length - 1
                    Dim strColumn As String = myStringArray(i)
                    ' Split on comma assumes no column name contains a comma, or the field
                    ' positions shift.
                    Dim columns() As String = strColumn.Split(",")
                    ' Each saved entry reads "DisplayIndex,Name,Width,Visible,ColumnIndex", as
                    ' written in FormClosing and SaveViewColumns. The last field is the column's
                    ' position in the Columns collection, so the three places must keep the same
                    ' order.
                    Dim intColIndex As Integer = Integer.Parse(columns(4))

                    dgvInNonPaymentList.Columns(intColIndex).DisplayIndex = Integer.Parse(columns(0))
                    dgvInNonPaymentList.Columns(intColIndex).Name = columns(1).ToString
                    dgvInNonPaymentList.Columns(intColIndex).Width = Integer.Parse(columns(2))
                    dgvInNonPaymentList.Columns(intColIndex).Visible = Boolean.Parse(columns(3))

                Next i
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim myStringCollection As New StringCollection()

            Dim i As Integer = 0
            'Column Number
            For Each col As DataGridViewColumn In dgvInNonPaymentList.Columns
                'Save valuable information for Name, Display Index, Width and Column Index
                'Format
                ' 00,CCPNumber,100,True,0
                myStringCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, i))
                i = i + 1
            Next col

            ' The layout is saved on close, so the next LoadLastSavedColumns restores it.
            My.Settings.DataGridViewFormColumnName = myStringCollection

            My.Settings.Save()

        Catch ex As System.Configuration.ConfigurationException
            Dim pconfigurationFile As String

            pconfigurationFile = ex.Filename.ToString

            ' Oh no we can't find the file-scoped settings file, alert the user
            ' and give them a  chance to correct things or reset their settings.
            If MessageBox.Show("INPDEC/INPPMT - Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting of the program." & " INPDEC/INPPMT - Explorer must reset your user settings in order to continue." & ControlChars.NewLine & ControlChars.NewLine & "Click Yes to reset your user settings and continue." & ControlChars.NewLine & ControlChars.NewLine & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = System.Windows.Forms.DialogResult.Yes Then
                File.Delete(pconfigurationFile)
                My.Settings.Reload()

            End If

        End Try
    End Sub

    'Restoring the default settings
    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try

            ' Reset clears all saved user settings, including the column layout.
            My.Settings.Reset()


        Catch ex As System.Configuration.ConfigurationException
            Dim pconfigurationFile As String

            pconfigurationFile = ex.Filename.ToString

            ' Oh no we can't find the file-scoped settings file, alert the user
            ' and give them a  chance to correct things or reset their settings.
            If MessageBox.Show("COODEC/COODCI - Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting of the program." & " COODEC/COODCI - Explorer must reset your user settings in order to continue." & ControlChars.NewLine & ControlChars.NewLine & "Click Yes to reset your user settings and continue." & ControlChars.NewLine & ControlChars.NewLine & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = System.Windows.Forms.DialogResult.Yes Then
                File.Delete(pconfigurationFile)
                My.Settings.Reload()

            End If

        End Try
    End Sub

    Public Sub SaveViewColumns()
        Try
            Dim myStringCollection As New StringCollection()
            Dim i As Integer = 0
            For Each col As DataGridViewColumn In dgvInNonPaymentList.Columns
                ' This must match the format written in FormClosing and read in
                ' LoadLastSavedColumns. i is the position in Columns, not the display position.
                myStringCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, i))
                i = i + 1
            Next col
            My.Settings.DataGridViewFormColumnName = myStringCollection
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            Dim pconfigurationFile As String
            pconfigurationFile = ex.Filename.ToString
            If MessageBox.Show("INPDEC/INPPMT - Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting of the program." & " INPDEC/INPPMT - Explorer must reset your user settings in order to continue." & ControlChars.NewLine & ControlChars.NewLine & "Click Yes to reset your user settings and continue." & ControlChars.NewLine & ControlChars.NewLine & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = System.Windows.Forms.DialogResult.Yes Then
                File.Delete(pconfigurationFile)
                My.Settings.Reload()
            End If
        End Try
    End Sub


    Public Sub FlushMemory()
        Try
            'Perform garbage collection
            GC.Collect()
            ' Waiting for finalizers after the collection lets memory they release be reclaimed
            ' before the working set is trimmed.
            GC.WaitForPendingFinalizers()

            'Check for the OS before proceeding further
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Dim prcArray() As Process
                Dim prcInstance As Process

                ' Passing -1 for both sizes asks Windows to trim as much of the process working
                ' set as it can.
                Call SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)
                'Now, get all the processes that are currently running 
                prcArray = Process.GetProcessesByName("TradeConnect")
                ' Every running process with this name is trimmed, not only the current one.
                For Each prcInstance In prcArray

                    Call SetProcessWorkingSetSize(prcInstance.Handle, -1, -1)
                Next prcInstance
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub dgvInNonPaymentList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentList.ColumnHeaderMouseClick

        If e.Button = MouseButtons.Right Then
            ' For a header click e.RowIndex is -1, which gives the header cell's rectangle.
            Dim relativeMousePosition As Point = dgvInNonPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            relativeMousePosition.X += e.X
            relativeMousePosition.Y += e.Y
            CmnuColumns.Show(dgvInNonPaymentList, relativeMousePosition)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' These checks keep the two sort items mutually exclusive. If neither is checked, nothing
        ' is sorted.
        If tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Return
        End If
        dgvInNonPaymentList.CurrentCell = dgvInNonPaymentList(dgvInNonPaymentList.CurrentCell.ColumnIndex, dgvInNonPaymentList.CurrentCell.RowIndex)
        ' Sorting uses the column of the current cell.
        Dim newColumn As DataGridViewColumn = dgvInNonPaymentList.Columns.Item(dgvInNonPaymentList.CurrentCell.ColumnIndex)
        Dim newListSortDirection As ListSortDirection
        Dim oldColumn As DataGridViewColumn
        If Not newColumn Is Nothing Then
            oldColumn = newColumn
        Else
            oldColumn = Nothing
        End If
        With newColumn
            If Not newColumn Is Nothing Then
                If newColumn Is oldColumn AndAlso dgvInNonPaymentList.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                    newListSortDirection = ListSortDirection.Ascending
                Else
                    newListSortDirection = ListSortDirection.Ascending
                    .HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
                End If
            Else
                newListSortDirection = ListSortDirection.Ascending
            End If
        End With

        If oldColumn Is Nothing Then Return

        dgvInNonPaymentList.Sort(oldColumn, newListSortDirection)
        If (newListSortDirection = ListSortDirection.Ascending) Then
            oldColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        ' These checks keep the two sort items mutually exclusive. If neither is checked, nothing
        ' is sorted.
        If tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Return
        End If
        dgvInNonPaymentList.CurrentCell = dgvInNonPaymentList(dgvInNonPaymentList.CurrentCell.ColumnIndex, dgvInNonPaymentList.CurrentCell.RowIndex)
        Dim newColumn As DataGridViewColumn = dgvInNonPaymentList.Columns.Item(dgvInNonPaymentList.CurrentCell.ColumnIndex)
        Dim newListSortDirection As ListSortDirection
        Dim oldColumn As DataGridViewColumn
        If Not newColumn Is Nothing Then
            oldColumn = newColumn
        Else
            oldColumn = Nothing
        End If
        With newColumn
            If Not newColumn Is Nothing Then
                If newColumn Is oldColumn AndAlso dgvInNonPaymentList.SortOrder = System.Windows.Forms.SortOrder.Descending Then
                    newListSortDirection = ListSortDirection.Descending
                Else
                    newListSortDirection = ListSortDirection.Descending
                    .HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
                End If
            Else
                newListSortDirection = ListSortDirection.Descending
            End If
        End With

        If oldColumn Is Nothing Then Return

        dgvInNonPaymentList.Sort(oldColumn, newListSortDirection)
        If (newListSortDirection = ListSortDirection.Descending) Then
            oldColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If

    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click

        ' The panel must be given the search columns and message type before Bind_Controls builds
        ' its list.
        Me.PnlDecColumns1.MyReportSearch = mobjReportSearch
        Me.PnlDecColumns1.DisplayMessageType = "INPPMT"
        Me.PnlDecColumns1.Bind_Controls()
        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()

    End Sub

End Class
