Imports TradEConnect.System.ProxyServer.Shared
Imports TradEConnect.Constants
Imports VALRETEC.BusinessRules.Shared
Imports CalnoRixFields = CalnoRix.Utilities.Constants
Imports TradEConnect.Sorting
Imports TradEConnect.ValidationService
Imports System.ComponentModel

Partial Public Class frmCertificateOfOriginApprovalExplorer
    Inherits System.Windows.Forms.Form

    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        'Sort Column In Descending Order
        If tsbSortDesc.Checked Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If
        If dgvCertificateOfOriginList.CurrentCell Is Nothing Then
            Exit Sub
        End If
        dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList(dgvCertificateOfOriginList.CurrentCell.ColumnIndex, dgvCertificateOfOriginList.CurrentCell.RowIndex)
        Dim column As DataGridViewColumn = dgvCertificateOfOriginList.Columns(dgvCertificateOfOriginList.CurrentCell.ColumnIndex)
        Dim sd As ListSortDirection
        Dim currentlySortedColumn As DataGridViewColumn
        If column IsNot Nothing Then
            currentlySortedColumn = column
        Else
            currentlySortedColumn = CType(Nothing, DataGridViewColumn)
        End If
        If column IsNot Nothing Then
            ' Since currentlySortedColumn is the current column, a grid already sorted descending
            ' stays descending.
            If column Is currentlySortedColumn AndAlso ((dgvCertificateOfOriginList.SortOrder = SortOrder.Descending)) Then
                sd = ListSortDirection.Descending
            Else
                sd = ListSortDirection.Descending
                column.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            sd = ListSortDirection.Descending
        End If

        ' With no column there is nothing to sort, so the grid order stays as it is.
        If currentlySortedColumn Is Nothing Then
            Exit Sub
        End If
        dgvCertificateOfOriginList.Sort(currentlySortedColumn, sd)

        If sd = ListSortDirection.Descending Then
            currentlySortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        'Show Select Columns Panel
        PnlColumns1.MyReportSearch = mobjReportSearch
        PnlColumns1.DisplayMessageType = "COODCI"
        PnlColumns1.Bind_Controls()
        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Save Selection of Columns to Show and Hide
        Try
            Dim strDisplay As Specialized.StringCollection
            Dim i As Integer

            strDisplay = New Specialized.StringCollection
            For i = 0 To dgvCertificateOfOriginList.Columns.Count - 1
                ' Only these columns take their visibility from mobjReportSearch. Any other column
                ' keeps its current Visible value.
                Select Case dgvCertificateOfOriginList.Columns(i).Name.ToString
                    Case "Declaration_Type"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.UserID
                    Case "Certificate_Type"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.CertificateType
                    Case "Permit_Number"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.PermitNumber
                    Case "Exporter"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        dgvCertificateOfOriginList.Columns(i).Visible = mobjReportSearch.MessageReference
                End Select
                'To add to application settings
                strDisplay.Add(String.Format("{0},{1},{2},{3},{4}", dgvCertificateOfOriginList.Columns(i).DisplayIndex.ToString("D2"), dgvCertificateOfOriginList.Columns(i).Name.ToString(), dgvCertificateOfOriginList.Columns(i).Width, dgvCertificateOfOriginList.Columns(i).Visible, i))
            Next
            My.Settings.DataGridViewFormColumnName = strDisplay
            ' When the form is maximized or minimized, RestoreBounds holds its normal position and
            ' size, so those are what get saved.
            If WindowState = FormWindowState.Normal Then
                My.Settings.DataGridViewFormLocation = Location
                My.Settings.DataGridViewFormSize = Size
            Else
                My.Settings.DataGridViewFormLocation = RestoreBounds.Location
                My.Settings.DataGridViewFormSize = RestoreBounds.Size
            End If
            My.Settings.Save()
            Call All_Load_List_Choices()
            Me.pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Hides the panel without applying the flags from mobjReportSearch to the grid.
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        Call SaveViewColumns()
        Call All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Resets the user settings, including column layout and window bounds, to their defaults
        ' before the grid is reloaded.
        My.Settings.Reset()
        Call All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlColumns1.DeSelectAllColumns()
    End Sub

End Class
