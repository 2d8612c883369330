Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control

Imports CreateXML
Imports CreateXML.clsCreateXML

Imports QuareVel.UC
Imports QuareVel.UC.BaseCLassUC

Partial Public Class frmIPT_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tviewCCP As System.Windows.Forms.TreeView
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents ContextMenustrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblTotalCount As System.Windows.Forms.Label
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Private WithEvents mbsCCP As System.Windows.Forms.BindingSource

#Region "Variables"

    Private mdteDateFrom As Date
    Private mdteDateTo As Date

#Region "Search Variables"

    Private strOldValue As String
    Private FoundIndex() As Integer
    Private rowIndex As Integer
    Private IntCounter As Integer
    Private mTotRowCount As Integer

#End Region

#Region "Boolean Variables"

    Private mbolLoaded As Boolean

#End Region

#End Region

#Region "DateTimeControl"

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated

        Dim dtpControl As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Committing a date moves the tree selection back to the "Received CCPs" node.
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")

        Try

            If (dtpControl.Value IsNot Nothing) Then
                mdteDateFrom = CDate(dtpControl.Value)
            Else
                ' A cleared picker stores CalnoRixConstant.MinDate instead of keeping the previous
                ' date.
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged

        Dim dtpControl As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try

            ' To's lower bound follows From, and From's upper bound follows To, so the range
            ' cannot invert.
            If (dtpControl.Value IsNot Nothing) Then
                dtpDateTo.MinDate = CDate(dtpDateFrom.Value)
                mdteDateFrom = CDate(dtpControl.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

            ' Until mbolLoaded is set, date changes only update the fields and do not reload the
            ' list.
            If (mbolLoaded) Then
                ' The bare code and the full node label both map to the full label, so
                ' tviewCCP_Select always gets the full text; any other selection leaves the list
                ' as it is.
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "IPTPMT", "IPTPMT - In Payment Permit"
                        tviewCCP_Select("IPTPMT - In Payment Permit")
                    Case "IPTUPT", "IPTUPT - In Payment Update Permit"
                        tviewCCP_Select("IPTUPT - In Payment Update Permit")
                    Case "IPTUPT - FRF Full Refund"
                        tviewCCP_Select("IPTUPT - FRF Full Refund")
                    Case "IPTUPT - PRG Partial Refund General"
                        tviewCCP_Select("IPTUPT - PRG Partial Refund General")
                    Case "IPTUPT - PRS Partial Refund Specific"
                        tviewCCP_Select("IPTUPT - PRS Partial Refund Specific")
                End Select
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated

        Dim dtpControl As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")

        Try

            If (dtpControl.Value IsNot Nothing) Then
                mdteDateTo = CDate(dtpControl.Value)
            Else
                mdteDateTo = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged

        Dim dtpControl As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try

            If (dtpControl.Value IsNot Nothing) Then
                dtpDateFrom.MaxDate = CDate(dtpDateTo.Value)
                mdteDateTo = CDate(dtpControl.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If

            If (mbolLoaded) Then
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "IPTPMT", "IPTPMT - In Payment Permit"
                        tviewCCP_Select("IPTPMT - In Payment Permit")
                    Case "IPTUPT", "IPTUPT - In Payment Update Permit"
                        tviewCCP_Select("IPTUPT - In Payment Update Permit")
                    Case "IPTUPT - FRF Full Refund"
                        tviewCCP_Select("IPTUPT - FRF Full Refund")
                    Case "IPTUPT - PRG Partial Refund General"
                        tviewCCP_Select("IPTUPT - PRG Partial Refund General")
                    Case "IPTUPT - PRS Partial Refund Specific"
                        tviewCCP_Select("IPTUPT - PRS Partial Refund Specific")
                End Select
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "DataGridView"

    Private Sub dgvCCPList_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvCCPList.CellMouseClick

        ' A header click gives -1 for the row or column, so those clicks open no menu.
        If Not ((e.RowIndex = -1) OrElse (e.ColumnIndex = -1)) Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The current cell moves to the clicked cell only when a single row is selected,
                ' so a multi-row selection survives the right click.
                If dgvCCPList.SelectedRows.Count = 1 Then
                    dgvCCPList.CurrentCell = dgvCCPList.Item(e.ColumnIndex, e.RowIndex)
                    dgvCCPList.CurrentCell.Selected = True
                End If
                ' e.X and e.Y are relative to the clicked cell, so they are added to the cell's
                ' origin to place the menu in grid coordinates.
                Dim displayLocation As Point = dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
                displayLocation.X += e.X
                displayLocation.Y += e.Y
                ContextMenustrip1.Show(dgvCCPList, displayLocation)
            End If
        End If

    End Sub

#End Region

#Region "Menu Items"

    Private Sub MnuPrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        ' Print preview goes through the grid's double-click handler.
        dgvCCPList_DoubleClick(PrintPreviewToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub MnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
        PrintToolStripMenuItem_Click(PrintToolStripMenuItem, EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Search and Find Next"

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim i As Integer = 0
        Dim J As Integer = 0
        Dim bolFound As Boolean = False
        Dim k As Integer = -1
        mTotRowCount = 0

        Try

            ' Empty search text resets the counters, reports no match and reloads the full list.
            If Not Len(tspFind.Text.ToString) <= 0 Then

                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    ' Clearing 2000 slots assumes FoundIndex already holds at least 2000 elements;
                    ' a shorter or unallocated array throws, and the Catch below shows and logs
                    ' the error.
                    System.Array.Clear(FoundIndex, 0, 2000)
                End If

                If (strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0) Then
                    Call All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                Do While (i < dgvCCPList.Rows.Count)
                    ' This resets only the row default; a cell's own Style.BackColor, set on a
                    ' match, still overrides it.
                    dgvCCPList.Rows(i).DefaultCellStyle.BackColor = Color.White

                    'Search through all the cells in the row
                    For J = 0 To dgvCCPList.Rows(i).Cells.Count - 1

                        With dgvCCPList.Rows(i).Cells(J)

                            If (Not (.Value Is DBNull.Value) Or 0 <> 0) Then

                                ' DBNull and Nothing cells are skipped before ToString is called.
                                If (.Value Is Nothing) Then Continue For

                                ' Contains is an ordinal, case-sensitive match, so "abc" does not
                                ' find "ABC".
                                If (.Value.ToString.Contains(tspFind.Text)) Then
                                    .Style.BackColor = Color.BurlyWood 'set style for found cell
                                    bolFound = True
                                    ' The current cell ends up on the last matching cell in the
                                    ' grid.
                                    dgvCCPList.CurrentCell = dgvCCPList.Rows(i).Cells(J)
                                    dgvCCPList.CurrentCell.Selected = True
                                    'add new row with found value
                                    If k <> i Then
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = i
                                        mTotRowCount = mTotRowCount + 1
                                    End If
                                    k = i
                                End If

                            End If

                        End With

                    Next

                    i += 1
                Loop

                If bolFound = False Then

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

                All_Load_List_Choices()

            End If

            ' The total counts matching rows, not matching cells.
            lblTotalCount.Text = "There were " & mTotRowCount & " record(s) found."

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at IPT_CCP Search: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click

        Try

            ' FoundIndex is read from IntCounter while mTotRowCount counts the matches still to
            ' visit. With 3 matching rows rowIndex is 3, so after three clicks the count hits 0,
            ' IntCounter returns to 0 and mTotRowCount becomes 3, covering slots 1 to 3.
            IntCounter += 1
            Dim z As Integer = FoundIndex(IntCounter)

            mbsCCP.Position = z

            mTotRowCount = mTotRowCount - 1
            If mTotRowCount = 0 Then IntCounter = 0 : mTotRowCount = rowIndex

        Catch ex As Exception

        End Try

    End Sub

    Function InitializeArray() As Integer
        Dim intCount As Integer = 0
        For intCount = 0 To 1999
            FoundIndex(intCount) = 0
        Next
        Return FoundIndex(intCount)
    End Function

#End Region

End Class
