Imports System.Data.SQLite
Imports CalnoRix.Utilities

''' <summary>
''' Drives the archive and restore screens as a user does: answers their message boxes, types the
''' zip path into their file dialogs, and reads the database they wrote.
''' </summary>
Friend Module Screens

    Friend Const CRNumber As String = "TESTCR0019"
    Friend Const UserID As String = "ARCUSER19"

    ''' <summary>The job's rows in the message list and in the declaration header.</summary>
    Friend Function JobRows(ByVal strJobNumber As String) As Integer
        Return Sql("SELECT Job_Number FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND CR_Number = @p1 UNION ALL " & _
                   "SELECT Job_Number FROM TTEC_TED_HEADER WHERE Job_Number = @p0 AND CR_Number = @p1", strJobNumber, CRNumber).Rows.Count
    End Function

    ''' <summary>
    ''' A received in-payment permit of job strJobNumber, as the In-Tray leaves it: its message row
    ''' (status R, received today) and its declaration header. The test account's earlier
    ''' messages are removed first, so that the archive lists only this run's jobs.
    ''' </summary>
    Friend Sub StorePermits(ByVal ParamArray astrJobNumbers() As String)
        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_HEADER"}
            Sql("DELETE FROM " & strTable & " WHERE CR_Number = @p0", CRNumber)
        Next
        For Each strJobNumber As String In astrJobNumbers
            Sql("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Document_Status, Date_Received, Date_Created) " & _
                "VALUES (@p0, @p1, @p2, 'IPTPMT', 'R', 'A', @p3, @p3)", strJobNumber, CRNumber, UserID, Now)
            Sql("INSERT INTO TTEC_TED_HEADER (Job_Number, CR_Number, User_ID, Message_Type, Declaration_Type) VALUES (@p0, @p1, @p2, 'IPTPMT', 'BKT')", _
                strJobNumber, CRNumber, UserID)
        Next
    End Sub

    Friend Function NewJobNumber() As String
        Threading.Thread.Sleep(2)
        Return "A" & Date.Now.ToString("ddHHmmssfff")
    End Function

    Friend Sub Click(ByVal frm As Form, ByVal strButton As String)
        CType(frm.Controls.Find(strButton, True)(0), Button).PerformClick()
    End Sub

    Friend Function Grid(ByVal frm As Form, ByVal strName As String) As DataGridView
        Return CType(frm.Controls.Find(strName, True)(0), DataGridView)
    End Function

    ''' <summary>
    ''' Runs objAction, then lets the screen work until fnDone holds (a minute at most), while a
    ''' timer answers each message box with Yes/OK (No where its text holds strNo) and each file dialog
    ''' with strFile. Returns the message box texts in order.
    ''' </summary>
    Friend Function WithDialogs(ByVal strFile As String, ByVal objAction As Action, ByVal fnDone As Func(Of Boolean), Optional ByVal strNo As String = Nothing) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                Dim strText As String = CStr(frmOpen.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmOpen))
                                                lstMessages.Add(strText)
                                                frmOpen.DialogResult = If(strNo IsNot Nothing AndAlso strText.Contains(strNo), DialogResult.No, DialogResult.Yes)
                                            Else
                                                ' The file dialog: the file name box beside its "File name:" label, then Open/Save.
                                                Dim lblName As Control = frmOpen.Controls.Cast(Of Control).First(Function(c) c.Text = "File name:")
                                                frmOpen.Controls.OfType(Of ComboBox).First(Function(c) Math.Abs(c.Top - lblName.Top) < 10).Text = strFile
                                                frmOpen.BeginInvoke(Sub() CType(frmOpen.AcceptButton, Button).PerformClick())
                                            End If
                                        Next
                                    End Sub
        ' Mono's file dialog opens in its last folder, else the desktop folder, and stops at a message
        ' box when neither exists (a new home).
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        tmrDialogs.Start()
        Try
            objAction()
            Dim dteUntil As Date = Now.AddMinutes(1)
            Do Until fnDone() OrElse Now > dteUntil
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        Finally
            tmrDialogs.Stop()
            tmrDialogs.Dispose()
        End Try
        Return lstMessages
    End Function

End Module
