' Stand-in for the mail-exchange client's profile tool setpro.exe, which can't be had here. Started
' as "setpro.exe <folder>\<mailbox>.pro", it makes the mailbox's profile when there is none, a line
' "Mailbox=<mailbox>", which MHAccess.exe is later started with; a profile already there is kept.
Imports System.IO

Module Program

    Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("Usage: setpro.exe <mailbox>.pro")
            Return 1
        End If
        Dim strProfile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, args(0).Replace("\"c, Path.DirectorySeparatorChar))
        If Not File.Exists(strProfile) Then
            Directory.CreateDirectory(Path.GetDirectoryName(strProfile))
            File.WriteAllText(strProfile, "Mailbox=" & Path.GetFileNameWithoutExtension(strProfile) & Environment.NewLine)
        End If
        Return 0
    End Function

End Module
