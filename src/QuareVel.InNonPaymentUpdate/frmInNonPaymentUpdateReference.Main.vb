Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others

''' <summary>
''' The list side of the reference form: the two folders (INPPMT permits, INPUPT update permits),
''' the date range they are read for, and the grid the double-click handler reads its
''' Message_Type, Update_Indicator and job number cells from.
''' </summary>
Partial Public Class frmInNonPaymentUpdateReference

    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrCurrentNode As String = "INPPMT"
    Private mboltvInNonPaymentPermit As Boolean

    ''' <summary>
    ''' Builds the folders and sets the default range: the last three days up to now.
    ''' </summary>
    Public Sub Bind_Controls()
        tviewInNonPaymentPermit.Nodes.Add("INPPMT", "INPPMT")
        tviewInNonPaymentPermit.Nodes.Add("INPUPT", "INPUPT")
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInNonPaymentUpdateReference_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
    End Sub

    Private Sub frmInNonPaymentUpdateReference_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewInNonPaymentPermit_Select(mstrCurrentNode)
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' Reads the permits of the folder (INPPMT or INPUPT) received in the date range into the grid.
    ''' The range is refused, and the list left as it is, when a date is missing or From is after To.
    ''' </summary>
    Public Sub tviewInNonPaymentPermit_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The columns and their order are the INPUPD explorer's, which keeps its layout in the same
        ' setting that LoadLastSavedColumns applies here by position.
        Dim tblPermits As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "User_ID", "Message_Type", "Declaration_Type", "Update_Indicator", "Permit_Number", _
                                                      "Supplier_Manufacturer_Name", "Importer", "InMAWBOUCROBL_Number", "InHAWBHUCRHBL_Number", "InVesselFlight", _
                                                      "Exporter", "OutMAWBOUCROBL_Number", "OutHAWBHUCRHBL_Number", "OutVesselFlight", "Total_Outer_Pack_Value", "Message_Status", "Message_Reference"}
            tblPermits.Columns.Add(strColumn)
        Next
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        If tvSelectedText = "INPUPT" Then
            For Each objPermit As QuareVel.UC.InNonPaymentUpdatePermit In New QuareVel.UC.InNonPaymentUpdatePermits(mstrCRNumber, mstrUserID, "INPUPT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
                With objPermit
                    tblPermits.Rows.Add(.HeaderJobNumber, .HeaderUserID, .HeaderMessageType, .HeaderDeclarationType, UpdateIndicatorName(.HeaderUpdateIndicatorCode), .HeaderPermitNumber, _
                                        .HeaderSupplierManufacturerName, .HeaderImporterName, .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, _
                                        .HeaderExporterName, .HeaderOutMAWBOUCROBLNumber, .HeaderOutHAWBHUCRHBLNumber, .HeaderOutVesselName, .InNonPayment.Summary.TotalOuterPackValue, .TradeNetMessageStatus, .HeaderMessageReference)
                End With
            Next
        Else
            For Each objPermit As QuareVel.UC.InNonPaymentPermit In New QuareVel.UC.InNonPaymentPermits(mstrCRNumber, mstrUserID, "INPPMT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
                With objPermit
                    tblPermits.Rows.Add(.HeaderJobNumber, .HeaderUserID, .HeaderMessageType, .HeaderDeclarationType, "", .HeaderPermitNumber, _
                                        .HeaderSupplierManufacturerName, .HeaderImporterName, .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, _
                                        .HeaderExporterName, .HeaderOutMAWBOUCROBLNumber, .HeaderOutHAWBHUCRHBLNumber, .HeaderOutVesselName, .InNonPayment.Summary.TotalOuterPackValue, .TradeNetMessageStatus, .HeaderMessageReference)
                End With
            Next
        End If
        ToolStripProgressBar1.Visible = False

        mbsInNonPaymentPermits = New BindingSource(tblPermits, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblPermits.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblPermits.Rows.Count = 0)
    End Sub

    ''' <summary>
    ''' The update indicator as the permit lists show it: AME is an amendment, CNL a cancellation.
    ''' </summary>
    Private Function UpdateIndicatorName(ByVal strCode As String) As String
        Select Case strCode
            Case "AME" : Return "Amendment"
            Case "CNL" : Return "Cancellation"
            Case Else : Return strCode
        End Select
    End Function

    Private Sub All_Load_List_Choices()
        dgvInNonPaymentPermitList.DataSource = mbsInNonPaymentPermits
        bnInNonPaymentPermitList.BindingSource = mbsInNonPaymentPermits
        If mbsInNonPaymentPermits IsNot Nothing AndAlso mbsInNonPaymentPermits.Count <> 0 Then
            LoadLastSavedColumns()
        End If
        dgvInNonPaymentPermitList.Refresh()
    End Sub

    Private Sub tviewInNonPaymentPermit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInNonPaymentPermit.Click
        mboltvInNonPaymentPermit = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs once after a folder click, when the tree has moved its selection to the clicked node.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If mboltvInNonPaymentPermit AndAlso tviewInNonPaymentPermit.SelectedNode IsNot Nothing Then
            mboltvInNonPaymentPermit = False
            tviewInNonPaymentPermit_Select(tviewInNonPaymentPermit.SelectedNode.Text)
        End If
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        mdteDateFrom = PickerDate(dtpDateFrom)
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        mdteDateTo = PickerDate(dtpDateTo)
    End Sub

    ''' <summary>
    ''' Each picker limits the other, so From cannot be set after To nor To before From; the list
    ''' of the current folder is read again for the new range.
    ''' </summary>
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        dtpDateTo.MinDate = If(dtpDateFrom.Value Is Nothing, DateTimePicker.MinimumDateTime, CDate(dtpDateFrom.Value))
        mdteDateFrom = PickerDate(dtpDateFrom)
        If mbolLoaded Then tviewInNonPaymentPermit_Select(mstrCurrentNode)
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        dtpDateFrom.MaxDate = If(dtpDateTo.Value Is Nothing, DateTimePicker.MaximumDateTime, CDate(dtpDateTo.Value))
        mdteDateTo = PickerDate(dtpDateTo)
        If mbolLoaded Then tviewInNonPaymentPermit_Select(mstrCurrentNode)
    End Sub

    ''' <summary>
    ''' An empty picker stands for MinDate, the value the range check reads as "not selected".
    ''' </summary>
    Private Function PickerDate(ByVal dtpPicker As CalnoRixNullableDateTimePicker) As Date
        If dtpPicker.Value Is Nothing Then Return CalnoRixConstant.MinDate
        Return CDate(dtpPicker.Value)
    End Function

End Class
