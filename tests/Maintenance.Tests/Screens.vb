Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Drives the maintenance screens as a user does: fills their controls, lets them validate as
''' focus would leave each, presses their buttons, and answers the dialogs they open.
''' </summary>
Friend Module Screens

    Friend Function Field(ByVal strSQL As String) As Object
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                Return objCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Types strText into the control and leaves it, which runs its Validating and Validated handlers.</summary>
    Friend Sub Fill(ByVal ctlParent As Control, ByVal strControl As String, ByVal strText As String)
        Dim ctl As Control = ctlParent.Controls.Find(strControl, True)(0)
        ctl.Text = strText
        Leave(ctl)
    End Sub

    ''' <summary>Types strText into the text box key by key, as the keyboard does (so its MaxLength holds), and leaves it.</summary>
    Friend Sub Type(ByVal ctlParent As Control, ByVal strControl As String, ByVal strText As String)
        Dim ctl As Control = ctlParent.Controls.Find(strControl, True)(0)
        Dim objWndProc As Reflection.MethodInfo = GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each chrKey As Char In strText
            objWndProc.Invoke(ctl, {Message.Create(ctl.Handle, &H102, New IntPtr(AscW(chrKey)), IntPtr.Zero)})
        Next
        Leave(ctl)
    End Sub

    Friend Sub Leave(ByVal ctl As Control)
        Dim objFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Control).GetMethod("OnValidating", objFlags).Invoke(ctl, {New System.ComponentModel.CancelEventArgs})
        GetType(Control).GetMethod("OnValidated", objFlags).Invoke(ctl, {EventArgs.Empty})
    End Sub

    Friend Sub Press(ByVal ctlParent As Control, ByVal strButton As String)
        CType(ctlParent.Controls.Find(strButton, True)(0), Button).PerformClick()
    End Sub

    ''' <summary>A panel of the main window, shown in a window of its own.</summary>
    Friend Function Host(ByVal pnl As Control) As Form
        Dim frm As New Form With {.Size = New Size(900, 500)}
        pnl.Dock = DockStyle.Fill
        frm.Controls.Add(pnl)
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Runs objAction while a timer hands each dialog it opens to objHandler (once per dialog, from
    ''' the dialog's message loop, so the timer still answers the message boxes the handler raises).
    ''' Message boxes are answered Yes/OK and their captions returned, in order.
    ''' </summary>
    Friend Function WithDialogs(ByVal objAction As Action, Optional ByVal objHandler As Action(Of Form) = Nothing) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim exHandler As Exception = Nothing
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                lstMessages.Add(frmOpen.Text)
                                                frmOpen.DialogResult = DialogResult.Yes
                                            ElseIf objHandler IsNot Nothing Then
                                                Dim frmDialog As Form = frmOpen
                                                frmDialog.BeginInvoke(Sub()
                                                                          Try
                                                                              objHandler(frmDialog)
                                                                          Catch ex As Exception
                                                                              ' A dialog the test can't drive is closed, and the failure reported.
                                                                              exHandler = ex
                                                                              frmDialog.Close()
                                                                          End Try
                                                                      End Sub)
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
        If exHandler IsNot Nothing Then Throw New Exception("Dialog: " & exHandler.Message & " after " & String.Join(", ", lstMessages), exHandler)
        Return lstMessages
    End Function

End Module
