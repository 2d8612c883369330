#Region " Imports "

Imports System.Data.SqlClient

Imports QuareVel.DC
Imports QuareVel.DC.QuareVel
Imports QuareVel.UC

Imports TradEConnect.DC
Imports TradEConnect.DC.TradEConnect
Imports TradEConnect.UC

Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.ErrDescp
Imports Microsoft.Office.Interop

Imports CalnoRix.Reports.Visual.ReportControl

#End Region

Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

#Region "Declaration"

    Private mfntPrintBold As System.Drawing.Font
    Private mfntPrintRegular As System.Drawing.Font

#End Region

#Region " Event Handles "

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim _dtpLocal As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Raising To's minimum to From's value keeps the two pickers from forming a reversed
            ' range.
            If _dtpLocal.Value IsNot Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = _dtpLocal.Value
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = MinDate()
            End If

            ' Reloads only once mbolLoaded is set, so pickers filled during setup don't trigger
            ' queries.
            If mbolLoaded Then
                ' Select Case stops at the first matching Case, so "View All Permits/Reply Status"
                ' is handled only by the first branch. Each later branch is reached only by its
                ' own node text.
                Select Case mstrItemMenuSelect
                    Case "View All Permits/Reply Status"
                        tviewInTray_Select("View All Permits/Reply Status")

                    Case "View All Permits/Reply Status", "IPTPMT - In Payment Permit"
                        tviewInTray_Select("IPTPMT - In Payment Permit")

                    Case "View All Permits/Reply Status", "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                        tviewInTray_Select("IPTUPT - In Payment Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "IPTUPT/FRF - In Payment Full Refund"
                        tviewInTray_Select("IPTUPT/FRF - In Payment Full Refund")

                    Case "View All Permits/Reply Status", "IPTUPT/PRG - In Payment Partial Refund General"
                        tviewInTray_Select("IPTUPT/PRG - In Payment Partial Refund General")

                    Case "View All Permits/Reply Status", "IPTUPT/PRS - In Payment Partial Refund Specific"
                        tviewInTray_Select("IPTUPT/PRS - In Payment Partial Refund Specific")

                    Case "View All Permits/Reply Status", "INPPMT - In Non Payment Permit"
                        tviewInTray_Select("INPPMT - In Non Payment Permit")

                    Case "View All Permits/Reply Status", "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                        tviewInTray_Select("INPUPT - In Non Payment Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "OUTPMT - Outward Permit"
                        tviewInTray_Select("OUTPMT - Outward Permit")

                    Case "View All Permits/Reply Status", "OUTUPT - Outward Update Permit (Amendment/CNL)"
                        tviewInTray_Select("OUTUPT - Outward Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "TNPPMT - Transhipment/Movement Permit"
                        tviewInTray_Select("TNPPMT - Transhipment/Movement Permit")

                    Case "View All Permits/Reply Status", "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                        tviewInTray_Select("TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "COODCI - Stand-alone Certificate of Origin Permit"
                        tviewInTray_Select("COODCI - Stand-alone Certificate of Origin Permit")

                    Case "View All Permits/Reply Status", "ERRORM - SollaVio Error Status Message"
                        tviewInTray_Select("ERRORM - SollaVio Error Status Message")

                    Case "View All Permits/Reply Status", "STATUSR - Rejection Message"
                        tviewInTray_Select("STATUSR - Rejection Message")

                    Case "View All Permits/Reply Status", "STATUSA - Cancellation Approval Message"
                        tviewInTray_Select("STATUSA - Cancellation Approval Message")

                    Case "View All Permits/Reply Status", "FEEMSG - C.A Fee Collection Message"
                        tviewInTray_Select("FEEMSG - C.A Fee Collection Message")

                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub 'dtpDateFrom_ValueChanged

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim _dtpLocal As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Leaving the picker selects the first tree node. The range is then read again from the
        ' picker.
        tviewInTray.SelectedNode = tviewInTray.Nodes.Item(0)
        Try
            If _dtpLocal.Value IsNot Nothing Then
                mdteDateFrom = _dtpLocal.Value
            Else
                mdteDateFrom = MinDate()
            End If
        Catch ex As Exception
        End Try
    End Sub 'dtpDateFrom_Validated

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim _dtpLocal As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Mirrors the From handler: From's maximum follows To, so From can't move past To.
            If _dtpLocal.Value IsNot Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = _dtpLocal.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = MinDate()
            End If

            If mbolLoaded Then
                Select Case mstrItemMenuSelect
                    Case "View All Permits/Reply Status"
                        tviewInTray_Select("View All Permits/Reply Status")

                    Case "View All Permits/Reply Status", "IPTPMT - In Payment Permit"
                        tviewInTray_Select("IPTPMT - In Payment Permit")

                    Case "View All Permits/Reply Status", "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                        tviewInTray_Select("IPTUPT - In Payment Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "IPTUPT/FRF - In Payment Full Refund"
                        tviewInTray_Select("IPTUPT/FRF - In Payment Full Refund")

                    Case "View All Permits/Reply Status", "IPTUPT/PRG - In Payment Partial Refund General"
                        tviewInTray_Select("IPTUPT/PRG - In Payment Partial Refund General")

                    Case "View All Permits/Reply Status", "IPTUPT/PRS - In Payment Partial Refund Specific"
                        tviewInTray_Select("IPTUPT/PRS - In Payment Partial Refund Specific")

                    Case "View All Permits/Reply Status", "INPPMT - In Non Payment Permit"
                        tviewInTray_Select("INPPMT - In Non Payment Permit")

                    Case "View All Permits/Reply Status", "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                        tviewInTray_Select("INPUPT - In Non Payment Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "OUTPMT - Outward Permit"
                        tviewInTray_Select("OUTPMT - Outward Permit")

                    Case "View All Permits/Reply Status", "OUTUPT - Outward Update Permit (Amendment/CNL)"
                        tviewInTray_Select("OUTUPT - Outward Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "TNPPMT - Transhipment/Movement Permit"
                        tviewInTray_Select("TNPPMT - Transhipment/Movement Permit")

                    Case "View All Permits/Reply Status", "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                        tviewInTray_Select("TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)")

                    Case "View All Permits/Reply Status", "COODCI - Stand-alone Certificate of Origin Permit"
                        tviewInTray_Select("COODCI - Stand-alone Certificate of Origin Permit")

                    Case "View All Permits/Reply Status", "ERRORM - SollaVio Error Status Message"
                        tviewInTray_Select("ERRORM - SollaVio Error Status Message")

                    Case "View All Permits/Reply Status", "STATUSR - Rejection Message"
                        tviewInTray_Select("STATUSR - Rejection Message")

                    Case "View All Permits/Reply Status", "STATUSA - Cancellation Approval Message"
                        tviewInTray_Select("STATUSA - Cancellation Approval Message")

                    Case "View All Permits/Reply Status", "FEEMSG - C.A Fee Collection Message"
                        tviewInTray_Select("FEEMSG - C.A Fee Collection Message")

                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub 'dtpDateTo_ValueChanged

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim _dtpLocal As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Same reset as dtpDateFrom_Validated: the first node is selected and the range is read
        ' again.
        tviewInTray.SelectedNode = tviewInTray.Nodes.Item(0)
        Try
            If _dtpLocal.Value IsNot Nothing Then
                mdteDateTo = _dtpLocal.Value
            Else
                mdteDateTo = MinDate()
            End If
        Catch ex As Exception
        End Try
    End Sub 'dtpDateTo_Validated

    ''' <summary>
    ''' The load is deferred to Timer1, so SelectedNode is read after the click has been handled,
    ''' not inside the Click event.
    ''' </summary>
    Private Sub tviewInTray_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInTray.Click

        mbolInTrayClicked = True
        Timer1.Enabled = True

    End Sub 'tviewInTray_Click

    ''' <summary>
    ''' One-shot tick. It loads the clicked node once, then stops itself.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        If mbolInTrayClicked Then
            mbolInTrayClicked = False
            If tviewInTray.SelectedNode IsNot Nothing Then
                tviewInTray_Select(tviewInTray.SelectedNode.Text)
            End If

        End If

        Timer1.Enabled = False

        ' Clearing the selection leaves no node highlighted between clicks. The next click is read
        ' from the node it selects.
        tviewInTray.SelectedNode = Nothing
    End Sub

    Private Sub CmbDateParam_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDateParam.Validated
        Try
            ' The date parameter is taken only when the combo is validated, trimmed of surrounding
            ' spaces.
            mstrDateParam = CmbDateParam.Text.Trim
        Catch ex As Exception
        End Try
    End Sub 'CmbDateParam_Validated

#End Region

    Private Sub dgvInTrayList_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvInTrayList.CellFormatting

    End Sub

    ''' <summary>
    ''' Every cell of a data row, including its row header (ColumnIndex -1), takes its font from
    ''' that row's Permit_Print_Indicator. "1" is bold, "0" is regular, and any other value or
    ''' Nothing leaves the style as it is.
    ''' </summary>
    Private Sub dgvInTrayList_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles dgvInTrayList.CellPainting
        Try

            If e.RowIndex > -1 And e.ColumnIndex >= -1 Then
                Dim _objCellValue As Object = dgvInTrayList.Item("Permit_Print_Indicator", e.RowIndex).Value

                If _objCellValue IsNot Nothing Then
                    ' The column is looked up by the same name it is matched against, so this Case
                    ' always applies while the column exists.
                    Select Case dgvInTrayList.Columns("Permit_Print_Indicator").Name
                        Case "Permit_Print_Indicator"
                            If _objCellValue.ToString = "1" Then
                                If mfntPrintBold Is Nothing Then mfntPrintBold = New System.Drawing.Font(dgvInTrayList.Font.FontFamily, dgvInTrayList.Font.Size, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
                                e.CellStyle.Font = mfntPrintBold
                            ElseIf _objCellValue.ToString = "0" Then
                                If mfntPrintRegular Is Nothing Then mfntPrintRegular = New System.Drawing.Font(dgvInTrayList.Font.FontFamily, dgvInTrayList.Font.Size, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
                                e.CellStyle.Font = mfntPrintRegular
                            End If

                    End Select
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmInTrayExplorer_DisposeFonts(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If mfntPrintBold IsNot Nothing Then mfntPrintBold.Dispose()
        If mfntPrintRegular IsNot Nothing Then mfntPrintRegular.Dispose()
    End Sub

    ''' <summary>
    ''' Restyles the first selected row, not necessarily the row at e.RowIndex. SelectedRows(0)
    ''' requires a selected row whenever a value changes.
    ''' </summary>
    Private Sub dgvInTrayList_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInTrayList.CellValueChanged
        If e.RowIndex > -1 And e.ColumnIndex >= -1 Then
            Dim _dgRowSelected As DataGridViewRow = dgvInTrayList.SelectedRows(0)

            If _dgRowSelected.Cells("Permit_Print_Indicator").Value.ToString = "0" Then
                dgvInTrayList.SelectedRows(0).DefaultCellStyle.Font = New System.Drawing.Font(dgvInTrayList.Font.FontFamily, dgvInTrayList.Font.Size, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, CType(0, Byte))
            ElseIf _dgRowSelected.Cells("Permit_Print_Indicator").Value.ToString = "1" Then
                dgvInTrayList.SelectedRows(0).DefaultCellStyle.Font = New System.Drawing.Font(dgvInTrayList.Font.FontFamily, dgvInTrayList.Font.Size, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Point, CType(0, Byte))
            End If

        End If
    End Sub

    Private Sub dgvInTrayList_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInTrayList.ColumnHeaderMouseClick

    End Sub

    Private Sub dgvInTrayList_DoubleClick(sender As Object, e As System.EventArgs) Handles dgvInTrayList.DoubleClick
        ' A double-click anywhere on the grid runs the same handler as the Print Preview menu
        ' item.
        Call PrintPreviewToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' MouseDown runs before CellMouseClick. A right-click on an unselected cell selects only that
    ''' row, so the menu handler's SelectedRows(0) is the clicked row. Right-clicking an already
    ''' selected row keeps the current selection.
    ''' </summary>
    Private Sub dgvInTrayList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvInTrayList.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim _hitTestInfo As DataGridView.HitTestInfo = dgvInTrayList.HitTest(e.X, e.Y)

            If (_hitTestInfo.Type = DataGridViewHitTestType.Cell AndAlso Not dgvInTrayList.Rows(_hitTestInfo.RowIndex).Selected) Then

                dgvInTrayList.ClearSelection()
                dgvInTrayList.Rows(_hitTestInfo.RowIndex).Selected = True

            End If
        End If
    End Sub

    Private Sub dgvInTrayList_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvInTrayList.CellClick
        ' Clicks on the column header row (-1) select nothing.
        If e.RowIndex <> -1 Then
            dgvInTrayList.Rows(e.RowIndex).Selected = True
        End If

    End Sub

    Private Sub dgvInTrayList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInTrayList.CellMouseClick
        ' Header row and row-header clicks never open the menu.
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        If e.ColumnIndex = -1 Then
            Exit Sub
        End If

        ' If this was a right-click, open a context menu at the 
        ' location of the current cell:
        If (e.Button = Windows.Forms.MouseButtons.Right) Then

            ' Reads the first selected row, which MouseDown has already set to the clicked row.
            Dim _strMessageType As String = dgvInTrayList.SelectedRows(0).Cells("Message_Type").Value.ToString.Trim

            ' Mid is 1-based, so characters 4 to 6 are taken. "IPTUPT", "INPUPT", "OUTUPT" and
            ' "TNPUPT" all give "UPT". A value shorter than 4 characters gives "" rather than an
            ' error. The other two tests are exact matches on the trimmed type, so only "ERRORM"
            ' and "STATUS" themselves disable Duplicate.
            If Mid(_strMessageType, 4, 3) = "UPT" Or _strMessageType = "ERRORM" Or _strMessageType = "STATUS" Then
                tsmDuplicate.Enabled = False
            Else
                tsmDuplicate.Enabled = True
            End If


            ' e.X and e.Y are relative to the cell, so the cell's display origin is added to get
            ' grid coordinates. For example, a cell at (120, 44) clicked at (10, 5) opens the menu
            ' at (130, 49).
            Dim relativeLocation As System.Drawing.Point = dgvInTrayList.GetCellDisplayRectangle( _
                e.ColumnIndex, e.RowIndex, cutOverflow:=True).Location
            relativeLocation.X += e.X
            relativeLocation.Y += e.Y

            dgvContextMenuStrip.Show(dgvInTrayList, relativeLocation)

        End If

    End Sub

    ''' <summary>
    ''' Draws a 1-based row number in the row header. Row index 0 shows "1". The text is offset 20
    ''' px right and 4 px down from the row's top-left corner. The brush is disposed by Using after
    ''' each row.
    ''' </summary>
    Private Sub dgvInTrayMailBoxIDList_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvInTrayList.RowPostPaint
        Using _rowNumberBrush As New SolidBrush(dgvInTrayList.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), _
              e.InheritedRowStyle.Font, _rowNumberBrush, e.RowBounds.Location.X + 20, _
              e.RowBounds.Location.Y + 4)
        End Using
    End Sub


End Class
