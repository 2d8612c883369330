Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Decrypts Base64 text with the named symmetric algorithm ("TripleDES"). The vendor's key is
''' not part of this program, so the algorithm keeps the random key it is created with: no
''' serial key decrypts to a valid one, and the activation check refuses every key.
''' </summary>
Public Class CalnoRixCryptoG

    Private mobjAlgorithm As SymmetricAlgorithm

    Public Sub New(ByVal strAlgorithm As String)
        mobjAlgorithm = SymmetricAlgorithm.Create(strAlgorithm)
    End Sub

    Public Function Decrypt(ByVal strEncrypted As String) As String
        Dim bytEncrypted() As Byte = Convert.FromBase64String(strEncrypted)
        Using objDecryptor As ICryptoTransform = mobjAlgorithm.CreateDecryptor()
            Return Encoding.UTF8.GetString(objDecryptor.TransformFinalBlock(bytEncrypted, 0, bytEncrypted.Length))
        End Using
    End Function

    ''' <summary>The date that follows the 7 mailbox characters at the start of the decrypted key.</summary>
    Public Function DecryptDate(ByVal strEncrypted As String) As Date
        Return CDate(Mid(Decrypt(strEncrypted).Trim, 8).Trim)
    End Function

End Class
