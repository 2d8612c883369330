Imports java.util.zip
Imports java.io

''' <summary>
''' Packs existing files into one zip archive. Each entry is named by file name only, so folders
''' are not kept.
''' </summary>
Public Class ZipUtility
    ''' <summary>
    ''' Creates a Zip file in J#
    ''' </summary>
    Public Shared Function CreateZip(ByVal FileNames As String(), ByVal ZipFileName As String) As Boolean
        ' Paths that do not exist are skipped silently. Any failure is rethrown, so the result
        ' is never False.
        Dim Zipped As ZipOutputStream = Nothing
        Try
            ' Create a zip output stream
            Zipped = New ZipOutputStream(New FileOutputStream(ZipFileName))
            ' Create a data buffer
            Dim data As SByte() = New SByte(1023) {}

            ' Loop through each filename
            For Each sFile As String In FileNames

                ' Only try and zip files that actually exist
                If DoesFileExist(sFile) = True Then

                    ' Create a Zip entry
                    Dim entry As New ZipEntry(New IO.FileInfo(sFile).Name)

                    ' Set the compression method to be used
                    entry.setMethod(java.util.zip.ZipEntry.DEFLATED)

                    ' Add this entry
                    Zipped.putNextEntry(entry)

                    ' Create a file stream linked to the current file
                    Dim file As New FileInputStream(sFile)
                    Try
                        ' Write the contents of the file to the Zip output stream
                        Dim count As Integer = 0
                        ' read returns -1 at end of file, which ends the loop. Each pass copies at
                        ' most 1024 bytes.
                        count = file.read(data, 0, data.Length)
                        While (count > 0)
                            Zipped.write(data, 0, count)
                            count = file.read(data, 0, data.Length)
                        End While
                    Finally
                        file.close()
                    End Try
                    Zipped.closeEntry()

                End If
            Next

            ' Closing writes the zip's central directory, and the archive cannot be opened
            ' without it.
            Zipped.close()
            Return True
        Catch ex As Exception
            If Zipped IsNot Nothing Then
                Try
                    Zipped.close()
                Catch
                End Try
            End If
            Throw ex
        End Try
    End Function

    Private Shared Function DoesFileExist(ByVal FileName As String) As Boolean
        ' Determines if a file exists or not
        Return IO.File.Exists(FileName)
    End Function
End Class
