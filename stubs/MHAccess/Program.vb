' Stand-in for the mail-exchange client's command-line program MHAccess.exe, which can't be had here
' (its message service can't be reached). It does on this machine what the program expects of it.
' Started as "MHAccess.exe [<folder>\]<mailbox>.pro", the profile named relative to this program's
' folder (the communication directory), it carries out the command files send.msg, recv.msg and
' pwd.msg in the profile's folder, a command a line, in fields "name=value" split by "|":
'   Command=Submit|filename=<file>|...[|attachment_files=<a>,<b>]  copies the file and its
'       attachments, found whatever the case of their names, into the client's outbox, the folder
'       outbox beside this program;
'   Command=Receive[|dir=<folder>]  moves the files of the client's inbox, the folder inbox beside
'       this program, into the folder named, or into inmsg in the profile's folder;
'   Command=ChangePassword|old_pwd=<old>|new_pwd=<new>  keeps the new password in the profile,
'       refusing when the profile holds another than the old one.
' It then writes pmmout.msg there with a line for each file submitted or received (for a password,
' the profile),
' "Job No <n>|Command=<command>|filename=<file>|ErrorMsg=null" (the error in place of null when it
' failed), and phoenix.sta: 0 when every job went well, else -1; the mailbox; the count of jobs
' done. Each job is also added to the trace phoenix.trc. It ends with 0, or 1 after an error.
Imports System.IO

Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("Usage: MHAccess.exe <mailbox>.pro")
            Return 1
        End If
        ' Its own folder, from the path it was started by: the program names it with backslashes, which
        ' Mono leaves in the path, so that its base directory would be the folder above.
        Dim strHome As String = Path.GetDirectoryName(LocalPath(Reflection.Assembly.GetEntryAssembly().Location))
        Dim strProfile As String = Path.Combine(strHome, LocalPath(args(0)))
        Dim strWork As String = Path.GetDirectoryName(strProfile)
        Dim lstJobs As New List(Of String)
        Dim intFailed As Integer = 0

        For Each strCommandFile As String In {"send.msg", "recv.msg", "pwd.msg"}
            If Not File.Exists(Path.Combine(strWork, strCommandFile)) Then Continue For
            For Each strLine As String In File.ReadAllLines(Path.Combine(strWork, strCommandFile))
                If strLine.Trim = "" Then Continue For
                Dim dicFields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each strField As String In strLine.Split("|"c)
                    If strField.IndexOf("="c) > 0 Then dicFields(strField.Substring(0, strField.IndexOf("="c)).Trim) = strField.Substring(strField.IndexOf("="c) + 1)
                Next
                Dim strCommand As String = FieldOf(dicFields, "Command")
                Select Case strCommand.ToLowerInvariant
                    Case "submit"
                        Dim strFile As String = LocalPath(FieldOf(dicFields, "filename"))
                        Dim lstFiles As New List(Of String) From {strFile}
                        For Each strAttachment As String In FieldOf(dicFields, "attachment_files").Split(","c)
                            If strAttachment.Trim <> "" Then lstFiles.Add(Path.Combine(Path.GetDirectoryName(strFile), LocalPath(strAttachment.Trim)))
                        Next
                        For Each strSubmit As String In lstFiles
                            Dim strError As String = Nothing
                            Dim strFound As String = FoundPath(strSubmit)
                            If File.Exists(strFound) Then
                                Directory.CreateDirectory(Path.Combine(strHome, "outbox"))
                                File.Copy(strFound, Path.Combine(strHome, "outbox", Date.Now.ToString("yyyyMMddHHmmssfff") & "_" & Path.GetFileName(strFound)))
                            Else
                                strError = "File not found: " & strSubmit
                            End If
                            AddJob(lstJobs, intFailed, strCommand, strSubmit, strError)
                        Next
                    Case "receive"
                        Dim strTarget As String = FieldOf(dicFields, "dir")
                        strTarget = If(strTarget = "", Path.Combine(strWork, "inmsg"), LocalPath(strTarget))
                        Directory.CreateDirectory(strTarget)
                        Directory.CreateDirectory(Path.Combine(strHome, "inbox"))
                        For Each strReceived As String In Directory.GetFiles(Path.Combine(strHome, "inbox")).OrderBy(Function(f) f)
                            Dim strDestination As String = Path.Combine(strTarget, Path.GetFileName(strReceived))
                            If File.Exists(strDestination) Then File.Delete(strDestination)
                            File.Move(strReceived, strDestination)
                            AddJob(lstJobs, intFailed, strCommand, strDestination, Nothing)
                        Next
                    Case "changepassword"
                        Dim lstProfile As List(Of String) = If(File.Exists(strProfile), File.ReadAllLines(strProfile).ToList, New List(Of String) From {"Mailbox=" & Path.GetFileNameWithoutExtension(strProfile)})
                        Dim strStored As String = lstProfile.FirstOrDefault(Function(l) l.StartsWith("Password="))
                        If strStored IsNot Nothing AndAlso strStored <> "Password=" & FieldOf(dicFields, "old_pwd") Then
                            AddJob(lstJobs, intFailed, strCommand, strProfile, "Wrong password")
                        Else
                            lstProfile.Remove(strStored)
                            lstProfile.Add("Password=" & FieldOf(dicFields, "new_pwd"))
                            File.WriteAllLines(strProfile, lstProfile)
                            AddJob(lstJobs, intFailed, strCommand, strProfile, Nothing)
                        End If
                    Case Else
                        AddJob(lstJobs, intFailed, strCommand, "", "Unknown command: " & strCommand)
                End Select
            Next
        Next

        File.WriteAllLines(Path.Combine(strWork, "pmmout.msg"), lstJobs)
        File.WriteAllLines(Path.Combine(strWork, "phoenix.sta"), {If(intFailed = 0, "0", "-1"),
                           "Mailbox " & Path.GetFileNameWithoutExtension(strProfile), (lstJobs.Count - intFailed) & " of " & lstJobs.Count & " job(s) done"})
        File.AppendAllLines(Path.Combine(strWork, "phoenix.trc"), lstJobs.Select(Function(j) Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & j))
        Return If(intFailed = 0, 0, 1)
    End Function

    Private Sub AddJob(ByVal lstJobs As List(Of String), ByRef intFailed As Integer, ByVal strCommand As String, ByVal strFile As String, ByVal strError As String)
        If strError IsNot Nothing Then intFailed += 1
        lstJobs.Add("Job No " & (lstJobs.Count + 1) & "|Command=" & strCommand & "|filename=" & strFile & "|ErrorMsg=" & If(strError Is Nothing, "null", strError.Replace("|", "/")))
    End Sub

    Private Function FieldOf(ByVal dicFields As Dictionary(Of String, String), ByVal strName As String) As String
        Return If(dicFields.ContainsKey(strName), dicFields(strName).Trim, "")
    End Function

    ''' <summary>A path the program wrote with Windows separators, in this machine's form.</summary>
    Private Function LocalPath(ByVal strPath As String) As String
        Return strPath.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

End Module
