Imports QuareVel.UC

''' <summary>
''' The rest of the permit explorer: the state that the opener sets, the grid's columns, the
''' received permits of the chosen date range, and the buttons of the column chooser panel.
''' </summary>
Partial Public Class frmInPaymentPermitExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mobjCurrentInPayment As QuareVel.UC.InPayment
    Private mobjAccount As TradEConnectUC.Account
    Private clExc As CalnoRix.Utilities.CalnoRixException
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mstrAccountType As String
    Private mstrCurrentNode As String
    Private mbolListLoaded As Boolean
    Private mSearchRowIndex As Integer
    Private mSearchFoundRowCount As Integer
    Private mobjInPaymentPermits As InPaymentPermits

    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolUserID As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolDeclarationType As DataGridViewTextBoxColumn
    Private mcolPreviousPermitNumber As DataGridViewTextBoxColumn
    Private mcolSupplierManufacturerName As DataGridViewTextBoxColumn
    Private mcolImporter As DataGridViewTextBoxColumn
    Private mcolInMAWBOUCROBLNumber As DataGridViewTextBoxColumn
    Private mcolInHAWBHUCRHBLNumber As DataGridViewTextBoxColumn
    Private mcolInVesselFlight As DataGridViewTextBoxColumn
    Private mcolExporter As DataGridViewTextBoxColumn
    Private mcolOutMAWBOUCROBLNumber As DataGridViewTextBoxColumn
    Private mcolOutHAWBHUCRHBLNumber As DataGridViewTextBoxColumn
    Private mcolOutVesselFlight As DataGridViewTextBoxColumn
    Private mcolMessageStatus As DataGridViewTextBoxColumn
    Private mcolMessageReference As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Loads the received In Payment permits of the chosen date range into the list, one row a
    ''' permit under the column names that the column chooser, the delete and the print read. The
    ''' columns are those of the declaration explorer, which keeps its layout in the same setting.
    ''' </summary>
    Private Sub LoadInPaymentPermit()
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0
        mobjInPaymentPermits = New InPaymentPermits(mstrCRNumber, mstrUserID, "IPTPMT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
        mobjInPaymentPermits.DoSort()
        ToolStripProgressBar1.Visible = False

        Dim tblPermits As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "User_ID", "Message_Type", "Declaration_Type", "Permit_Number", "Supplier_Manufacturer_Name", "Importer", _
                                                      "InMAWBOUCROBL_Number", "InHAWBHUCRHBL_Number", "InVesselFlight", "Total_Outer_Pack_Value", "Message_Status", "Message_Reference"}
            tblPermits.Columns.Add(strColumn)
        Next
        For Each objPermit As InPaymentPermit In mobjInPaymentPermits
            With objPermit
                tblPermits.Rows.Add(.HeaderJobNumber, .HeaderUserID, .HeaderMessageType, .HeaderDeclarationType, .HeaderPermitNumber, .HeaderSupplierManufacturerName, .HeaderImporterName, _
                                    .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, .InPayment.Summary.TotalOuterPackValue, .TradeNetMessageStatus, .HeaderMessageReference)
            End With
        Next
        mbsInPayments = New BindingSource(tblPermits, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblPermits.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblPermits.Rows.Count = 0)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim objCol As System.Collections.Specialized.StringCollection
            Dim objColumn As DataGridViewColumn
            objCol = New System.Collections.Specialized.StringCollection
            Dim i As Integer = 0

            For Each objColumn In Me.dgvInPaymentList.Columns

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
        pnlColumns.Visible = False
        pnlColumns.Hide()
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        My.Settings.Reset()
        All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub

End Class
