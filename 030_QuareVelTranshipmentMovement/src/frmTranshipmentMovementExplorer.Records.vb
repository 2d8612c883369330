Imports QuareVel.DC

''' <summary>
''' The explorer's list: the declarations of the selected folder, read from the message table.
''' </summary>
Partial Public Class frmTranshipmentMovementExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As Int32, ByVal maximumWorkingSetSize As Int32) As Int32

    Private mcolJobNumber, mcolUserID, mcolMessageType, mcolDeclarationType, mcolPreviousPermitNumber, mcolImporter, _
        mcolInMAWBOUCROBLNumber, mcolInHAWBHUCRHBLNumber, mcolInVesselFlight, mcolExporter, mcolOutMAWBOUCROBLNumber, _
        mcolOutHAWBHUCRHBLNumber, mcolOutVesselFlight, mcolMessageStatus, mcolMessageReference As DataGridViewTextBoxColumn
    Private mbolListLoaded As Boolean

    ''' <summary>The last list read for each folder.</summary>
    Private mobjPartlyCompletedTranshipments, mobjCompletedTranshipments, mobjSentTranshipments As DataTable

    ''' <summary>
    ''' Reads the declarations created between the two dates in the folder mstrCurrentNode names;
    ''' the TNPDEC root lists every folder under it.
    ''' </summary>
    Private Sub LoadTranshipmentMovement()
        Dim objDC As New TranshipmentMovementDC
        Dim dsRecords As New DataSet
        Dim lstFolders As New List(Of String)

        If mstrCurrentNode = "TNPDEC" Then
            For Each objNode As TreeNode In tviewTranshipment.Nodes(0).Nodes
                lstFolders.Add(objNode.Text)
            Next
        Else
            lstFolders.Add(mstrCurrentNode)
        End If

        For Each strFolder As String In lstFolders
            Dim tblFolder As DataTable
            Select Case strFolder
                Case "Partly Completed"
                    tblFolder = objDC.LoadRecords(mstrCRNumber, mstrUserID, "TNPDEC", "I", mdteDateFrom, mdteDateTo).Tables(0)
                    mobjPartlyCompletedTranshipments = tblFolder
                Case "Completed"
                    tblFolder = objDC.LoadRecords(mstrCRNumber, mstrUserID, "TNPDEC", "C", mdteDateFrom, mdteDateTo).Tables(0)
                    mobjCompletedTranshipments = tblFolder
                Case "Sent"
                    tblFolder = objDC.LoadRecords(mstrCRNumber, mstrUserID, "TNPDEC", "S", mdteDateFrom, mdteDateTo).Tables(0)
                    mobjSentTranshipments = tblFolder
                Case Else
                    Continue For
            End Select
            dsRecords.Merge(tblFolder)
        Next
        If dsRecords.Tables.Count = 0 Then dsRecords.Tables.Add()

        mbsTranshipmentMovements = New BindingSource
        mbsTranshipmentMovements.DataSource = dsRecords.Tables(0)
        lblSearchResultInfo.Visible = (mbsTranshipmentMovements.Count = 0)
        All_Load_List_Choices()
    End Sub

End Class
