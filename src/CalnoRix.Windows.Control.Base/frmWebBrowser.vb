''' <summary>
''' Window that shows the web page it is opened with.
''' </summary>
Public Class frmWebBrowser
    Inherits System.Windows.Forms.Form

    Private WithEvents wbMain As System.Windows.Forms.WebBrowser

    Public Sub New(ByVal strURL As String)
        MyBase.New()
        Me.wbMain = New System.Windows.Forms.WebBrowser
        Me.wbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbMain.Name = "wbMain"
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.wbMain)
        Me.Name = "frmWebBrowser"
        Me.Text = strURL
        Me.wbMain.Navigate(strURL)
    End Sub

End Class
