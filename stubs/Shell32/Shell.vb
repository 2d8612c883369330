' Stand-in for the Windows shell's automation objects (Shell32: Shell, Folder, FolderItems), which
' can't be had here (there is no COM). As in the shell, a folder is a directory or a zip file:
' CopyHere adds files to a zip file or copies them into a directory, and copies a zip file's items
' out into a directory, through System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace Shell32

    Public Class Shell
        ''' <summary>The folder at the path, a directory or a zip file; Nothing where there is neither.</summary>
        Public Function [NameSpace](ByVal vDir As Object) As Folder
            Dim strPath As String = CStr(vDir)
            If Directory.Exists(strPath) OrElse File.Exists(strPath) Then Return New Folder(strPath)
            Return Nothing
        End Function
    End Class

    Public Class ShellClass
        Inherits Shell
    End Class

    Public Class Folder
        Private ReadOnly mstrPath As String

        Friend Sub New(ByVal strPath As String)
            mstrPath = strPath
        End Sub

        Private ReadOnly Property IsZip As Boolean
            Get
                Return File.Exists(mstrPath)
            End Get
        End Property

        ''' <summary>A zip file's top-level entries and folders, or a directory's files.</summary>
        Public Function Items() As FolderItems
            If IsZip Then
                Using objZip As ZipArchive = ZipFile.OpenRead(mstrPath)
                    Return New FolderItems(objZip.Entries.Select(Function(e) EntryName(e).Split("/"c)(0)).Distinct().
                                           Select(Function(n) New FolderItem(mstrPath, n)))
                End Using
            End If
            Return New FolderItems(Directory.GetFiles(mstrPath).Select(Function(p) New FolderItem(Nothing, p)))
        End Function

        ''' <summary>
        ''' Copies a file path, a FolderItem or all of FolderItems here. Items already here by the same
        ''' name are replaced.
        ''' </summary>
        Public Sub CopyHere(ByVal vItem As Object, Optional ByVal vOptions As Object = Nothing)
            Dim lstItems As IEnumerable(Of FolderItem)
            If TypeOf vItem Is FolderItems Then
                lstItems = DirectCast(vItem, FolderItems).List
            ElseIf TypeOf vItem Is FolderItem Then
                lstItems = {DirectCast(vItem, FolderItem)}
            Else
                lstItems = {New FolderItem(Nothing, CStr(vItem))}
            End If
            For Each objItem As FolderItem In lstItems
                If IsZip Then
                    objItem.AddTo(mstrPath)
                Else
                    objItem.CopyTo(mstrPath)
                End If
            Next
        End Sub

        Friend Shared Function EntryName(ByVal objEntry As ZipArchiveEntry) As String
            Return objEntry.FullName.Replace("\"c, "/"c)
        End Function
    End Class

    Public Class FolderItems
        Friend ReadOnly List As List(Of FolderItem)

        Friend Sub New(ByVal objItems As IEnumerable(Of FolderItem))
            List = objItems.ToList()
        End Sub
    End Class

    ''' <summary>A file on disk, or a top-level entry or folder of a zip file.</summary>
    Public Class FolderItem
        Private ReadOnly mstrZipPath As String
        Private ReadOnly mstrName As String

        Friend Sub New(ByVal strZipPath As String, ByVal strName As String)
            mstrZipPath = strZipPath
            mstrName = strName
        End Sub

        Friend Sub CopyTo(ByVal strDirectory As String)
            If mstrZipPath Is Nothing Then
                File.Copy(mstrName, Path.Combine(strDirectory, Path.GetFileName(mstrName)), True)
                Return
            End If
            Using objZip As ZipArchive = ZipFile.OpenRead(mstrZipPath)
                For Each objEntry As ZipArchiveEntry In objZip.Entries
                    Dim strEntry As String = Folder.EntryName(objEntry)
                    If strEntry <> mstrName AndAlso Not strEntry.StartsWith(mstrName & "/") Then Continue For
                    Dim strTarget As String = Path.Combine(strDirectory, strEntry.Replace("/"c, Path.DirectorySeparatorChar))
                    Directory.CreateDirectory(If(strEntry.EndsWith("/"), strTarget, Path.GetDirectoryName(strTarget)))
                    If Not strEntry.EndsWith("/") Then objEntry.ExtractToFile(strTarget, True)
                Next
            End Using
        End Sub

        Friend Sub AddTo(ByVal strZipPath As String)
            If mstrZipPath IsNot Nothing Then Throw New NotSupportedException("Copying from one zip file into another is not supported.")
            Using objZip As ZipArchive = ZipFile.Open(strZipPath, ZipArchiveMode.Update)
                Dim strEntry As String = Path.GetFileName(mstrName)
                objZip.GetEntry(strEntry)?.Delete()
                objZip.CreateEntryFromFile(mstrName, strEntry)
            End Using
        End Sub
    End Class

End Namespace
