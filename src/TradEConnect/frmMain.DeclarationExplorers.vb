#Region " Imports "
Imports TradEConnectDC
Imports QuareVel.UC
Imports CalnoRix.Reports
Imports CalnoRix.Utilities
Imports System.Runtime.InteropServices
Imports System.Configuration

#End Region
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Variables Declaration "
    Private mobjAccount As TradEConnectUC.Account

    ' HarmoniseSystemCode
    Private WithEvents mobjHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode
    Private WithEvents mfrmHarmoniseSystemCode As HarmoniseSystemCode.frmHarmoniseSystemCode

    ' PartyTrader
    Private WithEvents mfrmPartyTrader As PartyTrader.frmPartyTrader

    ' Status bar
    Friend WithEvents sbarPanMailboxID As System.Windows.Forms.ToolStripLabel


#End Region

#Region " Local Functions and Procedures "

    Private Sub Create_Permit_Code_Table()
        Dim strSystemDirectory As String
        Dim strDatabaseType As String
        strSystemDirectory = CalnoRixRegReader.getSystemDirectory
        strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim strErrorMessage As String = ""

        If System.IO.File.Exists(CalnoRixRegReader.getSystemDirectory & "CreatedPermitCode.txt") = False Then
            Select Case strDatabaseType
                Case "MySQL"
                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                    Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                    Dim cmdDatabase As New SqlClient.SqlCommand
                    Dim daDatabase As New SqlClient.SqlDataAdapter(cmdDatabase)
                    Dim dsDatabase As New DataSet
                    Try
                        cnnDatabase.Open()

                        With cmdDatabase
                            .Connection = cnnDatabase
                            .CommandTimeout = 120
                            .CommandText = "CREATE TABLE ttec_permit_approval_code (" & _
                            "[CASC_Permit_Code] varchar(3) NOT NULL, " & _
                            "[CASC_Permit_Condition] varchar(60) NULL, " & _
                            "[Time_Stamp] datetime NULL" & _
                            ")"
                            .ExecuteNonQuery()
                        End With
                        cmdDatabase = Nothing
                        cnnDatabase.Close()

                        System.IO.File.Create(strSystemDirectory & "CreatedPermitCode.txt").Dispose()
                    Catch objSQLEx As SqlClient.SqlException
                        strErrorMessage = ""
                        strErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLEx.Number.ToString)

                        If Len(strErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Create Permit Condition Code Table - Database SQL General Error.  Error has been logged.", "Permit Condition Code")
                        Else
                            MessageBox.Show("Create Permit Condition Code Table - " & strErrorMessage, "Create Table")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                            CalnoRixExceptionEvent.LogNoPrompt(objSQLEx)
                        End If

                        ErrorDatabase.LogException(objSQLEx)
                    Catch objEx As Exception
                        Throw objEx
                    End Try
                Case Else
                    MessageBox.Show("Please check configuration.", "Create Table", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Else
            ' Exists 
        End If
    End Sub

    Private Sub Permit_Code_UpdateData()
        Dim strSystemDirectory As String = CalnoRixRegReader.getSystemDirectory
        Dim strDatabaseType As String
        Dim strFilePath As String

        strFilePath = ""

        strDatabaseType = CalnoRixRegReader.getDatabaseType
        'full path of the file
        If System.IO.File.Exists(strSystemDirectory & "UpdatePermitCode.txt") = False Then
            If System.IO.File.Exists(CalnoRixRegReader.getDatabaseDirectory & "New_Permit_Codes.txt") = False Then
                MessageBox.Show("File " & CalnoRixRegReader.getDatabaseDirectory & "New_Permit_Codes.txt does not exists.", "Update PermitCondition Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor

                strFilePath = CalnoRixRegReader.getDatabaseDirectory & "New_Permit_Codes.txt"

                Dim objSR As New System.IO.StreamReader(strFilePath)

                If Not objSR.Peek = -1 Then
                    Dim strFirstLine As String = objSR.ReadLine
                    If strFirstLine.Length > 39 Then
                        If strFirstLine.Substring(0, 39).Equals("INSERT INTO ttec_permit_approval_code (") = True Then
                            Select Case strDatabaseType
                                Case "SQLEXPRESS"
                                    Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                                    Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                                    Dim cmdDatabase As New SqlClient.SqlCommand
                                    Dim daDatabase As New SqlClient.SqlDataAdapter(cmdDatabase)
                                    Dim dsDatabase As New DataSet

                                    cnnDatabase.Open()

                                    With cmdDatabase
                                        .Connection = cnnDatabase
                                        .CommandTimeout = 120
                                        .CommandText = "DELETE FROM ttec_permit_approval_code"
                                        .ExecuteNonQuery()
                                    End With

                                    Dim objSR1 As System.IO.StreamReader

                                    With cmdDatabase
                                        .Connection = cnnDatabase
                                        .CommandTimeout = 120

                                        objSR1 = New System.IO.StreamReader(strFilePath)

                                        While Not objSR1.Peek = -1
                                            .CommandText = objSR1.ReadLine
                                            .ExecuteNonQuery()
                                        End While
                                    End With

                                    objSR1.Close()

                                    dsDatabase = Nothing
                                    daDatabase = Nothing

                                Case Else
                                    MessageBox.Show("Please check configuration.")
                            End Select

                            MessageBox.Show("Permit Condition Code updated successfully!", "Permit Condition Code", MessageBoxButtons.OK)
                            System.IO.File.Create(CalnoRixRegReader.getSystemDirectory & "UpdatePermitCode.txt").Dispose()
                        End If
                    End If
                End If

                Me.Cursor = Cursors.Arrow
            End If
        End If
    End Sub
#End Region

#Region " Window Menu Events "

#Region " Profile Menu "

    Private Sub LoadPartyTraderProfile()
        Try
            Me.Cursor = Cursors.WaitCursor
            mobjPartyTrader = New TradEConnectUC.PartyTrader
            mfrmPartyTrader = New PartyTrader.frmPartyTrader(mobjPartyTrader)
            mfrmPartyTrader.ShowDialog()

            Me.Cursor = Cursors.Default

            mfrmPartyTrader.Dispose()
            mfrmPartyTrader = Nothing
            mobjPartyTrader = Nothing

        Catch exc As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(exc)
            End If
            ErrorDatabase.LogException(exc)
        Finally
            Me.Cursor = Cursors.Default
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadHarmoniseSystemCode()
        Try
            Me.Cursor = Cursors.WaitCursor
            mobjHarmoniseSystemCode = New TradEConnectUC.HarmoniseSystemCode
            mfrmHarmoniseSystemCode = New HarmoniseSystemCode.frmHarmoniseSystemCode(mobjHarmoniseSystemCode)
            mfrmHarmoniseSystemCode.ShowDialog()
            Me.Cursor = Cursors.Default
            mfrmHarmoniseSystemCode.Dispose()
            mfrmHarmoniseSystemCode = Nothing
            mobjHarmoniseSystemCode = Nothing
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(exc)
            End If
            ErrorDatabase.LogException(exc)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadSystemConfiguration()
        Dim frmSystemConfiguration As Configuration.frmSystemConfiguration
        Dim objAccount As New TradEConnectUC.Account
        Dim objConfiguration As New TradEConnectUC.Configuration

        Try
            Me.Cursor = Cursors.WaitCursor

            If Len(sbarPanCRNumber.Text.Trim) <> 0 Then
                objConfiguration.CompanyCRNumber = sbarPanCRNumber.Text.Trim()
                objConfiguration.LoadRecord()
                ' A CR number typed and cancelled, never saved, has no record: the company is new.
                If objConfiguration.CompanyCRNumber Is Nothing Then objConfiguration = New TradEConnectUC.Configuration
            End If

            frmSystemConfiguration = New Configuration.frmSystemConfiguration(objConfiguration)
            frmSystemConfiguration.ShowDialog()

            ' write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "System Configuration", "Selected Load System Configuration")
            objReports = Nothing

            If objAccount Is Nothing = False Then
                objAccount.UserID = sbarPanUserID.Text.Trim()
                objAccount.LoadRecord()
                objAccount.CRNumber = frmSystemConfiguration.CompanyRegistrationNumber()
                objAccount.Update()
                ' The company saved is the signed-in user's from now on.
                sbarPanCRNumber.Text = objAccount.CRNumber
                AppPublicVariables.pstrCRNumber = objAccount.CRNumber
            End If

            Me.Cursor = Cursors.Default

            frmSystemConfiguration.Dispose()
            frmSystemConfiguration = Nothing
            objConfiguration = Nothing
            objAccount = Nothing
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(exc)
            End If
            ErrorDatabase.LogException(exc)
        Finally
            FlushMemory()
        End Try
    End Sub
#End Region

    ' PERMIT MENU SUBROUTINES
#Region " IN-Payment Menu Subroutines "

    Private Sub LoadIPTDecExplorer()
        Dim frmExplorer As New QuareVel.InPayment.frmInPaymentExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTDEC", "Selected Load IPTDEC Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()

        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            frmExplorer = Nothing
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadIPTPmtExplorer()
        Dim frmExplorer As New QuareVel.InPayment.frmInPaymentPermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.DisplayAccountType = AppPublicVariables.pstrAccountType
            frmExplorer.Bind_Controls()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTPMT", "Selected Load IPTPMT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            frmExplorer = Nothing
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadIPTUptExplorer()
        Dim frmExplorer As New QuareVel.InPaymentUpdate.frmInPaymentUpdatePermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            'IPTUPT write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTUPT", "Selected Load IPTUPT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadIPTDEC()
        Dim mobjException As CalnoRixException
        Dim _UserInterface As QuareVel.UC.InPayment
        Dim strNewJobNumber As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor

            If mobjAccount Is Nothing = False Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    mobjException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw mobjException
                End If
            End If

            strNewJobNumber = CreateNewJobNumber()

            If mobjAccount Is Nothing = True Then
                ' after create new job number if there is still no value then something might be wrong
                mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)
            End If

            _UserInterface = New QuareVel.UC.InPayment(strNewJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            _UserInterface.TradeNetMessage.MessageType = "IPTDEC"
            _UserInterface.Header.MessageType = "IPTDEC"

            Dim frmDetail As New QuareVel.InPayment.frmInPaymentDeclaration(_UserInterface)
            frmDetail.RecordType = "New"
            frmDetail.CRNumber = sbarPanCRNumber.Text
            frmDetail.UserID = sbarPanUserID.Text
            frmDetail.MailboxID = sbarPanMailboxID.Text
            frmDetail.Bind_Controls()

            'IPTDEC write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTDEC", "Created New IPTDEC Declaration : " & strNewJobNumber)
            objReports = Nothing

            frmDetail.ShowDialog()

            Me.Cursor = Cursors.Default

            frmDetail.Dispose()
            _UserInterface = Nothing
            strNewJobNumber = Nothing
            mobjException = Nothing
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(exc)
            End If
            ErrorDatabase.LogException(exc)
            MessageBox.Show(exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " IN-Non-Payment Menu Subroutines "

    Private Sub LoadINPDecExplorer()
        Dim frmExplorer As New QuareVel.InNonPayment.frmInNonPaymentExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            'INPDEC write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPDEC", "Selected INPDEC Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadINPPmtExplorer()
        Dim frmExplorer As New QuareVel.InNonPayment.frmInNonPaymentPermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.DisplayAccountType = AppPublicVariables.pstrAccountType
            frmExplorer.Bind_Controls()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPPMT", "Selected INPPMT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadINPUptExplorer()
        Dim frmExplorer As New QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdatePermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPUPT", "Selected INPUPT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadINPDEC()
        Dim mobjException As CalnoRixException
        Dim _UserInterface As QuareVel.UC.InNonPayment
        Dim strNewJobNumber As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor

            If mobjAccount Is Nothing = False Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    mobjException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw mobjException
                End If
            End If

            strNewJobNumber = CreateNewJobNumber()

            If mobjAccount Is Nothing = True Then
                ' after create new job number if there is still no value then something might be wrong
                mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)
            End If

            _UserInterface = New QuareVel.UC.InNonPayment(strNewJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            _UserInterface.TradeNetMessage.MessageType = "INPDEC"
            _UserInterface.Header.MessageType = "INPDEC"

            Dim frmDetail As New QuareVel.InNonPayment.frmInNonPaymentDeclaration(_UserInterface)
            frmDetail.RecordType = "New"
            frmDetail.CRNumber = sbarPanCRNumber.Text
            frmDetail.UserID = sbarPanUserID.Text
            frmDetail.MailboxID = sbarPanMailboxID.Text
            frmDetail.Bind_Controls()

            'INPDEC write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPDEC", "Created New INPDEC Declaration : " & strNewJobNumber)
            objReports = Nothing

            frmDetail.ShowDialog()

            Me.Cursor = Cursors.Default

            _UserInterface = Nothing
            frmDetail.Dispose()
            strNewJobNumber = Nothing
            mobjException = Nothing
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(exc)
            End If
            ErrorDatabase.LogException(exc)
            MessageBox.Show(exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Transhipment Menu Subroutines "

    Private Sub LoadTNPDecExplorer()
        Dim frmExplorer As New QuareVel.TranshipmentMovement.frmTranshipmentMovementExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            'TNPDEC write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPDEC", "Selected TNPDEC Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadTNPPmtExplorer()
        Dim frmExplorer As New QuareVel.TranshipmentMovement.frmTranshipmentMovementPermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.DisplayAccountType = AppPublicVariables.pstrAccountType
            frmExplorer.Bind_Controls()

            'TNPPMT write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPPMT", "Selected TNPPMT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadTNPUptExplorer()
        Dim frmExplorer As New QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdatePermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPUPT", "Selected TNPUPT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadTNPDEC()
        Dim mobjException As CalnoRixException
        Dim _UserInterface As QuareVel.UC.TranshipmentMovement
        Dim strNewJobNumber As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor

            If mobjAccount Is Nothing = False Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    mobjException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw mobjException
                End If
            End If

            strNewJobNumber = CreateNewJobNumber()

            If mobjAccount Is Nothing = True Then
                ' after create new job number if there is still no value then something might be wrong
                mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)
            End If


            _UserInterface = New QuareVel.UC.TranshipmentMovement(strNewJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            _UserInterface.TradeNetMessage.MessageType = "TNPDEC"
            _UserInterface.Header.MessageType = "TNPDEC"

            Dim frmDetail As New QuareVel.TranshipmentMovement.frmTranshipmentMovementDeclaration(_UserInterface)
            frmDetail.RecordType = "New"
            frmDetail.CRNumber = sbarPanCRNumber.Text
            frmDetail.UserID = sbarPanUserID.Text
            frmDetail.MailboxID = sbarPanMailboxID.Text

            frmDetail.Bind_Controls()

            'TNPDEC write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPDEC", "Created New TNPDEC Declaration : " & strNewJobNumber)
            objReports = Nothing

            frmDetail.ShowDialog()

            Me.Cursor = Cursors.Default

            frmDetail.Dispose()
            _UserInterface = Nothing
            mobjException = Nothing
        Catch exc As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(exc)
            End If
            ErrorDatabase.LogException(exc)
            MessageBox.Show(exc.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Outward Menu Subroutines "

    Private Sub LoadOUTDecExplorer()
        Dim frmExplorer As New QuareVel.Outward.frmOutwardExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            'OUTDEC write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTDEC", "Selected OUTDEC Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            frmExplorer = Nothing
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadOUTPmtExplorer()
        Dim frmExplorer As New QuareVel.Outward.frmOutwardPermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.DisplayAccountType = AppPublicVariables.pstrAccountType
            frmExplorer.Bind_Controls()

            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTPMT", "Selected OUTPMT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            frmExplorer = Nothing
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadOUTUptExplorer()
        Dim frmExplorer As New QuareVel.OutwardUpdate.frmOutwardUpdatePermitExplorer
        Try
            frmExplorer.DisplayCRNumber = sbarPanCRNumber.Text
            frmExplorer.DisplayUserID = sbarPanUserID.Text
            frmExplorer.DisplayMailboxID = sbarPanMailboxID.Text
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()

            'OUTUPT write audit trail
            Dim objReports As New Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTUPT", "Selected OUTUPT Explorer")
            objReports = Nothing

            frmExplorer.ShowDialog()
        Catch exc As Exception
            Throw exc
        Finally
            frmExplorer.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Certificate of Origin Menu Subroutines "

#End Region

#Region " Cancellation Menu Subroutines "

#End Region

#Region " Refund Menu Subroutines "

#End Region

#Region "CCP Menu Subroutines"

#End Region

#Region "Shortcut menu subroutines"
#End Region

#End Region

End Class
