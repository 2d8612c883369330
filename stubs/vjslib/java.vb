' Stand-in for the J# class library's java.io and java.util.zip (vjslib), which can't be had here:
' the file streams and the zip writer that the program's ZipUtility uses, with the members it calls,
' handing on to System.IO and System.IO.Compression. As in Java, reads and writes take signed bytes
' and read returns -1 at the end of a file.
Imports System.IO.Compression

Namespace java.io

    Public Class OutputStream
        Protected ReadOnly mobjStream As System.IO.Stream

        Protected Sub New(ByVal objStream As System.IO.Stream)
            mobjStream = objStream
        End Sub

        Public Overridable Sub write(ByVal b() As SByte, ByVal off As Integer, ByVal len As Integer)
            mobjStream.Write(Bytes(b, off, len), 0, len)
        End Sub

        Public Overridable Sub close()
            mobjStream.Dispose()
        End Sub

        Friend Sub WriteBytes(ByVal bytData() As Byte)
            mobjStream.Write(bytData, 0, bytData.Length)
        End Sub

        Protected Shared Function Bytes(ByVal b() As SByte, ByVal off As Integer, ByVal len As Integer) As Byte()
            Dim bytData(len - 1) As Byte
            Buffer.BlockCopy(b, off, bytData, 0, len)
            Return bytData
        End Function
    End Class

    Public Class FileOutputStream
        Inherits OutputStream

        Public Sub New(ByVal name As String, Optional ByVal append As Boolean = False)
            MyBase.New(New System.IO.FileStream(name, If(append, System.IO.FileMode.Append, System.IO.FileMode.Create), System.IO.FileAccess.Write))
        End Sub
    End Class

    Public Class FileInputStream
        Private ReadOnly mobjStream As System.IO.FileStream

        Public Sub New(ByVal name As String)
            mobjStream = New System.IO.FileStream(name, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        End Sub

        ''' <summary>Reads up to len bytes into b from off; -1 at the end of the file.</summary>
        Public Function read(ByVal b() As SByte, ByVal off As Integer, ByVal len As Integer) As Integer
            Dim bytData(len - 1) As Byte
            Dim intCount As Integer = mobjStream.Read(bytData, 0, len)
            If intCount = 0 AndAlso len > 0 Then Return -1
            Buffer.BlockCopy(bytData, 0, b, off, intCount)
            Return intCount
        End Function

        Public Sub close()
            mobjStream.Dispose()
        End Sub
    End Class

End Namespace

Namespace java.util.zip

    Public Class ZipEntry
        Public Const STORED As Integer = 0
        Public Const DEFLATED As Integer = 8

        Friend ReadOnly Name As String
        Friend Method As Integer = DEFLATED

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Sub setMethod(ByVal method As Integer)
            If method <> STORED AndAlso method <> DEFLATED Then Throw New ArgumentException("invalid compression method")
            Me.Method = method
        End Sub
    End Class

    ''' <summary>
    ''' Writes a zip file to the stream it wraps. The archive is built in memory and written out
    ''' whole on close, so an appending file stream gets a complete archive.
    ''' </summary>
    Public Class ZipOutputStream
        Inherits java.io.OutputStream

        Private ReadOnly mobjOut As java.io.OutputStream
        Private ReadOnly mobjArchive As ZipArchive
        Private mobjEntry As System.IO.Stream

        Public Sub New(ByVal out As java.io.OutputStream)
            MyBase.New(New System.IO.MemoryStream)
            mobjOut = out
            mobjArchive = New ZipArchive(mobjStream, ZipArchiveMode.Create, True)
        End Sub

        Public Sub putNextEntry(ByVal e As ZipEntry)
            closeEntry()
            mobjEntry = mobjArchive.CreateEntry(e.Name, If(e.Method = ZipEntry.STORED, CompressionLevel.NoCompression, CompressionLevel.Optimal)).Open()
        End Sub

        Public Overrides Sub write(ByVal b() As SByte, ByVal off As Integer, ByVal len As Integer)
            If mobjEntry Is Nothing Then Throw New InvalidOperationException("no current ZIP entry")
            mobjEntry.Write(Bytes(b, off, len), 0, len)
        End Sub

        Public Sub closeEntry()
            If mobjEntry Is Nothing Then Return
            mobjEntry.Dispose()
            mobjEntry = Nothing
        End Sub

        Public Overrides Sub close()
            closeEntry()
            mobjArchive.Dispose()
            mobjOut.WriteBytes(DirectCast(mobjStream, System.IO.MemoryStream).ToArray())
            mobjOut.close()
        End Sub
    End Class

End Namespace
