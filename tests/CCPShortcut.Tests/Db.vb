Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection

''' <summary>
''' The database the explorers read, the received messages the tests seed in it, and the clicks a
''' user gives the explorers.
''' </summary>
Public Module Db

    Public ReadOnly DatabaseFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database")

    Public Sub Exec(ByVal strSQL As String, ByVal ParamArray aobjValues() As Object)
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(DatabaseFolder, "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For intIndex As Integer = 0 To aobjValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intIndex, aobjValues(intIndex))
                Next
                objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Scalar(ByVal strSQL As String, ByVal ParamArray aobjValues() As Object) As Object
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(DatabaseFolder, "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For intIndex As Integer = 0 To aobjValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intIndex, aobjValues(intIndex))
                Next
                Return objCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>A job number no other test or run uses.</summary>
    Public Function NewJob() As String
        Return Guid.NewGuid.ToString("N").Substring(0, 12).ToUpper
    End Function

    ''' <summary>A received, unprinted message of the user, with its permit approved on dteApproved.</summary>
    Public Sub Received(ByVal strJob As String, ByVal strUser As String, ByVal strType As String, ByVal dteApproved As Date, Optional ByVal strUpdateCode As String = Nothing)
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Document_Status, Date_Received, Permit_Print_Indicator) VALUES (@p0, 'CR1', @p1, @p2, 'R', 'A', @p3, 1)", strJob, strUser, strType, dteApproved)
        Exec("INSERT INTO TTEC_TED_HEADER (Job_Number, CR_Number, User_ID, Message_Type, Declaration_Type) VALUES (@p0, 'CR1', @p1, @p2, 'BKT')", strJob, strUser, strType)
        Exec("INSERT INTO TTEC_TED_PERMIT (Job_Number, CR_Number, User_ID, Permit_Number, Permit_Approval_Date) VALUES (@p0, 'CR1', @p1, @p2, @p3)", strJob, strUser, "P" & strJob, dteApproved)
        If strUpdateCode IsNot Nothing Then
            Exec("INSERT INTO TTEC_TED_UPDATE (Job_Number, CR_Number, User_ID, Update_Indicator_Code) VALUES (@p0, 'CR1', @p1, @p2)", strJob, strUser, strUpdateCode)
        End If
    End Sub

    Public Function PrintIndicator(ByVal strJob As String) As Boolean
        Return Convert.ToBoolean(Scalar("SELECT Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob))
    End Function

    ''' <summary>Lets queued window messages and timers run for a while.</summary>
    Public Sub Pump(Optional ByVal intMilliseconds As Integer = 400)
        Dim dteEnd As Date = Now.AddMilliseconds(intMilliseconds)
        While Now < dteEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>A menu item of the form, found under its field name.</summary>
    Public Function Item(ByVal frm As Form, ByVal strName As String) As ToolStripItem
        Return CType(frm.GetType.GetProperty(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(frm), ToolStripItem)
    End Function

    ''' <summary>Raises a mouse event of a control, as the user's click does.</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal strEvent As String)
        GetType(Control).GetMethod("On" & strEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks the tree node with the given text and waits for the list to load.</summary>
    Public Sub ClickNode(ByVal tv As TreeView, ByVal strText As String)
        Dim tvnFound As TreeNode = Nothing
        Dim colNodes As New Stack(Of TreeNode)(tv.Nodes.Cast(Of TreeNode))
        While colNodes.Count > 0 AndAlso tvnFound Is Nothing
            Dim tvn As TreeNode = colNodes.Pop()
            If tvn.Text = strText Then tvnFound = tvn
            For Each tvnChild As TreeNode In tvn.Nodes
                colNodes.Push(tvnChild)
            Next
        End While
        Raise(tv, "Click")
        tv.SelectedNode = tvnFound
        Pump()
    End Sub

    Public Function Jobs(ByVal dgv As DataGridView) As List(Of String)
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Job_Number").Value.ToString).ToList
    End Function

    ''' <summary>Selects the grid rows of the given jobs only.</summary>
    Public Sub SelectJobs(ByVal dgv As DataGridView, ByVal ParamArray astrJobs() As String)
        dgv.ClearSelection()
        For Each dgvRow As DataGridViewRow In dgv.Rows
            If astrJobs.Contains(dgvRow.Cells("Job_Number").Value.ToString) Then dgvRow.Selected = True
        Next
    End Sub

    ''' <summary>Closes the report viewers a preview opened.</summary>
    Public Sub CloseViewers()
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray
            If TypeOf frmOpen Is CalnoRix.Windows.Control.Base.frmReportViewer Then frmOpen.Close()
        Next
    End Sub

    ''' <summary>
    ''' A declarant of CR1 whose strRangeType block runs from intStart to intEnd and stands at
    ''' intSequence today presses Create on the first declaration type of the "Create New" explorer;
    ''' each form it opens is closed into lstOpened, and the message boxes' texts are returned.
    ''' </summary>
    Public Function CreateDeclaration(ByVal strUser As String, ByVal strRangeType As String, ByVal intStart As Integer, ByVal intEnd As Integer, ByVal intSequence As Integer, ByVal lstOpened As List(Of Form)) As List(Of String)
        Exec("INSERT INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Account_Type_For_Menu) VALUES (@p0, 'Declarant', 'CR1', 'MBX1', @p1, 'SPV1')", strUser, strRangeType)
        Exec("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = @p0", strRangeType)
        Exec("INSERT INTO ttec_sequence_number VALUES ('CR1', @p1, @p1, @p2, @p3, @p4, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, @p0)", Date.Now.Date, strRangeType, intStart, intEnd, intSequence)
        Using frm As New QuareVel.Shortcut.frmDeclarationEntryExplorer
            frm.DisplayCRNumber = "CR1"
            frm.DisplayUserID = strUser
            frm.DisplayMailboxID = "MBX1"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            frm.Show()
            Dim tv As TreeView = Find(Of TreeView)(frm, "tviewDeclaration")
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            Return WithDialogs(Sub() Find(Of Button)(frm, "btnCreate").PerformClick(),
                               Sub(frmDialog)
                                   lstOpened.Add(frmDialog)
                                   frmDialog.Close()
                               End Sub)
        End Using
    End Function

    ''' <summary>
    ''' Runs objAction while a timer hands each modal window it opens to objHandler, and answers
    ''' each message box No; returns the message boxes' texts.
    ''' </summary>
    Public Function WithDialogs(ByVal objAction As Action, ByVal objHandler As Action(Of Form)) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                Dim objText As FieldInfo = frmOpen.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                lstMessages.Add(If(objText Is Nothing, frmOpen.Text, CStr(objText.GetValue(frmOpen))))
                                                frmOpen.DialogResult = DialogResult.No
                                            Else
                                                Dim frmDialog As Form = frmOpen
                                                frmDialog.BeginInvoke(Sub() objHandler(frmDialog))
                                            End If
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
