' Collects database connection settings from the user, writes each one into the appSettings
' section of the running application's config file, and then tries to open a connection of the
' configured type to confirm them. UpdateAppSettings is the one writer, called by the save,
' proceed and checkbox handlers, and the checkbox also switches the server fields on or off. An
' empty marker file named CalnorixConfig.ini in the system directory is created once settings are
' accepted. The form fades in on load and starts fading out on close, both through one timer whose
' direction comes from bolIsShowing.
Imports CalnoRix.Utilities
Imports System.Data.Odbc
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Net

Public Class frmDatabaseConfiguration
    ''' <summary>
    ''' True while the form should fade in; the closing handler sets it False so the shared timer
    ''' fades out instead.
    ''' </summary>
    Private bolIsShowing As Boolean = True

    Private Sub frmDatabaseConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts fully transparent so the timer ticks can raise opacity step by step.
        Me.Opacity = 0.0
        Me.Activate()
        Me.Refresh()
        fadeTimer.Start()
        Me.Refresh()

        ' Pre-fills the server box with this machine's first resolved address, so a local server
        ' needs no typing.
        txtDbServer.Text = GetIPAddress()
        txtDBServerPort.Focus()

    End Sub

    Private Sub frmDatabaseConfiguration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        bolIsShowing = False
        fadeTimer.Start()
    End Sub

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click

        ' Only the server mode is written here, and only when the marker file is missing;
        ' otherwise the form just closes. Dispose releases the handle from Create at once, leaving
        ' an empty file.
        If Not System.IO.File.Exists(CalnoRixRegReader.getSystemDirectory & "CalnorixConfig.ini") Then

            'Write the Server Mode
            UpdateAppSettings("TradEConnect_DBServerMode", CStr(cbxDbServerMode.CheckState))
            'Write the Paths
            System.IO.File.Create(CalnoRixRegReader.getSystemDirectory & "CalnorixConfig.ini").Dispose()
        End If

        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Every setting is written before any connection test, so the values stay in the config
        ' even if the test below fails.
        Try


            'Write the Server Mode
            UpdateAppSettings("TradEConnect_DBServerMode", CStr(cbxDbServerMode.CheckState))

            'Write the Server Name
            UpdateAppSettings("TradEConnect_DBServerName", txtDbServer.Text)

            'Write the Server Port
            UpdateAppSettings("TradEConnect_DBServerPort", txtDBServerPort.Text)

            'Write the Db User Name
            UpdateAppSettings("TradEConnect_DBUsername", txtUserName.Text)

            'Write the Db Password
            UpdateAppSettings("TradEConnect_DBPassword", txtPassword.Text)

            ' Chooses the provider by database type; any type other than SQLEXPRESS or SQLite
            ' falls through the Select with no test and no message.
            Dim dbConnType As String = CalnoRixRegReader.getDatabaseType()
            Dim dsDb As New DataSet


            Select Case dbConnType

                Case "SQLEXPRESS"

                    ' The connection string comes from getConnString with an empty second
                    ' argument, not straight from the text boxes.
                    Dim strConnString As String = CalnoRixRegReader.getConnString(dbConnType, "")
                    Dim SQLConnect As New SqlConnection(strConnString)
                    Dim sqlcmd As New SqlCommand
                    Dim dap As New SqlDataAdapter(sqlcmd)
                    Try
                        SQLConnect.Open()
                        ' Save is disabled and focus moves to Proceed only when Open leaves the
                        ' connection open; an exception from Open goes to the Catch, which shows
                        ' its message instead.
                        If SQLConnect.State = ConnectionState.Open Then
                            MessageBox.Show("TradeConnect Server Connected Sucessfully", "App.Config File Settings")
                            MessageBox.Show("TradeConnect App.Config file Updated Sucessfully", "Change App.Config File Settings")
                            btnSave.Enabled = False
                            btnProceed.Focus()
                            ' The marker file is created only after a successful connection, and
                            ' only if it is absent.
                            If Not System.IO.File.Exists(CalnoRixRegReader.getSystemDirectory & "CalnorixConfig.ini") Then
                                System.IO.File.Create(CalnoRixRegReader.getSystemDirectory & "CalnorixConfig.ini").Dispose()
                            End If
                        Else
                            MessageBox.Show("TradeConnect Server Connection Failed", "App.Config File Settings")
                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    Finally
                        ' Disposes the connection whether the test succeeded or failed.
                        SQLConnect.Dispose()
                    End Try

                ' Same flow as the SQL Server branch, using the SQLite provider classes.
                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(dbConnType, "")
                    Dim SQLConnect2 As New SQLite.SQLiteConnection(strConnString)
                    Dim sqlcmd2 As New SQLite.SQLiteCommand
                    Dim dap2 As New SQLite.SQLiteDataAdapter(sqlcmd2)
                    Try
                        SQLConnect2.Open()
                        If SQLConnect2.State = ConnectionState.Open Then
                            MessageBox.Show("TradeConnect Server Connected Sucessfully", "App.Config File Settings")
                            MessageBox.Show("TradeConnect App.Config file Updated Sucessfully", "Change App.Config File Settings")
                            btnSave.Enabled = False
                            btnProceed.Focus()
                            If Not System.IO.File.Exists(CalnoRixRegReader.getSystemDirectory & "CalnorixConfig.ini") Then
                                System.IO.File.Create(CalnoRixRegReader.getSystemDirectory & "CalnorixConfig.ini").Dispose()
                            End If
                        Else
                            MessageBox.Show("TradeConnect Server Connection Failed", "App.Config File Settings")
                        End If

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    Finally
                        SQLConnect2.Dispose()
                    End Try


            End Select


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the file named by the current AppDomain's configuration path, rewrites matching
    ''' entries and saves it back. Under appSettings, an element matches when its first attribute
    ''' equals KeyName; its second attribute then receives KeyValue, so entries are expected as key
    ''' then value. Only the first match in each appSettings section changes; an unknown key adds
    ''' nothing, yet the file is still saved. Errors are rethrown to the caller.
    ''' </summary>
    Public Shared Sub UpdateAppSettings(ByVal KeyName As String, ByVal KeyValue As String)
        Try
            Dim xmlDoc As New XmlDocument
            ' With no resolver, external resources referenced by the document are not fetched
            ' while loading.
            xmlDoc.XmlResolver = Nothing
            Dim xmlDoc_Child As XmlNode
            Dim xmlDoc_Child2 As XmlNode
            Dim dbAppConfigPath As String
            dbAppConfigPath = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile

            xmlDoc.Load(dbAppConfigPath)

            For Each xmlDoc_Child In xmlDoc.DocumentElement
                If xmlDoc_Child.Name = "appSettings" Then
                    For Each xmlDoc_Child2 In xmlDoc_Child.ChildNodes
                        If xmlDoc_Child2.NodeType = XmlNodeType.Element AndAlso xmlDoc_Child2.Attributes(0).Value = KeyName Then
                            xmlDoc_Child2.Attributes(1).Value = KeyValue
                            Exit For
                        End If
                    Next
                End If
            Next
            xmlDoc.Save(dbAppConfigPath)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub fadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fadeTimer.Tick

        If bolIsShowing = True Then

            ' Increase the opacity of the form until it equals 1 
            Dim i As Double = 1000.0 / fadeTimer.Interval / 100.0
            ' The step is 1000 / Interval / 100; with an Interval of 50 ms it is 0.2, so opacity
            ' goes 0.2, 0.4, 0.6, 0.8 and on the fifth tick is clamped to 1, when the timer stops.
            If Me.Opacity + i >= 1 Then
                Me.Opacity = 1
                fadeTimer.Stop()
            Else
                Me.Opacity = Me.Opacity + i
            End If

        Else

            ' Decrease the opacity of the form until it equals 0 
            Dim i As Double = 1000.0 / fadeTimer.Interval / 100.0
            ' Fading out mirrors this, clamping at 0 and stopping the timer.
            If Me.Opacity - i <= 0 Then
                Me.Opacity = 0
                fadeTimer.Stop()
            Else
                Me.Opacity = Me.Opacity - i
            End If
        End If

    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this form, without raising FormClosing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        End
    End Sub

    ''' <summary>
    ''' Resolves the local host name and takes the first address in its list, so with several
    ''' adapters the result depends on list order; it is returned as text.
    ''' </summary>
    Public Shared Function GetIPAddress() As String
        Dim myEntry As System.Net.IPHostEntry
        Dim myAddress As System.Net.IPAddress
        Dim myIP As String
        myEntry = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName())
        myAddress = New System.Net.IPAddress(myEntry.AddressList(0).Address)
        myIP = myAddress.ToString()
        myEntry = Nothing
        Return myIP
    End Function

    ''' <summary>
    ''' The mode is saved on every toggle, not only on Save, as the CheckState number, so "1" when
    ''' checked and "0" when not.
    ''' </summary>
    Private Sub cbxDbServerMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDbServerMode.CheckedChanged
        If cbxDbServerMode.Checked = True Then

            'Write the Server Mode
            UpdateAppSettings("TradEConnect_DBServerMode", CStr(cbxDbServerMode.CheckState))
            ' Checked mode locks the server, port, user and password fields and the Save button;
            ' unchecking unlocks them.
            DisableControls()

        Else


            'Write the Server Mode
            UpdateAppSettings("TradEConnect_DBServerMode", CStr(cbxDbServerMode.CheckState))
            EnableControls()


        End If

    End Sub

    Private Sub DisableControls()
        txtDbServer.Enabled = False
        txtDBServerPort.Enabled = False
        txtUserName.Enabled = False
        txtPassword.Enabled = False
        btnSave.Enabled = False
    End Sub

    Private Sub EnableControls()
        txtDbServer.Enabled = True
        txtDBServerPort.Enabled = True
        txtUserName.Enabled = True
        txtPassword.Enabled = True
        btnSave.Enabled = True
    End Sub
End Class
