' Builds a fixed set of text columns for the submitted-declaration grid and sets up the search
' panel and the shared search object with default criteria.
' Create_SubmittedDecDataGridView_Columns rebuilds the grid's columns and binds each one by
' property name. Bind_Controls gives the panel the form's mobjReportSearch and calls the panel's
' own Bind_Controls. It then writes the same defaults (the current user, message type ALL and
' today as both ends of the approval-date range) into both the panel's controls and the search
' object. Both Bind_Controls and the two option Click handlers set mstrSortDirection, and they
' keep it at "ASC" or "DESC".
Option Strict Off
Option Explicit On

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms
Imports TradeConnectDC

Partial Public Class frmSubmittedDeclaration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid's columns from nothing. Each column is a text box column whose
    ''' DataPropertyName selects the field it shows from a bound data source. Its Name is the same
    ''' string, so code can find a column or cell by the same key the data uses. The order of the
    ''' Add calls sets the order of the columns from left to right, and the Remarks column, added
    ''' last, sits at the far right.
    ''' </summary>
    Private Sub Create_SubmittedDecDataGridView_Columns()
        Try
            ' Turning off AllowUserToAddRows removes the empty new-row line that a DataGridView
            ' otherwise shows below the data.
            Me.dgvSubmittedDecList.AllowUserToAddRows = False
            ' Clearing first means a second call gives exactly the columns below and no
            ' duplicates. Each mcol field is then pointed at a new column instance.
            Me.dgvSubmittedDecList.Columns.Clear()
            Me.dgvSubmittedDecList.Refresh()

            ' Every block below follows the same pattern. DisplayedCells sizes the column to the
            ' header and the rows currently on screen, so widths can change as the user scrolls. A
            ' DataPropertyName that matches no field in the bound source leaves that column's
            ' cells empty, and no error is raised.
            mcolJobNumber = New DataGridViewTextBoxColumn()
            mcolJobNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolJobNumber.DataPropertyName = "Job_Number"
            mcolJobNumber.HeaderText = "Job Number"
            mcolJobNumber.Name = "Job_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolJobNumber)

            mcolPermitNumber = New DataGridViewTextBoxColumn()
            mcolPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPermitNumber.DataPropertyName = "Permit_Number"
            mcolPermitNumber.HeaderText = "Permit Number"
            mcolPermitNumber.Name = "Permit_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolPermitNumber)

            ' The Name of this column is Permit_Approval_Date_Time and not the field name
            ' mcolPermitApprovalDate, so code that looks up the column by name must use the bound
            ' property name.
            mcolPermitApprovalDate = New DataGridViewTextBoxColumn()
            mcolPermitApprovalDate.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPermitApprovalDate.DataPropertyName = "Permit_Approval_Date_Time"
            mcolPermitApprovalDate.HeaderText = "Permit_Approval_Date_Time"
            mcolPermitApprovalDate.Name = "Permit_Approval_Date_Time"
            Me.dgvSubmittedDecList.Columns.Add(mcolPermitApprovalDate)

            mcolPreviousPermitNumber = New DataGridViewTextBoxColumn()
            mcolPreviousPermitNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPreviousPermitNumber.DataPropertyName = "Previous_Permit_Number"
            mcolPreviousPermitNumber.HeaderText = "Previous Permit Number"
            mcolPreviousPermitNumber.Name = "Previous_Permit_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolPreviousPermitNumber)

            ' The field names end in 1 but the bound property and column names do not, so any
            ' lookup by name must use ImporterName, ExporterName and the others exactly as written
            ' here.
            mcolImporterPartyName1 = New DataGridViewTextBoxColumn()
            mcolImporterPartyName1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolImporterPartyName1.DataPropertyName = "ImporterName"
            mcolImporterPartyName1.HeaderText = "Importer Name"
            mcolImporterPartyName1.Name = "ImporterName"
            Me.dgvSubmittedDecList.Columns.Add(mcolImporterPartyName1)

            mcolExporterPartyName1 = New DataGridViewTextBoxColumn()
            mcolExporterPartyName1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolExporterPartyName1.DataPropertyName = "ExporterName"
            mcolExporterPartyName1.HeaderText = "Exporter Name"
            mcolExporterPartyName1.Name = "ExporterName"
            Me.dgvSubmittedDecList.Columns.Add(mcolExporterPartyName1)

            mcolInCarrierAgentName1 = New DataGridViewTextBoxColumn()
            mcolInCarrierAgentName1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolInCarrierAgentName1.DataPropertyName = "InCarrierAgentName"
            mcolInCarrierAgentName1.HeaderText = "InCarrier Agent Name"
            mcolInCarrierAgentName1.Name = "InCarrierAgentName"
            Me.dgvSubmittedDecList.Columns.Add(mcolInCarrierAgentName1)

            mcolOutCarrierAgentName1 = New DataGridViewTextBoxColumn()
            mcolOutCarrierAgentName1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolOutCarrierAgentName1.DataPropertyName = "OutCarrierAgentName"
            mcolOutCarrierAgentName1.HeaderText = "OutCarrier Agent Name"
            mcolOutCarrierAgentName1.Name = "OutCarrierAgentName"
            Me.dgvSubmittedDecList.Columns.Add(mcolOutCarrierAgentName1)

            mcolConsigneePartyName1 = New DataGridViewTextBoxColumn()
            mcolConsigneePartyName1.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolConsigneePartyName1.DataPropertyName = "ConsigneeName"
            mcolConsigneePartyName1.HeaderText = "Consignee Name"
            mcolConsigneePartyName1.Name = "ConsigneeName"
            Me.dgvSubmittedDecList.Columns.Add(mcolConsigneePartyName1)

            mcolInvoiceNumber = New DataGridViewTextBoxColumn()
            mcolInvoiceNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolInvoiceNumber.DataPropertyName = "Invoice_Number"
            mcolInvoiceNumber.HeaderText = "Invoice Number"
            mcolInvoiceNumber.Name = "Invoice_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolInvoiceNumber)

            ' The In* columns (vessel, flight, arrival, origin, loading port, master and house
            ' document numbers) are matched later by Out* columns with the same structure. A
            ' rename on one side usually needs the same change on its counterpart.
            mcolInVesselName = New DataGridViewTextBoxColumn()
            mcolInVesselName.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolInVesselName.DataPropertyName = "InVesselName"
            mcolInVesselName.HeaderText = "InVessel Name"
            mcolInVesselName.Name = "InVesselName"
            Me.dgvSubmittedDecList.Columns.Add(mcolInVesselName)

            mcolInVesselFlightNumber = New DataGridViewTextBoxColumn()
            mcolInVesselFlightNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolInVesselFlightNumber.DataPropertyName = "InVesselFlightNumber"
            mcolInVesselFlightNumber.HeaderText = "InVesselFlight Number"
            mcolInVesselFlightNumber.Name = "InVesselFlightNumber"
            Me.dgvSubmittedDecList.Columns.Add(mcolInVesselFlightNumber)

            ' No DefaultCellStyle.Format is set on the date columns, so a date value appears in
            ' its default string form for the current culture and not in a fixed pattern.
            mcolArrivalDate = New DataGridViewTextBoxColumn()
            mcolArrivalDate.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolArrivalDate.DataPropertyName = "Arrival_Date"
            mcolArrivalDate.HeaderText = "Arrival Date"
            mcolArrivalDate.Name = "Arrival_Date"
            Me.dgvSubmittedDecList.Columns.Add(mcolArrivalDate)

            mcolCountryOfOrigin = New DataGridViewTextBoxColumn()
            mcolCountryOfOrigin.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolCountryOfOrigin.DataPropertyName = "Country_Origin"
            mcolCountryOfOrigin.HeaderText = "Country Origin"
            mcolCountryOfOrigin.Name = "Country_Origin"
            Me.dgvSubmittedDecList.Columns.Add(mcolCountryOfOrigin)

            mcolPortOfLoading = New DataGridViewTextBoxColumn()
            mcolPortOfLoading.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPortOfLoading.DataPropertyName = "PortOfLoading"
            mcolPortOfLoading.HeaderText = "Port Of Loading"
            mcolPortOfLoading.Name = "PortOfLoading"
            Me.dgvSubmittedDecList.Columns.Add(mcolPortOfLoading)

            ' These property names contain the combined token InMAWBOUCROBL, and the header
            ' repeats it. The binding depends on the exact spelling, so it must match the data
            ' source character for character.
            mcolInMAWBOBLNumber = New DataGridViewTextBoxColumn()
            mcolInMAWBOBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolInMAWBOBLNumber.DataPropertyName = "InMAWBOUCROBL_Number"
            mcolInMAWBOBLNumber.HeaderText = "InMAWBOUCROBL Number"
            mcolInMAWBOBLNumber.Name = "InMAWBOUCROBL_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolInMAWBOBLNumber)

            mcolInHAWBHBLNumber = New DataGridViewTextBoxColumn()
            mcolInHAWBHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolInHAWBHBLNumber.DataPropertyName = "InHAWBHUCRHBL_Number"
            mcolInHAWBHBLNumber.HeaderText = "InHAWBHUCRHBL Number"
            mcolInHAWBHBLNumber.Name = "InHAWBHUCRHBL_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolInHAWBHBLNumber)

            mcolOutVesselName = New DataGridViewTextBoxColumn()
            mcolOutVesselName.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolOutVesselName.DataPropertyName = "OutVesselName"
            mcolOutVesselName.HeaderText = "OutVessel Name"
            mcolOutVesselName.Name = "OutVesselName"
            Me.dgvSubmittedDecList.Columns.Add(mcolOutVesselName)

            mcolOutVesselFlightNumber = New DataGridViewTextBoxColumn()
            mcolOutVesselFlightNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolOutVesselFlightNumber.DataPropertyName = "OutVesselFlightNumber"
            mcolOutVesselFlightNumber.HeaderText = "OutVesselFlight Number"
            mcolOutVesselFlightNumber.Name = "OutVesselFlightNumber"
            Me.dgvSubmittedDecList.Columns.Add(mcolOutVesselFlightNumber)

            mcolDepartureDate = New DataGridViewTextBoxColumn()
            mcolDepartureDate.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolDepartureDate.DataPropertyName = "Departure_Date"
            mcolDepartureDate.HeaderText = "Departure Date"
            mcolDepartureDate.Name = "Departure_Date"
            Me.dgvSubmittedDecList.Columns.Add(mcolDepartureDate)

            mcolCountryOfDestination = New DataGridViewTextBoxColumn()
            mcolCountryOfDestination.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolCountryOfDestination.DataPropertyName = "CountryofDestination"
            mcolCountryOfDestination.HeaderText = "Country Of Destination"
            mcolCountryOfDestination.Name = "CountryofDestination"
            Me.dgvSubmittedDecList.Columns.Add(mcolCountryOfDestination)

            mcolPortOfDischarge = New DataGridViewTextBoxColumn()
            mcolPortOfDischarge.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPortOfDischarge.DataPropertyName = "PortOfDischarge"
            mcolPortOfDischarge.HeaderText = "Port Of Discharge"
            mcolPortOfDischarge.Name = "PortOfDischarge"
            Me.dgvSubmittedDecList.Columns.Add(mcolPortOfDischarge)

            mcolOutMAWBOBLNumber = New DataGridViewTextBoxColumn()
            mcolOutMAWBOBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolOutMAWBOBLNumber.DataPropertyName = "OutMAWBOUCROBL_Number"
            mcolOutMAWBOBLNumber.HeaderText = "OutMAWBOUCROBL Number"
            mcolOutMAWBOBLNumber.Name = "OutMAWBOUCROBL_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolOutMAWBOBLNumber)

            mcolOutHAWBHBLNumber = New DataGridViewTextBoxColumn()
            mcolOutHAWBHBLNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolOutHAWBHBLNumber.DataPropertyName = "OutHAWBHUCRHBL_Number"
            mcolOutHAWBHBLNumber.HeaderText = "OutHAWBHUCRHBL Number"
            mcolOutHAWBHBLNumber.Name = "OutHAWBHUCRHBL_Number"
            Me.dgvSubmittedDecList.Columns.Add(mcolOutHAWBHBLNumber)

            mcolPlaceOfRelease = New DataGridViewTextBoxColumn()
            mcolPlaceOfRelease.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPlaceOfRelease.DataPropertyName = "PlaceOfRelease"
            mcolPlaceOfRelease.HeaderText = "Place Of Release"
            mcolPlaceOfRelease.Name = "PlaceOfRelease"
            Me.dgvSubmittedDecList.Columns.Add(mcolPlaceOfRelease)

            mcolPlaceOfReceipt = New DataGridViewTextBoxColumn()
            mcolPlaceOfReceipt.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolPlaceOfReceipt.DataPropertyName = "PlaceOfReceipt"
            mcolPlaceOfReceipt.HeaderText = "Place Of Receipt"
            mcolPlaceOfReceipt.Name = "PlaceOfReceipt"
            Me.dgvSubmittedDecList.Columns.Add(mcolPlaceOfReceipt)

            ' The amount columns get no numeric format or alignment here, so the grid shows each
            ' value with its default string conversion. A value of 1234.5 appears as 1234.5 and
            ' not as a padded currency string.
            mcolTotalCustomsDutyAmount = New DataGridViewTextBoxColumn()
            mcolTotalCustomsDutyAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalCustomsDutyAmount.DataPropertyName = "TotalCustomsDutyAmount"
            mcolTotalCustomsDutyAmount.HeaderText = "Total CustomsDuty Amount"
            mcolTotalCustomsDutyAmount.Name = "TotalCustomsDutyAmount"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalCustomsDutyAmount)

            mcolTotalExciseDutyAmount = New DataGridViewTextBoxColumn()
            mcolTotalExciseDutyAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalExciseDutyAmount.DataPropertyName = "TotalExciseDutyAmount"
            mcolTotalExciseDutyAmount.HeaderText = "Total ExciseDuty Amount"
            mcolTotalExciseDutyAmount.Name = "TotalExciseDutyAmount"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalExciseDutyAmount)

            mcolTotalCIFFOBAmount = New DataGridViewTextBoxColumn()
            mcolTotalCIFFOBAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalCIFFOBAmount.DataPropertyName = "TotalCIFFOBAmount"
            mcolTotalCIFFOBAmount.HeaderText = "Total CIFFOB Amount"
            mcolTotalCIFFOBAmount.Name = "TotalCIFFOBAmount"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalCIFFOBAmount)

            mcolTotalGSTAmount = New DataGridViewTextBoxColumn()
            mcolTotalGSTAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalGSTAmount.DataPropertyName = "TotalGSTAmount"
            mcolTotalGSTAmount.HeaderText = "Total GST Amount"
            mcolTotalGSTAmount.Name = "TotalGSTAmount"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalGSTAmount)

            mcolTotalAmountPaidAmount = New DataGridViewTextBoxColumn()
            mcolTotalAmountPaidAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalAmountPaidAmount.DataPropertyName = "TotalAmountPaid"
            mcolTotalAmountPaidAmount.HeaderText = "Total Amount Paid"
            mcolTotalAmountPaidAmount.Name = "TotalAmountPaid"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalAmountPaidAmount)

            mcolTotalOtherTaxAmount = New DataGridViewTextBoxColumn()
            mcolTotalOtherTaxAmount.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalOtherTaxAmount.DataPropertyName = "TotalOtherTaxAmount"
            mcolTotalOtherTaxAmount.HeaderText = "Total OtherTax Amount"
            mcolTotalOtherTaxAmount.Name = "TotalOtherTaxAmount"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalOtherTaxAmount)

            ' The header says Number Of Items, but the Name and the binding are
            ' TotalNumberOfItems. Code that reads this column must use TotalNumberOfItems.
            mcolNumberOfItems = New DataGridViewTextBoxColumn()
            mcolNumberOfItems.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolNumberOfItems.DataPropertyName = "TotalNumberOfItems"
            mcolNumberOfItems.HeaderText = "Number Of Items"
            mcolNumberOfItems.Name = "TotalNumberOfItems"
            Me.dgvSubmittedDecList.Columns.Add(mcolNumberOfItems)

            mcolGSTRate = New DataGridViewTextBoxColumn()
            mcolGSTRate.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolGSTRate.DataPropertyName = "GSTRate"
            mcolGSTRate.HeaderText = "GST Rate"
            mcolGSTRate.Name = "GSTRate"
            Me.dgvSubmittedDecList.Columns.Add(mcolGSTRate)

            mcolCertificateNumber = New DataGridViewTextBoxColumn()
            mcolCertificateNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolCertificateNumber.DataPropertyName = "CertificateNumber"
            mcolCertificateNumber.HeaderText = "Certificate Number"
            mcolCertificateNumber.Name = "CertificateNumber"
            Me.dgvSubmittedDecList.Columns.Add(mcolCertificateNumber)

            ' Each value column comes just before its UOM column, so a quantity and its unit
            ' appear side by side in the grid.
            mcolTotalOuterPackValue = New DataGridViewTextBoxColumn()
            mcolTotalOuterPackValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalOuterPackValue.DataPropertyName = "TotalOuterPackValue"
            mcolTotalOuterPackValue.HeaderText = "Total OuterPack Value"
            mcolTotalOuterPackValue.Name = "TotalOuterPackValue"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalOuterPackValue)

            mcolTotalOuterPackUOM = New DataGridViewTextBoxColumn()
            mcolTotalOuterPackUOM.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalOuterPackUOM.DataPropertyName = "TotalOuterPackUOM"
            mcolTotalOuterPackUOM.HeaderText = "Total OuterPack UOM"
            mcolTotalOuterPackUOM.Name = "TotalOuterPackUOM"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalOuterPackUOM)

            mcolTotalGrossWeightValue = New DataGridViewTextBoxColumn()
            mcolTotalGrossWeightValue.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalGrossWeightValue.DataPropertyName = "TotalGrossWeightValue"
            mcolTotalGrossWeightValue.HeaderText = "Total GrossWeight Value"
            mcolTotalGrossWeightValue.Name = "TotalGrossWeightValue"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalGrossWeightValue)

            mcolTotalGrossWeightUOM = New DataGridViewTextBoxColumn()
            mcolTotalGrossWeightUOM.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolTotalGrossWeightUOM.DataPropertyName = "TotalGrossWeightUOM"
            mcolTotalGrossWeightUOM.HeaderText = "Total GrossWeight UOM"
            mcolTotalGrossWeightUOM.Name = "TotalGrossWeightUOM"
            Me.dgvSubmittedDecList.Columns.Add(mcolTotalGrossWeightUOM)

            ' Remarks is the last column added, so it shows at the right-hand end of the grid.
            mcolCertificateNumber = New DataGridViewTextBoxColumn()
            mcolCertificateNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            mcolCertificateNumber.DataPropertyName = "Remarks"
            mcolCertificateNumber.HeaderText = "Remarks"
            mcolCertificateNumber.Name = "Remarks"
            Me.dgvSubmittedDecList.Columns.Add(mcolCertificateNumber)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Resets the search panel and the search object to their starting criteria. mobjReportSearch
    ''' must already exist when this runs, because the lines at the end set its properties, and if
    ''' it is Nothing they throw a NullReferenceException. mstrUserID should also be set first, or
    ''' the user defaults will be whatever it holds at that moment.
    ''' </summary>
    Public Sub Bind_Controls()
        Me.ToolStripProgressBar1.Visible = False
        ' Setting Checked in code does not raise the Click event that optSortDsc_Click handles, so
        ' the sort direction is assigned directly on the next line.
        Me.optSortDsc.Checked = True
        mstrSortDirection = "DESC"

        ' The search object is handed to the panel before the panel's Bind_Controls runs, so that
        ' call already has it available.
        Me.PnlSubmittedDeclarationSearch1.MyReportSearch = mobjReportSearch
        Me.PnlSubmittedDeclarationSearch1.Bind_Controls()

        ' These defaults are written after the panel's Bind_Controls call. If they were written
        ' before it, anything that call sets on these controls would replace them.
        Me.PnlSubmittedDeclarationSearch1.cmbUserID.Text = mstrUserID
        Me.PnlSubmittedDeclarationSearch1.cmbMessageType.Text = "ALL"

        ' Invalidate asks both combo boxes to repaint, so the newly set text appears without
        ' waiting for another redraw.
        Me.PnlSubmittedDeclarationSearch1.cmbUserID.Invalidate()
        Me.PnlSubmittedDeclarationSearch1.cmbMessageType.Invalidate()


        ' Now.Date removes the time of day, so both pickers show today at midnight. At 15:40, for
        ' example, both values become today at 00:00:00, which gives a range that starts and ends
        ' on the same date.
        Me.PnlSubmittedDeclarationSearch1.dtpFromPermitApprovedDate.Value = Now.Date
        Me.PnlSubmittedDeclarationSearch1.dtpToPermitApprovedDate.Value = Now.Date

        ' The search object gets the same defaults as the controls. Setting the controls above
        ' does not write these values here, so a search run before the user changes anything still
        ' uses these criteria.
        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.MessageType = "ALL"
        mobjReportSearch.PermitApprovalDateFrom = Now.Date
        mobjReportSearch.PermitApprovalDateTo = Now.Date

    End Sub


    ''' <summary>
    ''' Runs when the user clicks the ascending option. It records the direction string that other
    ''' code uses and clears the descending option, so only one option shows as selected.
    ''' </summary>
    Private Sub optSortAsc_Click(ByVal sender As Object,
                                 ByVal e As System.EventArgs) _
                             Handles optSortAsc.Click
        ' If the click leaves the option unchecked, nothing changes, and mstrSortDirection keeps
        ' its previous value.
        If Me.optSortAsc.Checked Then
            mstrSortDirection = "ASC"
            Me.optSortDsc.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of optSortAsc_Click: a click that leaves the descending option checked stores "DESC"
    ''' and clears the ascending option.
    ''' </summary>
    Private Sub optSortDsc_Click(ByVal sender As Object,
                                 ByVal e As System.EventArgs) _
                             Handles optSortDsc.Click
        If Me.optSortDsc.Checked Then
            mstrSortDirection = "DESC"
            ' The other option is cleared explicitly. Otherwise both options could show as checked
            ' while mstrSortDirection holds only the value from the latest click.
            Me.optSortAsc.Checked = False
        End If
    End Sub
End Class
