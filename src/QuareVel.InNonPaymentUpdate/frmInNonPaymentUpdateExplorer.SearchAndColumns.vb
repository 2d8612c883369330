Imports CalnoRix.Business.Entities
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports System.Runtime.InteropServices

Partial Public Class frmInNonPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

    Private rowIndex As Integer
    Private mTotRowCount As Integer

#Region " Microsoft Windows OS Calls "

    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" ( _
    ByVal process As IntPtr, _
    ByVal minimumWorkingSetSize As IntPtr, _
    ByVal maximumWorkingSetSize As IntPtr) As Integer

#End Region

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateTo.ValueChanged

        Dim dtpSender As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)

        Try
            If dtpSender.Value IsNot Nothing Then
                ' Keeps the From date from going past the To date.
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = dtpSender.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                ' A cleared To date is stored as CalnoRixConstant.MinDate.
                mdteDateTo = CalnoRixConstant.MinDate
            End If
            ' No reload until the form has finished loading.
            If mbolLoaded Then
                ' The first matching Case wins, so "INPUPD" listed in later Cases never
                ' reaches them; each status node reloads itself.
                Select Case mstrCurrentNode
                    Case "INPUPD"
                        tviewInNonpaymentUpdate_Select("INPUPD")
                    Case "INPUPD", "AME - Partly Completed"
                        tviewInNonpaymentUpdate_Select("AME - Partly Completed")
                    Case "INPUPD", "AME - Completed"
                        tviewInNonpaymentUpdate_Select("AME - Completed")
                    Case "INPUPD", "AME - Sent"
                        tviewInNonpaymentUpdate_Select("AME - Sent")
                    Case "INPUPD", "CNL - Partly Completed"
                        tviewInNonpaymentUpdate_Select("CNL - Partly Completed")
                    Case "INPUPD", "CNL - Completed"
                        tviewInNonpaymentUpdate_Select("CNL - Completed")
                    Case "INPUPD", "CNL - Sent"
                        tviewInNonpaymentUpdate_Select("CNL - Sent")
                End Select

            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
            MessageBox.Show("TradEConnect Error at dtpDateTo_ValueChanged : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim flg_found As Boolean = False
        mTotRowCount = 0
        Dim intLastFoundRow As Integer = -1
        Dim cell As DataGridViewCell

        Try

            ' ReDim takes an upper bound, so this gives Rows.Count + 1 slots (0 to
            ' Rows.Count). Hits are stored from slot 1 up, because rowIndex is raised before
            ' each store.
            ReDim FoundIndex(dgvInNonPaymentUpdateList.Rows.Count)
            If Len(tspFind.Text.ToString()) > 0 Then
                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    System.Array.Clear(FoundIndex, 0, dgvInNonPaymentUpdateList.Rows.Count)
                End If

                ' CompareTo only returns negative, zero or positive, so together these tests
                ' always hold. Every search reloads the list and restarts the hit counters.
                If strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0 Then
                    Call New_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    System.Array.Clear(FoundIndex, 0, dgvInNonPaymentUpdateList.Rows.Count)
                End If

                While i < dgvInNonPaymentUpdateList.Rows.Count

                    dgvInNonPaymentUpdateList.Rows(i).DefaultCellStyle.BackColor = Color.White
                    j = 0
                    While j < dgvInNonPaymentUpdateList.Rows(i).Cells.Count
                        cell = dgvInNonPaymentUpdateList.Rows(i).Cells(j)
                        ' The (0 = 1) term is always false, so only cells holding DBNull or
                        ' Nothing are skipped.
                        If (cell.Value IsNot DBNull.Value) Or (0 = 1) Then
                            If cell.Value IsNot Nothing Then
                                ' String.Contains is ordinal and case-sensitive, so "abc" does
                                ' not match "ABC".
                                If cell.Value.ToString().Contains(tspFind.Text) = True Then
                                    cell.Style.BackColor = Color.BurlyWood
                                    flg_found = True
                                    ' The current cell moves to each match in turn, so the
                                    ' grid ends on the last match found.
                                    dgvInNonPaymentUpdateList.CurrentCell = dgvInNonPaymentUpdateList.Rows(i).Cells(j)
                                    dgvInNonPaymentUpdateList.CurrentCell.Selected = True
                                    ' Compares with the last matched row, so a row with
                                    ' several matching cells is stored and counted once.
                                    If intLastFoundRow <> i Then
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = i
                                        mTotRowCount = mTotRowCount + 1
                                    End If
                                    intLastFoundRow = i
                                End If
                            End If
                        End If
                        ' The Min result is thrown away; the only effect is j += 1.
                        System.Math.Min(System.Threading.Interlocked.Increment(j), j - 1)
                    End While
                    ' Same as i += 1.
                    System.Math.Min(System.Threading.Interlocked.Increment(i), i - 1)

                End While
                ' No hit clears the counters and strOldValue, so the next search starts fresh.
                If flg_found = False Then
                    mTotRowCount = 0
                    IntCounter = 0
                    strOldValue = ""
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                mTotRowCount = 0
                IntCounter = 0
                strOldValue = ""
                MessageBox.Show("Search text not found!", "Search")
                Call New_Load_List_Choices()
            End If
            ' The count is of distinct matching rows, not cells.
            lblTotalMatch.Text = "There were " & CStr(mTotRowCount) & " record(s) found."

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFindNext.Click

        Try
            ' Moves the binding source to the stored row index. The counter walks the hits;
            ' when mTotRowCount reaches zero it wraps back to slot 1 and the count is set to
            ' rowIndex. Any error, such as an index beyond FoundIndex, is swallowed.
            IntCounter = IntCounter + 1
            Dim i As Integer = FoundIndex(IntCounter)
            mbsInNonPaymentUpdates.Position = i
            mTotRowCount = mTotRowCount - 1
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Needs FoundIndex to have an upper bound of at least 2000. After the loop i is 2000, so
    ''' the returned element is FoundIndex(2000).
    ''' </summary>
    Public Function InitializeArray() As Integer

        Dim i As Integer = 0

        For i = 0 To 1999
            FoundIndex(i) = 0
        Next i

        Return FoundIndex(i)

    End Function

    Private Sub dgvInNonPaymentUpdateList_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentUpdateList.CellMouseClick

        Dim mLocation As Point

        ' Clicks on the column header row or the row header column are ignored.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = MouseButtons.Right Then
            ' The clicked cell becomes current first, so the menu acts on that row.
            dgvInNonPaymentUpdateList.CurrentCell = Me.dgvInNonPaymentUpdateList(e.ColumnIndex, e.RowIndex)
            dgvInNonPaymentUpdateList.CurrentCell.Selected = True
            mLocation = dgvInNonPaymentUpdateList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            mLocation.X = mLocation.X + e.X
            mLocation.Y = mLocation.Y + e.Y
            ContextMenuStrip1.Show(dgvInNonPaymentUpdateList, mLocation)
        End If

    End Sub
    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub LoadLastSavedColumns()

        Try

            Dim I As Integer
            Dim Values() As String
            Dim ColIndex As Integer

            'Load User-Selected Colums
            If My.MySettings.Default.DataGridViewFormColumnName IsNot Nothing Then

                Dim strColumns As System.Collections.Specialized.StringCollection = My.MySettings.Default.DataGridViewFormColumnName

                ' An empty collection gives a zero-length array, and no column is changed.
                Dim arrColumns(strColumns.Count - 1) As String

                strColumns.CopyTo(arrColumns, 0)
                ' Entries start with DisplayIndex written as two digits, so a string sort is
                ' numeric up to 99 ("09" before "10", where "9" would sort after "10").
                ' Display indexes are then set in ascending order.
                System.Array.Sort(arrColumns)

                For I = 0 To arrColumns.Length - 1
                    ' Fields are DisplayIndex, Name, Width, Visible, and the column's position
                    ' in Columns. A column name holding a comma would shift these fields.
                    Values = arrColumns(I).Split(","c)
                    ColIndex = Integer.Parse(Values(4))
                    Me.dgvInNonPaymentUpdateList.Columns(ColIndex).DisplayIndex = Integer.Parse(Values(0))
                    Me.dgvInNonPaymentUpdateList.Columns(ColIndex).Name = Values(1).ToString
                    Me.dgvInNonPaymentUpdateList.Columns(ColIndex).Width = Integer.Parse(Values(2))
                    Me.dgvInNonPaymentUpdateList.Columns(ColIndex).Visible = Boolean.Parse(Values(3))

                Next

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            Dim regItems As New System.Collections.Specialized.StringCollection
            Dim col As DataGridViewColumn
            Dim I As Integer = 0

            For Each col In Me.dgvInNonPaymentUpdateList.Columns
                regItems.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, I))
                I = I + 1
            Next

            My.MySettings.Default.DataGridViewFormColumnName = regItems
            My.MySettings.Default.Save()

        Catch ex As System.Configuration.ConfigurationException
            ' Filename is the settings file that failed to load. Yes deletes it and reloads
            ' defaults; No leaves the file in place and the layout unsaved.
            Dim filename As String = ex.Filename.ToString()
            If MessageBox.Show("INPUPD/INPUPT - Explorer has detected that your user settings file has become corrupted." & _
            "This may be due to a crash or improper exiting of the program. INPUPD/INPUPT - Explorer must reset your user " & _
            "settings in order to continue." & ControlChars.CrLf & ControlChars.CrLf & _
            "Click Yes to reset your user settings and continue." & ControlChars.CrLf & ControlChars.CrLf & _
            "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try

    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click

        Try
            ' Restores the default setting values; a corrupt settings file raises
            ' ConfigurationException here.
            My.MySettings.Default.Reset()

        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString()
            If MessageBox.Show("INPUPD/INPUPT - Explorer has detected that your user settings file has become corrupted." & _
            "This may be due to a crash or improper exiting of the program. INPUPD/INPUPT - Explorer must reset your user " & _
            "settings in order to continue." & ControlChars.CrLf & ControlChars.CrLf & _
            "Click Yes to reset your user settings and continue." & ControlChars.CrLf & ControlChars.CrLf & _
            "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try

    End Sub

    Public Sub SaveViewColumns()

        Try
            Dim regItems As New System.Collections.Specialized.StringCollection
            Dim col As DataGridViewColumn
            Dim I As Integer = 0

            For Each col In Me.dgvInNonPaymentUpdateList.Columns
                regItems.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, I))
                I = I + 1
            Next

            My.MySettings.Default.DataGridViewFormColumnName = regItems
            My.MySettings.Default.Save()

        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString()
            If MessageBox.Show("INPUPD/INPUPT - Explorer has detected that your user settings file has become corrupted." & _
            "This may be due to a crash or improper exiting of the program. INPUPD/INPUPT - Explorer must reset your user " & _
            "settings in order to continue." & ControlChars.CrLf & ControlChars.CrLf & _
            "Click Yes to reset your user settings and continue." & ControlChars.CrLf & ControlChars.CrLf & _
            "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try

    End Sub

    Public Sub FlushMemory()
        Try
            ' Finalizers run before the working set is trimmed, so memory they release is
            ' included.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then

                ' Passing -1 for both sizes asks Windows to trim the process working set as
                ' far as it can. Any process named "TradeConnect" is trimmed too; a failure on
                ' one handle ends the loop silently.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim prcProcess As Process
                For Each prcProcess In System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                    SetProcessWorkingSetSize(prcProcess.Handle, -1, -1)
                Next

            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvInNonPaymentList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentUpdateList.ColumnHeaderMouseClick

        Dim mLocation As Point

        If e.Button = MouseButtons.Right Then

            ' On a header click e.RowIndex is -1, which gives the header cell's rectangle. e.X
            ' and e.Y are offsets within the cell, so adding them gives grid coordinates.
            mLocation = dgvInNonPaymentUpdateList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            mLocation.X = mLocation.X + e.X
            mLocation.Y = mLocation.Y + e.Y
            CmnuColumns.Show(dgvInNonPaymentUpdateList, mLocation)

        End If

    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSelectColumns.Click
        ' btnOK reads its visibility flags from mobjReportSearch.
        PnlDecColumns1.MyReportSearch = mobjReportSearch
        PnlDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        Try

            Dim regItems As New System.Collections.Specialized.StringCollection
            Dim col As DataGridViewColumn
            Dim I As Integer = 0

            ' Visibility comes from the mobjReportSearch flag for the column name. Columns not
            ' listed keep their current visibility. Every column is then saved in the
            ' five-field format.
            For Each col In Me.dgvInNonPaymentUpdateList.Columns
                Select Case col.Name.ToString
                    Case "Declaration_Type"
                        col.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        col.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        col.Visible = mobjReportSearch.PermitNumber
                    Case "Update_Indicator"
                        col.Visible = mobjReportSearch.UpdateIndicator
                    Case "Supplier_Manufacturer_Name"
                        col.Visible = mobjReportSearch.SupplierManufacturerName
                    Case "Importer"
                        col.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        col.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        col.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        col.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        col.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        col.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        col.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        col.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        col.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        col.Visible = mobjReportSearch.MessageReference
                End Select

                regItems.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, I))
                I = I + 1
            Next

            My.MySettings.Default.DataGridViewFormColumnName = regItems
            My.MySettings.Default.Save()

            ' Reloads after saving, so the list is built with the new layout.
            Call New_Load_List_Choices()
            pnlColumns.Hide()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Cancel does not apply the panel flags, but still saves the grid's current layout.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        pnlColumns.Visible = False
        pnlColumns.Hide()
        SaveViewColumns()
        New_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        ' Reset clears the stored settings, so the column layout returns to its default, and the
        ' list is reloaded from them.
        My.MySettings.Default.Reset()
        Call New_Load_List_Choices()

    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSelectAll.Click

        PnlDecColumns1.SelectAllColumns()

    End Sub

    Private Sub btnHide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHide.Click

        PnlDecColumns1.DeSelectAllColumns()

    End Sub

End Class
