Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' Drives the Outward update screens as a user does and reads back what they wrote: a test
''' account with a permit sequence range, a received permit, message boxes answered by a timer.
''' </summary>
Friend Module Screens

    Friend Const CRNumber As String = "OUTCR0002"
    Friend Const UserID As String = "OUTUSER2"
    Friend Const MailboxID As String = "OUTMBX02"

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

    ''' <summary>The account the tests sign in as, with a permit sequence range for new job numbers.</summary>
    Friend Sub EnsureAccount()
        Field("INSERT OR IGNORE INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence) VALUES (@p0, 'Outward Tester', @p1, @p2, 'OUT2')", UserID, CRNumber, MailboxID)
        If CInt(Field("SELECT COUNT(*) FROM ttec_sequence_number WHERE Company_CR_Number = @p0", CRNumber)) = 0 Then
            Field("INSERT INTO ttec_sequence_number (Company_CR_Number, Account_Number, Sequence_Range_Type, Permit_Start_Sequence, Permit_End_Sequence, Permit_Sequence, Permit_Sequence_Date, " &
                  "Warehouse_Receive_Start_Sequence, Warehouse_Receive_End_Sequence, Warehouse_Receive_Sequence, Warehouse_Receive_Sequence_Date, " &
                  "Warehouse_Release_Start_Sequence, Warehouse_Release_End_Sequence, Warehouse_Release_Sequence, Warehouse_Release_Sequence_Date, " &
                  "Freight_Quotation_Start_Sequence, Freight_Quotation_End_Sequence, Freight_Quotation_Sequence, Freight_Quotation_Sequence_Date, " &
                  "Freight_Booking_Start_Sequence, Freight_Booking_End_Sequence, Freight_Booking_Sequence, Freight_Booking_Sequence_Date, Time_Stamp) " &
                  "VALUES (@p0, 'OUT2', 'OUT2', 1, 9999, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, @p1)", CRNumber, Date.Now.Date.AddDays(-1))
        End If
    End Sub

    ''' <summary>A job number no earlier run has used, unlike the yyyyMMddnnnn of the sequence.</summary>
    Friend Function NewJobNumber() As String
        Threading.Thread.Sleep(20)
        Return "U" & Date.Now.ToString("ddHHmmssfff")
    End Function

    ''' <summary>
    ''' A permit as the communication part stores a received one: the OUTPMT (or OUTUPT) message with its
    ''' outward transport, and the permit number approved today.
    ''' </summary>
    Friend Function ReceivedPermit(ByVal strJobNumber As String, Optional ByVal strMessageType As String = "OUTPMT") As String
        Dim objOutward As New QuareVel.UC.Outward(strJobNumber, CRNumber, UserID)
        objOutward.TradeNetMessage.MessageType = strMessageType
        objOutward.Header.MessageType = strMessageType
        objOutward.Header.DeclarationType = "DRT"
        objOutward.TradeNetMessage.MessageStatus = "R"
        Dim objTransport As New QuareVel.UC.Transport With {.JobNumber = strJobNumber, .CRNumber = CRNumber, .UserID = UserID, .Direction = "OU", .SequenceNumber = 1, .TransportModeCode = "1"}
        objOutward.Transports.Add(objTransport)
        objOutward.Save()
        Dim objPermit As New QuareVel.UC.Permit(strJobNumber, CRNumber, UserID)
        objPermit.PermitNumber = "P" & strJobNumber.Substring(2)
        objPermit.PermitApprovalDate = Date.Now
        objPermit.Save()
        Return objPermit.PermitNumber
    End Function

    Friend Function Find(Of T As Control)(ByVal ctlParent As Control, ByVal strName As String) As T
        Return CType(ctlParent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Types strText into a box and leaves it, as the user does.</summary>
    Friend Sub Fill(ByVal ctlParent As Control, ByVal strName As String, ByVal strText As String)
        Dim ctl As Control = Find(Of Control)(ctlParent, strName)
        ctl.Text = strText
        Dim objFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(Control).GetMethod("OnValidating", objFlags).Invoke(ctl, {New System.ComponentModel.CancelEventArgs})
        GetType(Control).GetMethod("OnValidated", objFlags).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs objAction while a timer answers each message box it opens (Yes) and hands any other
    ''' modal form to objDialog; returns the message texts in order.
    ''' </summary>
    Friend Function WithDialogs(ByVal objAction As Action, Optional ByVal objDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim lstMessages As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Dim tmrDialogs As New Timer With {.Interval = 100}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If lstSeen.Contains(frmOpen) OrElse Not frmOpen.Modal Then Continue For
                                            lstSeen.Add(frmOpen)
                                            If frmOpen.GetType().Name = "MessageBoxForm" Then
                                                ' Mono's message box keeps its text in a field, not in a control.
                                                lstMessages.Add(CStr(frmOpen.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmOpen)))
                                                frmOpen.DialogResult = DialogResult.Yes
                                            ElseIf objDialog IsNot Nothing Then
                                                Dim frmDialog As Form = frmOpen
                                                frmDialog.BeginInvoke(Sub() objDialog(frmDialog))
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
    ''' The amendment references (the main window's LoadAmendmentOUTUPD) listing the OUTPMT
    ''' permits, with the permit of strPermitJob chosen: the list's first menu item amends it.
    ''' </summary>
    Friend Function ReferenceAt(ByVal strPermitJob As String) As QuareVel.OutwardUpdate.frmOutwardUpdateReference
        Dim frmReference As New QuareVel.OutwardUpdate.frmOutwardUpdateReference
        frmReference.DisplayCRNumber = CRNumber
        frmReference.DisplayUserID = UserID
        frmReference.DisplayMailboxID = MailboxID
        frmReference.Bind_Controls()
        frmReference.tviewOutwardPermit_Select("OUTPMT")
        Dim dgvList As DataGridView = Find(Of DataGridView)(frmReference, "dgvOutwardList")
        dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Job_Number").Value) = strPermitJob).Cells(0)
        Return frmReference
    End Function

    ''' <summary>The OUTUPD explorer listing the amendments, with the row of strJobNumber chosen.</summary>
    Friend Function ExplorerAt(ByVal strJobNumber As String) As QuareVel.OutwardUpdate.frmOutwardUpdateExplorer
        Dim frmExplorer As New QuareVel.OutwardUpdate.frmOutwardUpdateExplorer
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = MailboxID
        frmExplorer.TaskName = "Edit"
        frmExplorer.Bind_Controls()
        frmExplorer.tviewOutwardUpdate_Select("AME - Partly Completed")
        Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvOutwardList")
        dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Job_Number").Value) = strJobNumber).Cells(0)
        Return frmExplorer
    End Function

End Module
