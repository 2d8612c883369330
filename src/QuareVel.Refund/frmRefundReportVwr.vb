''' <summary>
''' Form that receives a job number and a message type from its caller through two write-only
''' properties, each stored as given in a private string field that outside code cannot read back.
''' </summary>
Public Class frmRefundReportVwr

#Region " Private Variable "

    Dim mstrJobNumberRef As String
    Dim mstrMesssageTypeRef As String

    Public WriteOnly Property JobNumberRef() As String
        Set(ByVal Value As String)
            mstrJobNumberRef = Value
        End Set
    End Property

    Public WriteOnly Property MesssageTypeRef() As String
        Set(ByVal Value As String)
            mstrMesssageTypeRef = Value
        End Set
    End Property

#End Region

    Private Sub rpv_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub
End Class
