Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' One-way form of an account password: the SHA-256 digest of its UTF-8 text, in Base64. The
''' same password always gives the same text, so a stored password is checked by comparing
''' digests.
''' </summary>
Public Class CalnoRixPassword

    Private mstrPasswordToEncrypt As String = ""

    Public Property PasswordToEncrypt() As String
        Get
            Return mstrPasswordToEncrypt
        End Get
        Set(ByVal Value As String)
            mstrPasswordToEncrypt = Value
        End Set
    End Property

    Public ReadOnly Property EncryptPassword() As String
        Get
            Using objSHA As SHA256 = SHA256.Create()
                Return Convert.ToBase64String(objSHA.ComputeHash(Encoding.UTF8.GetBytes(mstrPasswordToEncrypt)))
            End Using
        End Get
    End Property

End Class
