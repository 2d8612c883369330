Imports System.Configuration
Imports System.Security.Permissions
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.Business.Rules
Imports System.IO


Partial Public Class frmInPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents PnlDecColumns1 As pnlDecColumns
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip

#Region "Module Variables"
    Private mobjReportSearch As New DecColumns
#End Region

#Region "InPaymentUpdate List"

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim col As Windows.Forms.DataGridViewColumn
        Dim columnsCollection As New System.Collections.Specialized.StringCollection
        Try
            Dim i As Integer = 0
            For Each col In dgvInPaymentUpdateList.Columns
                ' Each entry is "display index,name,width,visible,position", for example
                ' "03,Permit_Number,120,True,5". D2 pads the display index to two digits.
                ' SaveViewColumns and btnOK_Click build the same format, so change all three
                ' together.
                columnsCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, i))
                i += 1
            Next
            ' Assigning a new collection replaces the whole stored column list rather than merging
            ' into it.
            My.MySettings.Default.DataGridViewFormColumnName = columnsCollection
            My.MySettings.Default.Save()
        Catch corruptConfigEx As System.Configuration.ConfigurationException
            ' Filename is the settings file that failed to load, so only that file is deleted.
            Dim filename As String = corruptConfigEx.Filename.ToString()
            If MessageBox.Show("IPTUPD/IPTUPT - Explorer has detected that your user settings file has become corrupted." &
                "This may be due to a crash or improper exiting of the program. IPTUPD/IPTUPT - Explorer must reset your user settings in order to continue." &
                vbCrLf & vbCrLf &
                "Click Yes to reset your user settings and continue." &
                vbCrLf & vbCrLf &
                "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings",
                MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                'User chose yes
                ' Delete user.config file.
                System.IO.File.Delete(filename)
                ' After the file is deleted, Reload rereads the settings so the defaults apply
                ' from here on.
                My.MySettings.Default.Reload()
            End If
        End Try
    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            ' Reset restores the default values and saves them. A corrupt settings file raises
            ' ConfigurationException, which the handler below deals with.
            My.MySettings.Default.Reset()
        Catch corruptConfigEx As System.Configuration.ConfigurationException
            Dim filename As String = corruptConfigEx.Filename.ToString()
            If MessageBox.Show("IPTUPD/IPTUPT - Explorer has detected that your user settings file has become corrupted." &
                "This may be due to a crash or improper exiting of the program. IPTUPD/IPTUPT - Explorer must reset your user settings in order to continue." &
                vbCrLf & vbCrLf &
                "Click Yes to reset your user settings and continue." &
                vbCrLf & vbCrLf &
                "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings",
                MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                'User chose yes
                ' Delete user.config file.
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try

    End Sub

    Public Sub SaveViewColumns()
        Dim col As Windows.Forms.DataGridViewColumn
        Dim columnsCollection As New System.Collections.Specialized.StringCollection
        Try
            Dim i As Integer = 0
            For Each col In dgvInPaymentUpdateList.Columns
                columnsCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, i))
                i += 1
            Next
            My.MySettings.Default.DataGridViewFormColumnName = columnsCollection
            My.MySettings.Default.Save()
        Catch corruptConfigEx As System.Configuration.ConfigurationException
            Dim filename As String = corruptConfigEx.Filename.ToString()
            If MessageBox.Show("IPTUPD/IPTUPT - Explorer has detected that your user settings file has become corrupted." &
                "This may be due to a crash or improper exiting of the program. IPTUPD/IPTUPT - Explorer must reset your user settings in order to continue." &
                vbCrLf & vbCrLf &
                "Click Yes to reset your user settings and continue." &
                vbCrLf & vbCrLf &
                "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings",
                MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                'User chose yes
                ' Delete user.config file.
                System.IO.File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Collects garbage and runs pending finalizers first, so the working set trimmed below no
    ''' longer holds that freed memory.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            'The OS needs to be NT based to use the call.
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both sizes asks Windows to trim the working set of the given
                ' process as far as it can.
                SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)
                ' The trim is also applied to every running process with this name, not only to
                ' this one.
                Dim procList As Process() = Process.GetProcessesByName("TradeConnect")
                For Each p As Process In procList
                    SetProcessWorkingSetSize(p.Handle, -1, -1)
                Next
            End If
        Catch ex As System.Exception
        End Try
    End Sub


    Private Sub dgvInNonPaymentList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInPaymentUpdateList.ColumnHeaderMouseClick
        If e.Button = MouseButtons.Right Then
            ' For a header click RowIndex is -1. e.X and e.Y are relative to the clicked cell, so
            ' they are added to the cell's location to give a point within the grid.
            Dim cellRectangle As Rectangle = dgvInPaymentUpdateList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
            Dim menuLocation As Point = cellRectangle.Location
            menuLocation.X += e.X
            menuLocation.Y += e.Y
            CmnuColumns.Show(dgvInPaymentUpdateList, menuLocation)
            ' Note: Show() can also be used to display a shortcut menu.  
            ' Unlike ShowDialog(), Show() returns control immediately, so
            ' you must write code to close the shortcut menu in the parent
            ' form's deactivate or other close event.
        End If

    End Sub

#End Region

#Region "Toolbar"

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        ' The panel edits this same DecColumns object, and btnOK_Click reads its flags back from
        ' it.
        PnlDecColumns1.MyReportSearch = Me.mobjReportSearch
        PnlDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()
    End Sub
#End Region

#Region "pnlColumns"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim col As Windows.Forms.DataGridViewColumn
            Dim columnsCollection As New System.Collections.Specialized.StringCollection
            Dim i As Integer = 0
            For Each col In dgvInPaymentUpdateList.Columns
                ' These cases must match the grid's column names exactly. A column with any other
                ' name keeps its current visibility but is still saved.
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
                    Case "Total_Outer_Pack_Value"
                        col.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        col.Visible = mobjReportSearch.MessageReference
                End Select
                columnsCollection.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString, col.Width, col.Visible, i))
                i += 1
            Next
            My.MySettings.Default.DataGridViewFormColumnName = columnsCollection
            ' When the form is maximized or minimized, Location and Size describe that state.
            ' RestoreBounds holds the normal bounds, so the saved values always describe the
            ' normal window.
            If Me.WindowState = FormWindowState.Normal Then
                My.MySettings.Default.DataGridViewFormLocation = Me.Location
                My.MySettings.Default.DataGridViewFormSize = Me.Size
            Else
                My.MySettings.Default.DataGridViewFormLocation = Me.RestoreBounds.Location
                My.MySettings.Default.DataGridViewFormSize = Me.RestoreBounds.Size
            End If
            ' Settings are saved before the list is reloaded.
            My.MySettings.Default.Save()

            New_Load_List_Choices()
            pnlColumns.Hide()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        pnlColumns.Visible = False
        pnlColumns.Hide()
        ' This saves the grid's current layout, not the choices made in the panel, so Cancel
        ' applies none of them.
        SaveViewColumns()
        New_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset also reverts the saved window location and size, and the column layout returns to
        ' its default.
        My.MySettings.Default.Reset()
        New_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub


    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub

#End Region

End Class
