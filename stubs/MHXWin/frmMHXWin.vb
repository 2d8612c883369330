' Stand-in for the mail-exchange client's window MHXWin.exe, which can't be had here. It shows the
' client's outbox and inbox, the folders beside it that MHAccess.exe submits into and receives from.
Imports System.IO

Public Class frmMHXWin
    Inherits Form

    Private ReadOnly txtFolders As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .WordWrap = False}

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmMHXWin)
    End Sub

    Public Sub New()
        ' Its own folder, from the path it was started by: the program names it with backslashes, which
        ' Mono leaves in the path, so that its base directory would be the folder above.
        Dim strHome As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar))
        Text = "MHX - " & strHome
        Size = New Size(600, 400)
        Controls.Add(txtFolders)
        Dim lstLines As New List(Of String)
        For Each strFolder As String In {"outbox", "inbox"}
            Dim strPath As String = Path.Combine(strHome, strFolder)
            lstLines.Add(strFolder & ":")
            If Directory.Exists(strPath) Then lstLines.AddRange(Directory.GetFiles(strPath).Select(Function(f) "  " & Path.GetFileName(f)))
            lstLines.Add("")
        Next
        txtFolders.Lines = lstLines.ToArray()
    End Sub
End Class
