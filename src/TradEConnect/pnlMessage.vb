Imports System.IO

''' <summary>
''' The information page of a declaration module in the main window (IPTMessage.htm …): frmMain
''' hands it the page as HTMLFile and calls Browse. With no file it browses URL. oDoc is the page
''' once loaded. Mono has no HTML engine for WebBrowser, so there the page stays blank.
''' </summary>
Public Class pnlMessage
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents wbMessage As System.Windows.Forms.WebBrowser
    Private mobjHTMLFile As FileStream
    Private mstrURL As String
    Private mobjDoc As HtmlDocument

    Public Sub New()
        MyBase.New()
        wbMessage = New System.Windows.Forms.WebBrowser
        wbMessage.Name = "wbMessage"
        wbMessage.Dock = DockStyle.Fill
        Me.Controls.Add(wbMessage)
        Me.Name = "pnlMessage"
    End Sub

    Public WriteOnly Property HTMLFile() As FileStream
        Set(ByVal Value As FileStream)
            mobjHTMLFile = Value
        End Set
    End Property

    Public Property URL() As String
        Get
            Return mstrURL
        End Get
        Set(ByVal Value As String)
            mstrURL = Value
        End Set
    End Property

    Public Property oDoc() As HtmlDocument
        Get
            Return mobjDoc
        End Get
        Set(ByVal Value As HtmlDocument)
            mobjDoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the page of HTMLFile, read to its end and closed, so the next selection can open the
    ''' file again; with no file, navigates to URL.
    ''' </summary>
    Public Sub Browse()
        If mobjHTMLFile IsNot Nothing Then
            Using objReader As New StreamReader(mobjHTMLFile)
                wbMessage.DocumentText = objReader.ReadToEnd()
            End Using
            mobjHTMLFile = Nothing
        ElseIf Not String.IsNullOrEmpty(mstrURL) Then
            wbMessage.Navigate(mstrURL)
        End If
    End Sub

    Private Sub wbMessage_DocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs) Handles wbMessage.DocumentCompleted
        mobjDoc = wbMessage.Document
    End Sub

End Class
