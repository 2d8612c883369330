Imports System
Imports java.io
Imports java.util
Imports java.util.zip

''' <summary>
''' Builds the zip file with the java.util.zip classes from vjslib.
''' </summary>
Public Class ZipUtility
    Public Shared Function CreateZip(ByVal colFileNames As System.Collections.Specialized.StringCollection, _
      ByVal ZipFileName As String) As Boolean
        Dim Zip As ZipOutputStream = Nothing
        Dim ZipEntry As ZipEntry
        Dim bFile As Boolean
        Dim oFileStream As FileInputStream = Nothing
        Dim Buffer As SByte()
        Dim sCurFile As String
        Dim Count As Integer

        Try
            Zip = New ZipOutputStream(New FileOutputStream(ZipFileName, False))
            ' Java streams read and write signed bytes, so the buffer is SByte. Files are copied
            ' 1024 bytes at a time.
            Buffer = New SByte(1023) {}
            For Each sCurFile In colFileNames 'For Each referring to the FileName
                ' Missing files are skipped without notice. If none exist, an empty archive is
                ' still written and True is returned.
                If DoesFileExist(sCurFile) = True Then 'This calls the function to check if the file exists
                    ' Only the file name is stored, so the archive has no folders.
                    ZipEntry = New ZipEntry((New System.IO.FileInfo(sCurFile)).Name) 'Table Entry
                    ' 8 is ZipEntry.DEFLATED, so entries are compressed and size and CRC need not
                    ' be set beforehand.
                    ZipEntry.setMethod(8) 'Set the Method
                    Zip.putNextEntry(ZipEntry) 'put the next entry
                    oFileStream = New FileInputStream(sCurFile) 'Declare New FileStream
                    Count = 0 'Declare Count to 0
                    Count = oFileStream.read(Buffer, 0, Buffer.Length)
                    ' read returns -1 at end of file, which ends the loop.
                    Do While Count > 0
                        Zip.write(Buffer, 0, Count)
                        Count = oFileStream.read(Buffer, 0, Buffer.Length)
                    Loop
                    oFileStream.close() 'close the FileStream
                    Zip.closeEntry() 'Close the Entry in the zip file
                End If
            Next

            Zip.close() 'Close file
            bFile = True
        Catch ex As Exception
            ' Every failure is rethrown, so the caller gets either True or an exception.
            Try
                If Not oFileStream Is Nothing Then oFileStream.close()
            Catch
            End Try
            Try
                If Not Zip Is Nothing Then Zip.close()
            Catch
            End Try
            Throw ex
        End Try
        Return bFile
    End Function

    Private Shared Function DoesFileExist(ByVal oFileName As String) As Boolean
        Return IO.File.Exists(oFileName)
    End Function
End Class
