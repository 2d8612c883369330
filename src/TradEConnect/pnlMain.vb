' Serves as the main panel from which the user starts declarations, amendments, refunds and
' cancellations, and opens the mail trays, while a timer animates a gradient caption. Each
' new-declaration and cancellation handler follows the same path. It loads the account once into
' mobjAccount and refuses to continue if the account has no sequence range. It then gets a job
' number from CreateNewJobNumber, which reads and advances a daily per-company sequence row. Next
' it builds the message object around that number, binds and shows a modal entry form, and writes
' an audit line. The amendment, refund and tray handlers only open a form, and every click handler
' ends by calling FlushMemory. The out-tray and received-declaration handlers share one lazily
' loaded recipient mailbox, and the caption's sweep position lives in two fields that the paint
' handler updates.
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

Imports TradEConnectUC
Imports TradEConnectDC
Imports Utility = CalnoRix.Utilities.Utility
Imports CalnoRix.Utilities

Public Class pnlMain
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
#Region "Private Variable"
    ''Declare level variable
    Private mobjRecipientMailbox As TradEConnectUC.RecipientMailbox
    ''' <summary>
    ''' Account for the logged-on company and user. It is loaded on the first declaration or
    ''' cancellation click and reused afterwards. CreateNewJobNumber falls back to it when no
    ''' account is passed. Once loaded, a later change to the account's sequence range in the
    ''' database is not seen by this panel.
    ''' </summary>
    Private mobjAccount As TradEConnectUC.Account

    ''Animated Caption
    Private m_Middle As Single = 0.0F
    ''' <summary>
    ''' Step added to m_Middle on every paint. Its sign flips when m_Middle leaves the 0 to 1 range,
    ''' which makes the highlight sweep back and forth, roughly ten paints per direction.
    ''' </summary>
    Private m_Delta As Single = 0.1F
#End Region

#Region "Function Dll"
    ''' <summary>
    ''' Win32 call used only by FlushMemory. Passing -1 for both the minimum and maximum size asks
    ''' Windows to trim as many pages as it can from the given process's working set.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
#End Region

#Region "Function"
    ''' <summary>
    ''' Builds the next job number for the current company and the account's sequence range, then
    ''' saves the advanced sequence. The account (this panel's mobjAccount unless frmMain hands in
    ''' its own) must already be loaded, because its MailboxTypeForSequence chooses the sequence row.
    ''' </summary>
    Friend Function CreateNewJobNumber(Optional ByVal objAccount As TradEConnectUC.Account = Nothing) As String
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim objSequenceNumber As TradEConnectUC.SequenceNumber
        Dim strNewJobNumber As String = ""
        Dim NewSequence As Integer = 0
        Dim NewSequence1 As String = ""
        Dim strDate As String = ""


        ' The outer Finally runs after the Return value has been computed, so clearing locals
        ' there does not change the returned string. It also runs when a check throws.
        Try

            Try

                ''Get last sequence nuber and update table
                If objAccount Is Nothing Then objAccount = mobjAccount
                ' The sequence row is keyed by the company CR number from the application globals
                ' plus the account's MailboxTypeForSequence. LoadRecord fills in the stored date,
                ' the last issued sequence and the start and end bounds that every step below
                ' relies on.
                objSequenceNumber = New TradEConnectUC.SequenceNumber(AppPublicVariables.pstrCRNumber, objAccount.MailboxTypeForSequence)
                objSequenceNumber.LoadRecord()


                ''check previous date and current date
                If objSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                    NewSequence = objSequenceNumber.PermitSequence + 1
                Else
                    ' The new date only reaches the database through Update below. If a later
                    ' check throws, the row keeps its old date and old sequence.
                    objSequenceNumber.PermitSequenceDate = Date.Now.Date
                    NewSequence = objSequenceNumber.PermitStartSequence
                End If

                ' This runs before formatting and saving, so an exhausted range raises without
                ' consuming a number. Example: with end 500 and last issued 500, the new value 501
                ' throws, and keeps throwing until the date changes and the count restarts.
                If NewSequence > objSequenceNumber.PermitEndSequence Then
                    objException = New CalnoRix.Utilities.CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")

                    Throw objException
                End If

                ' Gives eight digits: the year followed by the zero-padded month and day.
                strDate = StringFormatDateNow()

                ' Left-pads the sequence to four digits: 7 becomes 0007, 42 becomes 0042, and 501
                ' becomes 0501. A value of five or more digits matches no Case, so NewSequence1
                ' stays empty and the length check below rejects the result.
                Select Case Len(NewSequence.ToString)
                    Case 1
                        NewSequence1 = "000" + NewSequence.ToString
                    Case 2
                        NewSequence1 = "00" + NewSequence.ToString
                    Case 3
                        NewSequence1 = "0" + NewSequence.ToString
                    Case 4
                        NewSequence1 = NewSequence.ToString
                End Select

                ' Eight date digits plus four sequence digits make the 12-character job number,
                ' for example the date digits followed by 0042.
                strNewJobNumber = strDate + NewSequence1

                ' Any result that is not exactly 12 characters is refused before the sequence is
                ' saved. An example is the eight-character string left when the sequence exceeds
                ' four digits.
                If Len(strNewJobNumber.Trim) <> 12 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("Invalid Job Number. Please check User Profile.")

                    Throw objException
                End If

                ' The row is saved only after every check has passed, so the stored sequence
                ' always matches the returned number. The number is consumed here, even if the
                ' caller's form is later closed without saving.
                objSequenceNumber.PermitSequence = NewSequence
                objSequenceNumber.Update()
            Catch ex As Exception
                ' Passes the failure up to the click handler, whose Catch shows the exception's
                ' message to the user.
                Throw ex
            End Try

            Return strNewJobNumber
        Finally
            objSequenceNumber = Nothing
            NewSequence = 0
            NewSequence1 = Nothing
            strDate = Nothing
            objException = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the date part of the job number as year, month and day from the local clock.
    ''' Single-digit month and day are padded by hand rather than through a format string.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim strDate As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""

        Try
            Try
                strMonth = DateTime.Now.Month.ToString
                strDay = DateTime.Now.Day.ToString

                ' IIf chooses the padded or the raw text. Example: month 3 and day 15 give "03"
                ' and "15" appended to the year, an eight-character string for any four-digit
                ' year.
                strDate = DateTime.Now.Year.ToString() & IIf(Len(strMonth) = 1, "0" + strMonth, strMonth) & IIf(Len(strDay) = 1, "0" + strDay, strDay)
            Catch ex As Exception
                Throw ex
            End Try
            Return strDate
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Seeds the company's sequence rows, one Save per range type. SEQRANGE_A covers the whole span
    ''' 1 to 9999. SEQRANGE_B through SEQRANGE_U split that same span into consecutive,
    ''' non-overlapping blocks. Every upper bound is at or below 9999, which keeps
    ''' CreateNewJobNumber's sequence within the four digits its padding and 12-character check
    ''' expect.
    ''' </summary>
    Private Sub CreateSequenceRange()
        Dim objSequence As New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_A"
        objSequence.PermitStartSequence = 1
        ' Because SEQRANGE_A spans 1 to 9999, it overlaps every lettered block that follows.
        objSequence.PermitEndSequence = 9999
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_B"
        objSequence.PermitStartSequence = 1
        ' Blocks B to T each hold 500 numbers, so an account assigned to one of them can issue at
        ' most 500 job numbers per day before the range check in CreateNewJobNumber throws.
        objSequence.PermitEndSequence = 500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_C"
        ' Each block starts one above the previous block's end (500 then 501, 1000 then 1001), and
        ' the pattern continues up to 9501.
        objSequence.PermitStartSequence = 501
        objSequence.PermitEndSequence = 1000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_D"
        objSequence.PermitStartSequence = 1001
        objSequence.PermitEndSequence = 1500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_E"
        objSequence.PermitStartSequence = 1501
        objSequence.PermitEndSequence = 2000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_F"
        objSequence.PermitStartSequence = 2001
        objSequence.PermitEndSequence = 2500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_G"
        objSequence.PermitStartSequence = 2501
        objSequence.PermitEndSequence = 3000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_H"
        objSequence.PermitStartSequence = 3001
        objSequence.PermitEndSequence = 3500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_I"
        objSequence.PermitStartSequence = 3501
        objSequence.PermitEndSequence = 4000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_J"
        objSequence.PermitStartSequence = 4001
        objSequence.PermitEndSequence = 4500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_K"
        objSequence.PermitStartSequence = 4501
        objSequence.PermitEndSequence = 5000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_L"
        objSequence.PermitStartSequence = 5001
        objSequence.PermitEndSequence = 5500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_M"
        objSequence.PermitStartSequence = 5501
        objSequence.PermitEndSequence = 6000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_N"
        objSequence.PermitStartSequence = 6001
        objSequence.PermitEndSequence = 6500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_O"
        objSequence.PermitStartSequence = 6501
        objSequence.PermitEndSequence = 7000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_P"
        objSequence.PermitStartSequence = 7001
        objSequence.PermitEndSequence = 7500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_Q"
        objSequence.PermitStartSequence = 7501
        objSequence.PermitEndSequence = 8000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_R"
        objSequence.PermitStartSequence = 8001
        objSequence.PermitEndSequence = 8500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_S"
        objSequence.PermitStartSequence = 8501
        objSequence.PermitEndSequence = 9000
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_T"
        objSequence.PermitStartSequence = 9001
        objSequence.PermitEndSequence = 9500
        objSequence.Save()

        objSequence = Nothing


        objSequence = New TradEConnectUC.SequenceNumber

        objSequence.CompanyCRNumber = AppPublicVariables.pstrCRNumber
        objSequence.SequenceRangeType = "SEQRANGE_U"
        objSequence.PermitStartSequence = 9501
        ' The last block ends at 9999, the largest four-digit sequence, so it holds 499 numbers
        ' instead of 500.
        objSequence.PermitEndSequence = 9999
        objSequence.Save()

        objSequence = Nothing

    End Sub
#End Region

    ''' <summary>
    ''' Starts a new IPTDEC declaration. The other new-declaration handlers repeat the same steps
    ''' with their own message object, form and code.
    ''' </summary>
    Private Sub IPTDEC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IPTDEC.Click
        Dim objInPaymentDeclaration As QuareVel.InPayment.frmInPaymentDeclaration
        Dim objInPayment As QuareVel.UC.InPayment
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            ' The wait cursor covers the database work and is reset both in Catch and in Finally.
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                ' Runs on the first click only. The account is loaded by CR number and user ID
                ' from the application globals and then kept in mobjAccount for later clicks.
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                ' Checked before CreateNewJobNumber because an empty MailboxTypeForSequence
                ' selects no sequence row. The throw lands in the Catch below, which shows the
                ' message.
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If


            ' No account is passed, so CreateNewJobNumber uses mobjAccount. The sequence row is
            ' updated at this point, before the form opens.
            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            ' The message object is created around the new job number together with the company CR
            ' number and user ID.
            objInPayment = New QuareVel.UC.InPayment(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            ' v4.1.0.1
            objInPayment.TradeNetMessage.MessageType = "IPTDEC"
            ' Both TradeNetMessage and Header are given the same message code.
            objInPayment.Header.MessageType = "IPTDEC"
            'end v4.1.0.1

            objInPaymentDeclaration = New QuareVel.InPayment.frmInPaymentDeclaration(objInPayment)
            objInPaymentDeclaration.RecordType = "New"
            objInPaymentDeclaration.CRNumber = AppPublicVariables.pstrCRNumber
            objInPaymentDeclaration.UserID = AppPublicVariables.pstrUserID
            objInPaymentDeclaration.MailboxID = AppPublicVariables.pstrMailboxID
            objInPaymentDeclaration.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            ' The audit line is written before the dialog opens. It therefore records the job
            ' number even when the user closes the form without saving.
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "IPTDEC", "Created New IPTDEC Declaration : " + strJobNumber)
            objReports = Nothing

            ' The form is modal, so disposal happens only after the user closes it.
            objInPaymentDeclaration.ShowDialog()
            objInPayment = Nothing
            objInPaymentDeclaration.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Every failure, including the range and job-number checks, is shown to the user as
            ' its message text.
            MessageBox.Show(ex.Message)

            ' An event-log entry is written only when the current Windows user is in the
            ' Administrators role. The database log on the next statement runs for every failure.
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            Me.Cursor = Cursors.Default
            strJobNumber = Nothing

            objException = Nothing

            ' Runs after every click, on success or failure: it forces a garbage collection and
            ' trims the working set.
            FlushMemory()
        End Try

    End Sub

    ''' <summary>
    ''' Starts a new INPDEC declaration, following the same account check, job number, form and
    ''' audit steps as the IPTDEC handler.
    ''' </summary>
    Private Sub InnonpaymentToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InnonpaymentToolStripMenuItem1.Click
        Dim objInNonPaymentDeclaration As QuareVel.InNonPayment.frmInNonPaymentDeclaration
        Dim objInNonPayment As QuareVel.UC.InNonPayment
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If


            ' If anything after this call throws, the Catch does not hand the number back, because
            ' the sequence row has already been advanced.
            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            objInNonPayment = New QuareVel.UC.InNonPayment(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            ' v4.1.0.1
            objInNonPayment.TradeNetMessage.MessageType = "INPDEC"
            ' The code INPDEC is set on both parts of the message, matching the code used in the
            ' audit line below.
            objInNonPayment.Header.MessageType = "INPDEC"

            objInNonPaymentDeclaration = New QuareVel.InNonPayment.frmInNonPaymentDeclaration(objInNonPayment)
            objInNonPaymentDeclaration.RecordType = "New"
            objInNonPaymentDeclaration.CRNumber = AppPublicVariables.pstrCRNumber
            objInNonPaymentDeclaration.UserID = AppPublicVariables.pstrUserID
            objInNonPaymentDeclaration.MailboxID = AppPublicVariables.pstrMailboxID
            objInNonPaymentDeclaration.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            ' The audit trail takes the CR number and user ID from the loaded account rather than
            ' from the globals.
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "INPDEC", "Created New INPDEC Declaration : " + strJobNumber)
            objReports = Nothing

            objInNonPaymentDeclaration.ShowDialog()
            objInNonPayment = Nothing
            objInNonPaymentDeclaration.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            Me.Cursor = Cursors.Default
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new OUTDEC declaration, taking a job number from the same per-account sequence row
    ''' as the other declaration types.
    ''' </summary>
    Private Sub OutwardToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutwardToolStripMenuItem1.Click
        Dim objOutwardDeclaration As QuareVel.Outward.frmOutwardDeclaration
        Dim objOutward As QuareVel.UC.Outward
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If


            ' The job number is drawn from the same daily range as every other declaration and
            ' cancellation, so all of them share one counter per sequence row.
            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            objOutward = New QuareVel.UC.Outward(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)

            ' v4.1.0.1
            objOutward.TradeNetMessage.MessageType = "OUTDEC"
            objOutward.Header.MessageType = "OUTDEC"
            'end v4.1.0.1

            objOutwardDeclaration = New QuareVel.Outward.frmOutwardDeclaration(objOutward)
            objOutwardDeclaration.RecordType = "New"
            objOutwardDeclaration.CRNumber = AppPublicVariables.pstrCRNumber
            objOutwardDeclaration.UserID = AppPublicVariables.pstrUserID
            objOutwardDeclaration.MailboxID = AppPublicVariables.pstrMailboxID
            objOutwardDeclaration.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "OUTDEC", "Created New OUTDEC Declaration : " + strJobNumber)
            objReports = Nothing

            objOutwardDeclaration.ShowDialog()
            ' The cursor is reset as soon as the dialog closes, and again in Finally.
            Me.Cursor = Cursors.Default
            objOutward = Nothing
            objOutwardDeclaration.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            Me.Cursor = Cursors.Default
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new TNPDEC declaration, following the same steps as the other new-declaration
    ''' handlers.
    ''' </summary>
    Private Sub TranshipmentMovementToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TranshipmentMovementToolStripMenuItem1.Click
        Dim objTranshipmentMovementDeclaration As QuareVel.TranshipmentMovement.frmTranshipmentMovementDeclaration
        Dim objTranshipmentMovement As QuareVel.UC.TranshipmentMovement
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If


            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            objTranshipmentMovement = New QuareVel.UC.TranshipmentMovement(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            objTranshipmentMovement.TradeNetMessage.MessageType = "TNPDEC"
            objTranshipmentMovement.Header.MessageType = "TNPDEC"

            objTranshipmentMovementDeclaration = New QuareVel.TranshipmentMovement.frmTranshipmentMovementDeclaration(objTranshipmentMovement)
            objTranshipmentMovementDeclaration.RecordType = "New"
            objTranshipmentMovementDeclaration.CRNumber = AppPublicVariables.pstrCRNumber
            objTranshipmentMovementDeclaration.UserID = AppPublicVariables.pstrUserID
            objTranshipmentMovementDeclaration.MailboxID = AppPublicVariables.pstrMailboxID
            objTranshipmentMovementDeclaration.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "TNPDEC", "Created New TNPDEC Declaration : " + strJobNumber)
            objReports = Nothing

            objTranshipmentMovementDeclaration.ShowDialog()
            ' This handler's Finally does not reset the cursor, so it is reset here after the
            ' dialog and again in Catch.
            Me.Cursor = Cursors.Default
            objTranshipmentMovement = Nothing
            objTranshipmentMovementDeclaration.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            ' Only the job number and exception locals are cleared here before the memory flush.
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new COODEC declaration. Like the TNPDEC handler, it resets the cursor after the
    ''' dialog and in Catch, but not in Finally.
    ''' </summary>
    Private Sub StandaloneCertificateOfOriginToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StandaloneCertificateOfOriginToolStripMenuItem.Click
        Dim objCertificateOfOriginDeclaration As QuareVel.CertificateOfOrigin.frmCertificateOfOriginDeclaration
        Dim objCertificateOfOrigin As QuareVel.UC.CertificateOfOrigin
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If


            ' A job number is taken here in the same way as for the other declaration types.
            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            objCertificateOfOrigin = New QuareVel.UC.CertificateOfOrigin(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            objCertificateOfOrigin.TradeNetMessage.MessageType = "COODEC"
            objCertificateOfOrigin.Header.MessageType = "COODEC"

            objCertificateOfOriginDeclaration = New QuareVel.CertificateOfOrigin.frmCertificateOfOriginDeclaration(objCertificateOfOrigin)
            objCertificateOfOriginDeclaration.RecordType = "New"
            objCertificateOfOriginDeclaration.CRNumber = AppPublicVariables.pstrCRNumber
            objCertificateOfOriginDeclaration.UserID = AppPublicVariables.pstrUserID
            objCertificateOfOriginDeclaration.MailboxID = AppPublicVariables.pstrMailboxID
            objCertificateOfOriginDeclaration.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "COODEC", "Created New COODEC Declaration : " + strJobNumber)
            objReports = Nothing

            objCertificateOfOriginDeclaration.ShowDialog()
            ' The cursor is reset after the modal form closes, because Finally below does not
            ' touch it.
            Me.Cursor = Cursors.Default
            objCertificateOfOrigin = Nothing
            objCertificateOfOriginDeclaration.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the IPTUPD reference form with the company, user and mailbox IDs. No account load and
    ''' no job number are needed, so no sequence is consumed.
    ''' </summary>
    Private Sub AmendmentIPTUPDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmendmentIPTUPDToolStripMenuItem.Click
        Dim objfrmIPTUPDReference As New QuareVel.InPaymentUpdate.frmInPaymentUpdateReference
        Dim strJobNumber As String = ""

        Try

            objfrmIPTUPDReference.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmIPTUPDReference.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmIPTUPDReference.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmIPTUPDReference.Bind_Controls()

            Dim objReports As CalnoRix.Reports.Reports
            objReports = New CalnoRix.Reports.Reports()
            ' The audit line records that the reference list was opened, before the form is shown.
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "IPTUPD", "Selected IPTUPD References")
            objReports = Nothing

            objfrmIPTUPDReference.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Default

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)


        Finally
            objfrmIPTUPDReference = Nothing
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the INPUPD reference form in the same way as the IPTUPD amendment, with no job number
    ''' and a silent, log-only Catch.
    ''' </summary>
    Private Sub AmendmentINPUPDToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmendmentINPUPDToolStripMenuItem1.Click
        Dim objfrmINPUPDReference As New QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdateReference

        Try

            objfrmINPUPDReference.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmINPUPDReference.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmINPUPDReference.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmINPUPDReference.Bind_Controls()

            Dim objReports As CalnoRix.Reports.Reports
            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "INPUPD", "Selected INPUPD References")
            objReports = Nothing

            objfrmINPUPDReference.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Default

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            objfrmINPUPDReference = Nothing
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the OUTUPD reference form. It has the same shape as the other amendment handlers: IDs
    ''' set, controls bound, audit line written, then the modal dialog.
    ''' </summary>
    Private Sub AmendmentOUTUPDToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmendmentOUTUPDToolStripMenuItem2.Click
        Dim objfrmOUTUPDReference As New QuareVel.OutwardUpdate.frmOutwardUpdateReference

        Try

            objfrmOUTUPDReference.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmOUTUPDReference.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmOUTUPDReference.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmOUTUPDReference.Bind_Controls()

            Dim objReports As CalnoRix.Reports.Reports
            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "OUTUPD", "Selected OUTUPD References")
            objReports = Nothing

            objfrmOUTUPDReference.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Default

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            objfrmOUTUPDReference = Nothing
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the TNPUPD reference form. Errors are logged to the database, and to the event log
    ''' only for administrators.
    ''' </summary>
    Private Sub AmendmentTNPUPDToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmendmentTNPUPDToolStripMenuItem3.Click
        Dim objfrmTNPUPDReference As New QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdateReference

        Try

            objfrmTNPUPDReference.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmTNPUPDReference.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmTNPUPDReference.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmTNPUPDReference.Bind_Controls()

            Dim objReports As CalnoRix.Reports.Reports
            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "TNPUPD", "Selected TNPUPD References")
            objReports = Nothing

            objfrmTNPUPDReference.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objfrmTNPUPDReference = Nothing
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the refund reference form. Its audit line uses the IPTUPD module code, so a refund is
    ''' told apart from an IPTUPD amendment only by the description text.
    ''' </summary>
    Private Sub RefundIPTUPDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefundIPTUPDToolStripMenuItem.Click
        Dim objfrmRefundReference As New QuareVel.Refund.frmRefundReference

        Try

            objfrmRefundReference.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmRefundReference.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmRefundReference.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmRefundReference.Bind_Controls()

            Dim objReports As CalnoRix.Reports.Reports
            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "IPTUPD", "Selected IPTUPD References - For Refund")
            objReports = Nothing

            objfrmRefundReference.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objfrmRefundReference = Nothing
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts a cancellation of an IPTUPD. Unlike the amendment handlers, it consumes a job number,
    ''' because the cancellation is sent as a new message.
    ''' </summary>
    Private Sub CancellationIPTUPDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellationIPTUPDToolStripMenuItem.Click
        Dim objfrmCancellation As QuareVel.Cancel.frmCancellation


        Dim objInPaymentUpdate As QuareVel.UC.InPaymentUpdate
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strUpdateType As String = "Cancellation"
        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If

            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            ' This constructor takes two more arguments than the other update objects: the code
            ' "IPTUPD" and an empty string.
            objInPaymentUpdate = New QuareVel.UC.InPaymentUpdate(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "IPTUPD", "")

            objInPaymentUpdate.InPayment.TradeNetMessage.MessageType = "IPTUPD"
            ' The CNL indicator goes on the nested update record, while the message code goes on
            ' the nested declaration's TradeNetMessage and Header.
            objInPaymentUpdate.InPaymentUpdate.UpdateIndicatorCode = "CNL"
            objInPaymentUpdate.InPayment.Header.MessageType = "IPTUPD"

            ' frmCancellation is shared by all four update types. UpdateType and MessageType are
            ' passed in so the form can tell which kind it is handling.
            objfrmCancellation = New QuareVel.Cancel.frmCancellation(objInPaymentUpdate)
            objfrmCancellation.UpdateType = strUpdateType
            objfrmCancellation.RecordType = "New"
            objfrmCancellation.CRNumber = AppPublicVariables.pstrCRNumber
            objfrmCancellation.UserID = AppPublicVariables.pstrUserID
            objfrmCancellation.MailboxID = AppPublicVariables.pstrMailboxID
            objfrmCancellation.MessageType = "IPTUPD"
            objfrmCancellation.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            ' The audit trail here uses the global CR number and user ID rather than the loaded
            ' account's values.
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "IPTUPD", "Declare a new Cancellation IPTUPD: " + strJobNumber)
            objReports = Nothing

            objfrmCancellation.ShowDialog()
            ' The form is disposed right after the modal dialog returns. If the dialog throws,
            ' Catch handles the failure and the form is not disposed.
            objfrmCancellation.Dispose()
            objfrmCancellation = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            Me.Cursor = Cursors.Default
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts an INPUPD cancellation: it takes a job number, marks the update CNL, and opens the
    ''' shared cancellation form with MessageType INPUPD.
    ''' </summary>
    Private Sub CancellationINPUPDToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellationINPUPDToolStripMenuItem1.Click
        Dim objfrmCancellation As QuareVel.Cancel.frmCancellation


        Dim objInNonPaymentUpdate As QuareVel.UC.InNonPaymentUpdate
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strUpdateType As String = "Cancellation"
        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If

            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            ' This update object is built from the job number, CR number and user ID only.
            objInNonPaymentUpdate = New QuareVel.UC.InNonPaymentUpdate(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            objInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageType = "INPUPD"
            objInNonPaymentUpdate.InNonPaymentUpdate.UpdateIndicatorCode = "CNL"
            objInNonPaymentUpdate.InNonPayment.Header.MessageType = "INPUPD"

            objfrmCancellation = New QuareVel.Cancel.frmCancellation(objInNonPaymentUpdate)
            objfrmCancellation.UpdateType = strUpdateType
            objfrmCancellation.RecordType = "New"
            objfrmCancellation.CRNumber = AppPublicVariables.pstrCRNumber
            objfrmCancellation.UserID = AppPublicVariables.pstrUserID
            objfrmCancellation.MailboxID = AppPublicVariables.pstrMailboxID
            objfrmCancellation.MessageType = "INPUPD"
            objfrmCancellation.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "INPUPD", "Declare a new Cancellation INPUPD: " + strJobNumber)
            objReports = Nothing

            objfrmCancellation.ShowDialog()
            objfrmCancellation.Dispose()
            objfrmCancellation = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            Me.Cursor = Cursors.Default
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts an OUTUPD cancellation, with the same steps as the IPTUPD and INPUPD cancellations
    ''' but the OutwardUpdate object.
    ''' </summary>
    Private Sub CancellationOUTUPDToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellationOUTUPDToolStripMenuItem2.Click
        Dim objfrmCancellation As QuareVel.Cancel.frmCancellation


        Dim objOUTUPD As QuareVel.UC.OutwardUpdate
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strUpdateType As String = "Cancellation"
        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If

            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            objOUTUPD = New QuareVel.UC.OutwardUpdate(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            objOUTUPD.Outward.TradeNetMessage.MessageType = "OUTUPD"
            ' CNL is set on the OutwardUpdate record, and the OUTUPD code on the nested Outward
            ' message.
            objOUTUPD.OutwardUpdate.UpdateIndicatorCode = "CNL"
            objOUTUPD.Outward.Header.MessageType = "OUTUPD"

            objfrmCancellation = New QuareVel.Cancel.frmCancellation(objOUTUPD)
            objfrmCancellation.UpdateType = strUpdateType
            objfrmCancellation.RecordType = "New"
            objfrmCancellation.CRNumber = AppPublicVariables.pstrCRNumber
            objfrmCancellation.UserID = AppPublicVariables.pstrUserID
            objfrmCancellation.MailboxID = AppPublicVariables.pstrMailboxID
            objfrmCancellation.MessageType = "OUTUPD"
            objfrmCancellation.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "OUTUPD", "Declare a new Cancellation OUTUPD: " + strJobNumber)
            objReports = Nothing

            objfrmCancellation.ShowDialog()
            objfrmCancellation.Dispose()
            objfrmCancellation = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            Me.Cursor = Cursors.Default
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Starts a TNPUPD cancellation. Unlike the other cancellations, its cursor is reset after the
    ''' dialog and in Catch, not in Finally.
    ''' </summary>
    Private Sub CancellationTNPUPDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellationTNPUPDToolStripMenuItem.Click
        Dim objfrmCancellation As QuareVel.Cancel.frmCancellation


        Dim objTNPUPD As QuareVel.UC.TranshipmentMovementUpdate
        Dim objReports As CalnoRix.Reports.Reports
        Dim objException As CalnoRix.Utilities.CalnoRixException

        Dim strUpdateType As String = "Cancellation"
        Dim strJobNumber As String = ""
        Dim NewSequence As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            ''Get last sequence nuber and update table
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account()
                mobjAccount.CRNumber = AppPublicVariables.pstrCRNumber
                mobjAccount.UserID = AppPublicVariables.pstrUserID
                mobjAccount.LoadRecord()
            End If


            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")

                    Throw objException
                End If
            End If

            strJobNumber = Me.CreateNewJobNumber()

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(AppPublicVariables.pstrUserID)
            End If

            objTNPUPD = New QuareVel.UC.TranshipmentMovementUpdate(strJobNumber, AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID)
            objTNPUPD.TranshipmentMovement.TradeNetMessage.MessageType = "TNPUPD"
            objTNPUPD.TranshipmentMovementUpdate.UpdateIndicatorCode = "CNL"
            objTNPUPD.TranshipmentMovement.Header.MessageType = "TNPUPD"

            objfrmCancellation = New QuareVel.Cancel.frmCancellation(objTNPUPD)
            objfrmCancellation.UpdateType = strUpdateType
            objfrmCancellation.RecordType = "New"
            objfrmCancellation.CRNumber = AppPublicVariables.pstrCRNumber
            objfrmCancellation.UserID = AppPublicVariables.pstrUserID
            objfrmCancellation.MailboxID = AppPublicVariables.pstrMailboxID
            objfrmCancellation.MessageType = "TNPUPD"
            objfrmCancellation.Bind_Controls()

            objReports = New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "TNPUPD", "Declare a new Cancellation TNPUPD: " + strJobNumber)
            objReports = Nothing

            objfrmCancellation.ShowDialog()
            objfrmCancellation.Dispose()
            ' The cursor is reset here because this handler's Finally only clears locals and
            ' flushes memory.
            Me.Cursor = Cursors.Default
            objfrmCancellation = Nothing
            objTNPUPD = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message)
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            strJobNumber = Nothing

            objException = Nothing

            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the declaration-entry explorer. It also passes the account type, which the declaration
    ''' forms are not given.
    ''' </summary>
    Private Sub DeclarationEntry_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeclarationEntry.DoubleClick
        Dim objfrmDeclarationEntryExplorer As New QuareVel.Shortcut.frmDeclarationEntryExplorer

        Try
            objfrmDeclarationEntryExplorer.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmDeclarationEntryExplorer.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmDeclarationEntryExplorer.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmDeclarationEntryExplorer.DisplayAccountType = AppPublicVariables.pstrAccountType
            objfrmDeclarationEntryExplorer.Bind_Controls()

            Dim objReports As CalnoRix.Reports.Reports
            objReports = New CalnoRix.Reports.Reports()
            ' The audit line is written before the explorer is shown, under the module label
            ' "Create New Explorer".
            objReports.Write_Audit_Trail(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, "Create New Explorer", "Selected Create New Shortcut")
            objReports = Nothing

            objfrmDeclarationEntryExplorer.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objfrmDeclarationEntryExplorer = Nothing
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Handles both a double-click on the out-tray image and a single click on its label.
    ''' </summary>
    Private Sub OutTray_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutTray.DoubleClick, lblOutTray.Click
        Try
            ' The recipient mailbox is loaded once and then shared with
            ' ReceivedDeclaration_DoubleClick, so whichever handler runs first loads it.
            If mobjRecipientMailbox Is Nothing Then
                mobjRecipientMailbox = New TradEConnectUC.RecipientMailbox()
                mobjRecipientMailbox.ModuleName = "IPTDEC"
                mobjRecipientMailbox.LoadRecord()
            End If

            ' Arguments are passed as CR number, user ID, primary recipient mailbox, own mailbox
            ' ID and the global message status.
            Dim objMHXSend As QuavoVex.MHXSend = New QuavoVex.MHXSend(AppPublicVariables.pstrCRNumber, AppPublicVariables.pstrUserID, mobjRecipientMailbox.PrimaryRecipientMailbox, AppPublicVariables.pstrMailboxID, AppPublicVariables.pstrMessageStatus)
            objMHXSend.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Handles both a double-click on the received-declaration image and a click on its label,
    ''' reusing the same cached recipient mailbox as the out tray.
    ''' </summary>
    Private Sub ReceivedDeclaration_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReceivedDeclaration.DoubleClick, lblReceivedDeclaration.Click
        Try
            If mobjRecipientMailbox Is Nothing Then
                mobjRecipientMailbox = New TradEConnectUC.RecipientMailbox()
                mobjRecipientMailbox.ModuleName = "IPTDEC"
                mobjRecipientMailbox.LoadRecord()
            End If

            ' Here the user ID comes before the CR number, the reverse of the MHXSend call, so
            ' keep the order when editing.
            Dim objMHXRecv As QuavoVex.MHXRecv = New QuavoVex.MHXRecv(AppPublicVariables.pstrUserID, AppPublicVariables.pstrCRNumber, mobjRecipientMailbox.PrimaryRecipientMailbox, AppPublicVariables.pstrMailboxID)
            objMHXRecv.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the in-tray explorer. Unlike the other shortcuts, it writes no audit line.
    ''' </summary>
    Private Sub InTray_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles InTray.DoubleClick, lblInTray.Click
        Dim objfrmInTrayExplorer As New QuareVel.Shortcut.frmInTrayExplorer

        Try
            objfrmInTrayExplorer.DisplayCRNumber = AppPublicVariables.pstrCRNumber
            objfrmInTrayExplorer.DisplayUserID = AppPublicVariables.pstrUserID
            objfrmInTrayExplorer.DisplayMailboxID = AppPublicVariables.pstrMailboxID
            objfrmInTrayExplorer.DisplayAccountType = AppPublicVariables.pstrAccountType
            objfrmInTrayExplorer.Bind_Controls()

            objfrmInTrayExplorer.ShowDialog()
        Catch ex As Exception
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If

            ''v4.1.0.3 - error logging
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objfrmInTrayExplorer = Nothing
            FlushMemory()
        End Try
    End Sub

    Private Sub lblDeclarationEntry_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeclarationEntry.MouseHover
        ' A single border marks the label as hot while the pointer is over it, and MouseLeave
        ' removes it.
        lblDeclarationEntry.BorderStyle = BorderStyle.FixedSingle

        ' The single-Integer Point constructor packs x into the low 16 bits and y into the high 16
        ' bits, so 3 gives the offset (3, 0) from the label's top-left corner.
        Dim loc As New Point(3)
        ' The menu strip is shown relative to the label, so it pops up at the label rather than at
        ' the pointer.
        Me.mnuStrip.Show(lblDeclarationEntry, loc)

    End Sub

    Private Sub lblDeclarationEntry_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeclarationEntry.MouseLeave
        lblDeclarationEntry.BorderStyle = BorderStyle.None
    End Sub

    Private Sub lblOutTray_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOutTray.MouseHover
        lblOutTray.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub lblOutTray_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOutTray.MouseLeave
        lblOutTray.BorderStyle = BorderStyle.None
    End Sub

    Private Sub lblReceivedDeclaration_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblReceivedDeclaration.MouseHover
        lblReceivedDeclaration.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub lblReceivedDeclaration_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblReceivedDeclaration.MouseLeave
        lblReceivedDeclaration.BorderStyle = BorderStyle.None
    End Sub

    Private Sub lblInTray_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInTray.MouseHover
        lblInTray.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub lblInTray_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInTray.MouseLeave
        lblInTray.BorderStyle = BorderStyle.None
    End Sub

    Private Sub NewDeclarationToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewDeclarationToolStripMenuItem.MouseHover
        ' Opens the submenu on hover so the user does not have to click the item.
        NewDeclarationToolStripMenuItem.ShowDropDown()
    End Sub

    Private Sub UpdatePermitToolStripMenuItem_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdatePermitToolStripMenuItem.MouseHover
        UpdatePermitToolStripMenuItem.ShowDropDown()
    End Sub

    Private Sub mnuStrip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStrip.MouseLeave
        ' Pressed is true while an item's drop-down is open, so the strip closes only when neither
        ' of its first two items has a submenu showing. This relies on the strip having at least
        ' two items.
        If Not (Me.mnuStrip.Items(0).Pressed) And Not (Me.mnuStrip.Items(1).Pressed) Then
            ' AutoClose is set back to true before Close so the strip closes normally afterwards.
            Me.mnuStrip.AutoClose = True
            Me.mnuStrip.Close()
        End If
    End Sub

    Private Sub lblDeclarationEntry_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDeclarationEntry.MouseClick

    End Sub

    Private Sub AnimatedCaption_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles AnimatedCaption.Paint
        Dim objLinearBrush As Drawing2D.LinearGradientBrush
        Dim objColorBlend As Drawing2D.ColorBlend
        Dim objPath As Drawing2D.GraphicsPath
        Dim objStringFormat As StringFormat

        ' The horizontal gradient spans the panel's client width, not the caption control's width.
        ' The Red and Blue end colours are replaced by InterpolationColors below.
        objLinearBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.ClientSize.Width, 0), Color.Red, Color.Blue)
        objColorBlend = New Drawing2D.ColorBlend
        objColorBlend.Colors = New Color() {Color.Transparent, Color.WhiteSmoke, Color.White}
        ' Three colour stops: transparent at 0, WhiteSmoke at m_Middle and White at 1. For
        ' example, m_Middle 0.3 puts the WhiteSmoke peak 30 percent of the way across.
        objColorBlend.Positions = New Single() {0.0F, m_Middle, 1.0F}
        objLinearBrush.InterpolationColors = objColorBlend

        objStringFormat = New StringFormat
        objStringFormat.LineAlignment = StringAlignment.Center

        objPath = New Drawing2D.GraphicsPath()
        ' Font style 1 is bold and the em size is 14, with the text centred vertically in the
        ' caption's client rectangle. The text is added as a path and filled so that the gradient
        ' paints inside the glyphs.
        objPath.AddString("Easy Declaration 1 -> 2 -> 3 -> 4", Me.Font.FontFamily, 1, 14, AnimatedCaption.ClientRectangle, objStringFormat)

        e.Graphics.FillPath(objLinearBrush, objPath)
        ' A new brush, path and format are made on every paint, so each is disposed here to
        ' release its GDI+ handle.
        objLinearBrush.Dispose()
        objPath.Dispose()
        objStringFormat.Dispose()

        ' m_Middle advances inside Paint, so any repaint (resize, uncovering the window) moves the
        ' sweep, not only the timer tick.
        m_Middle += m_Delta

        ' Rising from 0 in steps of 0.1, the value passes 1 after about eleven paints. m_Delta
        ' then becomes -0.1 and the value falls until it drops below 0, where the direction flips
        ' again.
        If m_Middle > 1.0F OrElse m_Middle < 0.0F Then m_Delta = -m_Delta
    End Sub

    Private Sub tmrRotate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRotate.Tick
        ' Each tick invalidates the caption, which triggers Paint and advances the sweep, so the
        ' timer interval sets the animation speed.
        Me.AnimatedCaption.Invalidate()
    End Sub

    ''' <summary>
    ''' Called from the Finally block of every click handler. It frees managed garbage and then asks
    ''' Windows to shrink the process working set.
    ''' </summary>
    Private Sub FlushMemory()
        Try
            ' Finalizers run after the collection, so objects they release are collected later
            ' rather than in this call.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            ' The working-set call is made only on NT-family Windows, where that kernel32 function
            ' exists.
            If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)

                Dim objP As Process
                ' Also trims every process named "TradEConnect", which includes this process again
                ' and any other instance running under that name.
                For Each objP In Process.GetProcessesByName("TradEConnect")
                    SetProcessWorkingSetSize(objP.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
