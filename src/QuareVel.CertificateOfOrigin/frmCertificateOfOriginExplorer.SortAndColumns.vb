Imports CalnoRix.Windows.Control.QuareVel
Partial Public Class frmCertificateOfOriginExplorer
    Inherits System.Windows.Forms.Form

    Private mobjReportSearch As COODCIColumns

    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents PnlColumns1 As QuareVel.CertificateOfOrigin.pnlColumns

    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        ' Desc checked clears Asc. If only Asc was checked, the menu switches to Desc. If neither
        ' is checked, nothing is sorted.
        If tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        ' Requires a current cell. With none, CurrentCell is Nothing and nothing is sorted.
        If Me.dgvCertificateOfOriginList.CurrentCell Is Nothing Then
            Exit Sub
        End If
        Me.dgvCertificateOfOriginList.CurrentCell = Me.dgvCertificateOfOriginList(Me.dgvCertificateOfOriginList.CurrentCell.ColumnIndex, Me.dgvCertificateOfOriginList.CurrentCell.RowIndex)
        Dim selectedColumn As DataGridViewColumn = Me.dgvCertificateOfOriginList.Columns(Me.dgvCertificateOfOriginList.CurrentCell.ColumnIndex)
        Dim sm As System.ComponentModel.ListSortDirection
        Dim newColumn As DataGridViewColumn
        If Not selectedColumn Is Nothing Then
            newColumn = selectedColumn
        Else
            newColumn = Nothing
        End If

        Dim oldColumn As DataGridViewColumn = selectedColumn
        If Not oldColumn Is Nothing Then
            ' Sort the same column again, keeping the SortOrder.
            If oldColumn Is newColumn AndAlso Me.dgvCertificateOfOriginList.SortOrder = SortOrder.Descending Then
                sm = System.ComponentModel.ListSortDirection.Descending
            Else
                sm = System.ComponentModel.ListSortDirection.Descending
                ' Clears the old glyph before sorting. Only the descending glyph is set again
                ' afterwards.
                oldColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            sm = System.ComponentModel.ListSortDirection.Descending
        End If

        ' Sort the selected column.

        If newColumn Is Nothing Then
            Return
        End If
        Me.dgvCertificateOfOriginList.Sort(newColumn, sm)
        If sm = System.ComponentModel.ListSortDirection.Descending Then
            newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If

    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        ' The panel edits the visibility flags that btnOK_Click later reads from mobjReportSearch.
        Me.PnlColumns1.MyReportSearch = mobjReportSearch
        Me.PnlColumns1.DisplayMessageType = "COODEC"
        Me.PnlColumns1.Bind_Controls()
        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()

    End Sub

#Region "Private Method(s)"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Any exception is shown. A failure part way leaves column visibility changed,
        ' settings possibly unsaved and the panel still shown.
        Try
            Dim objSCOL As New System.Collections.Specialized.StringCollection
            Dim intCounter As Integer = 0

            For Each objCOL As DataGridViewColumn In Me.dgvCertificateOfOriginList.Columns

                ' Columns not named here keep their current visibility but are still written to
                ' settings.
                Select Case objCOL.Name.ToString
                    Case Is = "Declaration_Type"
                        objCOL.Visible = Me.mobjReportSearch.DeclarationType
                    Case Is = "User_ID"
                        objCOL.Visible = Me.mobjReportSearch.UserID
                    Case Is = "Certificate_Type"
                        objCOL.Visible = Me.mobjReportSearch.CertificateType
                    Case Is = "Permit_Number"
                        objCOL.Visible = Me.mobjReportSearch.PermitNumber
                    Case Is = "Exporter"
                        objCOL.Visible = Me.mobjReportSearch.ExporterName
                    Case Is = "OutMAWBOUCROBL_Number"
                        objCOL.Visible = Me.mobjReportSearch.OutMAWBOUCROBLNumber
                    Case Is = "OutHAWBHUCRHBL_Number"
                        objCOL.Visible = Me.mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case Is = "OutVesselFlight"
                        objCOL.Visible = Me.mobjReportSearch.OutVesselFlightNumber
                    Case Is = "Total_Outer_Pack_Value"
                        objCOL.Visible = Me.mobjReportSearch.TotalOuterPackValue
                    Case Is = "Message_Reference"
                        objCOL.Visible = Me.mobjReportSearch.MessageReference

                End Select


                ' One entry per column: two-digit display index, name, width, visibility, then
                ' position in Columns order. DisplayIndex 3, Exporter, width 120, visible, fifth
                ' column gives "03,Exporter,120,True,4".
                objSCOL.Add(String.Format("{0},{1},{2},{3},{4}", objCOL.DisplayIndex.ToString("D2"), objCOL.Name.ToString(), objCOL.Width, objCOL.Visible, intCounter))
                intCounter += 1
            Next

            ' Replaces the whole saved list, not just the changed columns.
            My.MySettings.Default.DataGridViewFormColumnName = objSCOL

            ' When maximized or minimized, Location and Size are the current window bounds.
            ' RestoreBounds keeps the normal-state bounds, so the next restore does not reopen at
            ' full screen.
            If Me.WindowState = FormWindowState.Normal Then
                My.MySettings.Default.DataGridViewFormLocation = Me.Location
                My.MySettings.Default.DataGridViewFormSize = Me.Size
            Else
                My.MySettings.Default.DataGridViewFormLocation = Me.RestoreBounds.Location
                My.MySettings.Default.DataGridViewFormSize = Me.RestoreBounds.Size
            End If

            My.MySettings.Default.Save()
            All_Load_List_Choices()
            Me.pnlColumns.Hide()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub



    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        Call SaveViewColumns()
        Call All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Restores every user setting to its default, including window location and size, before
        ' the columns are reloaded.
        My.MySettings.Default.Reset()
        Call All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Me.PnlColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Me.PnlColumns1.DeSelectAllColumns()
    End Sub

#End Region

End Class
