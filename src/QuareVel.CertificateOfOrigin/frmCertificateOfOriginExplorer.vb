Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.QuareVel

Partial Public Class frmCertificateOfOriginExplorer
    Inherits System.Windows.Forms.Form

    Private mobjCurrentCertificateOfOrigin As UC.CertificateOfOrigin
    Private mbsCertificateOfOrigins As BindingSource

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrCurrentNode As String
    Private mbolListLoaded As Boolean
    Private mbolCertificateOfOriginClicked As Boolean
    Private mdteDateFrom As DateTime
    Private mdteDateTo As DateTime

    Dim mstrSearchOldValue As String
    Dim mSearchFoundIndex() As Integer
    Dim mIntCounter As Integer
    Dim mSearchRowIndex As Integer
    Dim mSearchFoundRowCount As Integer

    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tviewCertificateOfOrigin As System.Windows.Forms.TreeView
    Private WithEvents frmRptViewer As CalnoRix.Windows.Control.Base.frmReportViewer

#Region "Menu Strips Events"
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Try
            ' Only one preview window is kept: any earlier viewer is disposed before a new one is
            ' built, so repeated previews do not stack windows.
            If Not IsNothing(frmRptViewer) AndAlso Not frmRptViewer.IsDisposed Then
                frmRptViewer.Dispose()
            End If

            If mbsCertificateOfOrigins IsNot Nothing Then
                If mbsCertificateOfOrigins.Current IsNot Nothing Then
                    Dim objCertificateOfOrigin As New UC.CertificateOfOrigin
                    ' The record is loaded from column 0 of the first selected row; the Current
                    ' check above only confirms that the binding source has a row.
                    objCertificateOfOrigin.LoadRecord(dgvCertificateOfOriginList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "COODEC")
                    mobjCurrentCertificateOfOrigin = objCertificateOfOrigin

                    ' Sections this declaration type does not carry are passed as fresh empty
                    ' instances, so the shared report writer still receives every argument it
                    ' expects.
                    CreateXML.NewTradeNetDeclarationXML.WriteCertificateOfOriginReport(mobjCurrentCertificateOfOrigin.Header, _
                                        mobjCurrentCertificateOfOrigin.HeaderRemarks, _
                                        New UC.HeaderCustomsProcedureCodes, _
                                        mobjCurrentCertificateOfOrigin.Certificate, _
                                        New UC.Cargo, _
                                        New UC.CargoTransportEquipments, _
                                        mobjCurrentCertificateOfOrigin.Transports, _
                                        mobjCurrentCertificateOfOrigin.Parties, _
                                        New UC.Licences, _
                                        mobjCurrentCertificateOfOrigin.SupportingDocRefs, _
                                        New UC.Invoices, _
                                        mobjCurrentCertificateOfOrigin.Items, _
                                        mobjCurrentCertificateOfOrigin.Summary, _
                                        New UC.Permit)
                    ' Only the first certificate detail decides the layout: type "18" uses its own
                    ' report, and every other value uses the general one.
                    If mobjCurrentCertificateOfOrigin.Certificate.CertificateDetails(0).CertificateType = "18" Then
                        frmRptViewer = New CalnoRix.Windows.Control.Base.frmReportViewer("CertificateOfOrigin18")
                    Else
                        frmRptViewer = New CalnoRix.Windows.Control.Base.frmReportViewer("CertificateOfOrigin")
                    End If
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()
                    ' References are dropped before the Finally runs FlushMemory, so the loaded
                    ' record can be collected.
                    objCertificateOfOrigin = Nothing
                    mobjCurrentCertificateOfOrigin = Nothing
                Else
                    MessageBox.Show("Please select Job Number from the list before previewing.", "TradeConnect - Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show("Please select Job Number from the list before previewing.", "TradeConnect - Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            ' The local log is written only for administrators, but the error database log is
            ' written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Exit Sub
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Both the navigator delete button and the menu delete entry run this handler.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try
            Dim intRowIndex As Integer
            Dim strJobNumber As String
            Dim strDeclarationType As String

            Dim intSelectedCount As Integer
            Dim intCounter As Integer
            Dim objCertificateOfOrigin As UC.CertificateOfOrigin
            ' The selected count is taken once and fixes both the loop bound and the progress bar
            ' maximum.
            intSelectedCount = dgvCertificateOfOriginList.Rows.GetRowCount(DataGridViewElementStates.Selected)


            If intSelectedCount = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete CertificateOfOrigin", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete CertificateOfOrigin", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = intSelectedCount

            For intCounter = 0 To intSelectedCount - 1
                ' SelectedRows is ordered by selection, not grid position, so each entry is mapped
                ' back to its row index before its cells are read.
                intRowIndex = dgvCertificateOfOriginList.Rows.IndexOf(dgvCertificateOfOriginList.SelectedRows(intCounter))
                strJobNumber = dgvCertificateOfOriginList.Rows(intRowIndex).Cells("Job_Number").FormattedValue.ToString
                strDeclarationType = dgvCertificateOfOriginList.Rows(intRowIndex).Cells("Message_Type").FormattedValue.ToString
                dgvCertificateOfOriginList.SelectedRows(intCounter).Selected = True
                objCertificateOfOrigin = New UC.CertificateOfOrigin
                objCertificateOfOrigin.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "COODEC")

                ' A job with status "S" is skipped with a warning, and the loop goes on to the
                ' remaining selected rows.
                If objCertificateOfOrigin.TradeNetMessage.MessageStatus = "S" Then
                    MessageBox.Show("Delete not permitted. Selected JobNumber " & strJobNumber & " is pending for Approval.", "Delete CertificateOfOrigin", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    objCertificateOfOrigin.Delete()
                    Dim objReports As New CalnoRix.Reports.Reports
                    ' The audit entry is written only after Delete returns. If Delete throws, the
                    ' Catch ends the whole loop and later rows are neither deleted nor audited.
                    objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "COODEC", "Deleted COODEC References : " & strDeclarationType & "-" & strJobNumber)
                    objReports = Nothing

                End If
                objCertificateOfOrigin = Nothing
                ToolStripProgressBar1.PerformStep()
            Next

            bnCertificateOfOriginList.Refresh()
            dgvCertificateOfOriginList.Refresh()

            ' The folder shown is read again, so the deleted rows disappear: the tree may have no
            ' node selected.
            tviewCertificateOfOrigin_Select(mstrCurrentNode)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' The progress bar is hidden even when a delete fails partway.
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtp = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        'resets the treeview to the 1st Node – COODECs
        Me.tviewCertificateOfOrigin.SelectedNode = Me.tviewCertificateOfOrigin.Nodes(0)

        Try

            ' A cleared picker is stored as CalnoRixConstant.MinDate, which is used throughout as
            ' "no lower or upper bound".
            If dtp.Value IsNot Nothing Then
                mdteDateFrom = CDate(dtp.Value)
            Else
                mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtp = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        'resets the treeview to the 1st Node – COODECs
        Me.tviewCertificateOfOrigin.SelectedNode = Me.tviewCertificateOfOrigin.Nodes(0)

        Try
            If dtp.Value IsNot Nothing Then
                mdteDateTo = CDate(dtp.Value)
            Else
                mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtp = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try

            ' Keeps dtpDateTo from going earlier than the From date.
            If dtp.Value IsNot Nothing Then
                dtpDateTo.MinDate = CDate(dtpDateFrom.Value)
                mdteDateFrom = CDate(dtp.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
            ' No reload happens until the list has been loaded once, so setting dates during form
            ' setup does not query.
            If mbolListLoaded Then
                ' Select Case takes the first matching Case, so "COODEC" always goes to the first
                ' branch, and the later branches match only their status text.
                Select Case mstrCurrentNode

                    Case "COODEC"
                        tviewCertificateOfOrigin_Select("COODEC")

                    Case "COODEC", "Partly Completed"
                        tviewCertificateOfOrigin_Select("Partly Completed")

                    Case "COODEC", "Completed"
                        tviewCertificateOfOrigin_Select("Completed")

                    Case "COODEC", "Sent"
                        tviewCertificateOfOrigin_Select("Sent")

                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtp = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try

            ' Mirrors the From picker: dtpDateFrom cannot be set past the To date.
            If dtp.Value IsNot Nothing Then
                dtpDateFrom.MaxDate = CDate(dtpDateTo.Value)
                mdteDateTo = CDate(dtp.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
            If mbolListLoaded Then
                Select Case mstrCurrentNode

                    Case "COODEC"
                        tviewCertificateOfOrigin_Select("COODEC")

                    Case "COODEC", "Partly Completed"
                        tviewCertificateOfOrigin_Select("Partly Completed")

                    Case "COODEC", "Completed"
                        tviewCertificateOfOrigin_Select("Completed")

                    Case "COODEC", "Sent"
                        tviewCertificateOfOrigin_Select("Sent")

                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tviewCertificateOfOrigin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewCertificateOfOrigin.Click
        ' The load is deferred to the next Timer1 tick, which reads SelectedNode at that moment
        ' rather than at click time.
        mbolCertificateOfOriginClicked = True
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The flag ensures one load per click, and the timer disables itself, so it fires only
        ' once.
        If mbolCertificateOfOriginClicked Then
            mbolCertificateOfOriginClicked = False
            If tviewCertificateOfOrigin.SelectedNode IsNot Nothing Then
                tviewCertificateOfOrigin_Select(tviewCertificateOfOrigin.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim iRow As Integer = 0
        Dim iColumn As Integer
        Dim blnFoundFlag As Boolean = False

        Dim intRowLastFound As Integer = -1

        Try
            mSearchFoundRowCount = 0
            ' The array is sized Rows.Count + 1. Matches are stored from slot 1 because
            ' mSearchRowIndex is incremented before each store. For example, hits in rows 3 and 7
            ' give slots 1 = 3 and 2 = 7, and slot 0 stays 0.
            ReDim mSearchFoundIndex(dgvCertificateOfOriginList.Rows.Count)

            If Len(tspFind.Text.ToString) > 0 Then

                If mstrSearchOldValue Is Nothing Or Len(mstrSearchOldValue) = 0 Then
                    mstrSearchOldValue = tspFind.Text
                    Array.Clear(mSearchFoundIndex, 0, dgvCertificateOfOriginList.Rows.Count)
                End If


                ' This condition holds for every CompareTo result, so each search reloads the list
                ' and resets the step-through counters.
                If mstrSearchOldValue.CompareTo(tspFind.Text) = 1 Or mstrSearchOldValue.CompareTo(tspFind.Text) < 0 Or mstrSearchOldValue.CompareTo(tspFind.Text) = 0 Then
                    All_Load_List_Choices()

                    mSearchRowIndex = 0
                    mIntCounter = 0

                    Array.Clear(mSearchFoundIndex, 0, dgvCertificateOfOriginList.Rows.Count)
                End If


                While iRow < dgvCertificateOfOriginList.Rows.Count
                    ' Every row is reset to a white background first, so highlights from the
                    ' previous search are cleared.
                    dgvCertificateOfOriginList.Rows(iRow).DefaultCellStyle.BackColor = Color.White

                    iColumn = 0
                    While iColumn < dgvCertificateOfOriginList.Rows(iRow).Cells.Count
                        Dim dgvCell As DataGridViewCell
                        dgvCell = dgvCertificateOfOriginList.Rows(iRow).Cells(iColumn)

                        If Not (dgvCell.Value Is DBNull.Value Or dgvCell.Value Is Nothing) Then

                            ' String.Contains is ordinal and case-sensitive, so "abc" does not
                            ' match "ABC".
                            If dgvCell.Value.ToString.Contains(tspFind.Text) = True Then
                                'use this is you want the entire cell highlighted
                                dgvCell.Style.BackColor = Color.BurlyWood

                                blnFoundFlag = True
                                ' Each hit moves CurrentCell, so after the loop the last match is
                                ' current and selected.
                                dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList.Rows(iRow).Cells(iColumn)
                                dgvCertificateOfOriginList.CurrentCell.Selected = True

                                ' A row is recorded only when it differs from the last row with a
                                ' hit, so several matching cells in one row count once.
                                If intRowLastFound <> iRow Then
                                    mSearchRowIndex = mSearchRowIndex + 1
                                    mSearchFoundIndex(mSearchRowIndex) = iRow

                                    mSearchFoundRowCount = mSearchFoundRowCount + 1
                                End If
                                intRowLastFound = iRow

                            End If
                        End If

                        ' This only advances iColumn by one; the Math.Min result is discarded.
                        Math.Min(System.Threading.Interlocked.Increment(iColumn), iColumn - 1)
                    End While
                    Math.Min(System.Threading.Interlocked.Increment(iRow), iRow - 1)
                End While

                ' A search with no hits clears mstrSearchOldValue, so the next search starts
                ' fresh.
                If blnFoundFlag = False Then
                    mSearchFoundRowCount = 0
                    mIntCounter = 0
                    mstrSearchOldValue = ""

                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                mSearchFoundRowCount = 0
                mIntCounter = 0
                mstrSearchOldValue = ""

                MessageBox.Show("Search text not found!", "Search")

                All_Load_List_Choices()

            End If

            lblTotalMatch.Text = "There were " & mSearchFoundRowCount & " record(s) found."

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at btnSearch_Click : " & ex.Message & ". Error has been logged")
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            Dim idx As Integer
            ' Steps through the stored row indices in order and moves the binding source to each
            ' one.
            mIntCounter = mIntCounter + 1
            idx = mSearchFoundIndex(mIntCounter)
            mbsCertificateOfOrigins.Position = idx

            mSearchFoundRowCount = mSearchFoundRowCount - 1

            ' When the remaining count reaches zero, the walk restarts at slot 1 and the count is
            ' rebuilt from mSearchRowIndex.
            If mSearchFoundRowCount = 0 Then
                mIntCounter = 0
                mSearchFoundRowCount = mSearchRowIndex
            End If

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    Private Sub dgvCertificateOfOriginList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCertificateOfOriginList.CellMouseClick
        ' Header clicks report -1 and are ignored, so the row context menu opens only over data
        ' cells.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList(e.ColumnIndex, e.RowIndex)
            dgvCertificateOfOriginList.CurrentCell.Selected = True

            ' e.X and e.Y are relative to the clicked cell, so they are added to the cell's
            ' display origin to place the menu at the pointer.
            Dim p As Point = dgvCertificateOfOriginList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            p.X += e.X
            p.Y += e.Y
            ContextMenuStrip1.Show(dgvCertificateOfOriginList, p)
        End If
    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        PrintPreviewToolStripMenuItem_Click(PrintPreviewToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicate.Click
        DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
    End Sub

#Region "Closing Form"

    Private Sub LoadLastSavedColumns()
        'This method will load the state of your DataGridView from the last time the form closed
        Dim stringColl As System.Collections.Specialized.StringCollection
        Dim pArray() As String
        Dim i As Integer
        Dim pref() As String
        Dim intColIndex As Integer

        Try
            'Verify that the Settings object's property was set
            If Not (My.Settings.DataGridViewFormColumnName Is Nothing) Then

                'Apply the Settings object's property to the StringCollection
                stringColl = My.Settings.DataGridViewFormColumnName

                'Copy the StringCollection property to a String array for manipulation
                ReDim pArray(stringColl.Count - 1)
                stringColl.CopyTo(pArray, 0)
                ' DisplayIndex is saved as two digits ("D2"), so a string sort restores the
                ' columns in display order. This ordering holds only for indices up to 99.
                Array.Sort(pArray)
                For i = 0 To pArray.Length - 1
                    ' Fields are display index, name, width, visible and column position. A column
                    ' name containing a comma would shift these fields.
                    pref = pArray(i).Split(CChar(","))
                    ' Field 4 is the column's position when it was saved, so the layout assumes
                    ' the same columns in the same order.
                    intColIndex = Integer.Parse(pref(4))
                    dgvCertificateOfOriginList.Columns(intColIndex).DisplayIndex = Integer.Parse(pref(0))
                    dgvCertificateOfOriginList.Columns(intColIndex).Name = pref(1).ToString()
                    dgvCertificateOfOriginList.Columns(intColIndex).Width = Integer.Parse(pref(2))
                    dgvCertificateOfOriginList.Columns(intColIndex).Visible = Boolean.Parse(pref(3))
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        'This event handler method will write the state of your DataGridView
        Dim lintIndex As Integer
        Dim lstrColl As System.Collections.Specialized.StringCollection
        Dim Col As DataGridViewColumn
        Dim errmsg As System.Configuration.ConfigurationException
        Dim file As String

        Try

            'Instantiate the StringCollection
            lstrColl = New System.Collections.Specialized.StringCollection
            lintIndex = 0

            For Each Col In dgvCertificateOfOriginList.Columns
                'These values will be delimited by commas and added to the StringCollection
                lstrColl.Add(String.Format("{0},{1},{2},{3},{4}", Col.DisplayIndex.ToString("D2"), Col.Name.ToString(), Col.Width, Col.Visible, lintIndex))
                lintIndex += 1
            Next
            'Save the values to the settings properties
            My.Settings.DataGridViewFormColumnName = lstrColl
            My.Settings.Save()

        Catch ex As System.Configuration.ConfigurationException
            errmsg = ex
            file = errmsg.Filename.ToString

            If System.Windows.Forms.MessageBox.Show(
                "COODEC/COODCI - Explorer has detected that your user settings file has become corrupted." _
                & "This may be due to a crash or improper exiting of the program. COODEC/COODCI - Explorer must reset your user settings" _
                & " in order to continue." + ControlChars.NewLine + ControlChars.NewLine + "Click Yes to reset your user settings and continue." _
                + ControlChars.NewLine + ControlChars.NewLine + "Click No if you wish to attempt manual repair or to rescue information before" _
                & " proceeding.", "Corrupt user settings", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then

                System.IO.File.Delete(file)
                My.Settings.Reload()

            End If

        End Try
    End Sub



    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Dim errmsg As System.Configuration.ConfigurationException
        Dim file As String
        Try

            'Reset the settings properties to their defaults
            My.Settings.Reset()

        Catch ex As System.Configuration.ConfigurationException
            errmsg = ex
            file = errmsg.Filename.ToString

            If System.Windows.Forms.MessageBox.Show(
                "COODEC/COODCI - Explorer has detected that your user settings file has become corrupted." _
                & "This may be due to a crash or improper exiting of the program. COODEC/COODCI - Explorer must reset your user settings" _
                & " in order to continue." + ControlChars.NewLine + ControlChars.NewLine + "Click Yes to reset your user settings and continue." _
                + ControlChars.NewLine + ControlChars.NewLine + "Click No if you wish to attempt manual repair or to rescue information before" _
                & " proceeding.", "Corrupt user settings", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then

                System.IO.File.Delete(file)
                My.Settings.Reload()

            End If

        End Try
    End Sub

    ''' <summary>
    ''' Same serialisation as the closing handler; both must stay in step with LoadLastSavedColumns.
    ''' </summary>
    Public Sub SaveViewColumns()
        Dim i As Integer
        Dim stringColl As System.Collections.Specialized.StringCollection
        Dim col As DataGridViewColumn
        Dim errmsg As System.Configuration.ConfigurationException
        Dim file As String

        Try

            'Instantiate the StringCollection
            stringColl = New System.Collections.Specialized.StringCollection
            i = 0

            For Each col In dgvCertificateOfOriginList.Columns
                'these values will be delimited by commas and added to the StringCollection
                stringColl.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, i))
                i += 1
            Next

            'Save the values to the settings properties
            My.Settings.DataGridViewFormColumnName = stringColl
            My.Settings.Save()

        Catch ex As System.Configuration.ConfigurationException
            errmsg = ex
            file = errmsg.Filename.ToString

            If System.Windows.Forms.MessageBox.Show(
                "COODEC/COODCI - Explorer has detected that your user settings file has become corrupted." _
                & "This may be due to a crash or improper exiting of the program. COODEC/COODCI - Explorer must reset your user settings" _
                & " in order to continue." + ControlChars.NewLine + ControlChars.NewLine + "Click Yes to reset your user settings and continue." _
                + ControlChars.NewLine + ControlChars.NewLine + "Click No if you wish to attempt manual repair or to rescue information before" _
                & " proceeding.", "Corrupt user settings", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then

                System.IO.File.Delete(file)
                My.Settings.Reload()

            End If

        End Try
    End Sub

#End Region

#Region "Flushing Memory"
    Public Sub FlushMemory()
        Try
            'Force garbage collection.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' SetProcessWorkingSetSize with -1, -1 asks Windows to trim the working set. It is
            ' applied to this process and to every process named "TradeConnect", and errors are
            ' ignored.
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim Pr As System.Diagnostics.Process
                For Each Pr In System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                    SetProcessWorkingSetSize(Pr.Handle, -1, -1)
                Next Pr
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Datagrid Events"

    Private Sub dgvCertificateOfOriginList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCertificateOfOriginList.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' On a header click e.RowIndex is -1, which GetCellDisplayRectangle treats as the
            ' header cell, so the column menu opens at the pointer.
            Dim p As Point = dgvCertificateOfOriginList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            p.X += e.X
            p.Y += e.Y
            CmnuColumns.Show(dgvCertificateOfOriginList, p)
        End If
    End Sub

#End Region

#Region "Sorting Toolstrip Icons"

    Private Sub tsbSortAsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click

        ' Sorting proceeds when Ascending is checked, or when Descending was checked (Ascending is
        ' then checked instead). With neither checked, nothing happens.
        If tsbSortAsc.Checked Then
            tsbSortDesc.Checked = False
        Else
            If tsbSortDesc.Checked Then
                tsbSortAsc.Checked = True
                tsbSortDesc.Checked = False
            Else
                Exit Sub
            End If
        End If

        If dgvCertificateOfOriginList.CurrentCell Is Nothing Then
            Exit Sub
        End If
        dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList(dgvCertificateOfOriginList.CurrentCell.ColumnIndex, dgvCertificateOfOriginList.CurrentCell.RowIndex)
        Dim col As DataGridViewColumn = dgvCertificateOfOriginList.Columns(dgvCertificateOfOriginList.CurrentCell.ColumnIndex)

        Dim newColumn As DataGridViewColumn
        Dim oldColumn As DataGridViewColumn
        Dim direction As System.ComponentModel.ListSortDirection

        If col IsNot Nothing Then
            oldColumn = col
        Else
            oldColumn = Nothing
        End If

        newColumn = col

        If newColumn IsNot Nothing Then

            ' oldColumn and newColumn are both the current column, so a grid already sorted
            ' ascending stays ascending.
            If newColumn Is oldColumn AndAlso dgvCertificateOfOriginList.SortOrder = SortOrder.Ascending Then
                direction = System.ComponentModel.ListSortDirection.Ascending

            Else
                direction = System.ComponentModel.ListSortDirection.Ascending
                newColumn.HeaderCell.SortGlyphDirection = SortOrder.None

            End If
        Else
            direction = System.ComponentModel.ListSortDirection.Ascending

        End If

        ' Sort the selected column.
        If oldColumn Is Nothing Then
        Else
            dgvCertificateOfOriginList.Sort(oldColumn, direction)
            ' The glyph is set only for ascending sorts; a descending sort keeps whatever glyph
            ' the grid applies.
            If direction = System.ComponentModel.ListSortDirection.Ascending Then
                oldColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            End If

        End If

    End Sub



#End Region

End Class
