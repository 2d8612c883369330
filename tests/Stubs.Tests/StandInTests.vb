Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Data.SQLite
Imports System.Data.SQLite.ADO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports java.io
Imports java.util.zip
Imports Word = Microsoft.Office.Interop.Word

''' <summary>The stand-ins' real work that the program's jobs rest on, called as the program calls it.</summary>
Public Class StandInTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "stubs-" & Guid.NewGuid.ToString("N"))).FullName

    <Fact>
    Public Sub ZipWrittenAsJavaStreamsUnpacksThroughTheShell()
        Dim strFiles() As String = {Path.Combine(mstrDir, "a.csv"), Path.Combine(mstrDir, "b.csv")}
        System.IO.File.WriteAllText(strFiles(0), "A")
        System.IO.File.WriteAllText(strFiles(1), New String("b"c, 3000))
        Dim strZip As String = Path.Combine(mstrDir, "Archive.zip")
        ' As ZipUtility.CreateZip writes an archive.
        Dim objZip As New ZipOutputStream(New FileOutputStream(strZip))
        Dim sbyData(1023) As SByte
        For Each strFile As String In strFiles
            Dim objEntry As New ZipEntry(Path.GetFileName(strFile))
            objEntry.setMethod(ZipEntry.DEFLATED)
            objZip.putNextEntry(objEntry)
            Dim objInput As New FileInputStream(strFile)
            Dim intCount As Integer = objInput.read(sbyData, 0, sbyData.Length)
            While intCount > 0
                objZip.write(sbyData, 0, intCount)
                intCount = objInput.read(sbyData, 0, sbyData.Length)
            End While
            objInput.close()
            objZip.closeEntry()
        Next
        objZip.close()
        ' As the import's UnZipFile unpacks one.
        Dim strOut As String = Directory.CreateDirectory(Path.Combine(mstrDir, "out")).FullName
        Dim objShell As New Shell32.Shell
        objShell.NameSpace(strOut).CopyHere(objShell.NameSpace(strZip).Items)
        Assert.Equal("A", System.IO.File.ReadAllText(Path.Combine(strOut, "a.csv")))
        Assert.Equal(3000, System.IO.File.ReadAllText(Path.Combine(strOut, "b.csv")).Length)
    End Sub

    <Fact>
    Public Sub ShellAddsFilesToAnEmptyZipReplacingOnesOfTheSameName()
        Dim strZip As String = Path.Combine(mstrDir, "Export.zip")
        ' The export writes an empty archive (its end record alone) before the shell opens it.
        Dim bytEmpty(21) As Byte
        bytEmpty(0) = &H50 : bytEmpty(1) = &H4B : bytEmpty(2) = 5 : bytEmpty(3) = 6
        System.IO.File.WriteAllBytes(strZip, bytEmpty)
        Dim strCsv As String = Path.Combine(mstrDir, "TTEC_USER.csv")
        Dim objFolder As Shell32.Folder = New Shell32.ShellClass().NameSpace(strZip)
        System.IO.File.WriteAllText(strCsv, "old")
        objFolder.CopyHere(strCsv)
        System.IO.File.WriteAllText(strCsv, "new")
        objFolder.CopyHere(strCsv)
        Using objArchive As ZipArchive = ZipFile.OpenRead(strZip), objReader As New StreamReader(objArchive.Entries.Single.Open())
            Assert.Equal("new", objReader.ReadToEnd)
        End Using
    End Sub

    <Fact>
    Public Sub SQLiteAdoCreatesTheTableItWasToldAndQueriesIt()
        Dim strDb As String = Path.Combine(mstrDir, "MHXCommStatus.db")
        Dim cnSQLite As New CConnection
        cnSQLite.Open(strDb)
        ' As clsMHXDB.CreateMHXDB builds its table: columns by position, whatever the call order.
        Dim grfCreate As New CGrammar
        grfCreate.BeginCreateTable("MHXCommStatus")
        grfCreate.AddColumn(1, "CRNumber", CColumn.Types.VarChar, , 50)
        grfCreate.AddColumn(0, "JobNumber", CColumn.Types.VarChar, , 25)
        grfCreate.AddColumn(2, "DateSent", CColumn.Types.DateTime)
        grfCreate.EndCreateTable()
        Dim cmdDB As New CCommand
        cmdDB.CreateCommand(cnSQLite, grfCreate.ToString())
        Assert.True(cmdDB.Execute())
        Assert.Null(cmdDB.DataSet)

        Using cnCheck As New SQLiteConnection("Data Source=" & strDb), cmdInsert As New SQLiteCommand("INSERT INTO MHXCommStatus (JobNumber, CRNumber) VALUES (@Job, @CR)", cnCheck)
            cnCheck.Open()
            cmdInsert.Parameters.AddWithValue("@Job", "J1")
            cmdInsert.Parameters.AddWithValue("@CR", "CR1")
            cmdInsert.ExecuteNonQuery()
        End Using
        cmdDB.CreateCommand(cnSQLite, "SELECT * FROM MHXCommStatus")
        Assert.True(cmdDB.Execute())
        Assert.Equal("JobNumber", cmdDB.DataSet.Tables(0).Columns(0).ColumnName)
        Assert.Equal("CR1", cmdDB.DataSet.Tables(0).Rows(0)("CRNumber"))
        cmdDB.CreateCommand(cnSQLite, "SELECT * FROM NoSuchTable")
        Assert.False(cmdDB.Execute())
        cnSQLite.Close()
    End Sub

    <Fact>
    Public Sub MailClientSubmitsTheCommandFilesJobsAndHandsOverItsInbox()
        Dim strComm As String = Directory.CreateDirectory(Path.Combine(mstrDir, "comm")).FullName
        System.IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MHAccess.exe"), Path.Combine(strComm, "MHAccess.exe"))
        System.IO.File.WriteAllText(Path.Combine(strComm, "send.xml"), "<x/>")
        System.IO.File.WriteAllLines(Path.Combine(strComm, "send.msg"), {
            "Command=Submit|filename=" & Path.Combine(strComm, "send.xml") & "|cont_type=F|recip_id=R1|notifn=Y",
            "Command=Submit|filename=" & Path.Combine(strComm, "J2.xml") & "|cont_type=F|recip_id=R1|notifn=Y|attachment=true"})
        ' As the Out-Tray starts it: the profile named relative to the communication directory.
        Process.Start(Path.Combine(strComm, "MHAccess.exe"), "1234567.pro").WaitForExit()
        Dim strJobs() As String = System.IO.File.ReadAllLines(Path.Combine(strComm, "pmmout.msg"))
        Assert.EndsWith("ErrorMsg=null", strJobs(0))
        Assert.Contains("ErrorMsg=File not found", strJobs(1))
        Assert.Equal("-1", System.IO.File.ReadLines(Path.Combine(strComm, "phoenix.sta")).First)
        Assert.EndsWith("_send.xml", Directory.GetFiles(Path.Combine(strComm, "outbox")).Single)

        System.IO.File.Delete(Path.Combine(strComm, "send.msg"))
        Directory.CreateDirectory(Path.Combine(strComm, "inbox"))
        System.IO.File.WriteAllText(Path.Combine(strComm, "inbox", "IPTPMT.xml"), "<permit/>")
        System.IO.File.WriteAllText(Path.Combine(strComm, "recv.msg"), "Command=Receive")
        Process.Start(Path.Combine(strComm, "MHAccess.exe"), "1234567.pro").WaitForExit()
        Assert.Equal("<permit/>", System.IO.File.ReadAllText(Path.Combine(strComm, "inmsg", "IPTPMT.xml")))
        Assert.Empty(Directory.GetFiles(Path.Combine(strComm, "inbox")))
        Assert.Equal("0", System.IO.File.ReadLines(Path.Combine(strComm, "phoenix.sta")).First)
    End Sub

    <Fact>
    Public Sub ReportExportedAsRichTextTurnsIntoXpsInGroupAndSortOrder()
        Dim dsReport As New DataSet
        Dim dtPermit As DataTable = dsReport.Tables.Add("Permit")
        dtPermit.Columns.Add("Permit_Number")
        dtPermit.Columns.Add("JobNumber")
        For Each strRow As String In {"P2 J1", "P1 J2", "P1 J3"}
            dtPermit.Rows.Add(strRow.Split(" "c))
        Next
        ' As frmCCP sets up the submitted-declaration report with no sort field and DESC.
        Dim crReport As New ReportDocument
        crReport.Load(Path.Combine(mstrDir, "SubmittedDeclarationReport.rpt"))
        crReport.DataDefinition.GroupNameFields(0).Group.ConditionField = crReport.Database.Tables(2).Fields("Permit_Number")
        crReport.DataDefinition.SortFields(1).Field = crReport.Database.Tables(2).Fields("JobNumber")
        crReport.DataDefinition.SortFields(1).SortDirection = SortDirection.DescendingOrder
        crReport.SetDataSource(dsReport)
        Assert.Throws(Of InvalidOperationException)(Sub() crReport.Export())

        ' As the In-Tray export writes the report's RTF and has Word turn it into XPS.
        Dim strRtf As String = Path.Combine(mstrDir, "Permit.rtf")
        Dim strXps As String = Path.Combine(mstrDir, "Permit.xps")
        With crReport.ExportOptions
            .DestinationOptions = New DiskFileDestinationOptions With {.DiskFileName = strRtf}
            .ExportDestinationType = ExportDestinationType.DiskFile
            .ExportFormatType = ExportFormatType.RichText
        End With
        crReport.Export()
        Dim wdApp As New Word.Application
        wdApp.Documents.Open(strRtf, False, False, False).ExportAsFixedFormat(strXps, Word.WdExportFormat.wdExportFormatXPS)
        wdApp.Quit()

        Using objXps As ZipArchive = ZipFile.OpenRead(strXps), objPage As Stream = objXps.GetEntry("Documents/1/Pages/1.fpage").Open()
            Dim strLines As List(Of String) = XDocument.Load(objPage).Descendants().Where(Function(e) e.Name.LocalName = "Path").
                Select(Function(e) e.Attribute("AutomationProperties.Name").Value.Trim).ToList()
            Dim intFirst As Integer = strLines.IndexOf("Permit_Number: P1")
            Assert.Equal({"Permit_Number: P1", "P1".PadRight(15) & "J3", "P1".PadRight(15) & "J2", "Permit_Number: P2", "P2".PadRight(15) & "J1"}, strLines.Skip(intFirst).Take(5))
            Assert.All(XDocument.Load(objXps.GetEntry("Documents/1/Pages/1.fpage").Open()).Descendants().Where(Function(e) e.Name.LocalName = "Path"),
                       Sub(e) Assert.StartsWith("F1 M", e.Attribute("Data").Value))
        End Using
    End Sub

    <Fact>
    Public Sub CreateObjectFindsTheScriptingStandInsByProgId()
        Dim strTarget As String = Path.Combine(mstrDir, "Permit.pdf")
        System.IO.File.WriteAllText(strTarget, "%PDF")
        ' A shortcut with link information alone: its local base path is the target.
        Dim bytBase() As Byte = Encoding.ASCII.GetBytes(strTarget & ChrW(0) & ChrW(0))
        Dim bytLink(76 + 28 + bytBase.Length - 1) As Byte
        BitConverter.GetBytes(76).CopyTo(bytLink, 0)
        BitConverter.GetBytes(2).CopyTo(bytLink, 20)
        Dim intInfo() As Integer = {28 + bytBase.Length, 28, 1, 0, 28, 0, 28 + bytBase.Length - 1}
        For intField As Integer = 0 To intInfo.Length - 1
            BitConverter.GetBytes(intInfo(intField)).CopyTo(bytLink, 76 + 4 * intField)
        Next
        bytBase.CopyTo(bytLink, 76 + 28)
        Dim strLink As String = Path.Combine(mstrDir, "Permit.pdf.lnk")
        System.IO.File.WriteAllBytes(strLink, bytLink)

        Dim objShell As Object = CreateObject("WScript.Shell")
        Assert.Equal(strTarget, objShell.CreateShortcut(strLink).TargetPath)
        Dim objFileSystem As Object = CreateObject("Scripting.FileSystemObject")
        objFileSystem.Deletefile(strTarget)
        Assert.False(System.IO.File.Exists(strTarget))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mstrDir, True)
    End Sub
End Class
