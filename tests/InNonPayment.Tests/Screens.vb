Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Drives the In Non-Payment screens as a user does, answers the message boxes they raise, and
''' reads the database they write.
''' </summary>
Friend Module Screens

    Friend Const CRNumber As String = "200012345N"
    Friend Const UserID As String = "INPUSER"
    Friend Const MailboxID As String = "INPMBX"

    Private Function Connect() As SQLiteConnection
        Dim objConn As New SQLiteConnection("Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3") & ";Version=3;")
        objConn.Open()
        Return objConn
    End Function

    Friend Function Field(ByVal strSQL As String, ParamArray aobjValues() As Object) As Object
        Using objConn As SQLiteConnection = Connect(), objCmd As New SQLiteCommand(strSQL, objConn)
            For i As Integer = 0 To aobjValues.Length - 1
                objCmd.Parameters.AddWithValue("@p" & i, aobjValues(i))
            Next
            Return objCmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The declarant's account and its permit number range, made once per database.
    ''' </summary>
    Friend Sub EnsureAccount()
        Field("INSERT OR IGNORE INTO ttec_international_port_code (Port_Code, Port_Name) VALUES ('JPTYO', 'TOKYO')")
        Field("INSERT OR IGNORE INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Nationality, IC_Number, Telephone_Number, Role, Account_Type_For_Menu) VALUES (@p0, 'In Non-Payment Declarant', @p1, @p2, 'DCL', 'SG', '7654321', '65550000', 'SPV', 'SPV1')", UserID, CRNumber, MailboxID)
        If CLng(Field("SELECT COUNT(*) FROM ttec_sequence_number WHERE Company_CR_Number = @p0", CRNumber)) = 0 Then
            Field("INSERT INTO ttec_sequence_number (Company_CR_Number, Account_Number, Sequence_Range_Type, Permit_Start_Sequence, Permit_End_Sequence, Permit_Sequence, Permit_Sequence_Date, " &
                  "Warehouse_Receive_Start_Sequence, Warehouse_Receive_End_Sequence, Warehouse_Receive_Sequence, Warehouse_Receive_Sequence_Date, Warehouse_Release_Start_Sequence, Warehouse_Release_End_Sequence, Warehouse_Release_Sequence, Warehouse_Release_Sequence_Date, " &
                  "Freight_Quotation_Start_Sequence, Freight_Quotation_End_Sequence, Freight_Quotation_Sequence, Freight_Quotation_Sequence_Date, Freight_Booking_Start_Sequence, Freight_Booking_End_Sequence, Freight_Booking_Sequence, Freight_Booking_Sequence_Date, Time_Stamp) " &
                  "VALUES (@p0, 'DCL', 'DCL', 1, 9999, 0, @p1, 1, 9999, 0, @p1, 1, 9999, 0, @p1, 1, 9999, 0, @p1, 1, 9999, 0, @p1, @p1)", CRNumber, Date.Now.Date.AddDays(-1))
        End If
    End Sub

    ''' <summary>
    ''' Runs objAction while a timer answers each message box it opens (Yes/OK, or No to the one
    ''' holding strAnswerNoTo) and hands any other modal form to objHandler; returns the message
    ''' boxes' texts, in order.
    ''' </summary>
    Friend Function WithDialogs(ByVal objAction As Action, Optional ByVal objHandler As Action(Of Form) = Nothing, Optional ByVal strAnswerNoTo As String = Nothing) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim exHandler As Exception = Nothing
        Dim tmrDialogs As New Timer With {.Interval = 100}
        Dim swRun As Stopwatch = Stopwatch.StartNew()
        AddHandler tmrDialogs.Tick, Sub()
                                        If swRun.Elapsed.TotalSeconds > 60 Then
                                            ' A screen left waiting: the test fails instead of hanging.
                                            swRun.Reset()
                                            exHandler = New TimeoutException("still open: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.Name & "/" & f.Text)))
                                            For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
                                                Dim frmStuck As Form = frmOpen
                                                frmStuck.BeginInvoke(Sub() frmStuck.DialogResult = DialogResult.Cancel)
                                            Next
                                        End If
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                Dim objText = frmOpen.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                Dim strText As String = If(objText Is Nothing, frmOpen.Text, CStr(objText.GetValue(frmOpen)))
                                                lstMessages.Add(strText)
                                                frmOpen.DialogResult = If(strAnswerNoTo IsNot Nothing AndAlso strText.Contains(strAnswerNoTo), DialogResult.No, DialogResult.Yes)
                                            ElseIf objHandler IsNot Nothing Then
                                                Dim frmDialog As Form = frmOpen
                                                frmDialog.BeginInvoke(Sub()
                                                                          Try
                                                                              objHandler(frmDialog)
                                                                          Catch ex As Exception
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
        If exHandler IsNot Nothing Then Throw New Exception("Dialog: " & exHandler.Message & " after " & String.Join(" | ", lstMessages), exHandler)
        Return lstMessages
    End Function

    ''' <summary>A mouse click on the control (a check box toggles, then its Click handlers run).</summary>
    Friend Sub Click(ByVal ctlTarget As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlTarget, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Leaving the control: its Validating and Validated handlers run.</summary>
    Friend Sub Leave(ByVal ctlTarget As Control)
        GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlTarget, New Object() {New System.ComponentModel.CancelEventArgs})
        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlTarget, New Object() {EventArgs.Empty})
    End Sub

    Friend Sub DoubleClick(ByVal ctlTarget As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlTarget, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>An item of one of the form's context menus.</summary>
    Friend Function MenuItem(ByVal frmOwner As Form, ByVal strMenu As String, ByVal strItem As String) As ToolStripItem
        Dim mnuMenu As ContextMenuStrip = CType(frmOwner.GetType().GetProperty(strMenu, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmOwner), ContextMenuStrip)
        Return mnuMenu.Items(strItem)
    End Function

    ''' <summary>The update explorer (INPUPD) as frmMain.LoadINPUpdExplorer opens it, shown.</summary>
    Friend Function OpenUpdateExplorer() As QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdateExplorer
        Dim frmExplorer As New QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdateExplorer
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = MailboxID
        frmExplorer.TaskName = "Edit"
        frmExplorer.Bind_Controls()
        frmExplorer.Show()
        Application.DoEvents()
        Return frmExplorer
    End Function

    Friend Function Find(Of T As Control)(ByVal ctlParent As Control, ByVal strName As String) As T
        Return CType(ctlParent.Controls.Find(strName, True)(0), T)
    End Function

End Module
