Imports QuareVel.UC.Permit
Imports CalnoRix.Utilities

Partial Public Class frmInNonPaymentPermitExplorer
    Inherits System.Windows.Forms.Form

#Region "Column Show/Hide/Reorder"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            Dim strdgvColumns As New System.Collections.Specialized.StringCollection
            Dim i As Integer = 0

            For Each c As DataGridViewColumn In dgvInNonPaymentList.Columns
                Select Case c.Name.ToString


                    ' Columns not named here keep their current visibility but are still saved
                    ' below.
                    Case "Declaration_Type"
                        c.Visible = mobjReportSearch.DeclarationType
                    Case "Permit_Number"
                        c.Visible = mobjReportSearch.PermitNumber
                    Case "User_ID"
                        c.Visible = mobjReportSearch.UserID
                    Case "Supplier_Manufacturer_Name"
                        c.Visible = mobjReportSearch.SupplierManufacturerName
                    Case "Importer"
                        c.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        c.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        c.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        c.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        c.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        c.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        c.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        c.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        c.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        c.Visible = mobjReportSearch.MessageReference

                End Select

                ' Fields are display index, name, width, visibility and position in Columns. The
                ' index is padded to two digits so the saved strings sort in display order; e.g. 3
                ' becomes "03", which sorts before "10". This holds only below 100 columns. Column
                ' names must not contain commas.
                strdgvColumns.Add(String.Format("{0},{1},{2},{3},{4}", c.DisplayIndex.ToString("D2"),
                c.Name.ToString, c.Width, c.Visible, i))
                i += 1
            Next
            My.Settings.DataGridViewFormColumnName = strdgvColumns
            ' When maximized or minimized, Location and Size describe that state, so RestoreBounds
            ' is saved instead; reopening then uses the normal-window bounds.
            If WindowState = System.Windows.Forms.FormWindowState.Normal Then
                My.Settings.DataGridViewFormLocation = Location
                My.Settings.DataGridViewFormSize = Size
            Else
                My.Settings.DataGridViewFormLocation = RestoreBounds.Location
                My.Settings.DataGridViewFormSize = RestoreBounds.Size
            End If
            ' Writes now. Otherwise settings are written only at shutdown, and only when
            ' SaveMySettingsOnExit is set.
            My.Settings.Save()
            All_Load_List_Choices()
            pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.pnlColumns.Visible = False
        pnlColumns.Hide()
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub


    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click

        ' Restores defaults for every user setting, including window location, size and both
        ' column lists, not just the column choices.
        My.Settings.Reset()
        All_Load_List_Choices()

    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub
#End Region

End Class
