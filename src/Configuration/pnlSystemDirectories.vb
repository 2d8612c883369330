Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports TradEConnectUC
Imports TradEConnectDC
''' <summary>
''' Settings pane that shows and edits the directory and add-in entries of a shared Configuration
''' object. Each edit is written into that object as soon as a box is validated or a folder is
''' picked, not on a separate save.
''' </summary>
Public Class pnlSystemDirectories

    ''' <summary>
    ''' Must be set through Configuration before Bind_Controls runs or any box is validated.
    ''' Otherwise every access below throws NullReferenceException.
    ''' </summary>
    Private WithEvents mobjConfiguration As TradEConnectUC.Configuration

    ''' <summary>
    ''' The pane keeps a reference to the caller's object and changes it in place, so the caller
    ''' sees every edit without reading the pane back.
    ''' </summary>
    Public WriteOnly Property Configuration() As TradEConnectUC.Configuration
        Set(ByVal Value As TradEConnectUC.Configuration)
            mobjConfiguration = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the boxes from the configuration. A system, database or communication directory that
    ''' is Nothing, empty or only spaces falls back to the registry value. The communication
    ''' directory's fallback goes into the configuration too (Send reads it there); the other two
    ''' reach it once their box is validated. The add-in names and paths have no fallback and are
    ''' copied as they are.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            'sets the information
            'values are taken from the registry
            If Len(Trim(mobjConfiguration.SystemDirectory)) = 0 Then
                Dim strSystemDirectory As String = CalnoRixRegReader.getSystemDirectory
                txtSystemDirectory.Text = strSystemDirectory
            Else
                txtSystemDirectory.Text = mobjConfiguration.SystemDirectory
            End If

            If Len(Trim(mobjConfiguration.DatabaseDirectory)) = 0 Then
                Dim strDatabaseDirectory As String = CalnoRixRegReader.getDatabaseDirectory
                txtDatabaseDirectory.Text = strDatabaseDirectory
            Else
                txtDatabaseDirectory.Text = mobjConfiguration.DatabaseDirectory
            End If

            If Len(Trim(mobjConfiguration.CommunicationDirectory)) = 0 Then
                Dim strCommunicationDirectory As String = CalnoRixRegReader.getCommunicationDirectory
                txtCommunicationDirectory.Text = strCommunicationDirectory
                mobjConfiguration.CommunicationDirectory = strCommunicationDirectory
            Else
                txtCommunicationDirectory.Text = mobjConfiguration.CommunicationDirectory
            End If

            txtAddInProgramName1.Text = mobjConfiguration.ThirdPartySoftware1
            txtAddInProgramPath1.Text = mobjConfiguration.ThirdPartySoftware1Directory
            txtAddInProgramName2.Text = mobjConfiguration.ThirdPartySoftware2
            txtAddInProgramPath2.Text = mobjConfiguration.ThirdPartySoftware2Directory
            txtAddInProgramName3.Text = mobjConfiguration.ThirdPartySoftware3
            txtAddInProgramPath3.Text = mobjConfiguration.ThirdPartySoftware3Directory

        Catch ex As Exception
            ' Errors go to the caller unhandled; unlike the Validated handlers, nothing is shown
            ' or logged here.
            Throw ex
        End Try
    End Sub


#Region "   Textbox Click & Validate"
    ''' <summary>
    ''' Validated runs after focus leaves the box and validation has passed, so a rejected value
    ''' stays visible in the box while the configuration keeps its old value. Typed text is stored
    ''' untrimmed, whereas the folder pickers trim.
    ''' </summary>
    Private Sub txtSystemDirectory_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSystemDirectory.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjConfiguration.SystemDirectory = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("System Directory: " & ex.Message & ". Error has been logged", "Configuration")
            ' Only the LogNoPrompt call depends on the Administrator role;
            ' ErrorDatabase.LogException runs for every user, so the message is accurate either
            ' way.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtDatabaseDirectory_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDatabaseDirectory.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjConfiguration.DatabaseDirectory = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Database Directory: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCommunicationDirectory_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCommunicationDirectory.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.CommunicationDirectory = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Communication Directory: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAddInProgramName1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddInProgramName1.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.ThirdPartySoftware1 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Add-in Program Name 1: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAddInProgramPath1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddInProgramPath1.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.ThirdPartySoftware1Directory = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Add-in Program Path 1: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAddInProgramName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddInProgramName2.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.ThirdPartySoftware2 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Add-in Program Name 2: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtAddInProgramPath2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddInProgramPath2.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.ThirdPartySoftware2Directory = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Add-in Program Path 2: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAddInProgramName3_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddInProgramName3.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.ThirdPartySoftware3 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Add-in Program Name 3: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAddInProgramPath3_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddInProgramPath3.Validated
        Dim txtSender As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'code for saving the value
            'call the method through component method
            mobjConfiguration.ThirdPartySoftware3Directory = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Add-in Program Path 3: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The buttons are offset from the boxes they fill: this one sets the communication directory,
    ''' and buttons 2, 3 and 4 set add-in paths 1, 2 and 3.
    ''' </summary>
    Private Sub btnSearchFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchFile1.Click
        'Used to load physical path of Base directory and its relevant subfolders
        Try
            Dim objFolderBrowser As New FolderBrowserDialog
            ' On Cancel, both the box and the configuration are left unchanged.
            If objFolderBrowser.ShowDialog = DialogResult.OK Then
                Dim CH As String = objFolderBrowser.SelectedPath.ToString
                ' Apply \ if not found at the end of the path object
                If CH.Substring(CH.Length - 1) <> "\" Then
                    CH = CH & "\"
                End If
                ' Setting Text from code does not raise Validated, so the configuration is also
                ' written directly here.
                txtCommunicationDirectory.Text = CH
                'code for saving the value
                'call the method through component method
                Me.mobjConfiguration.CommunicationDirectory = txtCommunicationDirectory.Text.Trim
            End If
            objFolderBrowser = Nothing
        Catch ex As Exception
            ' Picker failures are only shown to the user and, unlike the Validated handlers, are
            ' not logged.
            MessageBox.Show("iTradeConnect Error : " + ex.Message)
        End Try
    End Sub

    Private Sub btnSearchFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchFile2.Click
        'Used to load physical path of Base directory and its relevant subfolders
        Try
            Dim objFolderBrowser As New FolderBrowserDialog
            If objFolderBrowser.ShowDialog = DialogResult.OK Then
                Dim CH As String = objFolderBrowser.SelectedPath.ToString
                ' Apply \ if not found at the end of the path object
                If CH.Substring(CH.Length - 1) <> "\" Then
                    CH = CH & "\"
                End If
                ' This fills add-in path 1, the same box and property as
                ' txtAddInProgramPath1_Validate.
                txtAddInProgramPath1.Text = CH
                'code for saving the value
                'call the method through component method
                Me.mobjConfiguration.ThirdPartySoftware1Directory = txtAddInProgramPath1.Text.Trim
            End If
            objFolderBrowser = Nothing
        Catch ex As Exception
            MessageBox.Show("iTradeConnect Error : " + ex.Message)
        End Try
    End Sub

    Private Sub btnSearchFile3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchFile3.Click
        'Used to load physical path of Base directory and its relevant subfolders
        Try
            Dim objFolderBrowser As New FolderBrowserDialog
            If objFolderBrowser.ShowDialog = DialogResult.OK Then
                Dim CH As String = objFolderBrowser.SelectedPath.ToString
                ' Apply \ if not found at the end of the path object
                If CH.Substring(CH.Length - 1) <> "\" Then
                    CH = CH & "\"
                End If
                ' This fills add-in path 2, the same box and property as
                ' txtAddInProgramPath2_Validate.
                txtAddInProgramPath2.Text = CH
                'code for saving the value
                'call the method through component method
                Me.mobjConfiguration.ThirdPartySoftware2Directory = txtAddInProgramPath2.Text.Trim
            End If
            objFolderBrowser = Nothing
        Catch ex As Exception
            MessageBox.Show("iTradeConnect Error : " + ex.Message)
        End Try
    End Sub

    Private Sub btnSearchFile4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchFile4.Click
        'Used to load physical path of Base directory and its relevant subfolders
        Try
            Dim objFolderBrowser As New FolderBrowserDialog
            If objFolderBrowser.ShowDialog = DialogResult.OK Then
                Dim CH As String = objFolderBrowser.SelectedPath.ToString
                ' Apply \ if not found at the end of the path object
                If CH.Substring(CH.Length - 1) <> "\" Then
                    CH = CH & "\"
                End If
                ' This fills add-in path 3, the same box and property as
                ' txtAddInProgramPath3_Validate.
                txtAddInProgramPath3.Text = CH
                'code for saving the value
                'call the method through component method
                Me.mobjConfiguration.ThirdPartySoftware3Directory = txtAddInProgramPath3.Text.Trim
            End If
            objFolderBrowser = Nothing
        Catch ex As Exception
            MessageBox.Show("iTradeConnect Error : " + ex.Message)
        End Try
    End Sub


#End Region


End Class
