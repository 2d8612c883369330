Partial Public Class frmRefundReference
    Inherits System.Windows.Forms.Form

#Region " Private "

    Private mSearchRowIndex As Integer
    Private mSearchFoundRowCount As Integer

#End Region

#Region " Eventhandlers / Overrides "

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        'RE-WRITTEN SEARCH FOR BETTER MATCH AND SPEED
        Dim blnFound As Boolean
        Dim intRowIndex As Integer = 0
        blnFound = False
        Dim intPreviousRowIndex As Integer = -1
        Try
            mSearchFoundRowCount = 0
            ' A VB array declared with the row count has Rows.Count + 1 slots. Matches are stored
            ' from slot 1, because mSearchRowIndex is increased before each store.
            ReDim mSearchFoundIndex(Me.dgvRefundPermitList.Rows.Count)
            ' ensure user has entered search text
            If Len(Me.tspFind.Text.ToString) > 0 Then
                ' check whether previous search text is empty
                If mstrSearchOldValue Is Nothing Or Len(mstrSearchOldValue) = 0 Then
                    ' previous search text was empty or unassigned
                    ' update previous search with current search text
                    mstrSearchOldValue = Me.tspFind.Text
                    Array.Clear(mSearchFoundIndex, 0, Me.dgvRefundPermitList.Rows.Count)
                End If
                'COMAPRE SEACH ENTRY
                If mstrSearchOldValue.CompareTo(Me.tspFind.Text) = 1 Or mstrSearchOldValue.CompareTo(Me.tspFind.Text) < 0 Or mstrSearchOldValue.CompareTo(Me.tspFind.Text) = 0 Then
                    All_Load_List_Choices()
                    mSearchRowIndex = 0
                    mIntCounter = 0
                    Array.Clear(mSearchFoundIndex, 0, Me.dgvRefundPermitList.Rows.Count)
                End If
                'SEARCH RECORDSET
                Do While intRowIndex < Me.dgvRefundPermitList.Rows.Count
                    Me.dgvRefundPermitList.Rows(intRowIndex).DefaultCellStyle.BackColor = Color.White
                    Dim j As Integer = 0
                    Do While j < Me.dgvRefundPermitList.Rows(intRowIndex).Cells.Count
                        Dim cell As DataGridViewCell = Me.dgvRefundPermitList.Rows(intRowIndex).Cells(j)
                        If (1 <> 0) And (cell.Value IsNot DBNull.Value) Then
                            ' Empty cells are skipped before ToString is called.
                            If cell.Value Is Nothing Then
                                GoTo NextCell
                            End If
                            ' String.Contains is an ordinal, case-sensitive test, so "abc" does
                            ' not match "ABC".
                            If cell.Value.ToString().Contains(Me.tspFind.Text) Then
                                cell.Style.BackColor = Color.BurlyWood
                                blnFound = True
                                ' set first match row
                                Me.dgvRefundPermitList.CurrentCell = Me.dgvRefundPermitList.Rows(intRowIndex).Cells(j)
                                Me.dgvRefundPermitList.CurrentCell.Selected = True
                                ' A row is recorded once even when several of its cells match,
                                ' because those matches share the same intRowIndex. For example,
                                ' matches in rows 3 and 7 give mSearchFoundIndex(1) = 3,
                                ' mSearchFoundIndex(2) = 7 and mSearchFoundRowCount = 2.
                                If intPreviousRowIndex <> intRowIndex Then
                                    mSearchRowIndex = mSearchRowIndex + 1
                                    mSearchFoundIndex(mSearchRowIndex) = intRowIndex
                                    mSearchFoundRowCount = mSearchFoundRowCount + 1
                                End If
                                intPreviousRowIndex = intRowIndex
                            End If
                        End If
NextCell:
                        ' Only the increment of j matters here; the result of Math.Min is
                        ' discarded.
                        Math.Min(System.Threading.Interlocked.Increment(j), j - 1)
                    Loop
                    Math.Min(System.Threading.Interlocked.Increment(intRowIndex), intRowIndex - 1)
                Loop
                If Not blnFound Then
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
            ' The count is of matching rows, not matching cells.
            lblTotalMatch.Text = "There were " & CStr(mSearchFoundRowCount) & " record(s) found."
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            ' Advances the counter, moves the binding source to the stored row and decreases
            ' the remaining-match count.
            mIntCounter = mIntCounter + 1
            Dim mIntRowIndex As Integer = mSearchFoundIndex(mIntCounter)
            Me.mbsInPaymentPermits.Position = mIntRowIndex
            mSearchFoundRowCount = mSearchFoundRowCount - 1
            ' Wraps round when the remaining count reaches zero. With two matches, mSearchRowIndex
            ' is 2, so after the second click the counter goes back to 0 and the count is set to
            ' 2.
            If mSearchFoundRowCount = 0 Then
                mIntCounter = 0
                mSearchFoundRowCount = mSearchRowIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
        Return
    End Sub

    Private Sub dgvRefundPermitList_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvRefundPermitList.CellMouseClick
        ' Header cells report -1 for the row or column and are left to the header handler.
        If (e.RowIndex = -1) Then Return
        If (e.ColumnIndex = -1) Then Return
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' Makes the right-clicked cell current before the menu opens, because the sort
            ' handlers read the column from CurrentCell.
            Me.dgvRefundPermitList.CurrentCell = Me.dgvRefundPermitList.Item(e.ColumnIndex, e.RowIndex)
            Me.dgvRefundPermitList.CurrentCell.Selected = True
            ' Get the rectangle of the selected cell
            'relative to the DataGridView
            Dim p As Point = dgvRefundPermitList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            ' The location is relative to the DataGridView
            'client rectangle.  Adjust it by the current
            'click point relative to the cell rect.
            p.X += e.X
            p.Y += e.Y
            ' Display the ContextMenuStrip
            Me.ContextMenuStrip1.Show(dgvRefundPermitList, p)
        End If
    End Sub

    Private Sub LoadLastSavedColumns()
        Try
            ' No saved layout yet means the grid keeps its designer layout.
            If My.MySettings.Default.DataGridViewFormColumnName Is Nothing Then
                Return
            End If

            Dim varCollection As Specialized.StringCollection
            Dim mStrBuff() As String

            varCollection = My.MySettings.Default.DataGridViewFormColumnName
            ' An empty collection gives an array with upper bound -1, and the loop below does not
            ' run.
            Dim varSettings(varCollection.Count - 1) As String

            varCollection.CopyTo(varSettings, 0)

            ' Entries are sorted as plain strings. The two-digit padded display index at the front
            ' makes this match numeric order for up to 100 columns, so display indexes are applied
            ' from lowest to highest.
            System.Array.Sort(varSettings)

            Dim i As Integer
            For i = 0 To varSettings.Length - 1
                ' Each saved entry reads "displayIndex,name,width,visible,columnIndex", for
                ' example "02,Permit_Number,120,True,5". Column names must not contain commas, or
                ' the fields shift after the split.
                mStrBuff = varSettings(i).Split(",")

                'REQUIREDS A HIDDEN COLUMN IDX OF : Me.dgvRefundPermitList.Columns()
                Dim intBuffer As Integer
                ' Field 4 is the column's position in the Columns collection when it was saved. It
                ' only points to the right column while the grid keeps the same columns in the
                ' same order.
                intBuffer = Int32.Parse(mStrBuff(4))

                Me.dgvRefundPermitList.Columns(intBuffer).DisplayIndex = Int32.Parse(mStrBuff(0))
                Me.dgvRefundPermitList.Columns(intBuffer).Name = mStrBuff(1).ToString
                Me.dgvRefundPermitList.Columns(intBuffer).Width = Int32.Parse(mStrBuff(2))
                Me.dgvRefundPermitList.Columns(intBuffer).Visible = Boolean.Parse(mStrBuff(3))
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Set the value of the persistent counter by using the 
        ' property defined in the Settings designer.

        Try

            Dim varCollection As New Specialized.StringCollection()

            Dim ctr As Integer = 0
            For Each col As DataGridViewColumn In Me.dgvRefundPermitList.Columns
                ' Display index is padded to two digits ("D2") so LoadLastSavedColumns can restore
                ' columns in order by a plain string sort. The trailing counter is the collection
                ' index LoadLastSavedColumns uses to find each column again.
                varCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString(), col.Width, col.Visible, ctr))
                ctr = ctr + 1
            Next

            ' The whole layout is replaced, not merged, so columns removed from the grid drop out
            ' of the settings.
            My.MySettings.Default.DataGridViewFormColumnName = varCollection


            ' Save the application settings.
            My.MySettings.Default.Save()
        Catch ex As System.Configuration.ConfigurationException
            ' ConfigurationException names the file that failed to load. Choosing Yes deletes it
            ' and reloads the settings from defaults. Choosing No leaves the file in place, and
            ' the column layout is not saved.
            Dim filename As String = ex.Filename.ToString

            If MessageBox.Show("IIPTUPD[Refund] - Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting" & _
                " of the program. IPTUPD[Refund] - Explorer must reset your user settings in order to continue." & Microsoft.VisualBasic.ControlChars.CrLf & Microsoft.VisualBasic.ControlChars.CrLf & "Click Yes to reset your user settings and continue." & Microsoft.VisualBasic.ControlChars.CrLf & Microsoft.VisualBasic.ControlChars.CrLf & _
                "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            Else
                'don't do anything.
            End If
        End Try

    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        'reset settings to defaults - load deafault columns
        Try
            My.MySettings.Default.Reset()
        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString

            If MessageBox.Show("IPTUPD[Refund] - Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting" & _
                " of the program. IPTUPD[Refund] - Explorer must reset your user settings in order to continue." & Microsoft.VisualBasic.ControlChars.CrLf & Microsoft.VisualBasic.ControlChars.CrLf & "Click Yes to reset your user settings and continue." & Microsoft.VisualBasic.ControlChars.CrLf & Microsoft.VisualBasic.ControlChars.CrLf & _
                "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            Else
                'don't do anything.
            End If
        End Try
    End Sub

    Public Sub SaveViewColumns()
        ' Set the value of the persistent counter by using the 
        ' property defined in the Settings designer.

        Try

            Dim varCollection As New Specialized.StringCollection()

            Dim ctr As Integer = 0
            For Each col As DataGridViewColumn In Me.dgvRefundPermitList.Columns
                varCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString(), col.Width, col.Visible, ctr))
                ctr = ctr + 1
            Next

            My.MySettings.Default.DataGridViewFormColumnName = varCollection


            ' Save the application settings.
            My.MySettings.Default.Save()
        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString

            If MessageBox.Show("IPTUPD[Refund] - Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting" & _
                " of the program. IPTUPD[Refund] - Explorer must reset your user settings in order to continue." & Microsoft.VisualBasic.ControlChars.CrLf & Microsoft.VisualBasic.ControlChars.CrLf & "Click Yes to reset your user settings and continue." & Microsoft.VisualBasic.ControlChars.CrLf & Microsoft.VisualBasic.ControlChars.CrLf & _
                "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            Else
                'don't do anything.
            End If
        End Try
    End Sub

    Public Sub FlushMemory()
        Try
            ' WaitForPendingFinalizers lets finalizers release their memory before the working set
            ' is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            If (System.Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both sizes asks Windows to trim as much of the working set as it
                ' can. This only runs on NT-family platforms.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)

                'trade connect.
                Dim procList() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                Dim item As System.Diagnostics.Process
                ' Also trims every running process with this name. Failures here, such as being
                ' denied a handle, are swallowed by the catch.
                For Each item In procList
                    SetProcessWorkingSetSize(item.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception
            'DO NOTHING.
        End Try
    End Sub

    Private Sub dgvRefundPermitList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvRefundPermitList.ColumnHeaderMouseClick
        If (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            ' Get the rectangle of the selected cell
            'relative to the DataGridView
            Dim p As Point = dgvRefundPermitList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            ' The location is relative to the DataGridView
            'client rectangle.  Adjust it by the current
            'click point relative to the cell rect.
            p.X += e.X
            p.Y += e.Y
            ' Display the ContextMenuStrip
            Me.CmnuColumns.Show(dgvRefundPermitList, p)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' When neither menu item is checked, the handler returns without sorting.
        If Me.tsbSortAsc.Checked = True Then
            Me.tsbSortDesc.Checked = False
        ElseIf Me.tsbSortDesc.Checked = True Then
            Me.tsbSortAsc.Checked = True
            Me.tsbSortDesc.Checked = False
        Else
            Return
        End If

        ' Requires a current cell. The right-click handler on cells sets it, so the sort acts on
        ' the column the user clicked.
        Me.dgvRefundPermitList.CurrentCell = Me.dgvRefundPermitList.Item(dgvRefundPermitList.CurrentCell.ColumnIndex, dgvRefundPermitList.CurrentCell.RowIndex)

        Dim Column As System.Windows.Forms.DataGridViewColumn = Me.dgvRefundPermitList.Columns.Item(Me.dgvRefundPermitList.CurrentCell.ColumnIndex)
        Dim d As System.ComponentModel.ListSortDirection

        Dim newColumn As DataGridViewColumn =
            If(Not (Column Is Nothing), Column, Nothing)
        Dim oldColumn As DataGridViewColumn = Column
        ' Both variables hold the same column, so the result depends only on the grid's current
        ' sort. If the grid is already ascending, it stays ascending.
        If (Not (oldColumn) Is Nothing) Then

            If oldColumn Is newColumn AndAlso _
                Me.dgvRefundPermitList.SortOrder = SortOrder.Ascending Then
                d = System.ComponentModel.ListSortDirection.Ascending
            Else
                d = System.ComponentModel.ListSortDirection.Ascending
                oldColumn.HeaderCell.SortGlyphDirection = _
                SortOrder.None
            End If
        Else
            d = System.ComponentModel.ListSortDirection.Ascending
        End If

        If newColumn Is Nothing Then
            Return
        End If

        Me.dgvRefundPermitList.Sort(newColumn, d)

        If d = System.ComponentModel.ListSortDirection.Ascending Then
            newColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If Me.tsbSortDesc.Checked = True Then
            Me.tsbSortAsc.Checked = False
        ElseIf Me.tsbSortAsc.Checked = True Then
            Me.tsbSortDesc.Checked = True
            Me.tsbSortAsc.Checked = False
        Else
            Return
        End If

        Me.dgvRefundPermitList.CurrentCell = Me.dgvRefundPermitList.Item(dgvRefundPermitList.CurrentCell.ColumnIndex, dgvRefundPermitList.CurrentCell.RowIndex)

        Dim Column As System.Windows.Forms.DataGridViewColumn = Me.dgvRefundPermitList.Columns.Item(Me.dgvRefundPermitList.CurrentCell.ColumnIndex)
        Dim d As System.ComponentModel.ListSortDirection

        Dim newColumn As DataGridViewColumn =
            If(Not (Column Is Nothing), Column, Nothing)
        Dim oldColumn As DataGridViewColumn = Column
        ' Mirrors the ascending handler: if the grid is already descending, it stays descending.
        If (Not (oldColumn) Is Nothing) Then

            If oldColumn Is newColumn AndAlso _
                Me.dgvRefundPermitList.SortOrder = SortOrder.Descending Then
                d = System.ComponentModel.ListSortDirection.Descending
            Else
                d = System.ComponentModel.ListSortDirection.Descending
                oldColumn.HeaderCell.SortGlyphDirection = _
                SortOrder.None
            End If
        Else
            d = System.ComponentModel.ListSortDirection.Descending
        End If

        If newColumn Is Nothing Then
            Return
        End If

        Me.dgvRefundPermitList.Sort(newColumn, d)

        If d = System.ComponentModel.ListSortDirection.Descending Then
            newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        ' The panel edits this object, and btnOK_Click later reads its flags to set column
        ' visibility.
        Me.PnlDecColumns1.MyReportSearch = Me.mobjReportSearch
        Me.PnlDecColumns1.DisplayMessageType = "INPDEC"
        Me.PnlDecColumns1.Bind_Controls()

        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim varCollection As New Specialized.StringCollection()

            Dim ctr As Integer = 0
            For Each col As DataGridViewColumn In Me.dgvRefundPermitList.Columns
                Select Case col.Name.ToString

                        'AVAILABLE COLUMNS
                    Case "Declaration_Type"
                        ' Visibility comes from the same object handed to the column panel in
                        ' tsbSelectColumns_Click. Columns not listed below keep their current
                        ' visibility.
                        col.Visible = Me.mobjReportSearch.DeclarationType
                    Case "User_ID"
                        col.Visible = Me.mobjReportSearch.UserID
                    Case "Permit_Number"
                        col.Visible = Me.mobjReportSearch.PermitNumber
                    Case "Supplier_Manufacturer_Name"
                        col.Visible = Me.mobjReportSearch.SupplierManufacturerName
                    Case "Importer"
                        col.Visible = Me.mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        col.Visible = Me.mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        col.Visible = Me.mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        col.Visible = Me.mobjReportSearch.InVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        col.Visible = Me.mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        col.Visible = Me.mobjReportSearch.MessageReference

                End Select

                ' Stored after the visibility change, so the saved layout matches what the grid
                ' now shows.
                varCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString(), col.Width, col.Visible, ctr))
                ctr = ctr + 1
            Next

            My.MySettings.Default.DataGridViewFormColumnName = varCollection


            ' Save the application settings.
            My.MySettings.Default.Save()

            'LOAD LIST
            Me.All_Load_List_Choices()
            Me.pnlColumns.Hide()
        Catch ex As Exception
            'DO NOTHING.
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'save columns and save...
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        ' Cancel still saves the grid's current layout before reloading the list.
        Me.SaveViewColumns()

        ' Load Summary List
        Me.All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores every setting to its default, so the column layout returns to its default.
        My.MySettings.Default.Reset()
        ' Load Summary List
        Me.All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        'select all
        Me.PnlDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        'deselect all
        Me.PnlDecColumns1.DeSelectAllColumns()
    End Sub

#End Region

#Region "Private Methods"

    Private Sub WritePMTItemListXML(ByRef mobjCurrentRefund As QuareVel.UC.InPaymentPermit)
        Dim mDTITEMS As New DataTable
        Dim mDRITEMS As DataRow

        Try
            Dim mLine1 As String
            Dim mstrFullPath As String
            mDTITEMS.TableName = "RefundItem"
            mDTITEMS.Columns.Add("Inhouse_Short_Code")
            mDTITEMS.Columns.Add("HS_Code")
            mDTITEMS.Columns.Add("Description_1")
            mDTITEMS.Columns.Add("Controlled_Indicator")

            'otherwise data gets mixed up !!
            mDTITEMS.AcceptChanges()

            ' An item list with no entries skips the loop and still writes a file that has no
            ' rows.
            For i As Integer = 0 To CInt(mobjCurrentRefund.InPayment.Items.Count - 1)
                mDRITEMS = mDTITEMS.NewRow
                mDRITEMS("Inhouse_Short_Code") = mobjCurrentRefund.InPayment.Items(i).ShortCode.ToString
                mDRITEMS("HS_Code") = mobjCurrentRefund.InPayment.Items(i).HSCode.ToString
                ' Only the first description entry is read. When its type is not "GDS",
                ' Description_1 stays empty in the XML.
                If (mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).DescriptionType = "GDS") Then
                    mLine1 = mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description1
                    ' The five description parts are joined with no separator, so "AB" and "CD"
                    ' become "ABCD".
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description2
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description3
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description4
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description5
                    mDRITEMS("Description_1") = mLine1
                End If

                mDRITEMS("Controlled_Indicator") = CInt(mobjCurrentRefund.InPayment.Items(i).ControlledIndicator)

                mDTITEMS.Rows.Add(mDRITEMS)
                mLine1 = String.Empty
            Next

            mDTITEMS.AcceptChanges()
            ' Both export routines write the same file name, so the most recent export replaces
            ' the earlier one.
            mstrFullPath = (CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory) & "RefundHSCodeList.xml"

            ' Any previous export is removed before the new one is written.
            If System.IO.File.Exists(mstrFullPath) Then
                System.IO.File.Delete(mstrFullPath)
            End If

            mDTITEMS.WriteXml(mstrFullPath)
        Catch ex As Exception
            ' On failure the cursor is reset and the user is told. The exception is always logged
            ' to the error database, and also through LogNoPrompt when the user is an
            ' administrator.
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at RefundReference: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            mDTITEMS = Nothing
        End Try
    End Sub

    'write XML file
    Private Sub WriteUPTItemListXML(ByRef mobjCurrentRefund As QuareVel.UC.InPaymentUpdatePermit)
        Dim mDTITEMS As New DataTable
        Dim mDRITEMS As DataRow

        Try
            Dim mLine1 As String
            Dim mstrFullPath As String
            mDTITEMS.TableName = "RefundItem"
            mDTITEMS.Columns.Add("Inhouse_Short_Code")
            mDTITEMS.Columns.Add("HS_Code")
            mDTITEMS.Columns.Add("Description_1")
            mDTITEMS.Columns.Add("Controlled_Indicator")

            'otherwise data gets mixed up !!
            mDTITEMS.AcceptChanges()

            ' Same layout and rules as WritePMTItemListXML, but for an update permit.
            For i As Integer = 0 To CInt(mobjCurrentRefund.InPayment.Items.Count - 1)
                mDRITEMS = mDTITEMS.NewRow
                mDRITEMS("Inhouse_Short_Code") = mobjCurrentRefund.InPayment.Items(i).ShortCode.ToString
                mDRITEMS("HS_Code") = mobjCurrentRefund.InPayment.Items(i).HSCode.ToString
                If (mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).DescriptionType = "GDS") Then
                    mLine1 = mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description1
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description2
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description3
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description4
                    mLine1 += mobjCurrentRefund.InPayment.Items(i).ItemDescriptions(0).Description5
                    mDRITEMS("Description_1") = mLine1
                End If

                mDRITEMS("Controlled_Indicator") = CInt(mobjCurrentRefund.InPayment.Items(i).ControlledIndicator)

                mDTITEMS.Rows.Add(mDRITEMS)
                mLine1 = String.Empty
            Next

            mDTITEMS.AcceptChanges()
            mstrFullPath = (CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory) & "RefundHSCodeList.xml"

            If System.IO.File.Exists(mstrFullPath) Then
                System.IO.File.Delete(mstrFullPath)
            End If

            mDTITEMS.WriteXml(mstrFullPath)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at RefundReference: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            mDTITEMS = Nothing
        End Try
    End Sub


#End Region

End Class
