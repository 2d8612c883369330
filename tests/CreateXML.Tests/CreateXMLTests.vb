Imports System.Data.SQLite
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports QuareVel.UC
Imports CalnoRix.Utilities

''' <summary>
''' The send, archive, restore and report files of CreateXML, on the SQLite database that the
''' build makes beside the tests.
''' </summary>
Public Class CreateXMLTests
    Implements IDisposable

    Private Const CR As String = "TESTCR0035"
    Private Const USR As String = "TESTUSER35"
    Private ReadOnly mstrDirectory As String = Path.Combine(Path.GetTempPath, "CreateXMLTests" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(mstrDirectory)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mstrDirectory, True)
    End Sub

    ''' <summary>A declaration of job strJob with two parties and one item.</summary>
    Private Shared Sub StoreDeclaration(ByVal strJob As String, ByVal strMessageType As String)
        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_HEADER", "TTEC_TED_PARTY", "TTEC_TED_ITEM"}
            Sql("DELETE FROM " & strTable & " WHERE Job_Number = @p0", strJob)
        Next
        Dim aobjKey() As Object = {"Job_Number", strJob, "CR_Number", CR, "User_ID", USR}
        InsertRow("TTEC_TED_TRADENET_MESSAGE", aobjKey.Concat({"Message_Type", strMessageType, "Message_Status", "R"}).ToArray)
        InsertRow("TTEC_TED_HEADER", aobjKey.Concat({"Message_Type", strMessageType, "Declaration_Type", "BKT"}).ToArray)
        InsertRow("TTEC_TED_PARTY", aobjKey.Concat({"Type", "IMP", "Name_1", "Importer Pte Ltd"}).ToArray)
        InsertRow("TTEC_TED_PARTY", aobjKey.Concat({"Type", "DEC", "Name_1", "Declarant Pte Ltd"}).ToArray)
        InsertRow("TTEC_TED_ITEM", aobjKey.Concat({"Sequence_Number", 1, "HS_Code", "22030000", "CIF_FOB_Amount", 1234.5}).ToArray)
    End Sub

    <Fact>
    Public Sub OutTraySendWritesEachDeclarationWithItsPartiesAndItems()
        StoreDeclaration("TSTSEND01", "IPTDEC")
        Dim objMessages As New TradeNetMessages
        objMessages.Add(New TradeNetMessage("TSTSEND01", CR, USR, "IPTDEC", False))

        NewTradeNetDeclarationXML.WriteNewTradeNetDeclaration("041", "SENDER01", "TRADENET", 1, objMessages, mstrDirectory, "24030405060700")
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(mstrDirectory, "send.xml"))

        Assert.Equal("TRADENET", ds.Tables("Interchange").Rows(0)("RecipientMailbox"))
        Assert.Equal("TSTSEND01", ds.Tables("TradeNetMessage").Rows(0)("JobNumber"))
        Assert.Equal({"Declarant Pte Ltd", "Importer Pte Ltd"}, ds.Tables("Party").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name1"))).OrderBy(Function(s) s).ToArray)
        Assert.Equal("22030000", ds.Tables("Item").Rows(0)("HSCode"))

        ' A message with attachments goes alone into <JobNumber>.xml.
        NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationWithAttachment("041", "SENDER01", "TRADENET", 1, objMessages(0), mstrDirectory, "24030405060701")
        ds = New DataSet
        ds.ReadXml(Path.Combine(mstrDirectory, "TSTSEND01.xml"))
        Assert.Equal(2, ds.Tables("Party").Rows.Count)
    End Sub

    <Fact>
    Public Sub OutTraySendWritesEachUpdateWithItsUpdateRecord()
        Dim objMessages As New TradeNetMessages
        For Each strMessageType As String In {"IPTUPD", "INPUPD", "OUTUPD", "TNPUPD"}
            Dim strJob As String = "TST" & strMessageType
            StoreDeclaration(strJob, strMessageType)
            Sql("DELETE FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJob)
            InsertRow("TTEC_TED_UPDATE", {"Job_Number", strJob, "CR_Number", CR, "User_ID", USR, "Update_Indicator_Code", "AME", "Update_Permit_Number", "P" & strMessageType})
            Sql("DELETE FROM TTEC_TED_SUPPORTING_DOC_REF WHERE Job_Number = @p0", strJob)
            For Each strDocument As String In {"INV", "PKL"}
                InsertRow("TTEC_TED_SUPPORTING_DOC_REF", {"Job_Number", strJob, "CR_Number", CR, "User_ID", USR, "Sequence_Number", If(strDocument = "INV", 1, 2), "Document_ID", strDocument})
            Next
            objMessages.Add(New TradeNetMessage(strJob, CR, USR, strMessageType, False))
        Next

        NewTradeNetDeclarationXML.WriteNewTradeNetDeclaration("041", "SENDER01", "TRADENET", 4, objMessages, mstrDirectory, "24030405060702")
        Dim ds As New DataSet
        ds.ReadXml(Path.Combine(mstrDirectory, "send.xml"))

        Assert.Equal({"PINPUPD", "PIPTUPD", "POUTUPD", "PTNPUPD"}, ds.Tables("Update").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("UpdatePermitNumber"))).OrderBy(Function(s) s).ToArray)
        Assert.Equal(8, ds.Tables("Party").Rows.Count)
        ' Each update's two supporting documents, once.
        Assert.Equal(8, ds.Tables("SupportingDocRef").Rows.Count)
    End Sub

    <Fact>
    Public Sub ArchivedJobIsRestoredIntoAnEmptyDatabase()
        StoreDeclaration("TSTARCH01", "IPTPMT")
        Dim tblBefore As DataTable = Sql("SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = 'TSTARCH01'")
        Dim objMessages As New TradeNetMessages
        objMessages.Add(New TradeNetMessage("TSTARCH01", CR, USR, "IPTPMT", False))
        ' A second message of the same job joins the same file.
        objMessages.Add(New TradeNetMessage("TSTARCH01", CR, USR, "STATUSA", False))

        NewTradeNetArchieveXML.WriteNewTradeNetArchieve("040", "TRADENET", "SENDER01", 2, objMessages, mstrDirectory, "88240304050607", New ToolStripProgressBar)
        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_HEADER", "TTEC_TED_PARTY", "TTEC_TED_ITEM"}
            Sql("DELETE FROM " & strTable & " WHERE Job_Number = 'TSTARCH01'")
        Next
        Dim strFile As String = Path.Combine(mstrDirectory, "TSTARCH01.xml")
        NewTradeNetResponseXML.saveArchiveOutboundMessage(CR, USR, strFile)

        Dim tblAfter As DataTable = Sql("SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = 'TSTARCH01'")
        Assert.Equal(1, tblAfter.Rows.Count)
        Assert.Equal(tblBefore.Rows(0).ItemArray, tblAfter.Rows(0).ItemArray)
        Assert.Equal(2, Sql("SELECT * FROM TTEC_TED_PARTY WHERE Job_Number = 'TSTARCH01'").Rows.Count)

        ' Restoring again replaces the job's rows rather than adding a second copy.
        NewTradeNetResponseXML.saveArchiveOutboundMessage(CR, USR, strFile)
        Assert.Equal(2, Sql("SELECT * FROM TTEC_TED_PARTY WHERE Job_Number = 'TSTARCH01'").Rows.Count)
    End Sub

    <Fact>
    Public Sub PermitReportLoadsIntoADataSetInTheInvariantFormat()
        Dim objHeader As New Header("TSTRPT01", CR, USR, "IPTPMT", False)
        objHeader.DeclarationType = "BKT"
        Dim objItem As New Item
        objItem.HSCode = "22030000"
        objItem.CIFFOBAmount = 1234.5
        Dim objItems As New Items
        objItems.Add(objItem)

        Dim objCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(objHeader, New HeaderRemarksS, New HeaderCustomsProcedureCodes, New Certificate, New Cargo, _
                New CargoTransportEquipments, New Transports, New Parties, New Licences, New SupportingDocRefs, New Invoices, objItems, New Summary, New Permit, _
                "CNL", "PMT0001", "PMT0002")
        Finally
            Thread.CurrentThread.CurrentCulture = objCulture
        End Try
        Dim strFile As String = CalnoRixRegReader.getDatabaseDirectory & "Data.xml"
        Dim ds As New DataSet
        ds.ReadXml(strFile)

        Assert.Equal("TSTRPT01", ds.Tables("Header").Rows(0)("JobNumber"))
        Assert.Equal(1234.5, ds.Tables("Item").Rows(0)("CIFFOBAmount"))
        Assert.Equal(0, ds.Tables("Invoice").Rows.Count)
        Assert.Equal("PMT0002", ds.Tables("Update").Rows(0)("ReplacementPermitNumber"))
        Assert.Contains("<CIFFOBAmount>1234.5</CIFFOBAmount>", File.ReadAllText(strFile))
    End Sub

End Class
