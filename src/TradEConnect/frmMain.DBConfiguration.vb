Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Permissions
Imports CalnoRix.Windows.Control
Imports System.Data.SQLite
Imports Microsoft.SqlServer.Management.Smo
Imports TradEConnectUC
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
    Private Const EVENTLOGNAME As String = "TradEConnect"

    Public Delegate Sub ErrorsClearedEventHandler()
    Private mbolBackupInstance As Boolean

    Friend WithEvents bwNotiferWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents UpdateNotifier As TaskBarNotifier

    ''' <summary>
    ''' Counts, for each of six reference-code temp tables, the rows whose EffectiveDate is before
    ''' dteDateTo. Each SELECT fills one table, in the order written, with a single RecCount row. If
    ''' the open or a query fails, the error is logged only for administrators and the DataSet comes
    ''' back without its tables, so callers must check Tables.Count before indexing.
    ''' </summary>
    Private Function _IsCUSCOMUpdateAvailable(ByVal dteDateTo As DateTime) As DataSet
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsRecordCounts As DataSet = New DataSet()
        If strDatabaseType = "SQLEXPRESS" Then
            Dim strConn1 As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim SqlConn1 As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn1)
            Dim cmdCount As SqlCommand = New SqlCommand
            Dim daCount As SqlDataAdapter = New SqlDataAdapter(cmdCount)

            Try
                SqlConn1.Open()
                With cmdCount
                    .Connection = SqlConn1
                    .CommandTimeout = 120
                    ' NOLOCK lets the counts run without waiting on locks held by an update in
                    ' progress, so they may include uncommitted rows. One @EffectiveDate parameter
                    ' serves all six statements.
                    .CommandText = "SELECT COUNT(*) As RecCount FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_country_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_customs_procedure_code_link_hs_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_harmonise_system_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_international_port_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_singapore_place_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate;"
                    .Parameters.AddWithValue("@EffectiveDate", dteDateTo)
                End With
                daCount.Fill(dsRecordCounts)
                SqlConn1.Close()
                daCount.Dispose()
                cmdCount.Dispose()

            Catch ex As Exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
            End Try
        ElseIf strDatabaseType = "SQLite" Then
            Dim strConn2 As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim SqlConn2 As New SQLiteConnection(strConn2)
            Dim cmdCount As New SQLiteCommand
            Dim daCount As New SQLiteDataAdapter(cmdCount)

            Try
                SqlConn2.Open()
                With cmdCount
                    .Connection = SqlConn2
                    .CommandTimeout = 120
                    ' Same six tables in the same order as the SQL Server batch, so callers can
                    ' index the result tables the same way for either database type. SQLite has no
                    ' NOLOCK hint.
                    .CommandText = "SELECT COUNT(*) As RecCount FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_country_code_temp WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_customs_procedure_code_link_hs_temp WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_harmonise_system_code_temp WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_international_port_code_temp WHERE EffectiveDate < @EffectiveDate;" & _
                                   "SELECT COUNT(*) As RecCount FROM ttec_singapore_place_code_temp WHERE EffectiveDate < @EffectiveDate;"
                    .Parameters.AddWithValue("@EffectiveDate", dteDateTo)
                End With
                daCount.Fill(dsRecordCounts)
                SqlConn2.Close()
                daCount.Dispose()
                cmdCount.Dispose()
            Catch ex As Exception
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
            End Try
        End If

        ' An empty DataSet is also returned when the configured type is neither SQLEXPRESS nor
        ' SQLite.
        Return dsRecordCounts

    End Function

    'This function tests the database connection based on the configuration
    Public Function Verify_TradeConnect_DBConfiguration() As Boolean
        ' Returns True as soon as the configured database opens. Otherwise it re-attaches the SQL
        ' Express files, tests again, shows the error and returns False. mbolIsDBConfigFine is
        ' never set to True, so the recovery block runs whenever the first test does not return.
        ' Exceptions other than the provider's own are rethrown to the caller.
        AppPublicVariables.pstrDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim SqlConn As SqlClient.SqlConnection
        Dim mbolIsDBConfigFine As Boolean = False
        Dim mstrErrorString As String = ""
        If CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType() = "SQLEXPRESS" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType(), "")
            SqlConn = New SqlClient.SqlConnection(strConn)

            Try
                SqlConn.Open()
                If SqlConn.State = ConnectionState.Open Then
                    SqlConn.Close()
                    Return True
                End If
            Catch dbex As SqlClient.SqlException
                mstrErrorString = ""
                mstrErrorString = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", dbex.Number.ToString)
            Catch sqlEx As Exception
                Throw sqlEx
            Finally
                SqlConn = Nothing
                ' Finally runs on the Return True path too, so after any check the shared flag is
                ' True and frmMain_FormClosed skips DatabseBackupOnExit.
                AppPublicVariables.mbolBackupInstance = True
            End Try

        ElseIf CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType() = "SQLite" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType(), "")
            Dim SqlConn2 As New SQLiteConnection(strConn)

            Try
                SqlConn2.Open()
                If SqlConn2.State = ConnectionState.Open Then
                    SqlConn2.Close()
                    Return True
                End If
            Catch sqlce As SQLiteException
                mstrErrorString = sqlce.Message
                SqlConn2 = Nothing
                AppPublicVariables.mbolBackupInstance = True
            Catch sqlEx As Exception
                Throw sqlEx
            Finally
                SqlConn2 = Nothing
                AppPublicVariables.mbolBackupInstance = True
            End Try
        End If
        'Handling Obscure Situation        
        If mbolIsDBConfigFine = False Then

            ' Recovery always targets the local .\SQLEXPRESS instance through master with Windows
            ' authentication, whatever database type is configured.
            Dim connString As String = "Data Source=.\SQLEXPRESS;Initial Catalog=master;Integrated Security=True;Connect Timeout=120;" & _
                                       "User Instance=False;MultipleActiveResultSets=True"
            Dim dbCon As SqlClient.SqlConnection = New SqlClient.SqlConnection(connString)
            Dim command As SqlClient.SqlCommand = New SqlClient.SqlCommand
            Dim pstrLogin As String

            Try
                dbCon.Open()

                ' Detach errors are ignored so that a database which is not attached does not stop
                ' the attach that follows.
                Try
                    With command
                        .Connection = dbCon
                        .CommandTimeout = 120
                        .CommandText = "USE MASTER;"
                        .CommandText += "EXEC master.dbo.sp_detach_db @dbname = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECSYSTEM.MDF', @keepfulltextindexfile = N'true'"
                        .ExecuteNonQuery()
                    End With

                Catch Detachsys As Exception

                End Try


                Try
                    With command
                        .Connection = dbCon
                        .CommandTimeout = 120
                        .CommandText = "USE MASTER;"
                        .CommandText = "EXEC master.dbo.sp_detach_db @dbname = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECERROR.MDF', @keepfulltextindexfile = N'true';"
                        .ExecuteNonQuery()
                    End With

                Catch Detacherror As Exception

                End Try

                pstrLogin = ""

                With command
                    .Connection = dbCon
                    .CommandTimeout = 120
                    ' The current login is read here so it can be made owner of the attached
                    ' database when it does not own it already.
                    .CommandText = "SELECT SUSER_SNAME()"
                    pstrLogin = .ExecuteScalar
                End With


                With command
                    .Connection = dbCon
                    .CommandTimeout = 120
                    .CommandText = "USE MASTER; GO "
                    ' The database name is the full MDF path, the same name the detach uses, so
                    ' the two steps refer to one database.
                    .CommandText = "CREATE DATABASE [C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECSYSTEM.MDF] ON "
                    .CommandText += "( FILENAME = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECSYSTEM.MDF'),"
                    .CommandText += "( FILENAME = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECSYSTEM_LOG.LDF') "
                    .CommandText += "FOR ATTACH "
                    .CommandText += "; "
                    .CommandText += "IF NOT EXISTS ( SELECT name FROM master.sys.databases sd "
                    .CommandText += "WHERE Name = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECSYSTEM.MDF' AND SUSER_SNAME(sd.owner_sid) = SUSER_SNAME()) "
                    .CommandText += "EXEC [C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECSYSTEM.MDF].dbo.sp_changedbowner @loginame=@LoginName,@map=false"
                    .Parameters.Clear()
                    ' The login is passed as a parameter instead of being joined into the SQL
                    ' text.
                    .Parameters.AddWithValue("@LoginName", pstrLogin)
                    .ExecuteNonQuery()
                End With

                With command
                    .Connection = dbCon
                    .CommandTimeout = 120
                    .CommandText = "USE MASTER;"
                    .CommandText = "CREATE DATABASE [C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECERROR.MDF] ON "
                    .CommandText += "( FILENAME = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECERROR.MDF'),"
                    .CommandText += "( FILENAME = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECERROR_LOG.LDF') "
                    .CommandText += "FOR ATTACH "
                    .CommandText += "; "
                    .CommandText += "IF NOT EXISTS ( SELECT name FROM master.sys.databases sd "
                    .CommandText += "WHERE Name = N'C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECERROR.MDF' AND SUSER_SNAME(sd.owner_sid) = SUSER_SNAME()) "
                    .CommandText += "EXEC [C:\PROGRAM FILES\SELMENEX\ITRADECONNECT\DATABASE\TECERROR.MDF].dbo.sp_changedbowner @loginame=@LoginName,@map=false "
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@LoginName", pstrLogin)
                    .ExecuteNonQuery()
                End With
                command = Nothing
                dbCon.Close()
                dbCon = Nothing

                ' Same test as the first one, now run against the re-attached files.
                If CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType() = "SQLEXPRESS" Then
                    Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType(), "")
                    SqlConn = New SqlClient.SqlConnection(strConn)

                    Try
                        SqlConn.Open()
                        If SqlConn.State = ConnectionState.Open Then
                            SqlConn.Close()
                            Return True
                        End If
                    Catch dbex As SqlClient.SqlException
                        mstrErrorString = ""
                        mstrErrorString = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", dbex.Number.ToString)
                    Catch sqlEx As Exception
                        Throw sqlEx
                    Finally
                        SqlConn = Nothing
                        AppPublicVariables.mbolBackupInstance = True
                    End Try

                ElseIf CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType() = "SQLite" Then
                    Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType(), "")
                    Dim SqlConn2 As New SQLiteConnection(strConn)

                    Try
                        SqlConn2.Open()
                        If SqlConn2.State = ConnectionState.Open Then
                            SqlConn2.Close()
                            Return True
                        End If
                    Catch sqlce As SQLiteException
                        mstrErrorString = sqlce.Message
                        SqlConn2 = Nothing
                        AppPublicVariables.mbolBackupInstance = True
                    Catch sqlEx As Exception
                        Throw sqlEx
                    Finally
                        SqlConn2 = Nothing
                        AppPublicVariables.mbolBackupInstance = True
                    End Try
                End If

                If mbolIsDBConfigFine = False Then
                    Me.Cursor = Cursors.Default

                    If MessageBox.Show("TradEConnect Database Server Connection Failed. Please check Configuration." & vbNewLine & _
                                       "Error Details:" & vbNewLine & _
                                       mstrErrorString, "TradeConnect Configuration Error", _
                                       MessageBoxButtons.OK, MessageBoxIcon.Error) = DialogResult.OK Then
                        AppPublicVariables.mbolBackupInstance = True
                        Return False
                    End If
                End If

            Catch ex As Exception
                ' Any failure in recovery, including failing to open master, returns False without
                ' showing the configuration message.
                command = Nothing
                dbCon.Close()
                AppPublicVariables.mbolBackupInstance = True
                Return mbolIsDBConfigFine
            End Try

        Else
            Return mbolIsDBConfigFine
        End If

    End Function

    ''' <summary>
    ''' Shows the configuration dialog only when CalnorixConfig.ini is missing from the system
    ''' directory. Cancel calls Application.Exit, which returns to the caller, so code after this
    ''' sub still runs.
    ''' </summary>
    Private Sub TradeNet_DBSettings()
        If Not File.Exists(CalnoRix.Utilities.CalnoRixRegReader.getSystemDirectory() + "CalnorixConfig.ini") Then

            frmDatabaseConfiguration.ShowDialog()
            If frmDatabaseConfiguration.DialogResult = Windows.Forms.DialogResult.Cancel Then
                frmDatabaseConfiguration.Close()
                frmDatabaseConfiguration = Nothing
                Application.Exit()
            Else
                frmDatabaseConfiguration.Close()
                frmDatabaseConfiguration = Nothing
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs the SQLite per-user copy, the optional backup and the worker cleanup, then exits the
    ''' application. Errors are swallowed so closing never shows an exception.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            Try
                ' The copy runs only for SQLite and only when pbolIsTS is False.
                If CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType = "SQLite" And Not AppPublicVariables.pbolIsTS Then
                    Dim strSource As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Calnorix\"
                    If Not Directory.Exists(strSource) Then
                        Directory.CreateDirectory(strSource)
                    End If
                    ' Copies to a per-user file named after the status-bar user ID. For example,
                    ' ID ABC gives LocalApplicationData\Calnorix\ABC.db3, and an existing copy is
                    ' overwritten. A failed copy is ignored so the backup and cleanup still run.
                    File.Copy(My.Application.Info.DirectoryPath & "\Database\tecsystem.db3", strSource + sbarPanUserID.Text + ".db3", True)
                End If
            Catch ex As Exception

            End Try

            ' The backup runs only while the shared flag is still False.
            If AppPublicVariables.mbolBackupInstance = False Then
                DatabseBackupOnExit()
            End If
            bwNotiferWorker.Dispose()
            UpdateNotifier.Dispose()
            UpdateNotifier = Nothing
            bwNotiferWorker = Nothing
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Collecting and waiting for finalizers first frees finalizable objects before the trim.
    ''' Passing -1 for both sizes asks Windows to remove as many pages as possible from the working
    ''' set. Pages come back on next use, so this lowers resident memory, not allocations. Any
    ''' failure is ignored.
    ''' </summary>
    Private Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            ' The working-set call exists only on NT-based Windows.
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                ' EVENTLOGNAME doubles as the process name here, so every process called
                ' TradEConnect is trimmed, this one included.
                Dim oProcess As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName(EVENTLOGNAME)
                Dim oProcessTemp As System.Diagnostics.Process
                For Each oProcessTemp In oProcess
                    SetProcessWorkingSetSize(oProcessTemp.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sequential layout keeps X before Y as two 32-bit fields, matching the Win32 POINT layout for
    ''' marshalling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
        Private Structure POINTAPI
        Public X As Int32
        Public Y As Int32
    End Structure

End Class
