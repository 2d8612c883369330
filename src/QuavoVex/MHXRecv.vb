Imports System.IO

''' <summary>
''' Receive window. Receive has the mail-exchange client hand over the messages waiting in the
''' mailbox (into inmsg in the communication directory), stores each one as a received message,
''' where the In-Tray and the CCP explorers list it, and lists it here.
''' </summary>
Public Class MHXRecv

    Private mstrUserID As String
    Private mstrCRNumber As String
    Private mstrUserMailbox As String
    Private mstrCommunicationDirectory As String

    ''' <summary>The recipient mailbox is the Out-Tray's; receiving takes what any sender left.</summary>
    Public Sub New(ByVal strUserID As String, ByVal strCRNumber As String, ByVal strRecipientMailbox As String, ByVal strUserMailbox As String)
        InitializeComponent()
        mstrUserID = strUserID
        mstrCRNumber = strCRNumber
        mstrUserMailbox = strUserMailbox
    End Sub

    Private Sub MHXRecv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mstrCommunicationDirectory = MHXClient.CommunicationDirectory()
        If mstrCommunicationDirectory Is Nothing Then
            MessageBox.Show("MHAccess program was not installed or MHAccess path was not set in System Configuration.", "Communication - In-Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    ''' <summary>
    ''' Each result line of the client names a received file, or the error that kept it back. A file
    ''' is stored whole or not at all; the errors are shown together at the end.
    ''' </summary>
    Private Sub btnReceive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReceive.Click
        Dim mclsReports As New CalnoRix.Reports.Reports
        Dim strErrors As String = ""
        Cursor = Cursors.WaitCursor
        Try
            For Each strLine As String In MHXClient.RunClient(mstrCommunicationDirectory, "recv.msg", "Command=Receive", mstrUserMailbox)
                Dim strFile As String = MHXClient.FieldOf(strLine, "filename")
                Try
                    If MHXClient.FieldOf(strLine, "ErrorMsg") <> "null" Then Throw New IOException(MHXClient.FieldOf(strLine, "ErrorMsg"))
                    CreateXML.NewTradeNetResponseXML.saveOutboundMessage(mstrCRNumber, mstrUserID, strFile)
                    Dim dsReceived As New DataSet
                    dsReceived.ReadXml(strFile)
                    If dsReceived.Tables.Contains("TTEC_TED_TRADENET_MESSAGE") Then
                        For Each row As DataRow In dsReceived.Tables("TTEC_TED_TRADENET_MESSAGE").Rows
                            dgvRecv.Rows.Add(row("Message_Type"), row("Job_Number"), Now, Path.GetFileName(strFile))
                            mclsReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "Communication - In-Tray", "Receive Document References : " & row("Job_Number").ToString & "/" & row("Message_Type").ToString)
                        Next
                    End If
                Catch ex As Exception
                    strErrors &= vbCrLf & Path.GetFileName(strFile) & " " & ex.Message
                End Try
            Next
        Catch ex As Exception
            strErrors &= vbCrLf & ex.Message
        Finally
            Cursor = Cursors.Default
        End Try
        grpRecv.Text = "Received (" & dgvRecv.RowCount & ")"
        If strErrors <> "" Then MessageBox.Show("MHAccess Error :" & strErrors, "Communication - In-Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
