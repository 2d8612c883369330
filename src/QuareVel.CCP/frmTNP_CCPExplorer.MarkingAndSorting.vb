Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Resources
Imports System.ComponentModel

Partial Public Class frmTNP_CCPExplorer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears PermitPrintIndicator on every selected row and saves it. Rows are handled one at a
    ''' time, so a failure stops the loop and rows already saved stay saved.
    ''' </summary>
    Private Sub MarkAsPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsPrintToolStripMenuItem.Click
        Dim intCount As Int32 = 0
        Dim objTradeNetMesage As TradeNetMessage = Nothing
        Try
            For intCount = 0 To dgvCCPList.SelectedRows.Count - 1
                ' Both the Job_Number and Message_Type cells must hold a value. A Nothing value
                ' throws on ToString and jumps to the Catch, skipping the remaining rows.
                objTradeNetMesage = New TradeNetMessage(dgvCCPList.SelectedRows(intCount).Cells("Job_Number").Value.ToString, mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(intCount).Cells("Message_Type").Value.ToString, True)
                ' The record is loaded before the flag changes. The row font below follows the
                ' flag as read after Update, not the value just assigned.
                objTradeNetMesage.LoadRecord()
                objTradeNetMesage.PermitPrintIndicator = False
                objTradeNetMesage.Update()
                If objTradeNetMesage.PermitPrintIndicator Then
                    dgvCCPList.SelectedRows(intCount).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows(intCount).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                End If
            Next
        Catch ex As Exception
            ' Only administrators get the extra LogNoPrompt call. ErrorDatabase.LogException runs
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objTradeNetMesage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets PermitPrintIndicator on every selected row and saves it. It stops at the first failing
    ''' row, just as the handler above does.
    ''' </summary>
    Private Sub MarkAsUnPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsUnPrintToolStripMenuItem.Click
        Dim intCount As Int32 = 0
        Dim objTradeNetMesage As TradeNetMessage = Nothing
        Try
            For intCount = 0 To dgvCCPList.SelectedRows.Count - 1
                objTradeNetMesage = New TradeNetMessage(dgvCCPList.SelectedRows(intCount).Cells("Job_Number").Value.ToString, mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(intCount).Cells("Message_Type").Value.ToString, True)
                objTradeNetMesage.LoadRecord()
                objTradeNetMesage.PermitPrintIndicator = True
                objTradeNetMesage.Update()
                ' Rows whose flag is still set after Update are drawn bold, and all others are
                ' drawn regular.
                If objTradeNetMesage.PermitPrintIndicator Then
                    dgvCCPList.SelectedRows(intCount).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows(intCount).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                End If
            Next
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objTradeNetMesage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full collection and waits for finalizers first, so freed memory can be trimmed. Any
    ''' failure is swallowed, including being denied access to another process.
    ''' </summary>
    Public Sub FlushMemory()
        Dim proc As Process
        Dim procs() As Process
        Try
            Call GC.Collect()
            Call GC.WaitForPendingFinalizers()
            ' Win32NT covers every NT-based Windows. On any other platform only the collection
            ' runs.
            If System.Environment.OSVersion.Platform = System.PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to trim the working set as far as it can.
                Call SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                ' Returns an empty array when no process has this name, and the loop then does
                ' nothing.
                procs = Process.GetProcessesByName("TradeConnect")
                For Each proc In procs
                    Call SetProcessWorkingSetSize(proc.Handle, -1, -1)
                    proc.Dispose()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' mstrItemMenuSelect must not be Nothing, or Contains throws. The tests run in order, so a
    ''' value containing both "PMT" and "UPT" takes the PMT branch.
    ''' </summary>
    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvCCPList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.ColumnHeaderMouseClick
        If mstrItemMenuSelect.Contains("PMT") Then
            Call MarkasUnPrintDocuments()
        ElseIf mstrItemMenuSelect.Contains("UPT") Then
            Call MarkasUnPrintUpdateDocuments()
        ElseIf mstrItemMenuSelect.Contains("Received CCPs") Then
            Call MarkasALLPrintDocuments()
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            ' A header cell has RowIndex -1. e.X and e.Y are relative to that cell, so they are
            ' added to its location. For example, a cell at (120,0) clicked at (15,8) opens the
            ' menu at (135,8).
            Dim p As Point = dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            p.X = p.X + e.X
            p.Y = p.Y + e.Y
            CmnuColumns.Show(dgvCCPList, p)
        End If
    End Sub


    ''' <summary>
    ''' Keeps the two sort items mutually exclusive. When neither is checked, nothing is sorted.
    ''' </summary>
    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        If tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If

        ' The column whose header was right-clicked is the one sorted.
        Dim objColumn As DataGridViewColumn = dgvCCPList.Columns(mintMenuColumnIndex)
        Dim objOldSortedColumn As DataGridViewColumn = If(objColumn IsNot Nothing, objColumn, Nothing)

        Dim objSortDirection As ListSortDirection
        If objColumn IsNot Nothing Then
            If objColumn Is objOldSortedColumn _
                   AndAlso dgvCCPList.SortOrder = SortOrder.Ascending Then
                objSortDirection = ListSortDirection.Ascending
            Else
                objSortDirection = ListSortDirection.Ascending
                objColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            objSortDirection = ListSortDirection.Ascending
        End If

        If objOldSortedColumn Is Nothing Then
            Exit Sub
        End If

        dgvCCPList.Sort(objOldSortedColumn, objSortDirection)
        If objSortDirection = ListSortDirection.Ascending Then
            objOldSortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If

    End Sub

    ''' <summary>
    ''' Same as ascending, but with the roles of the two menu items swapped.
    ''' </summary>
    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        Dim objColumn As DataGridViewColumn = dgvCCPList.Columns(mintMenuColumnIndex)
        Dim objOldSortedColumn As DataGridViewColumn = If(objColumn IsNot Nothing, objColumn, Nothing)

        Dim objSortDirection As ListSortDirection
        If objColumn IsNot Nothing Then
            If objColumn Is objOldSortedColumn _
                   AndAlso dgvCCPList.SortOrder = SortOrder.Descending Then
                objSortDirection = ListSortDirection.Descending
            Else
                objSortDirection = ListSortDirection.Descending
                objColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            objSortDirection = ListSortDirection.Descending
        End If

        If objOldSortedColumn Is Nothing Then
            Exit Sub
        End If

        dgvCCPList.Sort(objOldSortedColumn, objSortDirection)
        If objSortDirection = ListSortDirection.Descending Then
            objOldSortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If

    End Sub

    ''' <summary>
    ''' btnOK_Click later reads column visibility from mobjReportSearch.
    ''' </summary>
    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        PnlTNPDecColumns1.MyReportSearch = mobjReportSearch
        PnlTNPDecColumns1.DisplayMessageType = "TNP"
        PnlTNPDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()

    End Sub

    ''' <summary>
    ''' Applies visibility to the named columns, saves the whole layout to user settings and reloads
    ''' the list. Columns without a case keep their current visibility. If anything throws, the
    ''' panel stays open and the settings may be left unsaved.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim intRow As Int32
        Dim objCollection As Specialized.StringCollection
        Dim objColumn As DataGridViewColumn
        Try
            objCollection = New Specialized.StringCollection
            intRow = 0
            ' intRow is the position in the Columns collection, which is independent of
            ' DisplayIndex.
            For Each objColumn In dgvCCPList.Columns
                Select Case objColumn.Name.ToString
                    Case "Declaration_Type"
                        objColumn.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        objColumn.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        objColumn.Visible = mobjReportSearch.PermitNumber
                    Case "Update_Indicator"
                        objColumn.Visible = mobjReportSearch.UpdateIndicator
                    Case "Importer"
                        objColumn.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        objColumn.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        objColumn.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        objColumn.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        objColumn.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        objColumn.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        objColumn.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        objColumn.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        objColumn.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        objColumn.Visible = mobjReportSearch.MessageReference
                End Select
                ' One entry per column. For example, DisplayIndex 3, Permit_Number, width 120,
                ' visible, at position 2 gives "03,Permit_Number,120,True,2". D2 keeps indexes up
                ' to 99 at two digits, so they order correctly as text; 100 and above get three
                ' digits.
                objCollection.Add(String.Format("{0},{1},{2},{3},{4}", objColumn.DisplayIndex.ToString("D2"), objColumn.Name.ToString, objColumn.Width, objColumn.Visible, intRow))
                intRow = intRow + 1
            Next
            ' Replaces the saved collection as a whole. Entries for columns no longer in the grid
            ' are dropped.
            My.Settings.TNPDataGridViewFormColumnName = objCollection
            My.Settings.Save()
            Call All_Load_List_Choices()
            pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        pnlColumns.Visible = False
        pnlColumns.Hide()
        Call SaveViewColumns()
        Call All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores every user setting to its default, not only
        ' TNPDataGridViewFormColumnName.
        My.Settings.Reset()
        Call All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlTNPDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlTNPDecColumns1.DeSelectAllColumns()
    End Sub

End Class
