Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Drives the screens as a user does: fills controls and leaves them (Validating/Validated), presses
''' buttons, answers the message boxes they raise, and reads what the job wrote to the database.
''' </summary>
Friend Module Screens

    Friend ReadOnly Property DatabasePath As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3")
        End Get
    End Property

    ''' <summary>Runs strSQL with the @p0, @p1 … parameters and returns its rows.</summary>
    Friend Function Rows(ByVal strSQL As String, ParamArray aobjValues() As Object) As DataTable
        Using objConn As New SQLiteConnection("Data Source=" & DatabasePath & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For i As Integer = 0 To aobjValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & i, aobjValues(i))
                Next
                Dim tbl As New DataTable
                Using objReader = objCmd.ExecuteReader()
                    tbl.Load(objReader)
                End Using
                Return tbl
            End Using
        End Using
    End Function

    ''' <summary>A job number no earlier run used (12 characters).</summary>
    Friend Function NewJobNumber(ByVal strPrefix As String) As String
        Threading.Thread.Sleep(2)
        Return (strPrefix & Date.Now.ToString("ddHHmmssfff")).Substring(0, 12)
    End Function

    ''' <summary>The declarant account the tests sign in as (added once, as account maintenance would).</summary>
    Friend Const UserID As String = "TESTDECL"
    Friend Const CRNumber As String = "199900001A"
    Friend Const MailboxID As String = "MBX0001"

    Friend Sub EnsureAccount()
        If Rows("SELECT User_ID FROM ttec_account WHERE User_ID = @p0", UserID).Rows.Count = 0 Then
            Rows("INSERT INTO ttec_account (User_ID, Name_1, Telephone_Number, Role, Nationality, IC_Number, Mailbox_ID, Mailbox_Type_For_Sequence, CR_Number, Account_Type_For_Menu) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)",
                 UserID, "Tan Declarant", "61234567", "GEN", "SINGAPOREAN", "1234567D", MailboxID, "TN", CRNumber, "GEN1")
        End If
    End Sub

    ''' <summary>The account's job number range (as the sequence number maintenance screen would add it).</summary>
    Friend Sub EnsureSequence()
        If Rows("SELECT Company_CR_Number FROM ttec_sequence_number WHERE Company_CR_Number = @p0 AND Sequence_Range_Type = @p1", CRNumber, "TN").Rows.Count = 0 Then
            Rows("INSERT INTO ttec_sequence_number VALUES (@p0, '', @p1, 1, 9999, 0, @p2, 0, 0, 0, @p2, 0, 0, 0, @p2, 0, 0, 0, @p2, 0, 0, 0, @p2, @p2)", CRNumber, "TN", New Date(2000, 1, 1))
        End If
    End Sub

    Friend Function Find(Of T As Control)(ByVal ctlParent As Control, ByVal strName As String) As T
        Return CType(ctlParent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Types strText into the control and leaves it, which runs its Validating and Validated handlers.</summary>
    Friend Sub Fill(ByVal ctlParent As Control, ByVal strControl As String, ByVal strText As String)
        Dim ctl As Control = ctlParent.Controls.Find(strControl, True)(0)
        ctl.Text = strText
        Leave(ctl)
    End Sub

    ''' <summary>Clicks the control (a check box changes state, as under the mouse).</summary>
    Friend Sub Click(ByVal ctlParent As Control, ByVal strControl As String)
        Dim ctl As Control = ctlParent.Controls.Find(strControl, True)(0)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
        Leave(ctl)
    End Sub

    Friend Sub DoubleClick(ByVal ctl As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    Friend Sub Leave(ByVal ctl As Control)
        Dim objFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Control).GetMethod("OnValidating", objFlags).Invoke(ctl, {New System.ComponentModel.CancelEventArgs})
        GetType(Control).GetMethod("OnValidated", objFlags).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs objAction while a timer answers every message box it opens (Yes/OK, or No for the
    ''' captions in astrNo) and returns the message box captions and texts, in order. Other modal
    ''' dialogs go to objHandler.
    ''' </summary>
    Friend Function WithDialogs(ByVal objAction As Action, Optional ByVal objHandler As Action(Of Form) = Nothing, Optional ByVal astrNo() As String = Nothing) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If Not frmOpen.Modal Then Continue For
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                ' Answered on every tick while it stays open: an answer given before its
                                                ' modal loop starts is reset by the loop.
                                                Dim fldText As Reflection.FieldInfo = frmOpen.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                Dim strText As String = frmOpen.Text & ": " & If(fldText Is Nothing, "", CStr(fldText.GetValue(frmOpen)))
                                                If Not lstSeen.Contains(frmOpen) Then lstMessages.Add(strText)
                                                lstSeen.Add(frmOpen)
                                                Dim bolNo As Boolean = astrNo IsNot Nothing AndAlso astrNo.Any(Function(s) strText.Contains(s))
                                                frmOpen.DialogResult = If(bolNo, DialogResult.No, DialogResult.Yes)
                                            ElseIf objHandler IsNot Nothing AndAlso Not lstSeen.Contains(frmOpen) Then
                                                lstSeen.Add(frmOpen)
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

    ''' <summary>
    ''' Sends the job through the Out-Tray (frmMain's LoadCommunicationSend) to the mail-exchange
    ''' client in a new communication directory of the company, and returns the message the client
    ''' put in its outbox (the directory is deleted after).
    ''' </summary>
    Friend Function SendThroughOutTray(ByVal strJobNumber As String) As String
        Dim strComm As String = Path.Combine(Path.GetTempPath, "OutTray" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strComm)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MHAccess.exe"), Path.Combine(strComm, "MHAccess.exe"))
        InsertRow("ttec_configuration_code", "Company_CR_Number", CRNumber, "Communication_Directory", strComm)
        Try
            WithDialogs(Sub()
                            Dim frmOut As New QuavoVex.MHXSend(CRNumber, UserID, "TRADENET01", MailboxID, "C")
                            frmOut.Show()
                            Application.DoEvents()
                            Dim dgvDoc As DataGridView = Find(Of DataGridView)(frmOut, "dgvDoc")
                            dgvDoc.ClearSelection()
                            dgvDoc.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("JobNumber").Value) = strJobNumber).Selected = True
                            Find(Of Button)(frmOut, "btnAR").PerformClick()
                            Find(Of Button)(frmOut, "btnSend").PerformClick()
                        End Sub,
                        Sub(frmReport As Form) frmReport.Close())
            Return File.ReadAllText(Directory.GetFiles(Path.Combine(strComm, "outbox"), "*_send.xml").Single)
        Finally
            Rows("DELETE FROM ttec_configuration_code WHERE Company_CR_Number = @p0", CRNumber)
            Directory.Delete(strComm, True)
        End Try
    End Function

End Module
