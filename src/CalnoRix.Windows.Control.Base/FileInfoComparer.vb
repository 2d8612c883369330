Imports System.IO

''' <summary>
''' Sorts shortcut (.lnk) paths by the creation time of the files they point to, newest first.
''' </summary>
Public Class FileInfoComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Convert to FileInfo
        Dim shell = CreateObject("WScript.Shell")
        Dim FileInfo1 As FileInfo
        Dim FileInfo2 As FileInfo

        ' The parameters are reused to hold the resolved target paths. The shell object is
        ' late-bound COM, so this compiles only with Option Strict Off.
        x = shell.CreateShortcut(x).TargetPath
        y = shell.CreateShortcut(y).TargetPath
        FileInfo1 = New FileInfo(x.ToString)

        FileInfo2 = New FileInfo(y.ToString)

        ' Compare the file date differences.
        Compare = Date.Compare(FileInfo2.CreationTime, FileInfo1.CreationTime)
    End Function

End Class
