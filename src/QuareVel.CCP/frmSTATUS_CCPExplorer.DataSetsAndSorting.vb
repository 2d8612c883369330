Imports CalnoRix.Utilities
Imports System.Reflection

Partial Public Class frmSTATUS_CCPExplorer
    Inherits System.Windows.Forms.Form

    Private mobjApprovalMessages As UC.ApprovalMessages
    Private mobjRejectionMessages As UC.RejectionMessages
    Private mobjErrorMessages As UC.ErrorMessages
    Private mobjFeeMessages As UC.FeeMessages

    Private Sub MarkAsUnPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsUnPrintToolStripMenuItem.Click
        Dim i As Integer = 0

        Dim objTradeNetMessages As UC.TradeNetMessage
        Try
            ' An exception on any row ends the loop. Rows already updated keep their saved state
            ' and font; the rest stay unchanged.
            For i = 0 To dgvCCPList.SelectedRows.Count - 1
                ' Job_Number and Message_Type identify the record, so both columns must exist in
                ' the grid and hold values for each selected row.
                objTradeNetMessages = New UC.TradeNetMessage(dgvCCPList.SelectedRows(i).Cells("Job_Number").Value.ToString, mstrCRNumber, mstrUserID, dgvCCPList.SelectedRows(i).Cells("Message_Type").Value.ToString, True)
                objTradeNetMessages.LoadRecord()
                objTradeNetMessages.PermitPrintIndicator = True
                objTradeNetMessages.Update()

                ' The font is chosen from the indicator after Update, so a row is bold only when
                ' the record still says printed.
                If objTradeNetMessages.PermitPrintIndicator Then
                    ' Printed rows are bold at 7.25 pt, others regular at 8.25 pt.
                    dgvCCPList.SelectedRows(i).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows(i).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                End If

            Next
        Catch ex As Exception
            ' Only administrators get the extra log without a prompt. Every failure is always
            ' written to the error database.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objTradeNetMessages = Nothing

        End Try
    End Sub
    Public Sub FlushMemory()
        Try
            ' Finalizers run after the collection, so objects they release can be reclaimed before
            ' the working set is trimmed.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            ' SetProcessWorkingSetSize exists only on the NT platform. Passing -1 for both sizes
            ' asks Windows to trim the working set.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                ' Every running process named "TradeConnect" is trimmed as well, not only this
                ' one.
                Dim pro As Process() = Process.GetProcessesByName("TradeConnect")
                Dim item As Process
                For Each item In pro
                    SetProcessWorkingSetSize(item.Handle, -1, -1)
                    item.Dispose()
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "TN Approval Grid"
    Private _propertyCollection As System.Reflection.PropertyInfo()
    'Property returns only required properties
    Private ReadOnly Property PropertyCollection() As System.Reflection.PropertyInfo()
        Get
            ' The result is cached only once it is non-empty, and it is never cleared. Later
            ' reloads of the collection keep the columns taken from the first item ever read.
            If _propertyCollection Is Nothing OrElse _propertyCollection.Length = 0 Then
                _propertyCollection = GetPropertyCollection()
            End If
            Return _propertyCollection
        End Get
    End Property

    'returns all the properties associated with the object
    Private Function GetPropertyCollection() As System.Reflection.PropertyInfo()
        ' The properties come from the runtime type of the first item, so every item in the
        ' collection is read through that one type's properties. An empty collection returns an
        ' empty array, so the table gets no columns and no rows.
        If mobjApprovalMessages.Count > 0 Then
            Dim objProperties As Collections.IEnumerator
            objProperties = mobjApprovalMessages.GetEnumerator
            objProperties.MoveNext()
            Return objProperties.Current.GetType.GetProperties
        End If
        Return New PropertyInfo() {}
    End Function

    Public Function CreateDataSet() As DataSet
        Dim appDataset As New DataSet("GridDataSet")
        Dim dataTable As DataTable = FillDataTable()
        appDataset.Tables.Add(dataTable)
        Return appDataset
    End Function

    Private Function FillDataTable() As DataTable
        Dim objApprovalMessage As System.Collections.IEnumerator
        Dim dTable As DataTable
        objApprovalMessage = mobjApprovalMessages.GetEnumerator
        dTable = CreateDataTable()

        'transfer the objects from ApprovalMessage Collection to DataTable
        While (objApprovalMessage.MoveNext())
            ' NewRow gives a detached row with this table's columns; it only becomes part of the
            ' table once Rows.Add runs after filling.
            dTable.Rows.Add(FillDataRow((dTable.NewRow), (objApprovalMessage.Current)))
        End While
        Return dTable
    End Function

    Private Function FillDataRow(ByRef dataRow As DataRow, ByRef p As Object) As DataRow
        Dim objPInfo As PropertyInfo
        For Each objPInfo In PropertyCollection
            dataRow(objPInfo.Name.ToString) = objPInfo.GetValue(p, Nothing)
        Next
        Return dataRow
    End Function

    Private Function CreateDataTable() As DataTable
        Dim objPInfo As PropertyInfo
        Dim dataTable As New DataTable("GridDataTable")
        For Each objPInfo In PropertyCollection
            ' Columns.Add with only a name makes a String column, so every property value is
            ' stored as text, whatever its own type.
            dataTable.Columns.Add(objPInfo.Name.ToString)
        Next
        Return dataTable
    End Function

#End Region

#Region "Rejection Grid"

    Private _RejectionpropertyCollection As System.Reflection.PropertyInfo()
    'Property returns only required properties
    Private ReadOnly Property RejectionPropertyCollection() As System.Reflection.PropertyInfo()
        Get
            If _RejectionpropertyCollection Is Nothing OrElse _RejectionpropertyCollection.Length = 0 Then
                _RejectionpropertyCollection = _RejectionGetPropertyCollection()
            End If
            Return _RejectionpropertyCollection
        End Get
    End Property

    'returns all the properties associated with the object
    Private Function _RejectionGetPropertyCollection() As System.Reflection.PropertyInfo()
        If mobjRejectionMessages.Count > 0 Then
            Dim objProperties As Collections.IEnumerator
            objProperties = mobjRejectionMessages.GetEnumerator
            objProperties.MoveNext()
            Return objProperties.Current.GetType.GetProperties
        End If
        Return New PropertyInfo() {}
    End Function

    Public Function RejectionCreateDataSet() As DataSet
        Dim appDataset As New DataSet("GridDataSet")
        Dim dataTable As DataTable = RejectionFillDataTable()
        appDataset.Tables.Add(dataTable)
        Return appDataset
    End Function

    Private Function RejectionFillDataTable() As DataTable
        Dim objRejectionMsg As System.Collections.IEnumerator
        Dim dTable As DataTable
        objRejectionMsg = mobjRejectionMessages.GetEnumerator
        dTable = RejectionCreateDataTable()

        'transfer the objects from RejectionMessage Collection to DataTable
        While (objRejectionMsg.MoveNext())
            dTable.Rows.Add(RejectionFillDataRow((dTable.NewRow), (objRejectionMsg.Current)))
        End While
        Return dTable
    End Function

    Private Function RejectionFillDataRow(ByRef dataRow As DataRow, ByRef p As Object) As DataRow
        Dim objPInfo As PropertyInfo
        For Each objPInfo In RejectionPropertyCollection
            dataRow(objPInfo.Name.ToString) = objPInfo.GetValue(p, Nothing)
        Next
        Return dataRow
    End Function

    Private Function RejectionCreateDataTable() As DataTable
        Dim objPInfo As PropertyInfo
        Dim dataTable As New DataTable("GridDataTable")
        For Each objPInfo In RejectionPropertyCollection
            dataTable.Columns.Add(objPInfo.Name.ToString)
        Next
        Return dataTable
    End Function

#End Region

#Region "Error Grid"

    Private _ErrorMpropertyCollection As System.Reflection.PropertyInfo()
    'Property returns only required properties
    Private ReadOnly Property ErrorMPropertyCollection() As System.Reflection.PropertyInfo()
        Get
            If _ErrorMpropertyCollection Is Nothing OrElse _ErrorMpropertyCollection.Length = 0 Then
                _ErrorMpropertyCollection = ErrorMGetPropertyCollection()
            End If
            Return _ErrorMpropertyCollection
        End Get
    End Property

    'returns all the properties associated with the object
    Private Function ErrorMGetPropertyCollection() As System.Reflection.PropertyInfo()
        If mobjErrorMessages.Count > 0 Then
            Dim objProperties As Collections.IEnumerator
            objProperties = mobjErrorMessages.GetEnumerator
            objProperties.MoveNext()
            Return objProperties.Current.GetType.GetProperties
        End If
        Return New PropertyInfo() {}
    End Function

    Public Function ErrorMCreateDataSet() As DataSet
        Dim appDataset As New DataSet("GridDataSet")
        Dim dataTable As DataTable = ErrorMFillDataTable()
        appDataset.Tables.Add(dataTable)
        Return appDataset
    End Function

    Private Function ErrorMFillDataTable() As DataTable
        Dim objErrorMsg As System.Collections.IEnumerator
        Dim dTable As DataTable
        objErrorMsg = mobjErrorMessages.GetEnumerator
        dTable = ErrorMCreateDataTable()

        'transfer the objects from ErrorMessage Collection to DataTable
        While (objErrorMsg.MoveNext())
            dTable.Rows.Add(ErrorMFillDataRow((dTable.NewRow), (objErrorMsg.Current)))
        End While
        Return dTable
    End Function

    Private Function ErrorMFillDataRow(ByRef dataRow As DataRow, ByRef p As Object) As DataRow
        Dim objPInfo As PropertyInfo
        For Each objPInfo In ErrorMPropertyCollection
            dataRow(objPInfo.Name.ToString) = objPInfo.GetValue(p, Nothing)
        Next
        Return dataRow
    End Function

    Private Function ErrorMCreateDataTable() As DataTable
        Dim objPInfo As PropertyInfo
        Dim dataTable As New DataTable("GridDataTable")
        For Each objPInfo In ErrorMPropertyCollection
            dataTable.Columns.Add(objPInfo.Name.ToString)
        Next
        Return dataTable
    End Function

#End Region

#Region "FEE MSG Grid"

    Private _FEEMSGpropertyCollection As System.Reflection.PropertyInfo()
    'Property returns only required properties
    Private ReadOnly Property FEEMSGPropertyCollection() As System.Reflection.PropertyInfo()
        Get
            If _FEEMSGpropertyCollection Is Nothing OrElse _FEEMSGpropertyCollection.Length = 0 Then
                _FEEMSGpropertyCollection = FEEMSGGetPropertyCollection()
            End If
            Return _FEEMSGpropertyCollection
        End Get
    End Property

    'returns all the properties associated with the object
    Private Function FEEMSGGetPropertyCollection() As System.Reflection.PropertyInfo()
        If mobjFeeMessages.Count > 0 Then
            Dim objProperties As Collections.IEnumerator
            objProperties = mobjFeeMessages.GetEnumerator
            objProperties.MoveNext()
            Return objProperties.Current.GetType.GetProperties
        End If
        Return New PropertyInfo() {}
    End Function

    Public Function FEEMSGCreateDataSet() As DataSet
        Dim appDataset As New DataSet("GridDataSet")
        Dim dataTable As DataTable = FEEMSGFillDataTable()
        appDataset.Tables.Add(dataTable)
        Return appDataset
    End Function

    Private Function FEEMSGFillDataTable() As DataTable
        Dim objFEEMSGMsg As System.Collections.IEnumerator
        Dim dTable As DataTable
        objFEEMSGMsg = mobjFeeMessages.GetEnumerator
        dTable = FEEMSGCreateDataTable()

        'transfer the objects from FeeMessage Collection to DataTable
        While (objFEEMSGMsg.MoveNext())
            dTable.Rows.Add(FEEMSGFillDataRow((dTable.NewRow), (objFEEMSGMsg.Current)))
        End While
        Return dTable
    End Function

    Private Function FEEMSGFillDataRow(ByRef dataRow As DataRow, ByRef p As Object) As DataRow
        Dim objPInfo As PropertyInfo
        For Each objPInfo In FEEMSGPropertyCollection
            dataRow(objPInfo.Name.ToString) = objPInfo.GetValue(p, Nothing)
        Next
        Return dataRow
    End Function

    Private Function FEEMSGCreateDataTable() As DataTable
        Dim objPInfo As PropertyInfo
        Dim dataTable As New DataTable("GridDataTable")
        For Each objPInfo In FEEMSGPropertyCollection
            dataTable.Columns.Add(objPInfo.Name.ToString)
        Next
        Return dataTable
    End Function

#End Region

    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvCCPList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.ColumnHeaderMouseClick
        ' Any header click first reapplies the print marking, chosen by the text of the selected
        ' menu item, before the menu check below.
        If mstrItemMenuSelect.Contains("Received CCPs") Then
            MarkasALLPrintDocuments()
        Else
            MarkasUnPrintDocuments()
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            ' The event's X and Y are relative to the clicked header cell, so they are added to
            ' the cell's origin to place the menu in grid coordinates. Example: cell at (120, 0),
            ' click at (15, 8) shows the menu at (135, 8).
            Dim pLocation As Point = Me.dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            pLocation.X = pLocation.X + e.X
            pLocation.Y = pLocation.Y + e.Y
            CmnuColumns.Show(Me.dgvCCPList, pLocation)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' When neither sort item is checked nothing is sorted. Otherwise the two items are left
        ' with only this one checked.
        If tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If
        ' The sort column is the column of the right-clicked header.
        Dim NewSortedColumn As DataGridViewColumn = Me.dgvCCPList.Columns.Item(mintMenuColumnIndex)

        Dim SortD As ComponentModel.ListSortDirection

        Dim PreviousSortedColumn As DataGridViewColumn
        If NewSortedColumn Is Nothing Then
            PreviousSortedColumn = Nothing
        Else
            PreviousSortedColumn = NewSortedColumn
        End If

        If NewSortedColumn Is Nothing Then
            SortD = ComponentModel.ListSortDirection.Ascending
        Else
            ' PreviousSortedColumn is always the same object as NewSortedColumn here, so the list
            ' is always sorted ascending.
            If NewSortedColumn Is PreviousSortedColumn AndAlso dgvCCPList.SortOrder = SortOrder.Ascending Then
                SortD = ComponentModel.ListSortDirection.Ascending
            Else
                SortD = ComponentModel.ListSortDirection.Ascending
                NewSortedColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        End If
        If PreviousSortedColumn Is Nothing Then Exit Sub
        Me.dgvCCPList.Sort(PreviousSortedColumn, SortD)

        If SortD = ComponentModel.ListSortDirection.Ascending Then
            PreviousSortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If
    End Sub
    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        ' When neither sort item is checked nothing is sorted. Otherwise the two items are left
        ' with only this one checked.
        If tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        Dim NewSortedColumn As DataGridViewColumn = Me.dgvCCPList.Columns.Item(mintMenuColumnIndex)

        Dim SortD As ComponentModel.ListSortDirection

        Dim PreviousSortedColumn As DataGridViewColumn
        If NewSortedColumn Is Nothing Then
            PreviousSortedColumn = Nothing
        Else
            PreviousSortedColumn = NewSortedColumn
        End If

        If NewSortedColumn Is Nothing Then
            SortD = ComponentModel.ListSortDirection.Descending
        Else
            ' PreviousSortedColumn is always the same object as NewSortedColumn here, so the list
            ' is always sorted descending.
            If NewSortedColumn Is PreviousSortedColumn AndAlso dgvCCPList.SortOrder = SortOrder.Descending Then
                SortD = ComponentModel.ListSortDirection.Descending
            Else
                SortD = ComponentModel.ListSortDirection.Descending
                NewSortedColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        End If
        If PreviousSortedColumn Is Nothing Then Exit Sub
        Me.dgvCCPList.Sort(PreviousSortedColumn, SortD)

        If SortD = ComponentModel.ListSortDirection.Descending Then
            PreviousSortedColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        'Bind Existing ReportSearch to Control Here
        PnlSTATUSDecColumns1.MyReportSearch = mobjReportSearch
        ' Tells the shared panel which message type's columns to show.
        PnlSTATUSDecColumns1.DisplayMessageType = "STATUS"
        PnlSTATUSDecColumns1.Bind_Controls()
        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim col As System.Collections.Specialized.StringCollection = New Specialized.StringCollection
            Dim intCounter As Integer = 0
            ' Only the listed column names take their visibility from the chosen flags. Any other
            ' column keeps its current visibility but is still saved.
            For Each objColumn As DataGridViewColumn In Me.dgvCCPList.Columns
                Select Case objColumn.Name.ToString
                    Case "Declaration_Type"
                        objColumn.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        objColumn.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        objColumn.Visible = mobjReportSearch.PermitNumber
                    Case "Supplier_Manufacturer_Name"
                        objColumn.Visible = mobjReportSearch.SupplierManufacturerName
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
                ' Each entry is "display index,name,width,visible,position". DisplayIndex is
                ' padded to two digits, so text order matches display order for indexes 0 to 99.
                ' Example: DisplayIndex 3, "User_ID", width 100, visible, fourth column gives
                ' "03,User_ID,100,True,3".
                col.Add(String.Format("{0},{1},{2},{3},{4}", objColumn.DisplayIndex.ToString("D2"), objColumn.Name.ToString, objColumn.Width, objColumn.Visible, intCounter))
                intCounter = intCounter + 1
            Next
            ' The whole stored list is replaced, so it holds exactly the columns the grid has now.
            My.Settings.STATUSDataGridViewFormColumnName = col
            My.Settings.Save()
            ' The list is reloaded only after the settings are saved, so the new layout comes from
            ' what was stored.
            All_Load_List_Choices()
            Me.pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The panel is closed before the columns are saved and the list is reloaded.
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores every application setting to its default, not only the column layout.
        My.Settings.Reset()
        All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Me.PnlSTATUSDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Me.PnlSTATUSDecColumns1.DeSelectAllColumns()
    End Sub
End Class
