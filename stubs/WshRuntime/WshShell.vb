' Stand-in for the Windows Script Host's "WScript.Shell" COM object, which can't be had here (there is
' no COM). CreateObject("WScript.Shell") finds this class by its ProgId in the program's folder. It
' has the one member the program calls: CreateShortcut(path).TargetPath, read from the .lnk file's
' link information (the Shell Link binary format).
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace IWshRuntimeLibrary

    <ProgId("WScript.Shell")>
    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class WshShortcut
        Private Const HasLinkTargetIDList As Integer = &H1
        Private Const HasLinkInfo As Integer = &H2

        ''' <summary>The local path the shortcut points at; empty for a new or a network-only shortcut.</summary>
        Public ReadOnly Property TargetPath As String = ""

        Friend Sub New(ByVal strPath As String)
            If Not File.Exists(strPath) Then Return
            Dim bytLink() As Byte = File.ReadAllBytes(strPath)
            If bytLink.Length < 76 OrElse BitConverter.ToInt32(bytLink, 0) <> 76 Then Return
            Dim intFlags As Integer = BitConverter.ToInt32(bytLink, 20)
            Dim intOffset As Integer = 76
            If (intFlags And HasLinkTargetIDList) <> 0 Then intOffset += 2 + BitConverter.ToUInt16(bytLink, intOffset)
            If (intFlags And HasLinkInfo) = 0 Then Return
            ' LinkInfo: size, header size, flags, then the offsets of the volume, the local base path,
            ' the network link and the common path suffix, each from the start of LinkInfo.
            Dim intInfoFlags As Integer = BitConverter.ToInt32(bytLink, intOffset + 8)
            If (intInfoFlags And 1) = 0 Then Return
            Dim strBase As String = AnsiString(bytLink, intOffset + BitConverter.ToInt32(bytLink, intOffset + 16))
            Dim strSuffix As String = AnsiString(bytLink, intOffset + BitConverter.ToInt32(bytLink, intOffset + 24))
            TargetPath = strBase & strSuffix
        End Sub

        Private Shared Function AnsiString(ByVal bytData() As Byte, ByVal intStart As Integer) As String
            Dim intEnd As Integer = Array.IndexOf(bytData, CByte(0), intStart)
            If intEnd < 0 Then intEnd = bytData.Length
            Return Encoding.Default.GetString(bytData, intStart, intEnd - intStart)
        End Function
    End Class

End Namespace
