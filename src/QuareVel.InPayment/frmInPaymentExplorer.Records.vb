Imports QuareVel.UC

''' <summary>
''' The rest of the declaration explorer: the state that the opener sets, the grid's columns,
''' and the lists behind the Partly Completed, Completed and Sent folders.
''' </summary>
Partial Public Class frmInPaymentExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrMailboxID As String
    Private mstrTaskName As String

    Private mobjPartlyCompletedInPayments As InPayments
    Private mobjCompletedInPayments As InPayments
    Private mobjSentInPayments As InPayments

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
    ''' Loads the declarations of the selected folder in the chosen date range: Partly Completed
    ''' is status "I", Completed "C" and Sent "S". The IPTDEC root loads nothing. Sent ones cannot
    ''' be duplicated. The list shows one row a declaration, under the column names that the
    ''' column chooser, the edit, delete and print read.
    ''' </summary>
    Private Sub LoadInPaymentRecords()
        Dim objInPayments As InPayments

        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0
        Select Case mstrCurrentNode
            Case "Partly Completed"
                mobjPartlyCompletedInPayments = New InPayments(mstrCRNumber, mstrUserID, "IPTDEC", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                objInPayments = mobjPartlyCompletedInPayments
                mnuDuplicate.Enabled = True
            Case "Completed"
                mobjCompletedInPayments = New InPayments(mstrCRNumber, mstrUserID, "IPTDEC", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                objInPayments = mobjCompletedInPayments
                mnuDuplicate.Enabled = True
            Case "Sent"
                mobjSentInPayments = New InPayments(mstrCRNumber, mstrUserID, "IPTDEC", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                objInPayments = mobjSentInPayments
                mnuDuplicate.Enabled = False
            Case Else
                ToolStripProgressBar1.Visible = False
                Exit Sub
        End Select
        objInPayments.DoSort()
        ToolStripProgressBar1.Visible = False

        Dim tblInPayments As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "User_ID", "Message_Type", "Declaration_Type", "Permit_Number", "Supplier_Manufacturer_Name", "Importer", _
                                                      "InMAWBOUCROBL_Number", "InHAWBHUCRHBL_Number", "InVesselFlight", "Total_Outer_Pack_Value", "Message_Status", "Message_Reference"}
            tblInPayments.Columns.Add(strColumn)
        Next
        For Each objInPayment As QuareVel.UC.InPayment In objInPayments
            With objInPayment
                tblInPayments.Rows.Add(.HeaderJobNumber, .HeaderUserID, .HeaderMessageType, .HeaderDeclarationType, .HeaderPermitNumber, .HeaderSupplierManufacturerName, .HeaderImporterName, _
                                       .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, .Summary.TotalOuterPackValue, .TradeNetMessageStatus, .HeaderMessageReference)
            End With
        Next
        mbsInPayments = New BindingSource(tblInPayments, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblInPayments.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblInPayments.Rows.Count = 0)
    End Sub

End Class
