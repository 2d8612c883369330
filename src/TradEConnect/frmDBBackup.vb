' Windows form for choosing where SQL Server backups are written, setting a daily backup time and
' a manual or automatic backup mode, and running backups, shrinks and index maintenance through
' SMO. BindBackupInfomation reads these settings from the first row of
' ttec_ted_database_maintainence into fields and controls, and UpdateDatabase writes them back.
' Each settings handler sets mbolSettingChanged, so saving and closing ask before discarding
' changes. A manual backup runs CheckDBPath, which sets mstrDBBackLocation and
' mstrDBLOGBackLocation, then GetSpaceInDrives, then Do_DatabaseBackUp, which writes both .bak
' files, zips them and deletes them. Every SQL and SMO call sits inside a Case "SQLEXPRESS"
' branch, so any other database type from getDatabaseType does nothing.
Imports TradEConnect.Shared.Utilities
Imports TradEConnect.Shared
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.SqlServer.Management.Common

Public Class frmDBBackup

    ''' <summary>
    ''' mstrCRNumber and mstrUserID are filled only through the write-only properties below and
    ''' copied to the status strip in the Load handler, so the caller must set them before the form
    ''' is shown.
    ''' </summary>
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mdteDate As Date
    ''' <summary>
    ''' Splash window; PerformanceTuningToolStripMenuItem_Click replaces it with a fresh instance
    ''' each run and disposes that instance in its Finally block.
    ''' </summary>
    Private frmscr As New frmBackupSplash
    ''' <summary>
    ''' Set through ReadDefaultPath. BindBackupInfomation compares the stored backup path against
    ''' it, ignoring case, to decide whether Use Default starts checked, so it must be set before
    ''' that call.
    ''' </summary>
    Private CheckDefaultPath As String
    ''' <summary>
    ''' Read when the form is constructed and re-read in uppercase by BindBackupInfomation. It
    ''' selects the SMO database and names the database in both backups and in the success message.
    ''' </summary>
    Private mstrDatabaseName As String = CalnoRixRegReader.getDatabaseName()
    ''' <summary>
    ''' Daily backup time loaded from the Backup_Time column. It keeps its previous value when that
    ''' column is empty.
    ''' </summary>
    Private mdteScanTime As Date
    Private mdteDBScanTime As Date
    Private mstrDbLogDefaultPath As String

    ''' <summary>
    ''' Targets of the full and log backups. CheckDBPath recomputes both just before
    ''' Do_DatabaseBackUp reads them, so values set elsewhere only last until the next backup.
    ''' </summary>
    Private mstrDBBackLocation As String = String.Empty
    Private mstrDBLOGBackLocation As String = String.Empty
    ''' <summary>
    ''' 1 when the daily scheduled backup is on (cbxEnableScan), loaded from Scan_Indicator and
    ''' written back by UpdateDatabase.
    ''' </summary>
    Private mintDBIndicator As Integer
    Private mstrDBSetPath As String
    ''' <summary>
    ''' Loaded from ManualBK_Indicator. The value 1 checks cbxAutoBackup and disables the manual
    ''' Backup button.
    ''' </summary>
    Private mintMnlScanIndicator As Integer

    Private mbolDBDailyScan As Boolean = False
    ''' <summary>
    ''' Dirty flag raised by every settings handler. It is cleared at the end of
    ''' BindBackupInfomation and after a save, and FormClosing prompts while it is True.
    ''' </summary>
    Private mbolSettingChanged As Boolean = False
    Private mstrLogFilepath As String
    ''' <summary>
    ''' Holds the SMO Backup in progress; Do_DatabaseBackUp reuses it, first for the full backup and
    ''' then for the log backup.
    ''' </summary>
    Private bkp As Backup

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property DisplayDateTime() As Date
        Set(ByVal value As Date)
            mdteDate = value
        End Set
    End Property

    Public WriteOnly Property ReadDefaultPath() As String
        Set(ByVal value As String)
            CheckDefaultPath = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the checkbox live, so it reports unsaved edits rather than the stored Scan_Indicator.
    ''' </summary>
    Public ReadOnly Property UseScanIndicator() As Boolean
        Get
            Return cbxEnableScan.Checked
        End Get
    End Property

    ''' <summary>
    ''' The setter also pushes the value into dtpScanTime. A DateTimePicker throws when given a Date
    ''' below its MinDate, so an unset Date (year 1) must not be assigned. Raising ValueChanged here
    ''' also marks the settings as changed.
    ''' </summary>
    Public Property DisplayScanTime() As Date
        Get
            Return mdteScanTime
        End Get
        Set(ByVal value As Date)
            mdteScanTime = value
            dtpScanTime.Value = mdteScanTime
        End Set
    End Property

    ''' <summary>
    ''' Win32 call. Passing -1 for both sizes asks Windows to trim as much of the process working
    ''' set as it can; FlushMemory uses it after a backup.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

#Region " Form Events "
    ''' <summary>
    ''' Shows the caller-supplied number and user, plus the clock time at load. Save starts disabled
    ''' until a settings handler turns it on.
    ''' </summary>
    Private Sub frmDBBackup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsCRNumber.Text = mstrCRNumber
        tsUserID.Text = mstrUserID
        tsDateTime.Text = DateTime.Now

        btnsaveSetting.Enabled = False
        bkpProgressbar.Visible = False
    End Sub

    ''' <summary>
    ''' Public entry point for callers; it only runs BindBackupInfomation.
    ''' </summary>
    Public Sub Bind_Controls()
        Call BindBackupInfomation()
    End Sub

    ''' <summary>
    ''' Manual backup runs in a fixed order: CheckDBPath resolves both target files,
    ''' GetSpaceInDrives vetoes a near-full drive, then Do_DatabaseBackUp uses the targets
    ''' CheckDBPath just set. Skipping CheckDBPath would back up to stale or empty locations.
    ''' </summary>
    Private Sub btBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click, BackUpToolStripMenuItem1.Click
        Try
            If CheckDBPath() = True Then
                ' GetSpaceInDrives returns True when space is short, so True here means abort.
                If GetSpaceInDrives() = True Then
                    Exit Sub
                Else
                    ''backup the database
                    Me.Cursor = Cursors.WaitCursor
                    Call Do_DatabaseBackUp()
                End If
            End If
        Catch ex As System.Exception
            ' The inner exception, when present, carries the more specific cause, so its message
            ' replaces the outer one.
            Dim strErrMessage As String = ex.Message
            If ex.InnerException IsNot Nothing Then
                strErrMessage = ex.InnerException.Message
            End If
            MessageBox.Show("TradeConnect Database Backup Error: " & strErrMessage & vbCrLf & _
                            "Database Backup Terminated.", "Database BackUp", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
            bkpProgressbar.Visible = False
            ' CheckDBPath disables the Backup button while a backup runs. This restores it unless
            ' automatic backup is on, whether the backup succeeded, failed or was skipped.
            btnBackup.Enabled = Not cbxAutoBackup.Checked
            Call FlushMemory()
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' OK uses the chosen file as the full-backup target and puts the log backup beside it under a
    ''' fixed name. For example, D:\Bk\daily.bak gives D:\Bk\TECSYSTEM_LOG_FULL_BACKUP.BAK. Cancel
    ''' falls back to the server's default Backup folder.
    ''' </summary>
    Private Sub btnsetDBPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsetDBPath.Click
        btnBackup.Enabled = False
        mbolSettingChanged = True
        Dim mstrDbFilepath As String
        If SaveFiledlg.ShowDialog = DialogResult.OK Then
            txtDBPath.Text = SaveFiledlg.FileName
            mstrDbFilepath = System.IO.Path.GetDirectoryName(txtDBPath.Text)
            mstrDBLOGBackLocation = mstrDbFilepath & "\TECSYSTEM_LOG_FULL_BACKUP.BAK"
            ' Changing Checked raises cbxUseDefault_CheckedChanged, which runs to completion
            ' before the next line.
            cbxUseDefault.Checked = False
            btnsaveSetting.Enabled = True
            btnBackup.Enabled = True
        Else
            'get database name and Set DB backup destination later
            Dim mstrDBType As String = CalnoRixRegReader.getDatabaseType()
            Dim sqlsrver As Smo.Server
            sqlsrver = New Smo.Server
            Dim strConnectionString As String

            Select Case mstrDBType
                Case "SQLEXPRESS"
                    'SQL Express
                    strConnectionString = CalnoRixRegReader.getConnString(mstrDBType, "")
                    sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                    sqlsrver.ConnectionContext.Connect()
                    ' RootDirectory is the SQL Server instance's root folder. A root of
                    ' C:\SQL\MSSQL gives C:\SQL\MSSQL\Backup\TECSYSTEM_FULL_BACKUP.BAK.
                    txtDBPath.Text = sqlsrver.Information.RootDirectory & "\Backup\TECSYSTEM_FULL_BACKUP.BAK"
                    mstrDBLOGBackLocation = sqlsrver.Information.RootDirectory & "\Backup\TECSYSTEM_LOG_FULL_BACKUP.BAK"
                    sqlsrver.ConnectionContext.Disconnect()
                    sqlsrver = Nothing
                Case Else
            End Select
            ' If the box was unchecked, its handler runs now, reconnects, rewrites the same
            ' default path and disables the browse button.
            cbxUseDefault.Checked = True
            btnsaveSetting.Enabled = True
            btnBackup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Saves only when something changed and a path is present. The box offers Yes and No; Yes
    ''' writes through UpdateDatabase and relabels Cancel as Close.
    ''' </summary>
    Private Sub btnsaveSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsaveSetting.Click
        If mbolSettingChanged = True Then
            If txtDBPath.Text.Trim.Length = 0 Then
                MessageBox.Show("Please select path for Database Backup", "Database Backup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtDBPath.Clear()
                Exit Sub
            Else
                Select Case MessageBox.Show("The Database Backup Settings has Changed. Do you want to save changes?", "Database Backup", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    Case Windows.Forms.DialogResult.Yes
                        'Save Changes
                        btnsaveSetting.Enabled = True
                        btnCancel.Text = "&Close"
                        mbolSettingChanged = False
                        Call UpdateDatabase()
                    Case Windows.Forms.DialogResult.No
                        'Do Not Saving
                        btnsaveSetting.Enabled = True
                        mbolSettingChanged = True
                    Case Windows.Forms.DialogResult.Cancel
                        'Does not Change, Stay in Current Form
                        btnsaveSetting.Enabled = True
                        mbolSettingChanged = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty path blocks closing. Otherwise the dirty flag is cleared first, so FormClosing
    ''' closes without asking and unsaved edits are discarded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, ExitToolStripMenuItem.Click
        If txtDBPath.Text.Trim.Length = 0 Then
            MessageBox.Show("Please select path for Database Backup", "Database Backup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtDBPath.Clear()
            Exit Sub
        Else
            mbolSettingChanged = False
            If txtDBPath.Text.Trim.Length = 0 Then
                Call UpdateDatabase()
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checked puts the server's default full-backup file into txtDBPath and disables browsing.
    ''' Unchecked clears the path and sends focus to the browse button. The log target is not
    ''' touched here, because CheckDBPath recomputes it before every backup.
    ''' </summary>
    Private Sub cbxUseDefault_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUseDefault.CheckedChanged
        Dim sqlsrver As Smo.Server
        sqlsrver = New Smo.Server
        Dim mstrDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnectionString As String
        Dim mstrDbLocation As String
        mstrDbLocation = ""

        mbolSettingChanged = True
        btnsaveSetting.Enabled = True


        If cbxUseDefault.Checked = True Then
            btnsetDBPath.Enabled = False
            Select Case mstrDBType
                Case "SQLEXPRESS"
                    strConnectionString = CalnoRixRegReader.getConnString(mstrDBType, "")
                    sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                    sqlsrver.ConnectionContext.Connect()
                    txtDBPath.Text = sqlsrver.Information.RootDirectory & "\Backup\TECSYSTEM_FULL_BACKUP.BAK"
                    sqlsrver.ConnectionContext.Disconnect()
                    sqlsrver = Nothing
                Case Else
            End Select
        Else
            txtDBPath.Clear()
            btnsetDBPath.Enabled = True
            btnsetDBPath.Focus()
        End If
    End Sub

    ''' <summary>
    ''' txtMnlIndicator mirrors the box as "1" or "0", and that text, not mintMnlScanIndicator, is
    ''' what UpdateDatabase stores in ManualBK_Indicator. Automatic mode disables the manual Backup
    ''' button.
    ''' </summary>
    Private Sub cbxAutoBackup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxAutoBackup.CheckedChanged
        mbolSettingChanged = True

        If cbxAutoBackup.Checked = True Then
            txtMnlIndicator.Text = "1"
            btnBackup.Enabled = False
            btnsaveSetting.Enabled = True
        Else
            txtMnlIndicator.Text = "0"
            btnBackup.Enabled = True
            btnsaveSetting.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Assigning Checked its current value does not raise the event again. The time picker is
    ''' enabled only while the schedule is on, and UpdateDatabase uses that enabled state to decide
    ''' whether to show the restart notice.
    ''' </summary>
    Private Sub cbxEnableScan_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxEnableScan.CheckedChanged
        mbolSettingChanged = True
        If cbxEnableScan.Checked = True Then
            cbxEnableScan.Checked = True
            dtpScanTime.Enabled = True
            btnsaveSetting.Enabled = True

        Else
            dtpScanTime.Enabled = False
            cbxEnableScan.Checked = False
            btnsaveSetting.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any path change re-enables Backup, including changes made in code. Code that must leave the
    ''' button disabled sets Enabled after setting the text, as BindBackupInfomation does.
    ''' </summary>
    Private Sub txtDBPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDBPath.TextChanged
        btnBackup.Enabled = True
    End Sub

    ''' <summary>
    ''' Also fires when DisplayScanTime or BindBackupInfomation sets the value, which is why
    ''' BindBackupInfomation clears the flag at its end.
    ''' </summary>
    Private Sub dtpScanTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpScanTime.ValueChanged
        mbolSettingChanged = True
        btnsaveSetting.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the saved settings and applies them to the controls. The Finally block applies
    ''' whatever the fields hold even when the query fails, so a missing table or an error leaves
    ''' the earlier or default values on screen. The control assignments raise the change handlers,
    ''' which may rewrite txtDBPath and the button states.
    ''' </summary>
    Public Sub BindBackupInfomation()

        Dim mstrDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim strConnectionString As String
        Dim cmd As SqlClient.SqlCommand
        Dim Conn As SqlClient.SqlConnection
        Dim da As SqlClient.SqlDataAdapter
        Dim ds As DataSet
        Dim chkDT As DataTable

        Select Case mstrDBType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(mstrDBType, "")
                Conn = New SqlClient.SqlConnection(strConnectionString)
                cmd = New SqlClient.SqlCommand
                ' The adapter is built on cmd, so each Fill runs whatever CommandText cmd holds at
                ' that moment.
                da = New SqlClient.SqlDataAdapter(cmd)
                ds = New DataSet
                chkDT = New DataTable
                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "USE [" + Replace(CalnoRixRegReader.getDatabaseName(), "]", "]]") + "];"
                    End With

                    With cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' The existence test always returns one row, either 'TABLE EXISTS' or
                        ' 'TABLE NOT EXISTS', so a database without the table skips loading
                        ' instead of throwing.
                        .CommandText = "IF EXISTS (SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'BASE TABLE' "
                        .CommandText &= "AND TABLE_NAME = 'ttec_ted_database_maintainence') SELECT 'TABLE EXISTS' AS RESULTS ELSE SELECT 'TABLE NOT EXISTS' AS RESULTS;"

                    End With

                    da.Fill(chkDT)
                    If chkDT.Rows.Count <> 0 AndAlso chkDT.Rows(0).Item("RESULTS").ToString = "TABLE EXISTS" Then
                        With cmd
                            .Connection = Conn
                            .CommandTimeout = 120
                            .CommandText = "SELECT Backup_Time,Scan_Indicator,BackUp_Location,ManualBK_Indicator " & _
                                           "FROM ttec_ted_database_maintainence"
                            .ExecuteNonQuery()
                        End With
                        ' Runs the SELECT above through the shared command and reads only the
                        ' first row.
                        da.Fill(ds)
                        If ds.Tables(0).Rows.Count > 0 Then
                            ' Implicit string-to-number conversion; a non-numeric value throws and
                            ' reaches the Catch below, and the Finally still applies the controls.
                            mintDBIndicator = ds.Tables(0).Rows(0).Item("Scan_Indicator").ToString
                            mstrDBSetPath = ds.Tables(0).Rows(0).Item("BackUp_Location").ToString

                            ' DataRow lookup by name ignores case when no exact match exists, so
                            ' backup_time finds Backup_Time. An empty value leaves mdteScanTime
                            ' unchanged.
                            If ds.Tables(0).Rows(0).Item("backup_time").ToString = "" Then
                            Else
                                ' The string is converted to a Date using the current culture's
                                ' format.
                                mdteScanTime = ds.Tables(0).Rows(0).Item("backup_time").ToString
                                mdteScanTime.ToString("hh:mm tt")
                            End If

                            mintMnlScanIndicator = (ds.Tables(0).Rows(0).Item("ManualBK_Indicator").ToString)
                            mbolDBDailyScan = True
                        End If
                    End If

                Catch ex As Exception
                    ' Always shown to the user and logged through ErrorDatabase; the no-prompt log
                    ' is written only when the Windows user is an administrator.
                    MessageBox.Show("Bind Backup Information : " & ex.Message & ".", "Database Backup", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Finally
                    Conn.Close()
                    cmd = Nothing
                    da = Nothing
                    ds = Nothing
                    Conn = Nothing

                    ' Re-reads the database name in uppercase before the SMO lookups and backups
                    ' use it.
                    mstrDatabaseName = UCase(CalnoRixRegReader.getDatabaseName())
                    ''Display the selected indicator, date and time on the form
                    txtDBPath.Text = mstrDBSetPath
                    ''method to show whether the backup is using default locaion.

                    If mintDBIndicator = 1 Then
                        ' Scan_Indicator 1 restores the schedule: the box is checked and the
                        ' picker gets the stored time.
                        cbxEnableScan.Checked = True
                        dtpScanTime.Enabled = True
                        mdteDBScanTime = CDate(mdteScanTime.ToString("hh:mm tt"))
                        ' DateTimePicker rejects values earlier than its MinDate, so mdteScanTime
                        ' must hold a real date here. With an empty stored backup_time, it keeps
                        ' whatever value it held before.
                        dtpScanTime.Value = mdteScanTime
                    Else
                        cbxEnableScan.Checked = False
                        dtpScanTime.Enabled = False
                    End If

                    ' Example: a CheckDefaultPath of C:\SQL\Backup and a stored path of
                    ' C:\sql\backup\x.bak count as default, since both sides are uppercased.
                    ' Changing Checked may run cbxUseDefault_CheckedChanged, which rewrites or
                    ' clears txtDBPath.
                    If UCase(txtDBPath.Text).Contains(UCase(CheckDefaultPath)) Then
                        cbxUseDefault.Checked = True
                        btnBackup.Enabled = True
                    Else
                        cbxUseDefault.Checked = False
                        btnBackup.Enabled = False
                    End If

                    ' The integer becomes "0" or "1". Setting cbxAutoBackup.Checked then raises
                    ' its handler, which writes the same text again.
                    txtMnlIndicator.Text = mintMnlScanIndicator
                    If txtMnlIndicator.Text = "1" Then
                        cbxAutoBackup.Checked = True
                        btnBackup.Enabled = False
                    Else
                        cbxAutoBackup.Checked = False
                        btnBackup.Enabled = True
                    End If

                    ' Reset last because each control assignment above raised a handler that set
                    ' the flag.
                    mbolSettingChanged = False
                    cbxAutoBackup.Enabled = True
                End Try
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Returns True once both backup targets are set. With Use Default, both are built under the
    ''' server root. A custom path must contain ":\", so a UNC share such as \\host\share fails. An
    ''' empty path shows a message and returns False. It disables the Backup button; the caller's
    ''' Finally re-enables it.
    ''' </summary>
    Public Function CheckDBPath() As Boolean

        Dim CheckDrive As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()
        Dim sqlsrver As Smo.Server
        sqlsrver = New Smo.Server
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnectionString As String
        Dim bolChkDrive As Boolean = False


        If cbxUseDefault.Checked = True Then
            Select Case strDBType
                Case "SQLEXPRESS"
                    strConnectionString = CalnoRixRegReader.getConnString(strDBType, "")
                    sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                    sqlsrver.ConnectionContext.Connect()
                    mstrDBBackLocation = sqlsrver.Information.RootDirectory & "\Backup\TECSYSTEM_FULL_BACKUP.BAK"
                    mstrDBLOGBackLocation = sqlsrver.Information.RootDirectory & "\Backup\TECSYSTEM_LOG_FULL_BACKUP.BAK"
                    sqlsrver.ConnectionContext.Disconnect()
                    sqlsrver = Nothing
                Case Else
            End Select
            btnBackup.Enabled = False
            bolChkDrive = True
        ElseIf txtDBPath.Text.Length > 0 Then
            Dim tdrv As DriveInfo
            For Each tdrv In CheckDrive
                ' The test uses only the text, not tdrv. A failing path resets the box to C:\ and
                ' returns the default False through Exit Function.
                If Not txtDBPath.Text.Contains(":\") Then
                    MessageBox.Show("Invalid Directory! Please select other directory to continue backup", "Databse Backup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtDBPath.Clear()
                    txtDBPath.Text = "C:\"
                    txtDBPath.Focus()
                    Exit Function
                End If
            Next
            mstrDBBackLocation = txtDBPath.Text
            Dim mstrDbFilepath As String
            mstrDbFilepath = ""

            ' The log file goes in the same folder. D:\Bk\TECSYSTEM_FULL_BACKUP.BAK becomes
            ' D:\Bk\TECSYSTEM_LOG_FULL_BACKUP.BAK by name replacement, and D:\Bk\daily.bak gets
            ' D:\Bk\TECSYSTEM_LOG_FULL_BACKUP.BAK beside it.
            If txtDBPath.Text.Contains("TECSYSTEM_FULL_BACKUP.BAK") Then
                mstrDbFilepath = txtDBPath.Text
                mstrDBLOGBackLocation = mstrDbFilepath.Replace("TECSYSTEM_FULL_BACKUP.BAK", "TECSYSTEM_LOG_FULL_BACKUP.BAK")
            Else
                mstrDbFilepath = System.IO.Path.GetDirectoryName(txtDBPath.Text)
                mstrDBLOGBackLocation = mstrDbFilepath & "\TECSYSTEM_LOG_FULL_BACKUP.BAK"
            End If
            btnBackup.Enabled = False
            bolChkDrive = True
        Else
            bolChkDrive = False
            Me.Cursor = Cursors.Default
            MessageBox.Show("BackUp Terminated...!.Please check Backup path/Change Directory to Continue...", "Database BackUp", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return bolChkDrive

    End Function

    ''' <summary>
    ''' Returns True when the drive holding the backup path has under 50 MB free. The drive is found
    ''' by matching the first three characters of txtDBPath, e.g. "D:\", against DriveInfo.Name, so
    ''' the comparison is exact text.
    ''' </summary>
    Private Function GetSpaceInDrives() As Boolean

        Dim CheckDrive As System.IO.DriveInfo() = System.IO.DriveInfo.GetDrives()
        Dim bolDiskSpace As Boolean = False
        Dim tdrv As DriveInfo
        Dim AvailableSpace As Long

        For Each tdrv In CheckDrive
            If tdrv.IsReady = True Then
                ' Two integer divisions by 1024 convert bytes to whole megabytes. For example,
                ' 52,428,800 bytes gives 50, which passes; 52,428,799 gives 49, which fails.
                AvailableSpace = CLng(tdrv.AvailableFreeSpace.ToString) \ 1024 \ 1024
            End If
            If tdrv.Name = (Mid(txtDBPath.Text, 1, 3)) Then
                If AvailableSpace < 50 Then
                    bolDiskSpace = True
                    MessageBox.Show("Disk space not enough to make backup.Please choose other Drive to continue...", "Databse Backup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        Next
        Return bolDiskSpace
    End Function

    ''' <summary>
    ''' Full backup, then log backup, then zip. The run is refused for a system database, for Simple
    ''' recovery (SQL Server allows no log backup there), or when CheckTables returns any message.
    ''' Both targets come from CheckDBPath. SMO failures propagate to btBackup_Click, which reports
    ''' them.
    ''' </summary>
    Private Sub Do_DatabaseBackUp()

        Dim sqlsrver As Smo.Server
        sqlsrver = New Smo.Server
        Dim DBbackup As Smo.Database
        DBbackup = New Smo.Database
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnectionString As String
        Dim CanExecute As Boolean = False
        Dim DBIntegrity As Specialized.StringCollection

        bkpProgressbar.Visible = True
        bkpProgressbar.Value = 0
        ' A Step of 10 pairs with PercentCompleteNotification = 10 below: each notification
        ' advances the bar by one step.
        bkpProgressbar.Step = 10

        Select Case strDBType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDBType, "")
                sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                sqlsrver.ConnectionContext.Connect()
                Try

                CanExecute = True
                If sqlsrver.State = SqlSmoState.Existing Then
                    DBbackup = sqlsrver.Databases(mstrDatabaseName)
                End If

                ' Both conditions are tested because Or does not short-circuit. The log backup
                ' below needs full or bulk-logged recovery.
                If DBbackup.IsSystemObject = True Or DBbackup.DatabaseOptions.RecoveryModel = RecoveryModel.Simple Then
                    CanExecute = False
                End If

                ''Check Data Integrity.
                DBIntegrity = DBbackup.CheckTables(RepairType.None)
                ' Any message from the integrity check blocks the backup, even one that is not an
                ' error.
                If DBIntegrity.Count > 0 Then
                    CanExecute = False
                End If

                If CanExecute = True Then
                    ' Full database backup. Initialize and FormatMedia overwrite the target file
                    ' instead of appending backup sets, so each run leaves exactly one set per
                    ' file. Checksum makes SQL Server verify page checksums while writing.
                    bkp = New Smo.Backup
                    'Specify the type of backup, the description, the name,  and the database to be backed up.
                    bkp.Devices.AddDevice(mstrDBBackLocation, DeviceType.File)
                    bkp.BackupSetDescription = "TECSYSTEM_FULL_BACKUP"
                    bkp.BackupSetName = "TECSYSTEM_FULL_BACKUP"
                    bkp.Database = mstrDatabaseName
                    bkp.Action = BackupActionType.Database
                    bkp.Initialize = True
                    bkp.Checksum = True
                    bkp.FormatMedia = True
                    bkp.SkipTapeHeader = True
                    bkp.PercentCompleteNotification = 10
                    AddHandler bkp.PercentComplete, AddressOf bkpProgressEventHandler

                    bkp.SqlBackup(sqlsrver)
                    '' Run SqlBackup to perform the full database backup on the instance of SQL Server.
                    'Call Back up of Log
                    bkp = New Smo.Backup
                    'Specify the type of backup, the description, the name,  and the database to be backed up.
                    bkp.Devices.AddDevice(mstrDBLOGBackLocation, DeviceType.File)
                    ' Log backup into a second file. It comes after the full backup because SQL
                    ' Server refuses a log backup for a database that has never had a full backup.
                    bkp.BackupSetDescription = "TECSYSTEM_LOG_FULL_BACKUP"
                    bkp.BackupSetName = "TECSYSTEM_LOG_FULL_BACKUP"
                    bkp.Database = mstrDatabaseName
                    bkp.Action = BackupActionType.Log
                    bkp.Initialize = True
                    bkp.Checksum = True
                    bkp.FormatMedia = True
                    bkp.SkipTapeHeader = True
                    bkp.PercentCompleteNotification = 10
                    AddHandler bkp.PercentComplete, AddressOf bkpProgressEventHandler
                    bkp.SqlBackup(sqlsrver)
                    '' Run SqlBackup to perform the full database backup of log file on the instance of SQL Server.
                    sqlsrver.ConnectionContext.Disconnect()
                    DBIntegrity = Nothing
                    DBbackup = Nothing
                    bkpProgressbar.Visible = False


                    ''Create zip file for backup 
                    Dim strFilePath As String
                    Dim destinationPath As String
                    Dim strBackupFiles() As String

                    ' Both targets share one folder, as CheckDBPath builds them. Every *.bak in
                    ' that folder is zipped into "Tradenet DBBackup.zip", not only the two just
                    ' written; D:\Bk\TECSYSTEM_FULL_BACKUP.BAK gives D:\Bk\Tradenet DBBackup.zip.
                    ' The "*.bak" pattern also matches longer extensions such as .bakx.
                    strFilePath = System.IO.Path.GetDirectoryName(mstrDBBackLocation)
                    destinationPath = System.IO.Path.GetDirectoryName(mstrDBBackLocation)
                    strBackupFiles = System.IO.Directory.GetFiles(strFilePath, "*.bak")


                    ' The .bak files are deleted and success is reported only when CreateZip
                    ' returns True; otherwise the files stay and no message appears.
                    If ZipUtility.CreateZip(strBackupFiles, destinationPath & "\" & "Tradenet DBBackup.zip") = True Then
                        Call ClearZipTemp(strFilePath)
                        MessageBox.Show("The backup of database '" & mstrDatabaseName & "' completed successfully.", "TradeConnect Database BackUp", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                Else
                    MessageBox.Show("TradeConnect Database Backup Terminated.", "Database BackUp", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.Cursor = Cursors.Default
                Finally
                sqlsrver.ConnectionContext.Disconnect()
                End Try
                bkpProgressbar.Visible = False
        End Select
    End Sub

    Private Sub ProgressEventHandler(ByVal sender As Object, ByVal e As PercentCompleteEventArgs)
        frmscr.lblStatusinfo.Text = e.Percent.ToString() & "% backed up"
        frmscr.TradeEProgressBar.PerformStep()
        frmscr.Update()

    End Sub

    Private Sub bkpProgressEventHandler(ByVal sender As Object, ByVal e As PercentCompleteEventArgs)
        ' Advances the form's bar by its Step for each PercentComplete notification from either
        ' backup.
        bkpProgressbar.PerformStep()
    End Sub

    ''' <summary>
    ''' Deletes every .bak file in the folder through a late-bound Scripting.FileSystemObject. Any
    ''' error is swallowed, so one failed delete silently stops the remaining deletes.
    ''' </summary>
    Private Sub ClearZipTemp(ByVal strFilePath As String)
        Dim FolderPath As New DirectoryInfo(strFilePath)
        Dim var As Object

        Try
            var = CreateObject("Scripting.FileSystemObject")
            Dim bak As FileInfo()
            If (FolderPath.Exists()) Then
                bak = FolderPath.GetFiles("*.bak")
                For Each file As FileInfo In bak
                    var.Deletefile(file.FullName)
                Next
            End If
        Catch ex As Exception
            var = Nothing
        Finally
            var = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Asks to save pending changes. Yes saves through UpdateDatabase and closes; No leaves the
    ''' form open with the flag still set.
    ''' </summary>
    Private Sub CheckOn_FormChanges()
        If mbolSettingChanged = True Then
            If txtDBPath.Text.Trim.Length = 0 Then
                MessageBox.Show("Please select path for Database Backup", "Database Backup", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtDBPath.Clear()
                Exit Sub
            Else
                Dim msgrst As DialogResult
                msgrst = MessageBox.Show("The Database Backup Settings has Changed. Do you want to save changes?", "Database Backup", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If msgrst = System.Windows.Forms.DialogResult.Yes Then
                    'Save Changes
                    btnsaveSetting.Enabled = False
                    mbolSettingChanged = False
                    Call UpdateDatabase()
                    Me.Close()
                ElseIf msgrst = System.Windows.Forms.DialogResult.No Then
                    'Do Not Saving
                    btnsaveSetting.Enabled = True
                    mbolSettingChanged = True
                    Me.Show()
                ElseIf msgrst = System.Windows.Forms.DialogResult.Cancel Then
                    'Does not Change, Stay in Current Form
                    btnsaveSetting.Enabled = True
                    mbolSettingChanged = True
                    Me.Show()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the checkboxes to indicators and writes all four settings. The UPDATE has no WHERE
    ''' clause, so every row gets these values, while BindBackupInfomation reads back only the first
    ''' row. Backup_time receives the picker's full DateTime.
    ''' </summary>
    Private Sub UpdateDatabase()

        If cbxEnableScan.Checked = True Then
            mintDBIndicator = 1
        Else
            mintDBIndicator = 0
        End If

        If cbxAutoBackup.Checked = True Then
            mintMnlScanIndicator = 1
        Else
            mintMnlScanIndicator = 0
        End If

        btnBackup.Enabled = True

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim cmd As SqlClient.SqlCommand
        Dim Conn As SqlClient.SqlConnection
        Dim strConnectionString As String

        Select Case strDBType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDBType, "")
                Conn = New SqlClient.SqlConnection(strConnectionString)
                cmd = New SqlClient.SqlCommand
                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE ttec_ted_database_maintainence " & _
                                        "SET Backup_time = @Time_Stamp," & _
                                        "Scan_Indicator = @DBAuto_Indicator," & _
                                        "Backup_location = @BackupPath," & _
                                        "ManualBK_Indicator = @DBManual_Indicator"
                    End With

                    ' SqlClient matches parameters by name, so the order of these calls does not
                    ' matter. ManualBK_Indicator gets the text "0" or "1", and SQL Server converts
                    ' it to the column type.
                    With cmd.Parameters
                        .AddWithValue("@BackupPath", txtDBPath.Text)
                        .AddWithValue("@Time_Stamp", dtpScanTime.Value)
                        .AddWithValue("@DBAuto_Indicator", mintDBIndicator)
                        .AddWithValue("@DBManual_Indicator", txtMnlIndicator.Text)
                    End With
                    cmd.ExecuteNonQuery()
                    If dtpScanTime.Enabled = True Then
                        MessageBox.Show("Please restart iTradeConnect application to activate Daily Backup Schedule.", "Database Backup", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Conn.Close()
                    cmd = Nothing
                    Conn = Nothing

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Backup Error: " & ex.Message, "Database Backup", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Finally
                    Me.Cursor = Cursors.Default
                    ' Closing an already closed SqlConnection does not throw, so this is harmless
                    ' after the close in the Try.
                    If Conn IsNot Nothing Then Conn.Close()
                End Try
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Shrinks the whole database, leaving 10 percent free space, only when its status is Normal.
    ''' The completion message appears in either case, because the other branch only refreshes.
    ''' </summary>
    Private Sub DatabaseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatabaseToolStripMenuItem.Click

        Dim sqlsrver As Smo.Server
        sqlsrver = New Smo.Server
        Dim DBShrink As Smo.Database
        DBShrink = New Smo.Database
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnectionString As String
        Dim CanExecute As Boolean

        Select Case strDBType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDBType, "")
                sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                sqlsrver.ConnectionContext.Connect()
                Try
                    CanExecute = True
                    If sqlsrver.State = SqlSmoState.Existing Then
                        DBShrink = sqlsrver.Databases(mstrDatabaseName)
                    End If
                    If CanExecute And DBShrink.Status = DatabaseStatus.Normal Then
                        DBShrink.Shrink(10, ShrinkMethod.Default)
                        DBShrink.Refresh()
                    Else
                        DBShrink.Refresh()
                    End If
                    MessageBox.Show("Shrink Database completed", "Shrink Database", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Database Shrink Error: " & ex.Message, "Shrink Database", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Finally
                    Me.Cursor = Cursors.Default
                    sqlsrver.ConnectionContext.Disconnect()
                    bkpProgressbar.Visible = False
                End Try
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Switches to Simple recovery so the log can be truncated, shrinks the first log file toward
    ''' its minimum, then returns to Full. This breaks the log backup chain, so later log backups
    ''' depend on a new full backup, which Do_DatabaseBackUp takes first each time. If the status is
    ''' not Normal or a step fails after the first Alter, the database stays in Simple recovery and
    ''' Do_DatabaseBackUp will refuse to run.
    ''' </summary>
    Private Sub FilesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilesToolStripMenuItem.Click
        Dim sqlsrver As Smo.Server
        sqlsrver = New Smo.Server
        Dim DBShrink As Smo.Database
        DBShrink = New Smo.Database
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnectionString As String
        Dim CanExecute As Boolean

        Select Case strDBType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDBType, "")
                sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                sqlsrver.ConnectionContext.Connect()

                Try
                    CanExecute = True
                    If sqlsrver.State = SqlSmoState.Existing Then
                        DBShrink = sqlsrver.Databases(mstrDatabaseName)
                    End If
                    DBShrink.DatabaseOptions.RecoveryModel = RecoveryModel.Simple
                    DBShrink.Alter()
                    If CanExecute And DBShrink.Status = DatabaseStatus.Normal Then
                        DBShrink.LogFiles(0).Shrink(0, ShrinkMethod.Default)
                        DBShrink.Refresh()
                        DBShrink.DatabaseOptions.RecoveryModel = RecoveryModel.Full
                        DBShrink.Alter()
                        DBShrink.Refresh()
                    Else
                        DBShrink.Refresh()
                    End If
                    MessageBox.Show("Shrink files completed", "Shrink Files", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Database Shrink files Error: " & ex.Message, "Database Shrink Files", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Finally

                    Me.Cursor = Cursors.Default
                    sqlsrver.ConnectionContext.Disconnect()
                    bkpProgressbar.Visible = False
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Maintenance run shown on the splash window. Each table's indexes are rebuilt with fill
    ''' factor 80, and a failure on one table is ignored. Then statistics are updated, the database
    ''' is shrunk to 10 percent free space in Simple recovery, the first log file is shrunk, and
    ''' Full recovery is restored. Runs only for a non-system database in Full or bulk-logged
    ''' recovery with Normal status.
    ''' </summary>
    Private Sub PerformanceTuningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PerformanceTuningToolStripMenuItem.Click
        Dim sqlsrver As Smo.Server
        sqlsrver = New Smo.Server
        Dim DBShrink As Smo.Database
        DBShrink = New Smo.Database
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnectionString As String
        Dim CanExecute As Boolean

        Dim If_Tbl As Smo.Table
        Dim col As New Specialized.StringCollection
        Dim intCol As Integer = 0

        Try
            frmscr = New frmBackupSplash
            frmscr.Show()
            frmscr.lblStatusinfo.Text = "Database Performance Tuning progressing now..."
            frmscr.PaneCaption4.InactiveGradientHighColor = Color.WhiteSmoke
            frmscr.PaneCaption4.InactiveGradientLowColor = Color.WhiteSmoke
            frmscr.Update()

            Select Case strDBType
                Case "SQLEXPRESS"
                    strConnectionString = CalnoRixRegReader.getConnString(strDBType, "")
                    sqlsrver.ConnectionContext.ConnectionString = strConnectionString
                    sqlsrver.ConnectionContext.Connect()
                    CanExecute = True
                    If sqlsrver.State = SqlSmoState.Existing Then
                        DBShrink = sqlsrver.Databases(mstrDatabaseName)
                    End If
                    If DBShrink.IsSystemObject = True Or DBShrink.DatabaseOptions.RecoveryModel = RecoveryModel.Simple Then
                        CanExecute = False
                    End If

                    If CanExecute And DBShrink.Status = DatabaseStatus.Normal Then
                        ''Rebuild indexes, update statistics and shrink the database to give the disk more space.
                        frmscr.TradeEProgressBar.Value = 0
                        frmscr.TradeEProgressBar.Step = 1
                        frmscr.TradeEProgressBar.Maximum = 100

                        ' The bar moves one step per table up to Maximum 100, where PerformStep
                        ' stops, and the label shows the table count rather than a percentage. The
                        ' fixed values 75, 85 and 100 below overwrite whatever the loop reached.
                        For Each If_Tbl In DBShrink.Tables
                            intCol += 1

                            Try
                                DBShrink.Tables(If_Tbl.Name, If_Tbl.Schema).RebuildIndexes(80)
                                frmscr.lblStatusinfo.Text = "Performance Tuning progressing % " & intCol.ToString
                                frmscr.TradeEProgressBar.PerformStep()
                                frmscr.Update()
                            Catch ex As System.Exception
                            End Try
                        Next

                        frmscr.TradeEProgressBar.Value = 75
                        frmscr.lblStatusinfo.Text = "Performance Tuning progressing % 75"
                        frmscr.TradeEProgressBar.PerformStep()
                        frmscr.Update()

                        DBShrink.UpdateIndexStatistics()

                        frmscr.TradeEProgressBar.Value = 85
                        frmscr.lblStatusinfo.Text = "Performance Tuning progressing % 85"
                        frmscr.TradeEProgressBar.PerformStep()
                        frmscr.Update()


                        ' As in the Shrink Files handler, this breaks the log backup chain until
                        ' the next full backup, and a failure before the later Alter leaves the
                        ' database in Simple recovery.
                        DBShrink.DatabaseOptions.RecoveryModel = RecoveryModel.Simple
                        DBShrink.Alter()
                        DBShrink.Shrink(10, ShrinkMethod.Default)

                        frmscr.TradeEProgressBar.Value = 100
                        frmscr.lblStatusinfo.Text = "Performance Tuning progressing % 100"
                        frmscr.TradeEProgressBar.PerformStep()
                        frmscr.Update()

                        DBShrink.LogFiles(0).Shrink(0, ShrinkMethod.Default)
                        DBShrink.DatabaseOptions.RecoveryModel = RecoveryModel.Full
                        DBShrink.Alter()
                        DBShrink.Refresh()

                        frmscr.lblStatusinfo.Text = "Performance Tuning Completed"
                        frmscr.Update()
                        System.Threading.Thread.Sleep(1000)
                    Else
                        DBShrink.Refresh()
                        frmscr.lblStatusinfo.Text = "Performance Tuning Failed."
                        frmscr.Update()
                        System.Threading.Thread.Sleep(1000)
                    End If
            End Select

        Catch ex As Exception
            ' Exit Sub still runs the Finally block, so the connection is closed and the splash
            ' disposed on failure as well.
            frmscr.lblStatusinfo.Text = "Performance Tuning Failed."
            frmscr.Update()
            System.Threading.Thread.Sleep(1000)
            Exit Sub

        Finally
            sqlsrver.ConnectionContext.Disconnect()
            frmscr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Prompts only while settings are unsaved: Yes saves and lets the form close, and No closes
    ''' without saving. btnCancel_Click clears the flag beforehand, so it never reaches this prompt.
    ''' </summary>
    Private Sub frmDBBackup_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If mbolSettingChanged = True Then
            Dim msgrst As DialogResult
            msgrst = MessageBox.Show("The Database Backup Settings has Changed. Do you want to save changes?", "Database Backup", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msgrst = Windows.Forms.DialogResult.Yes Then
                'Save Changes
                Call UpdateDatabase()
            ElseIf msgrst = Windows.Forms.DialogResult.No Then
                'Do Not Saving
                Exit Sub
            ElseIf msgrst = Windows.Forms.DialogResult.Cancel Then
                'Does not Change, Stay in Current Form
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forces a garbage collection and waits for finalizers so released SMO and COM objects are
    ''' freed. Then it trims the working set of this process and of every process named
    ''' TradEConnect. Any failure, such as being denied another process's handle, is ignored.
    ''' </summary>
    Private Sub FlushMemory()
        Try

            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                For Each p As Process In Process.GetProcessesByName("TradEConnect")
                    SetProcessWorkingSetSize(p.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
