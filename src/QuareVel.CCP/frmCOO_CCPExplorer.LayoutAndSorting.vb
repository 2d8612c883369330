Imports TradEControlsDotNET.clsPickListDLL
Imports TradEConnectDC
Imports TradEConnectDC.ErrorDatabase
Imports TradEConnectUC.clsTradeNetMessage
Imports QuareVel.AutomatedFunctions.clsAutomatedImportDeclaration
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports System.IO

Partial Public Class frmCOO_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvCCPList As System.Windows.Forms.DataGridView
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel

    Private Sub LoadLastSavedColumns()
        Try

            If My.Settings.COODataGridViewFormColumnName IsNot Nothing Then
                Dim _tempStringCollection As System.Collections.Specialized.StringCollection = My.Settings.COODataGridViewFormColumnName
                ' An empty saved collection gives an array with upper bound -1, so the loop
                ' does not run and the designer layout stays.
                Dim _tempStringArray(_tempStringCollection.Count - 1) As String
                _tempStringCollection.CopyTo(_tempStringArray, 0)
                ' DisplayIndex is written zero-padded to two digits, so a plain string sort
                ' orders the records by display index: "02,..." sorts before "10,...".
                ' Applying them in that order keeps each DisplayIndex assignment from shifting
                ' columns that were already placed. This holds only up to 99 columns.
                Array.Sort(_tempStringArray)
                Dim i As Integer
                For i = 0 To _tempStringArray.Length - 1
                    ' Each record is "DisplayIndex,Name,Width,Visible,ColumnIndex", for
                    ' example "03,Exporter,120,True,5". That example gives column 5 display
                    ' index 3, width 120 and makes it visible. A Name containing a comma would
                    ' shift every later field.
                    Dim _temp() As String = _tempStringArray(i).Split(",")
                    ' Field 4 is the column's position in dgvCCPList.Columns at save time. The
                    ' grid must therefore have the same column order when the layout is
                    ' loaded.
                    Dim _columnIndex As Integer = Integer.Parse(_temp(4))
                    dgvCCPList.Columns(_columnIndex).DisplayIndex = Integer.Parse(_temp(0))
                    dgvCCPList.Columns(_columnIndex).Name = _temp(1).ToString()
                    dgvCCPList.Columns(_columnIndex).Width = Integer.Parse(_temp(2))
                    dgvCCPList.Columns(_columnIndex).Visible = Boolean.Parse(_temp(3))
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' call this when the app is closing/before My.User settings save
        Try

            Dim _tempStringCollection As New System.Collections.Specialized.StringCollection
            Dim _tempInt As Integer = 0
            Dim datagridcolumn As DataGridViewColumn
            For Each datagridcolumn In dgvCCPList.Columns
                ' This record must keep the field order that LoadLastSavedColumns parses.
                ' _tempInt counts columns in enumeration order and is stored as field 4.
                _tempStringCollection.Add(String.Format("{0},{1},{2},{3},{4}", datagridcolumn.DisplayIndex.ToString("D2"), datagridcolumn.Name.ToString(), datagridcolumn.Width, datagridcolumn.Visible, _tempInt))
                _tempInt = _tempInt + 1
            Next
            My.Settings.COODataGridViewFormColumnName = _tempStringCollection
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            ' The ConfigurationException carries the path of the settings file that failed to
            ' load. Deleting that file and reloading brings back default settings. Choosing No
            ' leaves the file untouched, so the layout is not saved.
            Dim filename As String = ex.Filename.ToString

            If (System.Windows.Forms.MessageBox.Show("COODCI - CCP Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting of the program." & " COODCI - CCP Explorer must reset your user settings in order to continue." & ControlChars.NewLine & ControlChars.NewLine & "Click Yes to reset your user settings and continue." & ControlChars.NewLine & ControlChars.NewLine & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes) Then
                File.Delete(filename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        ' call this when the user clicks the reset button
        Try
            ' Reset has to read the user settings file, so a corrupted file surfaces here as a
            ' ConfigurationException.
            My.Settings.Reset()
            ' The grid is rebound to show the defaults, so closing saves them.
            All_Load_List_Choices()
        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString

            If (System.Windows.Forms.MessageBox.Show("COODCI - CCP Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting of the program." & " COODCI - CCP Explorer must reset your user settings in order to continue." & ControlChars.NewLine & ControlChars.NewLine & "Click Yes to reset your user settings and continue." & ControlChars.NewLine & ControlChars.NewLine & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes) Then
                File.Delete(filename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    Public Sub SaveViewColumns()
        Try

            Dim _tempStringCollection As New System.Collections.Specialized.StringCollection
            Dim _tempInt As Integer = 0
            Dim datagridcolumn As DataGridViewColumn
            For Each datagridcolumn In dgvCCPList.Columns
                _tempStringCollection.Add(String.Format("{0},{1},{2},{3},{4}", datagridcolumn.DisplayIndex.ToString("D2"), datagridcolumn.Name.ToString(), datagridcolumn.Width, datagridcolumn.Visible, _tempInt))
                _tempInt = _tempInt + 1
            Next
            My.Settings.COODataGridViewFormColumnName = _tempStringCollection
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString

            If (System.Windows.Forms.MessageBox.Show("COODCI - CCP Explorer has detected that your user settings file has become corrupted." & "This may be due to a crash or improper exiting of the program." & " COODCI - CCP Explorer must reset your user settings in order to continue." & ControlChars.NewLine & ControlChars.NewLine & "Click Yes to reset your user settings and continue." & ControlChars.NewLine & ControlChars.NewLine & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes) Then
                File.Delete(filename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    Private Sub Change_DataGridView_RowFont()
        Dim Counter As Integer = 0

        Dim objTradeNetMessages As TradeNetMessage
        Try
            If Not mbsCCP Is Nothing Then
                If mbsCCP.Count <> 0 Then

                    ' One try block covers the whole loop, so a failure on any row leaves the
                    ' remaining rows in their previous font. The error is then logged.
                    For Counter = 0 To dgvCCPList.Rows.Count - 1
                        ' Cells are read by position: cell 0 is used as the message key and
                        ' cell 2 as the message type. Reordering the grid's columns in Columns
                        ' changes what is read here.
                        objTradeNetMessages = New TradeNetMessage(dgvCCPList.Rows(Counter).Cells(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                        objTradeNetMessages.MessageType = dgvCCPList.Rows(Counter).Cells(2).Value.ToString
                        objTradeNetMessages.LoadRecord()
                        'load if it has been printed yet
                        If objTradeNetMessages.PermitPrintIndicator = True Then
                            ' Printed rows get bold 7.25 pt. All other rows get regular 8.25
                            ' pt.
                            dgvCCPList.Rows(Counter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, System.Byte))
                        Else
                            dgvCCPList.Rows(Counter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, System.Byte))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Administrators also get the error through CalnoRixExceptionEvent. ErrorDatabase
            ' logs it for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objTradeNetMessages = Nothing
        End Try
    End Sub

    Private Sub MarkAsPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsPrintToolStripMenuItem.Click
        Dim Counter As Integer = 0
        Dim objTradeNetMessages As TradeNetMessage
        Try
            ' A failure on one selected row stops processing of the rest. Rows already updated
            ' keep their change.
            For Counter = 0 To dgvCCPList.SelectedRows.Count - 1
                ' Cells are looked up by column name here, so this code does not depend on
                ' column order.
                objTradeNetMessages = New TradeNetMessage(dgvCCPList.SelectedRows(Counter).Cells("Job_Number").Value.ToString, mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(Counter).Cells("Message_Type").Value.ToString, True)
                objTradeNetMessages.LoadRecord()
                objTradeNetMessages.PermitPrintIndicator = False
                objTradeNetMessages.Update()
                ' The font follows the indicator as it stands after Update.
                If objTradeNetMessages.PermitPrintIndicator = True Then
                    dgvCCPList.SelectedRows(Counter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, System.Byte))
                Else
                    dgvCCPList.SelectedRows(Counter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, System.Byte))
                End If
            Next
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objTradeNetMessages = Nothing
        End Try
    End Sub

    Private Sub MarkAsUnPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsUnPrintToolStripMenuItem.Click
        Dim Counter As Integer = 0
        Dim objTradeNetMessages As TradeNetMessage
        Try
            For Counter = 0 To dgvCCPList.SelectedRows.Count - 1
                objTradeNetMessages = New TradeNetMessage(dgvCCPList.SelectedRows(Counter).Cells("Job_Number").Value.ToString, mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(Counter).Cells("Message_Type").Value.ToString, True)
                objTradeNetMessages.LoadRecord()
                objTradeNetMessages.PermitPrintIndicator = True
                objTradeNetMessages.Update()
                If objTradeNetMessages.PermitPrintIndicator = True Then
                    dgvCCPList.SelectedRows(Counter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, System.Byte))
                Else
                    dgvCCPList.SelectedRows(Counter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, System.Byte))
                End If
            Next
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objTradeNetMessages = Nothing
        End Try
    End Sub

    Public Sub FlushMemory()
        Try
            ' The collection runs first and finalizers are then awaited, so memory freed by
            ' finalizers is gone before the working set is trimmed.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to trim the process working set. This
                ' also applies to every process named TradeConnect. Failures are ignored.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim procs As Process() = Process.GetProcessesByName("TradeConnect")

                For Each p As Process In procs
                    SetProcessWorkingSetSize(p.Handle, -1, -1)
                    p.Dispose()
                Next p
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvCCPList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.ColumnHeaderMouseClick
        ' This runs on every header click, whichever button was pressed, before the
        ' right-click check.
        MarkasUnPrintDocuments()
        If e.Button = MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            ' For the header, RowIndex is -1, so this is the header cell's rectangle. e.X and
            ' e.Y are relative to it, so the menu appears at the click point.
            Dim point As System.Drawing.Point = Me.dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location()
            ' Translate the column header's bounding rectangle to the cell location.
            point.X += e.X
            ' Translate the click location within the column header's bounding rectangle to the control location. 
            point.Y += e.Y
            ' Display the ContextMenuStrip control at the desired location.
            CmnuColumns.Show(Me.dgvCCPList, point)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' The two menu items act as a pair: checking Asc clears Desc. If Desc was checked it
        ' is switched to Asc. With neither checked, nothing is sorted.
        If (tsbSortAsc.Checked = True) Then
            tsbSortDesc.Checked = False
        ElseIf (tsbSortDesc.Checked = True) Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If
        ' Column, previousCol and sortedCol all refer to the right-clicked header's column, and
        ' the list is always sorted ascending.
        Dim Column = Me.dgvCCPList.Columns(mintMenuColumnIndex)
        Dim nextSortOrder As System.ComponentModel.ListSortDirection
        Dim previousCol As DataGridViewColumn
        If Column IsNot Nothing Then
            previousCol = Column
        Else
            previousCol = Nothing
        End If
        Dim sortedCol As DataGridViewColumn = Column
        If sortedCol IsNot Nothing Then
            ' When the grid is already ascending, it is sorted ascending again.
            If sortedCol Is previousCol AndAlso Me.dgvCCPList.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                nextSortOrder = System.ComponentModel.ListSortDirection.Ascending
            Else
                ' Sort a new column or reverse the SortOrder for the current SortedColumn.
                nextSortOrder = System.ComponentModel.ListSortDirection.Ascending
                sortedCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            ' Sort the initial column.
            nextSortOrder = System.ComponentModel.ListSortDirection.Ascending
        End If
        If previousCol Is Nothing Then
            Return
        End If

        ' Sort the selected column.
        Me.dgvCCPList.Sort(previousCol, nextSortOrder)
        If nextSortOrder = System.ComponentModel.ListSortDirection.Ascending Then
            previousCol.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        ' This mirrors tsbSortAsc_Click with the directions swapped. Desc wins over Asc, and
        ' with neither checked, nothing is sorted.
        If (tsbSortDesc.Checked = True) Then
            tsbSortAsc.Checked = False
        ElseIf (tsbSortAsc.Checked = True) Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If
        Dim Column = Me.dgvCCPList.Columns(mintMenuColumnIndex)
        Dim nextSortOrder As System.ComponentModel.ListSortDirection
        Dim previousCol As DataGridViewColumn
        If Column IsNot Nothing Then
            previousCol = Column
        Else
            previousCol = Nothing
        End If
        Dim sortedCol As DataGridViewColumn = Column
        If sortedCol IsNot Nothing Then
            ' When the grid is already ascending, this handler sorts it descending.
            If sortedCol Is previousCol AndAlso Me.dgvCCPList.SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                nextSortOrder = System.ComponentModel.ListSortDirection.Descending
            Else
                ' Sort a new column or reverse the SortOrder for the current SortedColumn.
                nextSortOrder = System.ComponentModel.ListSortDirection.Descending
                sortedCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            ' Sort the initial column.
            nextSortOrder = System.ComponentModel.ListSortDirection.Descending
        End If
        If previousCol Is Nothing Then
            Return
        End If

        ' Sort the selected column.
        Me.dgvCCPList.Sort(previousCol, nextSortOrder)
        If nextSortOrder = System.ComponentModel.ListSortDirection.Descending Then
            previousCol.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        ' The panel edits this same object, and btnOK_Click later reads its flags. The
        ' properties are set before Bind_Controls so the panel binds to them.
        PnlCOODecColumns1.MyReportSearch = mobjReportSearch
        PnlCOODecColumns1.DisplayMessageType = "COODCI"
        PnlCOODecColumns1.Bind_Controls()
        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            Dim _tempStringCollection As New System.Collections.Specialized.StringCollection
            Dim _tempInt As Integer = 0
            Dim datagridcolumn As DataGridViewColumn
            For Each datagridcolumn In dgvCCPList.Columns
                ' Only the named columns take their visibility from the panel's flags. Any
                ' other column keeps its current Visible value.
                Select Case datagridcolumn.Name.ToString()
                    Case "Declaration_Type"
                        datagridcolumn.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        datagridcolumn.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        datagridcolumn.Visible = mobjReportSearch.PermitNumber
                    Case "Certificate_Type"
                        datagridcolumn.Visible = mobjReportSearch.CertificateType
                    Case "Exporter"
                        datagridcolumn.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        datagridcolumn.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        datagridcolumn.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        datagridcolumn.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        datagridcolumn.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        datagridcolumn.Visible = mobjReportSearch.MessageReference
                End Select

                _tempStringCollection.Add(String.Format("{0},{1},{2},{3},{4}", datagridcolumn.DisplayIndex.ToString("D2"), datagridcolumn.Name.ToString(), datagridcolumn.Width, datagridcolumn.Visible, _tempInt))
                _tempInt = _tempInt + 1
            Next
            My.Settings.COODataGridViewFormColumnName = _tempStringCollection
            ' If saving or reloading fails, the error is shown, the Hide call is skipped and the
            ' column panel stays open.
            My.Settings.Save()
            All_Load_List_Choices()
            Me.pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        ' This saves the layout as the grid shows it now. Choices made in the column panel are
        ' not applied to any column.
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores the default settings, so the column layout returns to its default.
        My.Settings.Reset()
        All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlCOODecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlCOODecColumns1.DeSelectAllColumns()
    End Sub
End Class
