Imports QuareVel.TranshipmentMovement
Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Drives the transhipment screens as a user does and reads back what they wrote.
''' </summary>
Friend Module Screens

    Friend Const CRNumber As String = "TNPCR0001"
    Friend Const UserID As String = "TNPUSER"

    Friend Function Field(ByVal strSQL As String, ParamArray aobjParameters() As Object) As Object
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For intIndex As Integer = 0 To aobjParameters.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intIndex, aobjParameters(intIndex))
                Next
                Return objCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A job number no earlier run has used.</summary>
    Friend Function NewJobNumber() As String
        Return DateTime.Now.ToString("MMddHHmmssff")
    End Function

    ''' <summary>
    ''' A transhipment permit received now: the declaration as TNPPMT, status R, with intItems
    ''' items, and its permit.
    ''' </summary>
    Friend Function ReceivePermit(Optional ByVal intItems As Integer = 0) As String
        Dim strJobNumber As String = NewJobNumber()
        Dim objPermit As New QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID, "TNPPMT")
        objPermit.TradeNetMessage.MessageType = "TNPPMT"
        objPermit.Header.MessageType = "TNPPMT"
        objPermit.TradeNetMessage.MessageStatus = "R"
        objPermit.TradeNetMessage.DateReceived = DateTime.Now
        For intItem As Integer = 1 To intItems
            objPermit.Items.Add(New QuareVel.UC.Item With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = intItem, .HSCode = "0101210" & intItem})
        Next
        objPermit.Save()
        Field("INSERT INTO TTEC_TED_PERMIT (Job_Number, CR_Number, User_ID, Permit_Number, Permit_Approval_Date) VALUES (@p0, @p1, @p2, @p3, @p4)", strJobNumber, CRNumber, UserID, "TP" & strJobNumber.Substring(3), DateTime.Now)
        Return strJobNumber
    End Function

    ''' <summary>A new TNPDEC opened as the main window's LoadTNPDEC opens it.</summary>
    Friend Function OpenNewDeclaration(ByVal strJobNumber As String) As frmTranshipmentMovementDeclaration
        Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID)
        objDeclaration.TradeNetMessage.MessageType = "TNPDEC"
        objDeclaration.Header.MessageType = "TNPDEC"
        Dim frmDetail As New frmTranshipmentMovementDeclaration(objDeclaration)
        frmDetail.RecordType = "New"
        frmDetail.CRNumber = CRNumber
        frmDetail.UserID = UserID
        frmDetail.MailboxID = "MBX01"
        frmDetail.Bind_Controls()
        Return frmDetail
    End Function

    ''' <summary>The TNPPMT explorer as the main window's LoadTNPPmtExplorer opens it, shown.</summary>
    Friend Function OpenPermitExplorer() As frmTranshipmentMovementPermitExplorer
        Dim frmExplorer As New frmTranshipmentMovementPermitExplorer
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = "MBX01"
        frmExplorer.TaskName = "Edit"
        frmExplorer.DisplayAccountType = "SPV1"
        frmExplorer.Bind_Controls()
        frmExplorer.Show()
        Application.DoEvents()
        Return frmExplorer
    End Function

    ''' <summary>Chooses strJobNumber's row in an explorer's list.</summary>
    Friend Sub Choose(ByVal frmExplorer As Form, ByVal strJobNumber As String)
        Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList")
        Dim rowJob As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Job_Number").Value) = strJobNumber)
        dgvList.ClearSelection()
        dgvList.CurrentCell = rowJob.Cells(0)
        rowJob.Selected = True
    End Sub

    ''' <summary>The job numbers an explorer's list shows.</summary>
    Friend Function Listed(ByVal frmExplorer As Form) As List(Of String)
        Return Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Job_Number").Value)).ToList()
    End Function

    ''' <summary>Types strText into the control and leaves it, which runs its Validating and Validated handlers.</summary>
    Friend Sub Fill(ByVal ctlParent As Control, ByVal strControl As String, ByVal strText As String)
        Dim ctl As Control = Find(Of Control)(ctlParent, strControl)
        ctl.Text = strText
        Dim objFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Control).GetMethod("OnValidating", objFlags).Invoke(ctl, {New System.ComponentModel.CancelEventArgs})
        GetType(Control).GetMethod("OnValidated", objFlags).Invoke(ctl, {EventArgs.Empty})
    End Sub

    Friend Function Find(Of T As Control)(ByVal ctlParent As Control, ByVal strName As String) As T
        Return CType(ctlParent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs objAction while a timer answers each message box it opens (OK/Yes; No to duplicating
    ''' again) and hands any other dialog to objDialog; returns the boxes' captions, in order.
    ''' </summary>
    Friend Function WithDialogs(ByVal objAction As Action, Optional ByVal objDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            Dim frmDialog As Form = frmOpen
                                            If frmOpen.GetType().Name <> "MessageBoxForm" Then
                                                If objDialog IsNot Nothing Then frmDialog.BeginInvoke(Sub() objDialog(frmDialog))
                                                Continue For
                                            End If
                                            lstMessages.Add(frmOpen.Text)
                                            frmOpen.DialogResult = If(frmOpen.Text = "Duplicate", DialogResult.No, DialogResult.Yes)
                                        Next
                                    End Sub
        tmrDialogs.Start()
        Try
            objAction()
        Finally
            tmrDialogs.Stop()
            tmrDialogs.Dispose()
        End Try
        Return lstMessages
    End Function

End Module
