Imports QuareVel.UC

''' <summary>
''' The rest of the declaration explorer: the state that the opener sets, the grid's columns,
''' and the lists behind the Partly Completed, Completed and Sent folders.
''' </summary>
Partial Public Class frmInPaymentExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As Integer, ByVal maximumWorkingSetSize As Integer) As Integer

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
    ''' be duplicated.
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

        If mbsInPayments Is Nothing Then
            mbsInPayments = New BindingSource
        Else
            mbsInPayments.DataSource = Nothing
        End If
        mbsInPayments.DataSource = objInPayments
        lblTotalMatch.Text = "There were " & objInPayments.Count & " record(s) found."
        lblSearchResultInfo.Visible = (mbsInPayments.Count = 0)
        New_Load_List_Choices()
    End Sub

End Class
