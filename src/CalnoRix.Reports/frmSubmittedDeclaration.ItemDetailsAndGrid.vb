Imports QuareVel.UC

Partial Public Class frmSubmittedDeclaration
    Inherits System.Windows.Forms.Form

#Region "Export all"
    ''' <summary>
    ''' Builds the item detail table for the export; with an empty grid it returns the columns with
    ''' no rows.
    ''' </summary>
    Private Function ProcessItemDetailsOperation() As DataTable
        Dim objItemsColl As Items = Nothing
        Dim objItemDescColl As ItemDescriptions = Nothing
        Dim objItemMarkColl As ItemMarksAndNumbersS = Nothing
        Dim resultTable As DataTable = New DataTable()
        Dim rowItem As DataRow

        Dim strSelectedJobNumber As String

        Dim strMarksAndNumbers As String = String.Empty
        Try

            ' The column names and types set the shape of the exported table; quantities and
            ' amounts are Double, and OriginalRegistrationDate is a DateTime that may be DBNull.
            resultTable.Columns.Add("Job_Number", GetType(String))
            resultTable.Columns.Add("ItemNumber", GetType(String))
            resultTable.Columns.Add("HSCode", GetType(String))
            resultTable.Columns.Add("InHAWBHUCRHBLNumber", GetType(String))
            resultTable.Columns.Add("InMAWBOUCROBLNumber", GetType(String))
            resultTable.Columns.Add("OutHAWBHUCRHBLNumber", GetType(String))
            resultTable.Columns.Add("OutMAWBOUCROBLNumber", GetType(String))
            resultTable.Columns.Add("EngineCapacityCode", GetType(String))
            resultTable.Columns.Add("OriginalRegistrationDate", GetType(DateTime))
            resultTable.Columns.Add("OuterPackQuantity", GetType(Double))
            resultTable.Columns.Add("OuterPackQuantityUOM", GetType(String))
            resultTable.Columns.Add("InPackQuantity", GetType(Double))
            resultTable.Columns.Add("InPackQuantityUOM", GetType(String))
            resultTable.Columns.Add("InnerPackQuantity", GetType(Double))
            resultTable.Columns.Add("InnerPackQuantityUOM", GetType(String))
            resultTable.Columns.Add("InmostPackQuantity", GetType(Double))
            resultTable.Columns.Add("InmostPackQuantityUOM", GetType(String))
            resultTable.Columns.Add("DutiableQuantity", GetType(Double))
            resultTable.Columns.Add("DutiableQuantityUOM", GetType(String))
            resultTable.Columns.Add("TotalDutiableQuantity", GetType(Double))
            resultTable.Columns.Add("TotalDutiableQuantityUOM", GetType(String))
            resultTable.Columns.Add("ItemQuantity", GetType(Double))
            resultTable.Columns.Add("ItemQuantityUOM", GetType(String))
            resultTable.Columns.Add("CurrentLotNumber", GetType(String))
            resultTable.Columns.Add("PreviousLotNumber", GetType(String))
            resultTable.Columns.Add("BrandName", GetType(String))
            resultTable.Columns.Add("ModelDescription", GetType(String))
            resultTable.Columns.Add("ItemInvoiceNumber", GetType(String))
            resultTable.Columns.Add("CIFFOBAmount", GetType(Double))
            resultTable.Columns.Add("LastSellingPriceAmount", GetType(Double))
            resultTable.Columns.Add("GoodsServicesTaxAmount", GetType(Double))
            resultTable.Columns.Add("ExciseDutyRateAmount", GetType(Double))
            resultTable.Columns.Add("CustomsDutyRateAmount", GetType(Double))
            resultTable.Columns.Add("ItemDescriptions", GetType(String))
            resultTable.Columns.Add("MarkAndNumbers", GetType(String))

            ' Exports only the selected grid rows when any are selected, otherwise every row in
            ' the grid, one table row per item of each declaration; a declaration with no items
            ' adds no rows.
            If (dgvSubmittedDecList.SelectedRows.Count > 0) Then
                For Each dataGridRow As DataGridViewRow In dgvSubmittedDecList.SelectedRows
                    strSelectedJobNumber = dataGridRow.Cells("Job_Number").Value.ToString().Trim()
                    ' The CR number comes from the status bar label text, so that label must
                    ' already hold the current CR number before an export; the user ID is the one
                    ' the form copied into the search object, trimmed.
                    objItemsColl = New Items(strSelectedJobNumber, tsStatusCRNumber.Text, Trim(mobjReportSearch.UserID), True)
                    If (objItemsColl.Count <> 0) Then
                        For Each item As Item In objItemsColl
                            rowItem = resultTable.NewRow
                            rowItem("Job_Number") = strSelectedJobNumber
                            rowItem("ItemNumber") = item.SequenceNumber
                            rowItem("HSCode") = item.HSCode
                            rowItem("InHAWBHUCRHBLNumber") = item.InHAWBHUCRHBLNumber
                            rowItem("InMAWBOUCROBLNumber") = item.InMAWBOUCROBLNumber
                            rowItem("OutHAWBHUCRHBLNumber") = item.OutHAWBHUCRHBLNumber
                            rowItem("OutMAWBOUCROBLNumber") = item.OutMAWBOUCROBLNumber
                            rowItem("EngineCapacityCode") = item.EngineCapacityCode

                            ' A date equal to CalnoRixConstant.MinDate is treated as no date and
                            ' written as DBNull, so the exported cell is empty rather than showing
                            ' that value; every other date is copied as it is.
                            If DateTime.Compare(item.OriginalRegistrationDate, CalnoRix.Utilities.CalnoRixConstant.MinDate) = 0 Then
                                rowItem("OriginalRegistrationDate") = DBNull.Value
                            Else
                                rowItem("OriginalRegistrationDate") = item.OriginalRegistrationDate
                            End If

                            rowItem("OuterPackQuantity") = item.OuterPackQuantity
                            rowItem("OuterPackQuantityUOM") = item.OuterPackUOM
                            rowItem("InPackQuantity") = item.InPackQuantity
                            rowItem("InPackQuantityUOM") = item.InPackUOM
                            rowItem("InnerPackQuantity") = item.InnerPackQuantity
                            rowItem("InnerPackQuantityUOM") = item.InnerPackUOM
                            rowItem("InmostPackQuantity") = item.InmostPackQuantity
                            rowItem("InmostPackQuantityUOM") = item.InmostPackUOM
                            rowItem("DutiableQuantity") = item.DutiableQuantity
                            rowItem("DutiableQuantityUOM") = item.DutiableUOM
                            rowItem("TotalDutiableQuantity") = item.TotalDutiableQuantity
                            rowItem("TotalDutiableQuantityUOM") = item.TotalDutiableUOM
                            rowItem("ItemQuantity") = item.ItemQuantity
                            rowItem("ItemQuantityUOM") = item.ItemUOM
                            rowItem("CurrentLotNumber") = item.CurrentLotNumber
                            rowItem("PreviousLotNumber") = item.PreviousLotNumber
                            rowItem("BrandName") = item.BrandName
                            rowItem("ModelDescription") = item.ModelDescription
                            rowItem("ItemInvoiceNumber") = item.ItemInvoiceNumber
                            rowItem("CIFFOBAmount") = item.CIFFOBAmount
                            rowItem("LastSellingPriceAmount") = item.LastSellingPriceAmount
                            rowItem("GoodsServicesTaxAmount") = item.GoodsServicesTaxAmount
                            rowItem("ExciseDutyRateAmount") = item.ExciseDutyRateAmount
                            rowItem("CustomsDutyRateAmount") = item.CustomsDutyRateAmount
                            rowItem("CIFFOBAmount") = item.CIFFOBAmount

                            objItemDescColl = New ItemDescriptions(item.JobNumber, item.CRNumber, item.UserID, item.SequenceNumber, "GDS", True)

                            ' ItemDescriptions and MarkAndNumbers are only set when records exist,
                            ' so items without them keep DBNull in those columns.
                            If objItemDescColl.Count > 0 Then
                                strMarksAndNumbers = String.Empty
                                For Each itemDesc As ItemDescription In objItemDescColl
                                    strMarksAndNumbers = strMarksAndNumbers + itemDesc.Description1 + itemDesc.Description2 + itemDesc.Description3 + itemDesc.Description4 + itemDesc.Description5 + itemDesc.Description6 + itemDesc.Description7 + itemDesc.Description8 + itemDesc.Description9 + itemDesc.Description10 + itemDesc.Description11
                                Next
                                rowItem("ItemDescriptions") = strMarksAndNumbers
                            End If
                            objItemDescColl = Nothing

                            objItemMarkColl = New ItemMarksAndNumbersS(item.JobNumber, item.CRNumber, item.UserID, item.SequenceNumber, True)
                            If objItemMarkColl.Count > 0 Then
                                strMarksAndNumbers = String.Empty
                                For Each itemMark As ItemMarksAndNumbers In objItemMarkColl
                                    strMarksAndNumbers = strMarksAndNumbers + itemMark.MarksAndNumbers
                                Next
                                rowItem("MarkAndNumbers") = strMarksAndNumbers
                            End If
                            objItemMarkColl = Nothing
                            resultTable.Rows.Add(rowItem)
                        Next
                    End If
                    objItemsColl = Nothing
                Next
            Else
                ' This does the same as the selected-rows branch for every grid row, so a change
                ' to the row mapping has to be made in both branches to keep the two exports
                ' alike.
                For Each dataGridRow As DataGridViewRow In dgvSubmittedDecList.Rows
                    strSelectedJobNumber = dataGridRow.Cells("Job_Number").Value.ToString().Trim()
                    objItemsColl = New Items(strSelectedJobNumber, tsStatusCRNumber.Text, Trim(mobjReportSearch.UserID), True)
                    If (objItemsColl.Count <> 0) Then
                        For Each item As Item In objItemsColl
                            rowItem = resultTable.NewRow
                            rowItem("Job_Number") = strSelectedJobNumber
                            rowItem("ItemNumber") = item.SequenceNumber
                            rowItem("HSCode") = item.HSCode
                            rowItem("InHAWBHUCRHBLNumber") = item.InHAWBHUCRHBLNumber
                            rowItem("InMAWBOUCROBLNumber") = item.InMAWBOUCROBLNumber
                            rowItem("OutHAWBHUCRHBLNumber") = item.OutHAWBHUCRHBLNumber
                            rowItem("OutMAWBOUCROBLNumber") = item.OutMAWBOUCROBLNumber
                            rowItem("EngineCapacityCode") = item.EngineCapacityCode

                            If DateTime.Compare(item.OriginalRegistrationDate, CalnoRix.Utilities.CalnoRixConstant.MinDate) = 0 Then
                                rowItem("OriginalRegistrationDate") = DBNull.Value
                            Else
                                rowItem("OriginalRegistrationDate") = item.OriginalRegistrationDate
                            End If

                            rowItem("OuterPackQuantity") = item.OuterPackQuantity
                            rowItem("OuterPackQuantityUOM") = item.OuterPackUOM
                            rowItem("InPackQuantity") = item.InPackQuantity
                            rowItem("InPackQuantityUOM") = item.InPackUOM
                            rowItem("InnerPackQuantity") = item.InnerPackQuantity
                            rowItem("InnerPackQuantityUOM") = item.InnerPackUOM
                            rowItem("InmostPackQuantity") = item.InmostPackQuantity
                            rowItem("InmostPackQuantityUOM") = item.InmostPackUOM
                            rowItem("DutiableQuantity") = item.DutiableQuantity
                            rowItem("DutiableQuantityUOM") = item.DutiableUOM
                            rowItem("TotalDutiableQuantity") = item.TotalDutiableQuantity
                            rowItem("TotalDutiableQuantityUOM") = item.TotalDutiableUOM
                            rowItem("ItemQuantity") = item.ItemQuantity
                            rowItem("ItemQuantityUOM") = item.ItemUOM
                            rowItem("CurrentLotNumber") = item.CurrentLotNumber
                            rowItem("PreviousLotNumber") = item.PreviousLotNumber
                            rowItem("BrandName") = item.BrandName
                            rowItem("ModelDescription") = item.ModelDescription
                            rowItem("ItemInvoiceNumber") = item.ItemInvoiceNumber
                            rowItem("CIFFOBAmount") = item.CIFFOBAmount
                            rowItem("LastSellingPriceAmount") = item.LastSellingPriceAmount
                            rowItem("GoodsServicesTaxAmount") = item.GoodsServicesTaxAmount
                            rowItem("ExciseDutyRateAmount") = item.ExciseDutyRateAmount
                            rowItem("CustomsDutyRateAmount") = item.CustomsDutyRateAmount
                            rowItem("CIFFOBAmount") = item.CIFFOBAmount

                            objItemDescColl = New ItemDescriptions(item.JobNumber, item.CRNumber, item.UserID, item.SequenceNumber, "GDS", True)

                            If objItemDescColl.Count > 0 Then
                                strMarksAndNumbers = String.Empty
                                For Each itemDesc As ItemDescription In objItemDescColl
                                    strMarksAndNumbers = strMarksAndNumbers + itemDesc.Description1 + itemDesc.Description2 + itemDesc.Description3 + itemDesc.Description4 + itemDesc.Description5 + itemDesc.Description6 + itemDesc.Description7 + itemDesc.Description8 + itemDesc.Description9 + itemDesc.Description10 + itemDesc.Description11
                                Next
                                rowItem("ItemDescriptions") = strMarksAndNumbers
                            End If
                            objItemDescColl = Nothing

                            objItemMarkColl = New ItemMarksAndNumbersS(item.JobNumber, item.CRNumber, item.UserID, item.SequenceNumber, True)
                            If objItemMarkColl.Count > 0 Then
                                strMarksAndNumbers = String.Empty
                                For Each itemMark As ItemMarksAndNumbers In objItemMarkColl
                                    strMarksAndNumbers = strMarksAndNumbers + itemMark.MarksAndNumbers
                                Next
                                rowItem("MarkAndNumbers") = strMarksAndNumbers
                            End If
                            objItemMarkColl = Nothing
                            resultTable.Rows.Add(rowItem)
                        Next
                    End If
                    objItemsColl = Nothing
                Next
            End If
            ' Marks every added row as unchanged, so whatever receives the table sees no pending
            ' changes.
            resultTable.AcceptChanges()
        Catch objException As Exception
            MessageBox.Show("Error at Export: " + objException.Message + ". Error has been logged", "Submitted Declaration Report - Export With ItemInfo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The local log entry is only written for users in the Administrator role; the
            ' database log below is written for everyone.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            TradEConnectDC.ErrorDatabase.LogException(objException)
        Finally
            If IsNothing(objItemsColl) = False Then
                objItemsColl = Nothing
            End If
            rowItem = Nothing
            strMarksAndNumbers = Nothing
        End Try
        Return resultTable
    End Function
#End Region

#Region "DataGridView Event"

    ''' <summary>
    ''' Handling this event keeps the grid from showing its own error dialog when a cell value
    ''' cannot be displayed.
    ''' </summary>
    Private Sub dgvSubmittedDecList_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvSubmittedDecList.DataError
        e.Cancel = True
    End Sub

    'to draw the auto row number
    Private Sub dgvSubmittedDecList_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSubmittedDecList.RowPostPaint
        Try
            ' The brush takes the row header's text colour so the numbers match the header style,
            ' and Using disposes it after each row is painted.
            Using b As SolidBrush = New SolidBrush(dgvSubmittedDecList.RowHeadersDefaultCellStyle.ForeColor)
                ' RowIndex is the display position, so the numbers follow the current sort order
                ' and start at 1; row index 0 draws "1", placed 20 pixels in and 4 down from the
                ' row's top left corner.
                e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), _
                    If(e.InheritedRowStyle.Font, dgvSubmittedDecList.Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
            End Using
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    Private Sub dgvSubmittedDecList_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvSubmittedDecList.CellMouseDown
        'check if the user right mouse click at the cell itself
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then
            Exit Sub
        End If

        'check if the operation is right mouse click
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' A right click does not move the current cell by itself, so the clicked cell is made
            ' current and selected before the export menu opens.
            dgvSubmittedDecList.CurrentCell = dgvSubmittedDecList(e.ColumnIndex, e.RowIndex)
            dgvSubmittedDecList.CurrentCell.Selected = True

            'Calculate the absolute location then return to menustrip
            Dim pos As System.Drawing.Point = dgvSubmittedDecList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            pos.X += e.X
            pos.Y += e.Y

            ContextMenuExport.Show(dgvSubmittedDecList, pos)
        End If
    End Sub

    Private Sub dgvSubmittedDecList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvSubmittedDecList.CellMouseClick
    End Sub

    Private Sub dgvSubmittedDecList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvSubmittedDecList.ColumnHeaderMouseClick
        Dim column As DataGridViewColumn = dgvSubmittedDecList.Columns(e.ColumnIndex)

        If Not column Is Nothing Then
            ' The column name and an "ASC" or "DESC" string are kept in form fields so the sort
            ' can be applied again after the grid is reloaded.
            mstrGridSortColumnName = column.Name

            'to keep the sort position so that after refresh the current selected cell is the remain the same
            If dgvSubmittedDecList.SortOrder = SortOrder.Ascending Then
                mstrGridSortDirection = "ASC"
            ElseIf dgvSubmittedDecList.SortOrder = SortOrder.Descending Then
                mstrGridSortDirection = "DESC"
            ElseIf dgvSubmittedDecList.SortOrder = SortOrder.None Then
                mstrGridSortDirection = "DESC"
            End If
        End If
    End Sub

    Private Sub dgvSubmittedDecList_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSubmittedDecList.CellValueChanged
    End Sub

#End Region

    Private Sub LoadDataOnStartUp()
        ' The export later reads this user ID back from the search object, so it has to be set
        ' here before any data is loaded.
        mobjReportSearch.UserID = mstrUserID
        ' The first load on startup uses the "ALL" message type; LoadSubmittedDeclarationData runs
        ' only after the search object is filled.
        mobjReportSearch.MessageType = "ALL"
        LoadSubmittedDeclarationData()
        All_Load_List_Choices()
    End Sub

End Class
