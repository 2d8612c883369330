' Shows header details for an invoice import and lets the user pick the file to import, keeping
' its path in a field for the rest of the form.
Imports QuareVel.UC
Imports System.Windows.Forms
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities

Public Class frmInvoiceImport

    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    Private mobjHeader As Header
    Private mobjCargo As Cargo
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrImportFilePath As String

#Region "For display header info"
    ''' <summary>
    ''' The setter only stores the value, and Load copies it to the status label once, so set it
    ''' before the form is first shown; later sets don't update the label.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            Me.mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            Me.mstrUserID = Value
        End Set
    End Property

#End Region

    Private Sub frmInvoiceImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsCRNumber.Text = mstrCRNumber
        tsUserID.Text = mstrUserID
        ' The time is read once at load, not refreshed, and formatted by the current culture.
        tsDateTime.Text = CStr(Date.Now)
    End Sub

    Public Sub Bind_Controls()

    End Sub

    Private Sub cmdImportBrowsefile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try
            If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                ' Cancelling the dialog leaves the previous path and text unchanged.
                mstrImportFilePath = OpenFileDialog1.FileName
                txtFileInfo.Text = mstrImportFilePath
            End If
        Catch ex As Exception
            ' Errors are shown to the user, not rethrown.
            MessageBox.Show("Import File : " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
