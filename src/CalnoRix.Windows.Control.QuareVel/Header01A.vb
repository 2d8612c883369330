''' <summary>
''' The header section of the certificate of origin form: Header01 with the certificate the
''' declaration applies for.
''' </summary>
Public Class Header01A
    Inherits Header01

    Private mobjCertificate As Global.QuareVel.UC.Certificate

    Public Property PermitCertificate() As Global.QuareVel.UC.Certificate
        Get
            Return mobjCertificate
        End Get
        Set(ByVal value As Global.QuareVel.UC.Certificate)
            mobjCertificate = value
        End Set
    End Property

End Class
