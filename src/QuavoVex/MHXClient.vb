Imports System.IO
Imports CalnoRix.Utilities

''' <summary>
''' The mail-exchange client as the Receive and mailbox password screens drive it: a command file
''' in the communication directory, MHAccess.exe run there on the mailbox's profile, and the result
''' lines it writes to pmmout.msg.
''' </summary>
Friend Module MHXClient

    ''' <summary>
    ''' The communication directory of the last configuration, as the Out-Tray takes it, ending with
    ''' "\"; Nothing when MHAccess.exe is not there.
    ''' </summary>
    Friend Function CommunicationDirectory() As String
        Dim strDirectory As String = ""
        For Each objConfiguration As TradEConnectUC.Configuration In New TradEConnectUC.Configurations(True)
            strDirectory = objConfiguration.CommunicationDirectory & ""
        Next
        If Not strDirectory.EndsWith("\") Then strDirectory &= "\"
        If Not File.Exists(strDirectory & "MHAccess.exe") Then Return Nothing
        Return strDirectory
    End Function

    ''' <summary>
    ''' Writes strCommand as the command file strCommandFile, runs the client on the profile of the
    ''' mailbox (its name without the first five characters, as the Out-Tray gives it) and waits for
    ''' it, and returns the lines of pmmout.msg. The client carries out every command file it finds,
    ''' so those of earlier runs are removed first and this one afterwards.
    ''' </summary>
    Friend Function RunClient(ByVal strDirectory As String, ByVal strCommandFile As String, ByVal strCommand As String, ByVal strMailbox As String) As String()
        Dim strPath As String = ""
        If CalnoRixRegReader.isUsingDBExtPath Then strPath = CalnoRixRegReader.DBExtPath.TrimEnd("\"c) & "\"
        For Each strFile As String In {"send.msg", "recv.msg", "pwd.msg", "pmmout.msg"}
            File.Delete(strDirectory & strPath & strFile)
        Next
        File.WriteAllText(strDirectory & strPath & strCommandFile, strCommand & vbCrLf)
        Try
            Process.Start(strDirectory & "MHAccess.exe", strPath & Mid(strMailbox, 6) & ".pro").WaitForExit()
        Finally
            File.Delete(strDirectory & strPath & strCommandFile)
        End Try
        If Not File.Exists(strDirectory & strPath & "pmmout.msg") Then Return New String() {}
        Return File.ReadAllLines(strDirectory & strPath & "pmmout.msg")
    End Function

    ''' <summary>The value of the field "name=value" of a result line, "" when it has none.</summary>
    Friend Function FieldOf(ByVal strLine As String, ByVal strName As String) As String
        For Each strField As String In strLine.Split("|"c)
            If strField.StartsWith(strName & "=") Then Return strField.Substring(strName.Length + 1)
        Next
        Return ""
    End Function

End Module
