' Stand-in for the Scripting Runtime's "Scripting.FileSystemObject" COM object, which can't be had
' here (there is no COM). CreateObject("Scripting.FileSystemObject") finds this class by its ProgId
' in the program's folder. It has the one member the program calls, DeleteFile.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Sub DeleteFile(ByVal FileSpec As String)
            File.Delete(FileSpec)
        End Sub
    End Class

End Namespace
