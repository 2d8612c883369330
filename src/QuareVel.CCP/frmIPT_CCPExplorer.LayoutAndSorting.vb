Imports System.ComponentModel
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports System.Runtime.InteropServices
Imports CalnoRix.Windows.Control
Imports TradEConnectUC

Partial Public Class frmIPT_CCPExplorer
    Inherits System.Windows.Forms.Form

#Region "Members"

    ''' <summary>
    ''' This holds the column visibility flags that btnOK_Click applies to the grid.
    ''' </summary>
    Private mobjReportSearch As IPTDecColumns

    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents PnlIPTDecColumns1 As pnlIPTDecColumns

#End Region

#Region "Properties"

#End Region

#Region "Methods"

    Private Sub LoadLastSavedColumns()
        Dim Columns As Specialized.StringCollection
        Dim MyDataArray As String()
        Dim s As String
        Dim MyStringParts As String()
        Dim iCurrentColumn As Integer

        Try

            'Set up the report search based on last save values
            If My.Settings.IPTDataGridViewFormColumnName IsNot Nothing Then
                Columns = My.Settings.IPTDataGridViewFormColumnName
                ReDim MyDataArray(Columns.Count - 1)
                Columns.CopyTo(MyDataArray, 0)
                ' Sorting the raw strings puts them in display order because the first field is
                ' the zero-padded DisplayIndex, so "03,..." comes before "10,...". Assigning
                ' DisplayIndex in ascending order keeps earlier assignments from being shifted by
                ' later ones. The padding only keeps this order for indexes 0 to 99.
                Array.Sort(MyDataArray)
                For Each s In MyDataArray
                    'Parse column info: DisplayIndex, Name, Width, Visible, Index
                    MyStringParts = s.Split(","c)
                    ' The column is found by its position in the collection, not by name. The
                    ' saved layout only fits while the grid keeps the same columns in the same
                    ' order.
                    iCurrentColumn = Integer.Parse(MyStringParts(4))
                    dgvCCPList.Columns(iCurrentColumn).DisplayIndex = Integer.Parse(MyStringParts(0))
                    dgvCCPList.Columns(iCurrentColumn).Name = MyStringParts(1).ToString
                    dgvCCPList.Columns(iCurrentColumn).Width = Integer.Parse(MyStringParts(2))
                    dgvCCPList.Columns(iCurrentColumn).Visible = Boolean.Parse(MyStringParts(3))

                Next

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub frmCCPExplorer_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim ColumnCollection As Specialized.StringCollection
        Dim column As DataGridViewColumn
        Dim iIndex As Integer

        Try
            'Save the users current settings in whatever size the user's GridView is in
            ColumnCollection = New Specialized.StringCollection
            iIndex = 0

            For Each column In dgvCCPList.Columns
                ' This format must stay in step with LoadLastSavedColumns, SaveViewColumns and
                ' btnOK_Click. "D2" pads DisplayIndex, for example 3 becomes "03", so the loader's
                ' string sort gives numeric order.
                ColumnCollection.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString(), column.Width, column.Visible, iIndex))
                iIndex += 1
            Next

            My.Settings.IPTDataGridViewFormColumnName = ColumnCollection
            My.Settings.Save()


        Catch ex As System.Configuration.ConfigurationException
            ' The exception names the settings file that failed. Deleting it and calling Reload
            ' makes every setting fall back to its default.
            Dim filename As String = ex.Filename.ToString()
            ' Choosing No leaves the file alone and saves nothing, and the form still closes.
            If (MessageBox.Show("IPTPMT/IPTUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                    "This may be due to a crash or improper exiting of the program. IPTPMT/IPTUPT - CCP Explorer must reset your user settings " & _
                    "in order to continue." & ControlChars.CrLf & ControlChars.CrLf & "Click Yes to reset your user settings and continue." & _
                                ControlChars.CrLf & ControlChars.CrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                    "Corrupt user settings", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Stop) = DialogResult.Yes) Then

                System.IO.File.Delete(filename)
                My.Settings.Reload()

            End If

        End Try
    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click

        Try
            ' Reset can fail on an unreadable settings file. The same delete-and-reload choice is
            ' then offered. The grid is rebound to show the defaults, so closing saves them.
            My.Settings.Reset()
            Call All_Load_List_Choices()
        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString()
            If (MessageBox.Show("IPTPMT/IPTUPT CCP Explorer has detected that your user settings file has become corrupted." & _
                    "This may be due to a crash or improper exiting of the program. IPTPMT/IPTUPT CCP Explorer must reset your user settings " & _
                    "in order to continue." & ControlChars.CrLf & ControlChars.CrLf & "Click Yes to reset your user settings and continue." & _
                                ControlChars.CrLf & ControlChars.CrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                    "Corrupt user settings", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Stop) = DialogResult.Yes) Then

                System.IO.File.Delete(filename)
                My.Settings.Reload()

            End If
        End Try

    End Sub

    Public Sub SaveViewColumns()

        Dim ColumnCollection As Specialized.StringCollection
        Dim column As DataGridViewColumn
        Dim iIndex As Integer

        Try
            'Save the users current settings
            ColumnCollection = New Specialized.StringCollection
            iIndex = 0

            For Each column In dgvCCPList.Columns
                ColumnCollection.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString(), column.Width, column.Visible, iIndex))
                iIndex += 1
            Next

            My.Settings.IPTDataGridViewFormColumnName = ColumnCollection
            My.Settings.Save()


        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString()
            If (MessageBox.Show("IPTPMT/IPTUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                    "This may be due to a crash or improper exiting of the program. IPTPMT/IPTUPT - CCP Explorer must reset your user settings " & _
                    "in order to continue." & ControlChars.CrLf & ControlChars.CrLf & "Click Yes to reset your user settings and continue." & _
                                ControlChars.CrLf & ControlChars.CrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                    "Corrupt user settings", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Stop) = DialogResult.Yes) Then

                System.IO.File.Delete(filename)
                My.Settings.Reload()

            End If

        End Try


    End Sub

    Private Sub Change_DataGridView_RowFont()

        Dim i As Integer = 0
        Dim Print_Message_Indicator As QuareVel.UC.TradeNetMessage

        Try

            If mbsCCP IsNot Nothing AndAlso mbsCCP.Count <> 0 Then

                For i = 0 To dgvCCPList.Rows.Count - 1 Step 1

                    ' Columns are read by position here: cell 0 is the job number and cell 2 the
                    ' message type. Each row loads its own record.
                    Print_Message_Indicator = New QuareVel.UC.TradeNetMessage(dgvCCPList.Rows(i).Cells(0).Value.ToString(), mstrCRNumber, mstrUserID, True)
                    Print_Message_Indicator.MessageType = dgvCCPList.Rows(i).Cells(2).Value.ToString()
                    Print_Message_Indicator.LoadRecord()

                    ' A true indicator shows the row in bold, a false one in regular weight.
                    If Print_Message_Indicator.PermitPrintIndicator Then
                        dgvCCPList.Rows(i).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    Else
                        dgvCCPList.Rows(i).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    End If

                Next i

            End If

        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' A failing row ends the loop, so later rows keep their earlier font.
            ErrorDatabase.LogException(ex)

        Finally

            Print_Message_Indicator = Nothing

        End Try

    End Sub

    Private Sub MarkAsPrintToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MarkAsPrintToolStripMenuItem.Click

        Dim i As Integer = 0
        Dim Print_Message_Indicator As QuareVel.UC.TradeNetMessage

        Try

            ' Selected rows are updated one at a time. A failure stops the loop, and rows already
            ' updated stay saved.
            For i = 0 To dgvCCPList.SelectedRows.Count - 1 Step 1

                Print_Message_Indicator = New QuareVel.UC.TradeNetMessage(dgvCCPList.SelectedRows(i).Cells("Job_Number").Value.ToString(), mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(i).Cells("Message_Type").Value.ToString(), True)
                Print_Message_Indicator.LoadRecord()
                ' The record is written before the font is chosen. The font then follows the
                ' indicator value read back after Update.
                Print_Message_Indicator.PermitPrintIndicator = False
                Print_Message_Indicator.Update()
                If Print_Message_Indicator.PermitPrintIndicator Then
                    dgvCCPList.SelectedRows(i).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows(i).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If

            Next i

        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        Finally

            Print_Message_Indicator = Nothing

        End Try

    End Sub

    Private Sub MarkAsUnPrintToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles MarkAsUnPrintToolStripMenuItem.Click

        Dim i As Integer = 0
        Dim Print_Message_Indicator As QuareVel.UC.TradeNetMessage

        Try

            'Use the Job_Number to identifiy the Unique Permit. Used the Permit Number for the same permit with a Basic Update, Then Detail Updates.
            For i = 0 To dgvCCPList.SelectedRows.Count - 1 Step 1

                Print_Message_Indicator = New QuareVel.UC.TradeNetMessage(dgvCCPList.SelectedRows(i).Cells("Job_Number").Value.ToString(), mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(i).Cells("Message_Type").Value.ToString(), True)
                Print_Message_Indicator.LoadRecord()
                ' True marks the permit as unprinted, which shows the row in bold.
                Print_Message_Indicator.PermitPrintIndicator = True    'This will ensure we set this back to True
                Print_Message_Indicator.Update()

                If Print_Message_Indicator.PermitPrintIndicator Then
                    dgvCCPList.SelectedRows(i).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows(i).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If

            Next i

        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        Finally

            Print_Message_Indicator = Nothing

        End Try

    End Sub

    Public Sub FlushMemory()

        Dim prs() As Process
        Dim pr As Process

        Try

            GC.Collect()
            GC.WaitForPendingFinalizers()

            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then

                ' Passing -1 for both sizes asks Windows to trim the working set as far as it can.
                ' Collecting and waiting for finalizers first means released objects are freed
                ' before the trim.
                Using current As Process = Process.GetCurrentProcess()
                    SetProcessWorkingSetSize(current.Handle, -1, -1)
                End Using

                ' Other running processes named TradeConnect are trimmed as well. Any error here
                ' is ignored.
                prs = Process.GetProcessesByName("TradeConnect")

                For Each pr In prs
                    SetProcessWorkingSetSize(pr.Handle, -1, -1)
                    pr.Dispose()
                Next

            End If

        Catch ex As Exception

            'Do not process error we will be here a long time looping on something I do not need running at startup.
            Exit Sub

        End Try

    End Sub

#End Region

#Region "Events"

    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvCCPList_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.ColumnHeaderMouseClick

        ' Every header click, with either mouse button, first runs a marking routine chosen by
        ' mstrItemMenuSelect. "PMT" is tested before "UPT", so a value containing both runs only
        ' the PMT routine.
        If mstrItemMenuSelect.Contains("PMT") Then
            MarkasUnPrintDocuments()
        ElseIf mstrItemMenuSelect.Contains("UPT") Then
            MarkasUnPrintUpdateDocuments()
        ElseIf mstrItemMenuSelect.Contains("Received CCPs") Then
            MarkasALLPrintDocuments()
        End If

        'If the right mouse button was clicked display the Column Selector to handle adding and removing columns from the view
        If e.Button = MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            ' For a header click RowIndex is -1, so this is the header cell's rectangle. e.X and
            ' e.Y are relative to that cell, and adding them gives the menu position in grid
            ' coordinates.
            Dim h As Point = Me.dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            h.X += e.X
            h.Y += e.Y
            CmnuColumns.Show(Me.dgvCCPList, h)
        End If

    End Sub

    Private Sub tsbSortAsc_Click(sender As System.Object, e As System.EventArgs) Handles tsbSortAsc.Click

        Dim oCol As DataGridViewColumn

        'By forcing something to be checked an event occurs allowing us to sort it ASC
        If Me.tsbSortAsc.Checked Then
            Me.tsbSortDesc.Checked = False
        Else

            'if Second selection is attempted for same column exit this process
            If Me.tsbSortDesc.Checked Then
                Me.tsbSortAsc.Checked = True
                Me.tsbSortDesc.Checked = False
            Else
                Exit Sub
            End If

        End If

        ' The sort column is the column whose header was right-clicked.
        oCol = dgvCCPList.Columns(mintMenuColumnIndex)

        'Define Variables for DataGridView Sorting
        Dim direction As ListSortDirection

        Dim previous As DataGridViewColumn
        If oCol IsNot Nothing Then
            ' previous is always the same column as oCol, so the list is always sorted ascending.
            previous = oCol
        Else
            previous = Nothing
        End If

        Dim newColumn = oCol
        If newColumn IsNot Nothing Then

            If newColumn Is previous AndAlso Me.dgvCCPList.SortOrder = SortOrder.Ascending Then
                direction = ListSortDirection.Ascending
            Else
                direction = ListSortDirection.Ascending
                oCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            direction = ListSortDirection.Ascending
        End If

        'Sort the DataGridView columns
        If previous Is Nothing Then
            Exit Sub
        Else
            Me.dgvCCPList.Sort(previous, direction)

            If direction = ListSortDirection.Ascending Then
                previous.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            End If

        End If

    End Sub

    Private Sub tsbSortDesc_Click(sender As System.Object, e As System.EventArgs) Handles tsbSortDesc.Click

        Dim oCol As DataGridViewColumn

        'By forcing something to be checked an event occurs allowing us to sort it DESC
        If Me.tsbSortDesc.Checked Then
            Me.tsbSortAsc.Checked = False
        Else

            'if Second selection is attempted for same column exit this process
            If Me.tsbSortAsc.Checked Then
                Me.tsbSortDesc.Checked = True
                Me.tsbSortAsc.Checked = False
            Else
                Exit Sub
            End If

        End If

        oCol = dgvCCPList.Columns(mintMenuColumnIndex)

        'Define Variables for DataGridView Sorting
        Dim direction As ListSortDirection

        Dim previous As DataGridViewColumn
        If oCol IsNot Nothing Then
            ' previous is always the same column as oCol, so the list is always sorted descending.
            previous = oCol
        Else
            previous = Nothing
        End If

        Dim newColumn = oCol
        If newColumn IsNot Nothing Then

            If newColumn Is previous AndAlso Me.dgvCCPList.SortOrder = SortOrder.Descending Then
                direction = ListSortDirection.Descending
            Else
                direction = ListSortDirection.Descending
                oCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            direction = ListSortDirection.Descending
        End If

        'Sort the DataGridView columns
        If previous Is Nothing Then
            Exit Sub
        Else
            Me.dgvCCPList.Sort(previous, direction)

            If direction = ListSortDirection.Descending Then
                previous.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If

        End If


    End Sub

    Private Sub tsbSelectColumns_Click(sender As System.Object, e As System.EventArgs) Handles tsbSelectColumns.Click

        'Set the Columns for the Permissible Lists
        PnlIPTDecColumns1.MyReportSearch = mobjReportSearch

        'Set the Columns for the Permissible Lists
        PnlIPTDecColumns1.DisplayMessageType = "IPT"

        PnlIPTDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        Dim Columns As Specialized.StringCollection
        Dim column As DataGridViewColumn
        Dim iIndex As Integer

        Try

            Columns = New System.Collections.Specialized.StringCollection
            iIndex = 0

            For Each column In dgvCCPList.Columns

                ' Only the listed column names take their visibility from mobjReportSearch. Any
                ' other column keeps its current visibility but is still saved.
                Select Case column.Name.ToString()
                    Case "Declaration_Type"
                        column.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        column.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        column.Visible = mobjReportSearch.PermitNumber
                    Case "Update_Indicator"
                        column.Visible = mobjReportSearch.UpdateIndicator
                    Case "Supplier_Manufacturer_Name"
                        column.Visible = mobjReportSearch.SupplierManufacturerName
                    Case "Importer"
                        column.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        column.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        column.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        column.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        column.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        column.Visible = mobjReportSearch.MessageReference
                End Select


                Columns.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString(), column.Width, column.Visible, iIndex))
                iIndex += 1

            Next

            ' Any exception leaves the panel open, and nothing after the failing step runs.
            My.Settings.IPTDataGridViewFormColumnName = Columns
            My.Settings.Save()

            'Reload the List screen
            Call All_Load_List_Choices()

            pnlColumns.Hide()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

            'We will just leave the current view up wheather it changed or not 
            Exit Sub

        End Try

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        pnlColumns.Visible = False
        pnlColumns.Hide()
        ' Cancel still saves the grid's current layout before the list reloads.
        SaveViewColumns()

        'Reload the List screen
        Call All_Load_List_Choices()

    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click

        ' Reset restores the default settings, so the column layout returns to its default.
        My.Settings.Reset()

        'Reload the List screen
        Call All_Load_List_Choices()

    End Sub

    Private Sub cmdSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelectAll.Click

        PnlIPTDecColumns1.SelectAllColumns()

    End Sub

    Private Sub btnHide_Click(sender As System.Object, e As System.EventArgs) Handles btnHide.Click

        PnlIPTDecColumns1.DeSelectAllColumns()

    End Sub

#End Region

End Class
