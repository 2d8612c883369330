Imports System.Data.SQLite
Imports CalnoRix.Utilities

''' <summary>Reads and writes the program's database, and lets a shown screen work until it is done.</summary>
Friend Module Screens

    Friend Sub WaitUntil(ByVal fnDone As Func(Of Boolean))
        Dim dteUntil As Date = Now.AddMinutes(1)
        Do Until fnDone() OrElse Now > dteUntil
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Friend Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs objAction while a timer answers each message box with Yes/OK and types strFile into
    ''' each file dialog; returns the message box texts in order.
    ''' </summary>
    Friend Function WithDialogs(ByVal strFile As String, ByVal objAction As Action) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                lstMessages.Add(frmOpen.Text & ": " & CStr(frmOpen.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmOpen)))
                                                frmOpen.DialogResult = DialogResult.Yes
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
        Finally
            tmrDialogs.Stop()
            tmrDialogs.Dispose()
        End Try
        Return lstMessages
    End Function

End Module
