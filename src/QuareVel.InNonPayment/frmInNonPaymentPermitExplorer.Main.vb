Imports CalnoRix.Utilities

''' <summary>
''' The explorer's state that frmMain.LoadINPPmtExplorer hands in, and the read of the received
''' INPPMT permits into the list.
''' </summary>
Partial Public Class frmInNonPaymentPermitExplorer

    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mstrAccountType As String
    ''' <summary>
    ''' The list position of the permit a duplicate chain started from.
    ''' </summary>
    Private mintDuplicatePosition As Integer
    Private clExc As CalnoRixException

    ''' <summary>
    ''' Reads the INPPMT permits received in the date range, newest order as DoSort gives it.
    ''' </summary>
    Private Sub LoadInNonPaymentPermitRecords()
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0
        Dim objPermits As New QuareVel.UC.InNonPaymentPermits(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPPMT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
        objPermits.DoSort()
        ToolStripProgressBar1.Visible = False

        If mbsInNonPayments Is Nothing Then
            mbsInNonPayments = New BindingSource
        Else
            mbsInNonPayments.DataSource = Nothing
        End If
        mbsInNonPayments.DataSource = objPermits
        lblTotalMatch.Text = "There were " & objPermits.Count & " record(s) found."
        lblSearchResultInfo.Visible = (objPermits.Count = 0)
        New_Load_List_Choices()
    End Sub

End Class
