Imports System.IO

''' <summary>
''' Files named as the program keeps them. The mail-client stand-in (stubs/MHAccess) compiles this
''' file too.
''' </summary>
Public Module CalnoRixFile

    ''' <summary>
    ''' The file strPath names, found whatever the case of its name, as on Windows (the program keeps
    ''' chosen names upper-cased): each part of the path that is not there as written is the entry of
    ''' its folder of that name in any case.
    ''' </summary>
    Public Function FoundPath(ByVal strPath As String) As String
        Dim strFull As String = Path.GetFullPath(strPath)
        Dim strFound As String = Path.GetPathRoot(strFull)
        For Each strPart As String In strFull.Substring(strFound.Length).Split(Path.DirectorySeparatorChar)
            Dim strNext As String = Path.Combine(strFound, strPart)
            If Not File.Exists(strNext) AndAlso Not Directory.Exists(strNext) AndAlso Directory.Exists(strFound) Then
                strNext = If(Directory.GetFileSystemEntries(strFound).FirstOrDefault(Function(e) String.Equals(Path.GetFileName(e), strPart, StringComparison.OrdinalIgnoreCase)), strNext)
            End If
            strFound = strNext
        Next
        Return strFound
    End Function

End Module
