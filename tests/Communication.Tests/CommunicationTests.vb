Imports System.Data.SQLite
Imports System.IO
Imports System.IO.Compression
Imports CalnoRix.Utilities

''' <summary>
''' The communication screens, opened as frmMain opens them, on the database built beside the
''' tests, with the mail-exchange client stand-in in a communication directory of their own.
''' </summary>
Public Class CommunicationTests
    Implements IDisposable

    Private Const CR As String = "TESTCR0018"
    Private Const USR As String = "TESTUSER18"
    ''' <summary>The client's profile is the mailbox without its first five characters.</summary>
    Private Const MAILBOX As String = "MBOX01234567"
    Private ReadOnly mstrComm As String = Path.Combine(Path.GetTempPath, "CommunicationTests" & Guid.NewGuid.ToString("N"))
    ''' <summary>Type and caption of each modal dialog the screens opened, closed by the timer.</summary>
    Private ReadOnly mlstDialogs As New List(Of String)
    Private WithEvents mtmrDialogs As New Timer With {.Interval = 100}
    ''' <summary>The file a save dialog is answered with.</summary>
    Private mstrSaveAs As String

    Public Sub New()
        Directory.CreateDirectory(mstrComm)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MHAccess.exe"), Path.Combine(mstrComm, "MHAccess.exe"))
        Sql("DELETE FROM ttec_configuration_code")
        InsertRow("ttec_configuration_code", "Company_CR_Number", CR, "Communication_Directory", mstrComm)
        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_HEADER", "TTEC_TED_PERMIT", "TTEC_TED_SUPPORTING_DOC_REF", "TTEC_TED_UPDATE", "TTEC_TED_REFUND"}
            Sql("DELETE FROM " & strTable & " WHERE CR_Number = @p0", CR)
        Next
        ' Mono's file dialog opens in its last folder, else the desktop folder, and stops at a message
        ' box when neither exists (a new home).
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        mtmrDialogs.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mtmrDialogs.Stop()
        Directory.Delete(mstrComm, True)
    End Sub

    Private Sub mtmrDialogs_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mtmrDialogs.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
            If frm.Modal AndAlso frm.Text = "Export to Excel" Then
                frm.Controls.OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".csv")).Text = mstrSaveAs
                frm.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            ElseIf frm.Modal Then
                mlstDialogs.Add(frm.GetType.Name & ":" & frm.Text)
                frm.Close()
            End If
        Next
    End Sub

    ''' <summary>A declaration as the entry screens leave it, in status strStatus.</summary>
    Private Shared Sub StoreDeclaration(ByVal strJob As String, ByVal strMessageType As String, ByVal strStatus As String)
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", strJob, "CR_Number", CR, "User_ID", USR, "Message_Type", strMessageType, "Message_Status", strStatus)
        InsertRow("TTEC_TED_HEADER", "Job_Number", strJob, "CR_Number", CR, "User_ID", USR, "Message_Type", strMessageType, "Declaration_Type", "BKT")
    End Sub

    Private Shared Function Status(ByVal strJob As String) As String
        Return CStr(Sql("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND CR_Number = @p1", strJob, CR).Rows(0)(0))
    End Function

    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>The Out-Tray as frmMain's LoadCommunicationSend opens it, after its Shown.</summary>
    Private Shared Function OpenOutTray() As Form
        Dim frm As New QuavoVex.MHXSend(CR, USR, "TRADENET01", MAILBOX, "C")
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub OutTraySendsTheDeclarationsMovedToItThroughTheClient()
        StoreDeclaration("TSTSEND1", "IPTDEC", "C")
        StoreDeclaration("TSTSEND2", "OUTDEC", "C")
        ' A refund: an update of a permit, whose update record holds the refund.
        StoreDeclaration("TSTSEND3", "IPTUPD", "C")
        InsertRow("TTEC_TED_UPDATE", "Job_Number", "TSTSEND3", "CR_Number", CR, "User_ID", USR, "Update_Indicator_Code", "PRS", "Update_Permit_Number", "AB12345678C")
        InsertRow("TTEC_TED_REFUND", "Job_Number", "TSTSEND3", "CR_Number", CR, "User_ID", USR, "Reason_Code", "RF04")
        Dim frm As Form = OpenOutTray()
        Find(Of Button)(frm, "btnAAR").PerformClick()
        Find(Of Button)(frm, "btnSend").PerformClick()

        Dim strSent As String = File.ReadAllText(Path.Combine(mstrComm, "send.xml"))
        Assert.Contains("TSTSEND1", strSent)
        Assert.Contains("TSTSEND2", strSent)
        Assert.Contains("AB12345678C", strSent)
        Assert.Contains("RF04", strSent)
        Assert.Single(Directory.GetFiles(Path.Combine(mstrComm, "outbox"), "*_send.xml"))
        Assert.Equal("S", Status("TSTSEND1"))
        Assert.Equal("S", Status("TSTSEND2"))
        Assert.Equal("S", Status("TSTSEND3"))
        Using zip As ZipArchive = ZipFile.OpenRead(Directory.GetFiles(Path.Combine(mstrComm, "outmsg"), "Archive.*.zip").Single)
            Assert.Contains("send.xml", zip.Entries.Select(Function(z) z.Name))
        End Using
        ' The send report was shown over MHXData.xml, one message element for each job.
        Assert.Contains(mlstDialogs, Function(s) s.StartsWith("frmReportViewer"))
        Assert.Equal(4, Xml.Linq.XDocument.Load(Path.Combine(CalnoRixRegReader.getDatabaseDirectory, "MHXData.xml")).Root.Elements.Count)
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub OutTraySendsOnlyOnceMessagesAreMovedToIt()
        StoreDeclaration("TSTSEND3", "IPTDEC", "C")
        Dim frm As Form = OpenOutTray()
        Dim btnSend As Button = Find(Of Button)(frm, "btnSend")
        Assert.Equal(1, Find(Of DataGridView)(frm, "dgvDoc").RowCount)
        Assert.False(btnSend.Enabled)
        Find(Of Button)(frm, "btnAAR").PerformClick()
        Assert.True(btnSend.Enabled)
        Find(Of Button)(frm, "btnRAL").PerformClick()
        Assert.False(btnSend.Enabled)
        btnSend.PerformClick()
        Assert.False(File.Exists(Path.Combine(mstrComm, "send.msg")))
        Assert.Equal("C", Status("TSTSEND3"))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub OutTrayKeepsTheMessagesUnsentWhenTheClientFails()
        ' A declaration with an attachment is submitted as <job>.xml with its files; a file that is
        ' gone makes the client fail.
        StoreDeclaration("TSTSEND4", "IPTDEC", "C")
        InsertRow("TTEC_TED_SUPPORTING_DOC_REF", "Job_Number", "TSTSEND4", "CR_Number", CR, "User_ID", USR, "Sequence_Number", 1, "File_Name", Path.Combine(mstrComm, "gone.pdf"))
        Dim frm As Form = OpenOutTray()
        Find(Of Button)(frm, "btnAAR").PerformClick()
        Find(Of Button)(frm, "btnSend").PerformClick()

        Assert.Contains("attachment_files=" & Path.Combine(mstrComm, "gone.pdf"), File.ReadAllText(Path.Combine(mstrComm, "send.msg")))
        Assert.Contains(mlstDialogs, Function(s) s.EndsWith("Communication - Out-Tray"))
        Assert.Equal("C", Status("TSTSEND4"))
        Assert.Single(Directory.GetFiles(Path.Combine(mstrComm, "outmsg"), "Archive.*.zip"))
    End Sub

    <Fact>
    Public Sub OutTrayReportsASendWhoseClientDoesNotStartAndKeepsItsFiles()
        StoreDeclaration("TSTSEND7", "IPTDEC", "C")
        Dim frm As Form = OpenOutTray()
        ' The client is taken away after the Out-Tray found it, so it cannot be started.
        File.Delete(Path.Combine(mstrComm, "MHAccess.exe"))
        Find(Of Button)(frm, "btnAAR").PerformClick()
        Find(Of Button)(frm, "btnSend").PerformClick()

        Assert.Contains(mlstDialogs, Function(s) s.EndsWith("Communication - Out-Tray"))
        Assert.Equal("C", Status("TSTSEND7"))
        Assert.False(Directory.Exists(Path.Combine(mstrComm, "outmsg")))
    End Sub

    <Fact>
    Public Sub ResetSendStatusBringsTheSelectedJobBackToComplete()
        StoreDeclaration("TSTRSET1", "IPTDEC", "S")
        StoreDeclaration("TSTRSET2", "OUTDEC", "S")
        ' A job whose permit came back holds two messages and is no longer listed.
        StoreDeclaration("TSTRSET3", "INPDEC", "S")
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", "TSTRSET3", "CR_Number", CR, "User_ID", USR, "Message_Type", "INPPMT", "Message_Status", "R")
        Dim frm As New QuavoVex.MHXResetStatus(CR, USR, "S")
        frm.Show()
        Dim dgvSent As DataGridView = Find(Of DataGridView)(frm, "dgvSent")
        dgvSent.Refresh() ' draws the row numbers, whose row style has no font under Mono
        Assert.Equal({"TSTRSET2", "TSTRSET1"}, dgvSent.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Job_Number").Value)))

        dgvSent.ClearSelection()
        dgvSent.Rows(1).Selected = True
        Find(Of Button)(frm, "btnReset").PerformClick()

        Assert.Equal("C", Status("TSTRSET1"))
        Assert.Equal("S", Status("TSTRSET2"))
        Assert.Equal({"TSTRSET2"}, dgvSent.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Job_Number").Value)))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ReceivedPermitLandsInTheInTray()
        StoreDeclaration("TSTRECV1", "IPTDEC", "S")
        ' The permit as the mail exchange hands it over: the job's rows, in tables of the database's names.
        Dim ds As New DataSet("NewTradeNetResponse")
        ds.Tables.Add("TTEC_TED_TRADENET_MESSAGE")
        ds.Tables(0).Columns.Add("Job_Number") : ds.Tables(0).Columns.Add("Message_Type") : ds.Tables(0).Columns.Add("Document_Status")
        ds.Tables(0).Rows.Add("TSTRECV1", "IPTPMT", "A")
        ds.Tables.Add("TTEC_TED_PERMIT")
        ds.Tables(1).Columns.Add("Job_Number") : ds.Tables(1).Columns.Add("Permit_Number") : ds.Tables(1).Columns.Add("Permit_Approval_Date", GetType(Date))
        ds.Tables(1).Rows.Add("TSTRECV1", "PMT0001", Today)
        Directory.CreateDirectory(Path.Combine(mstrComm, "inbox"))
        ds.WriteXml(Path.Combine(mstrComm, "inbox", "TSTRECV1.xml"), XmlWriteMode.WriteSchema)

        Dim frm As New QuavoVex.MHXRecv(USR, CR, "TRADENET01", MAILBOX)
        frm.Show()
        Find(Of Button)(frm, "btnReceive").PerformClick()
        Assert.Empty(mlstDialogs)
        Assert.Equal("IPTPMT", Find(Of DataGridView)(frm, "dgvRecv").Rows(0).Cells(0).Value)
        frm.Dispose()

        Dim tblInTray As DataTable = New QuareVel.DC.TradeNetMessageDC().LoadInTrayPermitRecords(CR, USR, "View All Permits/Reply Status", "Permit Received From", Today, Today)
        Dim rowPermit As DataRow = tblInTray.Rows.Cast(Of DataRow).Single(Function(r) CStr(r("Job_Number")) = "TSTRECV1")
        Assert.Equal("IPTPMT", rowPermit("Message_Type"))
        Assert.Equal("PMT0001", rowPermit("Permit_Number"))
        Assert.Equal("Approved", rowPermit("Document_Status"))
        ' The declaration sent for the job stays beside its permit.
        Assert.Equal("S", Status("TSTRECV1"))
    End Sub

    ''' <summary>A permit received today for strJob, approved on dteApproved.</summary>
    Private Shared Sub StorePermit(ByVal strJob As String, ByVal strPermitNumber As String, ByVal dteApproved As Date)
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", strJob, "CR_Number", CR, "User_ID", USR, "Message_Type", "OUTPMT", "Message_Status", "R", "Document_Status", "A", "Date_Received", Now)
        InsertRow("TTEC_TED_PERMIT", "Job_Number", strJob, "CR_Number", CR, "User_ID", USR, "Permit_Number", strPermitNumber, "Permit_Approval_Date", dteApproved)
    End Sub

    <Fact>
    Public Sub CCNExportWritesThePermitsApprovedInTheRange()
        StorePermit("TSTCCN01", "PMTCCN01", Today)
        StorePermit("TSTCCN02", "PMTCCN02", Today.AddDays(-10))
        Dim frm As New CCN.frmExport
        frm.DisplayCRNumber = CR
        frm.DisplayUserID = USR
        frm.Bind_Controls()
        frm.Show()
        Find(Of Button)(frm, "btnSearch").PerformClick()
        mstrSaveAs = Path.Combine(mstrComm, "CCN.csv")
        Find(Of Button)(frm, "btnExport").PerformClick()

        Dim strLines() As String = File.ReadAllLines(mstrSaveAs)
        Assert.Equal(2, strLines.Length)
        Assert.Contains("PMTCCN01", strLines(1))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub CCNExportRefusesAReversedRangeAndAnEmptyList()
        StorePermit("TSTCCN03", "PMTCCN03", Today)
        Dim frm As New CCN.frmExport
        frm.DisplayCRNumber = CR
        frm.DisplayUserID = USR
        frm.Bind_Controls()
        frm.Show()
        Find(Of DateTimePicker)(frm, "dtpDateFrom").Value = Today.AddDays(1)
        Find(Of Button)(frm, "btnSearch").PerformClick()
        Find(Of Button)(frm, "btnExport").PerformClick()

        Assert.Equal({"MessageBoxForm:CCN Export", "MessageBoxForm:CCN Export"}, mlstDialogs)
        Assert.Equal(0, Find(Of DataGridView)(frm, "dgvCCN").RowCount)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub MailboxPasswordIsChangedThroughTheClient()
        Dim frm As New QuavoVex.MHXChangePassword(MAILBOX)
        frm.Show()
        Find(Of TextBox)(frm, "txtNewPassword").Text = "First90"
        Find(Of TextBox)(frm, "txtConfirmPassword").Text = "First90"
        Find(Of Button)(frm, "btnOK").PerformClick()
        Assert.Equal(DialogResult.OK, frm.DialogResult)
        Assert.Contains("Password=First90", File.ReadAllLines(Path.Combine(mstrComm, "1234567.pro")))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub MailboxPasswordChangeRefusesAWrongOldOrUnconfirmedPassword()
        File.WriteAllLines(Path.Combine(mstrComm, "1234567.pro"), {"Mailbox=1234567", "Password=First90"})
        Dim frm As New QuavoVex.MHXChangePassword(MAILBOX)
        frm.Show()
        Find(Of TextBox)(frm, "txtOldPassword").Text = "Wrong"
        Find(Of TextBox)(frm, "txtNewPassword").Text = "Second90"
        Find(Of TextBox)(frm, "txtConfirmPassword").Text = "Second90"
        Find(Of Button)(frm, "btnOK").PerformClick()
        Find(Of TextBox)(frm, "txtOldPassword").Text = "First90"
        Find(Of TextBox)(frm, "txtConfirmPassword").Text = "Second9"
        Find(Of Button)(frm, "btnOK").PerformClick()

        Assert.Equal(2, mlstDialogs.Count)
        Assert.NotEqual(DialogResult.OK, frm.DialogResult)
        Assert.Contains("Password=First90", File.ReadAllLines(Path.Combine(mstrComm, "1234567.pro")))
        frm.Dispose()
    End Sub

End Class
