Imports CalnoRix.Windows.Control.Base
Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports Microsoft.VisualBasic.ApplicationServices
Imports CalnoRix.Windows.Control.QuareVel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports TradEConnectDC
Partial Public Class frmInPaymentExplorer
    Inherits System.Windows.Forms.Form

#Region "Search User Modification"
#End Region

    ''' <summary>
    ''' Saves the grid's column layout into user settings. A configuration failure lets the user
    ''' reset the settings file.
    ''' </summary>
    Public Sub SaveViewColumns()
        Try

            Dim ObjCol As Specialized.StringCollection
            Dim objColumn As DataGridViewColumn
            ObjCol = New Specialized.StringCollection
            Dim i As Integer = 0

            For Each objColumn In Me.dgvInPaymentList.Columns
                ' Each entry reads "DisplayIndex,Name,Width,Visible,position", for example
                ' "03,Permit_Number,120,True,5". The D2 padding keeps text order equal to display
                ' order for indexes 0 to 99.
                ObjCol.Add(String.Format("{0},{1},{2},{3},{4}", objColumn.DisplayIndex.ToString("D2"), objColumn.Name.ToString, objColumn.Width, objColumn.Visible, i))
                i = i + 1
            Next
            My.Settings.DataGridViewFormColumnName = ObjCol
            My.Settings.Save()
        Catch Ex As System.Configuration.ConfigurationException
            Dim strFile As String = Ex.Filename().ToString()
            If (MessageBox.Show("IPTDEC/IPTPMT - Explorer has detected that your user settings file has become corrupted." & _
            "This may be due to a crash or improper exiting of the program. IPTDEC/IPTPMT - Explorer must reset your user settings" & _
             " in order to continue." + vbCrLf + vbCrLf & _
             "Click Yes to reset your user settings and continue." + _
             vbCrLf + vbCrLf + _
             "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
            "Corrupt user settings", _
             MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = Windows.Forms.DialogResult.Yes) Then
                ' The corrupt file is removed before Reload, so settings are read again without
                ' it. Choosing No changes nothing, and the exception goes no further.
                System.IO.File.Delete(strFile)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Forces a collection and trims memory after a preview. Every error is ignored.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            ' Collect unused memory...
            GC.Collect()
            ' Finalizers run before the trim, so memory they release is counted.
            GC.WaitForPendingFinalizers()


            'Windows specific memory call
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to trim the working set. Every process
                ' named "TradeConnect" is trimmed as well, and failures such as denied access are
                ' ignored.
                SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)
                Dim objProcess As Process
                For Each objProcess In Process.GetProcessesByName("TradeConnect")
                    SetProcessWorkingSetSize(objProcess.Handle, -1, -1)
                Next
            End If

        Catch ex As Exception
            'Igrnore these errors
        End Try
    End Sub

    Private Sub dgvInPaymentList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgvInPaymentList.ColumnHeaderMouseClick
        If e.Button = MouseButtons.Right Then
            ' Clicks on the header arrive with RowIndex -1, so this gives the header cell's
            ' corner. e.X and e.Y are relative to that cell, so adding them gives a point in grid
            ' coordinates.
            Dim headerLoc As System.Drawing.Point = Me.dgvInPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            headerLoc.X = headerLoc.X + e.X
            headerLoc.Y = headerLoc.Y + e.Y
            CmnuColumns.Show(dgvInPaymentList, headerLoc)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click

        ' The branch depends on which item is checked. If neither is checked, nothing is sorted.
        If tsbSortAsc.Checked = True Then

            tsbSortDesc.Checked = False

        ElseIf tsbSortDesc.Checked = True Then

            tsbSortAsc.Checked = True

            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If

        ' A current cell is required, and the sort applies to the column holding it.
        If dgvInPaymentList.CurrentCell Is Nothing Then
            Exit Sub
        End If
        dgvInPaymentList.CurrentCell = dgvInPaymentList(dgvInPaymentList.CurrentCell.ColumnIndex, dgvInPaymentList.CurrentCell.RowIndex)

        Dim myCol As DataGridViewColumn = dgvInPaymentList.Columns(dgvInPaymentList.CurrentCell.ColumnIndex)
        Dim [dir] As ListSortDirection
        Dim lastCol As DataGridViewColumn

        If Not myCol Is Nothing Then
            ' lastCol is always the same as myCol, so the test below depends only on the grid's
            ' present sort order.
            lastCol = myCol
        Else
            lastCol = Nothing
        End If

        ' Determine appropriate sort direction
        If Not myCol Is Nothing Then


            If myCol Is lastCol AndAlso dgvInPaymentList.SortOrder = SortOrder.Ascending Then
                [dir] = ListSortDirection.Ascending
            Else
                [dir] = ListSortDirection.Ascending
                myCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            [dir] = ListSortDirection.Ascending
        End If

        ' Sort the selected column.
        If lastCol Is Nothing Then
            Exit Sub
        End If
        dgvInPaymentList.Sort(lastCol, [dir])
        If [dir] = ListSortDirection.Ascending Then
            lastCol.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If


    End Sub

    ''' <summary>
    ''' Mirrors tsbSortAsc_Click with the directions swapped.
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

        If dgvInPaymentList.CurrentCell Is Nothing Then
            Exit Sub
        End If
        dgvInPaymentList.CurrentCell = dgvInPaymentList(dgvInPaymentList.CurrentCell.ColumnIndex, dgvInPaymentList.CurrentCell.RowIndex)

        Dim myCol As DataGridViewColumn = dgvInPaymentList.Columns(dgvInPaymentList.CurrentCell.ColumnIndex)
        Dim [dir] As ListSortDirection
        Dim lastCol As DataGridViewColumn
        If Not myCol Is Nothing Then
            lastCol = myCol
        Else
            lastCol = Nothing

        End If
        ' Determine appropriate sort direction
        If Not myCol Is Nothing Then

            If myCol Is lastCol AndAlso dgvInPaymentList.SortOrder = SortOrder.Descending Then
                [dir] = ListSortDirection.Descending
            Else
                [dir] = ListSortDirection.Descending
                myCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            [dir] = ListSortDirection.Descending
        End If

        ' Sort the selected column.
        If lastCol Is Nothing Then
            Exit Sub
        End If
        dgvInPaymentList.Sort(lastCol, [dir])
        If [dir] = ListSortDirection.Descending Then
            lastCol.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If

    End Sub

    ''' <summary>
    ''' Fills and shows the column chooser panel.
    ''' </summary>
    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click

        ' The panel gets the same DecColumns object whose flags btnOK_Click later reads.
        PnlDecColumns1.MyReportSearch = mobjReportSearch
        PnlDecColumns1.DisplayMessageType = "INPDEC" ' ACA-1204
        PnlDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Any failure is shown, and the panel then stays open.
        Try
            Dim objCol As System.Collections.Specialized.StringCollection
            Dim objColumn As DataGridViewColumn
            objCol = New System.Collections.Specialized.StringCollection
            Dim i As Integer = 0

            For Each objColumn In Me.dgvInPaymentList.Columns

                ' Columns not listed here keep their current visibility.
                Select Case objColumn.Name.ToString

                    Case "Declaration_Type"
                        objColumn.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        objColumn.Visible = mobjReportSearch.UserID
                    Case "Supplier_Manufacturer_Name"
                        objColumn.Visible = mobjReportSearch.SupplierManufacturerName
                    Case "Permit_Number"
                        objColumn.Visible = mobjReportSearch.PermitNumber
                    Case "Importer"
                        objColumn.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        objColumn.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        objColumn.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        objColumn.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        objColumn.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference" ''ACA-1203
                        objColumn.Visible = mobjReportSearch.MessageReference  ''ACA-1203
                End Select

                ' This entry uses the same format as SaveViewColumns, so the two must change
                ' together.
                objCol.Add(String.Format("{0},{1},{2},{3},{4}", objColumn.DisplayIndex.ToString("D2"), objColumn.Name.ToString, objColumn.Width, objColumn.Visible, i))
                i = i + 1
            Next

            My.Settings.DataGridViewFormColumnName = objCol
            My.Settings.Save()
            All_Load_List_Choices()
            pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Saves the grid's present layout. Panel choices are not applied here.
        pnlColumns.Visible = False
        pnlColumns.Hide()
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Resets every user setting, not only the column list.
        My.Settings.Reset()
        All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub
    Private Sub MnuPermitPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPermitPrintPreview.Click
        Try

            ' The previous preview form is disposed so only one is open from this screen.
            If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then
                mfrmCCP.Dispose()
            End If

            ' The first selected row is used, and a selected row must exist. Status "I" blocks the
            ' preview.
            Dim strJob_Status As String = Me.dgvInPaymentList.SelectedRows(0).Cells("Message_Status").Value.ToString '' ACA - 1851
            If strJob_Status = "I" Then
                MessageBox.Show("This Job Number cannot be previewed because of In-complete status.", "InPayment - Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim objCurrentInPayment_PrintPreview As New QuareVel.UC.InPayment ''ACA - 1851 
            objCurrentInPayment_PrintPreview.LoadRecord(CStr(Me.dgvInPaymentList.SelectedRows(0).Cells("Job_Number").Value), mstrCRNumber, mstrUserID, "IPTDEC")
            mobjCurrentInPayment = objCurrentInPayment_PrintPreview ''ACA - 1851 

            ' Empty Certificate and Permit objects are passed. Only the loaded declaration
            ' supplies data.
            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInPayment.Header, _
                                                                                   mobjCurrentInPayment.HeaderRemarks, _
                                                                                   mobjCurrentInPayment.HeaderCustomsProcedureCodes, _
                                                                                   New QuareVel.UC.Certificate, _
                                                                                   mobjCurrentInPayment.Cargo, _
                                                                                   mobjCurrentInPayment.CargoTransportEquipments, _
                                                                                   mobjCurrentInPayment.Transports, _
                                                                                   mobjCurrentInPayment.Parties, _
                                                                                   mobjCurrentInPayment.Licences, _
                                                                                   mobjCurrentInPayment.SupportingDocRefs, _
                                                                                   mobjCurrentInPayment.Invoices, _
                                                                                   mobjCurrentInPayment.Items, _
                                                                                   mobjCurrentInPayment.Summary, _
                                                                                   New QuareVel.UC.Permit)


            ' The viewer is created only after the report data has been written above.
            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTPMT", True)

            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()

            ' Clearing both references before the Finally block lets FlushMemory's collection
            ' reclaim the loaded record.
            objCurrentInPayment_PrintPreview = Nothing ''ACA - 1851 
            mobjCurrentInPayment = Nothing
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            ' The local log is written only for administrators. The database log is always
            ' written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' This runs on every exit, including the incomplete-status return and any error.
            FlushMemory()
        End Try
    End Sub
End Class
