Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports CalnoRix.Utilities
Partial Public Class frmInNonPaymentUpdate
    Inherits System.Windows.Forms.Form

#Region "Flush Memory"
    ' Declared once, in frmInNonPaymentUpdate.vb (the Public copy is kept).
#If False Then
    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
#End If
#End Region
#Region "State of Control"
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange

        Dim strData As String = sender
        Dim strControl As String = ""
        Dim strPara As String = ""
        Dim bolState As Boolean = False

        Try
            If Len(Trim(strData)) > 0 Then

                ' InStr is 1-based, so it is also the 0-based index just past "=". For
                ' "SaveItem=Enable", InStr returns 9, giving "Enable" here and "SaveItem" on the
                ' next line. Without "=", InStr returns 0, Substring(0, -1) throws, and the Catch
                ' below reports it.
                strPara = strData.Substring(InStr(1, strData, "=", CompareMethod.Binary))
                strControl = strData.Substring(0, InStr(1, strData, "=", CompareMethod.Binary) - 1)

            End If

            Select Case strControl

                Case "SaveItem"

                    Select Case strPara
                        Case "Enable"
                            bolState = True
                        Case "Disable"
                            bolState = False
                    End Select

                    ' Any value other than "Enable" leaves bolState False, so the Save item is
                    ' disabled.
                    ChangeState_MenuItem("&Save", bolState)

            End Select

            strPara = Nothing
            strControl = Nothing

        Catch ex As Exception

            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            bolState = Nothing
        End Try
    End Sub
#End Region
    Private Sub tabInvoice_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabInvoice.Selecting
        Exit Sub
    End Sub
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Check_InNonPaymentUpdate_CompleteIndicator()
        ' A record whose DeclarationIndicator is False is always stored and reported as a partial
        ' save ("I"), whatever the completeness check set.
        If Not mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator Then mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"

        ' Any record type other than "New" or "Edit" saves nothing. The temporary file is still
        ' deleted and the form still closes.
        Select Case mstrRecordType
            Case "New"
                mobjInNonPaymentUpdate.Save()
                Select Case mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageType & ".", "In NonPayment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageType & ".", "In NonPayment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case "Edit"
                mobjInNonPaymentUpdate.Update()
                Select Case mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageType & ".", "In NonPayment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageType & ".", "In NonPayment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select


            Case Else
                MessageBox.Show("Saved Un-successful.", "In NonPayment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' The temporary file is named from the job number, e.g. "<system
        ' directory>123-objInvalidHSCode.dat". It is deleted after every save attempt, whatever
        ' the message status.
        If System.IO.File.Exists(CalnoRix.Utilities.CalnoRixRegReader.getSystemDirectory() & mobjInNonPaymentUpdate.InNonPayment.Header.JobNumber & "-objInvalidHSCode.dat") Then
            System.IO.File.Delete(CalnoRix.Utilities.CalnoRixRegReader.getSystemDirectory() & mobjInNonPaymentUpdate.InNonPayment.Header.JobNumber & "-objInvalidHSCode.dat")
        End If
        Me.Cursor = Cursors.Default
        ' This must be set before Close so that FormClosing skips the save prompt.
        mbolSaved = True

        Me.Close()
    End Sub
    Private Sub frmInNonPaymentUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mbolSaved Then
            Dim objYesNoCancel As DialogResult = MessageBox.Show("Do you want to SAVE your declaration before you exit?", "In Non-Payment Update - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If objYesNoCancel = Windows.Forms.DialogResult.Yes Then
                e.Cancel = False
                ' Setting the indicator first stops the save handler from forcing the status to
                ' "I". The status from the completeness check is kept.
                mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator = True
                tsbtnSave_Click(tsbtnSave, EventArgs.Empty)
            ElseIf objYesNoCancel = Windows.Forms.DialogResult.No Then

                ' No closes without saving and discards the HS-code check file for this job.
                If System.IO.File.Exists(CalnoRix.Utilities.CalnoRixRegReader.getSystemDirectory() & mobjInNonPaymentUpdate.InNonPayment.Header.JobNumber & "-objInvalidHSCode.dat") Then
                    System.IO.File.Delete(CalnoRix.Utilities.CalnoRixRegReader.getSystemDirectory() & mobjInNonPaymentUpdate.InNonPayment.Header.JobNumber & "-objInvalidHSCode.dat")
                End If

            ElseIf objYesNoCancel = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub frmBWClose(sender As Object, e As EventArgs)
        bolfrmBWClosed = True
    End Sub
    Private Sub HSCodeOnlineSearchToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HSCodeOnlineSearchToolStripMenuItem.Click, tspHSCode.Click

        Try
            ' Only one lookup browser opens at a time. The flag is set back to True when that
            ' window is disposed, through frmBWClose.
            If bolfrmBWClosed Then
                With New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA")
                    .Show()
                    bolfrmBWClosed = False
                    AddHandler .Disposed, AddressOf frmBWClose
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at frmInNonPaymentUpdate-HSCodeOnlineSearchToolStripMenuItem_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CompanyUENOnlineSearchToolStripMenuItem.Click, tsbUEN.Click

        Try
            If bolfrmBWClosed Then
                With New frmWebBrowser("http://www.uen.gov.sg/uen/basicSearch.do")
                    .Show()
                    bolfrmBWClosed = False
                    AddHandler .Disposed, AddressOf frmBWClose
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TradeExchangeOnlineSearchToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TradeExchangeOnlineSearchToolStripMenuItem.Click, tsbTradeExchange.Click

        Try
            If bolfrmBWClosed Then
                With New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal")
                    .Show()
                    bolfrmBWClosed = False
                    AddHandler .Disposed, AddressOf frmBWClose
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tspStrategicGoods_Click(sender As System.Object, e As System.EventArgs) Handles tspStrategicGoods.Click

        Try
            If bolfrmBWClosed Then
                With New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC")
                    .Show()
                    bolfrmBWClosed = False
                    AddHandler .Disposed, AddressOf frmBWClose
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub tsbPrefEstSearch_Click(sender As System.Object, e As System.EventArgs) Handles tsbPrefEstSearch.Click

        Try
            If bolfrmBWClosed Then
                With New frmWebBrowser("http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/")
                    .Show()
                    bolfrmBWClosed = False
                    AddHandler .Disposed, AddressOf frmBWClose
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Flush Memory"
    Public Sub FlushMemory()
        Try
            ' Finalizers run after the collection so the memory they release is freed before the
            ' working set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both sizes asks Windows to trim the process's working set. Pages
                ' move out of physical memory, but the allocation is not released.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                ' Every running process named "TradeConnect" is trimmed too, not only this one.
                Dim myProcesses As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                Dim myProcess As System.Diagnostics.Process
                For Each myProcess In myProcesses
                    SetProcessWorkingSetSize(myProcess.Handle, -1, -1)
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
