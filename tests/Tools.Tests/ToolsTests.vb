Imports System.IO
Imports System.IO.Compression
Imports TradEConnect

''' <summary>The tools of the main window: import/export, staged code updates and the audit trail purge.</summary>
Public Class ToolsTests
    Implements IDisposable

    Private ReadOnly mstrZip As String = Path.Combine(Path.GetTempPath, "ToolsTests" & Guid.NewGuid.ToString("N") & ".zip")

    Private Shared Function Column(ByVal strSQL As String) As String()
        Return Sql(strSQL).Rows.Cast(Of DataRow).Select(Function(r) Convert.ToString(r(0))).ToArray()
    End Function

    ''' <summary>
    ''' Two tables exported to a zip of tab-separated files come back with Append: the rows deleted
    ''' since are added again, and the rows still held are not doubled.
    ''' </summary>
    <Fact>
    Public Sub ExportedTablesComeBackWithAppend()
        Sql("DELETE FROM ttec_unit_of_measurement_code WHERE UOM_Code LIKE 'T20%'")
        Sql("DELETE FROM ttec_permit_approval_code WHERE CASC_Permit_Code LIKE 'T20%'")
        Sql("INSERT INTO ttec_unit_of_measurement_code (UOM_Code, UOM_Description, Time_Stamp) VALUES ('T20K', 'KILO', @p0), ('T20M', 'METRE', @p0)", Now)
        Sql("INSERT INTO ttec_permit_approval_code (CASC_Permit_Code, CASC_Permit_Condition, Time_Stamp) VALUES ('T20P', 'LICENCE', @p0), ('T20Q', 'PERMIT', @p0)", Now)
        TradEConnectUC.AppPublicVariables.pstrAccountType = "GEN1"

        Dim frm As New frmImportExportFunction
        frm.Bind_Controls()
        frm.Show()
        Try
            For Each drTable As DataRow In CType(Find(Of DataGridView)(frm, "DGVExportList").DataSource, DataTable).Rows
                If {"Unit of Measurement Code", "Permit Condition Code"}.Contains(CStr(drTable("TableName"))) Then drTable("Select") = True
            Next
            Dim lstMessages As List(Of String) = WithDialogs(mstrZip, Sub() Find(Of Button)(frm, "btnExport").PerformClick())
            Assert.Contains("exported Successfully", String.Join("|", lstMessages))
            Using objZip As ZipArchive = ZipFile.OpenRead(mstrZip)
                Assert.Equal({"ttec_permit_approval_code.csv", "ttec_unit_of_measurement_code.csv"}, objZip.Entries.Select(Function(e) e.Name).OrderBy(Function(n) n))
            End Using

            Sql("DELETE FROM ttec_unit_of_measurement_code WHERE UOM_Code = 'T20M'")
            Sql("DELETE FROM ttec_permit_approval_code WHERE CASC_Permit_Code = 'T20Q'")
            Find(Of RadioButton)(frm, "rbImport").Checked = True
            Find(Of RadioButton)(frm, "rdAppend").Checked = True
            WithDialogs(mstrZip, Sub() Find(Of Button)(frm, "cmdImportBrowsefile").PerformClick())
            Find(Of Button)(frm, "cmdImSelectAll").PerformClick()
            lstMessages = WithDialogs(Nothing, Sub() Find(Of Button)(frm, "btnImport").PerformClick())

            Assert.Equal(2, lstMessages.Where(Function(m) m.Contains("imported Successfully")).Count)
            Assert.Equal({"T20K", "T20M", "T20P", "T20Q"}, Column("SELECT UOM_Code FROM ttec_unit_of_measurement_code WHERE UOM_Code LIKE 'T20%' UNION ALL " &
                                                            "SELECT CASC_Permit_Code FROM ttec_permit_approval_code WHERE CASC_Permit_Code LIKE 'T20%' ORDER BY 1"))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Restore brings back the exported sequence numbers (a null date among them), and leaves a
    ''' table alone whose file no longer fits it (an export with a column fewer).
    ''' </summary>
    <Fact>
    Public Sub RestoreBringsBackSequenceNumbersAndKeepsATableWhoseFileDoesNotFit()
        Sql("DELETE FROM ttec_unit_of_measurement_code WHERE UOM_Code LIKE 'T20%'")
        Sql("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'T20CR'")
        Sql("INSERT INTO ttec_unit_of_measurement_code (UOM_Code, UOM_Description, Time_Stamp) VALUES ('T20K', 'KILO', @p0), ('T20M', 'METRE', @p0)", Now)
        Sql("INSERT INTO ttec_sequence_number (Company_CR_Number, Sequence_Range_Type, Permit_Start_Sequence, Permit_End_Sequence, Permit_Sequence) " &
            "VALUES ('T20CR', 'A', 1, 499, 7), ('T20CR', 'B', 500, 999, 512)")
        TradEConnectUC.AppPublicVariables.pstrAccountType = "GEN1"

        Dim frm As New frmImportExportFunction
        frm.Bind_Controls()
        frm.Show()
        Try
            For Each drTable As DataRow In CType(Find(Of DataGridView)(frm, "DGVExportList").DataSource, DataTable).Rows
                If {"Unit of Measurement Code", "Sequence Number"}.Contains(CStr(drTable("TableName"))) Then drTable("Select") = True
            Next
            WithDialogs(mstrZip, Sub() Find(Of Button)(frm, "btnExport").PerformClick())
            Using objZip As ZipArchive = ZipFile.Open(mstrZip, ZipArchiveMode.Update)
                objZip.GetEntry("ttec_unit_of_measurement_code.csv").Delete()
                Using swFile As New StreamWriter(objZip.CreateEntry("ttec_unit_of_measurement_code.csv").Open())
                    swFile.WriteLine("UOM_Code" & vbTab & "UOM_Description")
                    swFile.WriteLine("T20X" & vbTab & "OTHER")
                End Using
            End Using

            Sql("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'T20CR' AND Sequence_Range_Type = 'B'")
            Sql("UPDATE ttec_sequence_number SET Permit_Sequence = 9 WHERE Company_CR_Number = 'T20CR'")
            Find(Of RadioButton)(frm, "rbImport").Checked = True
            Find(Of RadioButton)(frm, "rdRestore").Checked = True
            WithDialogs(mstrZip, Sub() Find(Of Button)(frm, "cmdImportBrowsefile").PerformClick())
            Find(Of Button)(frm, "cmdImSelectAll").PerformClick()
            Dim lstMessages As List(Of String) = WithDialogs(Nothing, Sub() Find(Of Button)(frm, "btnImport").PerformClick())

            Assert.Contains("Data(s) import failed.", String.Join("|", lstMessages))
            Assert.Equal({"A:7:", "B:512:"}, Column("SELECT Sequence_Range_Type || ':' || Permit_Sequence || ':' || IFNULL(Permit_Sequence_Date, '') FROM ttec_sequence_number " &
                                                 "WHERE Company_CR_Number = 'T20CR' ORDER BY 1"))
            Assert.Equal({"T20K", "T20M"}, Column("SELECT UOM_Code FROM ttec_unit_of_measurement_code WHERE UOM_Code LIKE 'T20%' ORDER BY 1"))
        Finally
            frm.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The staged tariff code changes that take effect by today (one ADD, one UPD, one DEL) are
    ''' applied to the code table and leave staging; a change staged for a later day stays staged.
    ''' </summary>
    <Fact>
    Public Sub StagedCodeChangesAreAppliedToTheCodeTable()
        Sql("DELETE FROM ttec_harmonise_system_code WHERE Inhouse_Short_Code LIKE 'T20%'")
        Sql("DELETE FROM ttec_harmonise_system_code_temp WHERE Inhouse_Short_Code LIKE 'T20%'")
        For Each strCode As String In {"T20U", "T20D"}
            Dim sCode As New TradEConnectShared.Structures.structHarmoniseSystemCode With {.InhouseShortCode = strCode, .HSCode = "01011000", .Description1 = "OLD",
                .CASCProductLinkHS = {}, .LicenseLinkHS = {}}
            Call New TradEConnectDC.HarmoniseSystemCodeDC().Save(sCode, strCode)
        Next
        For Each aobjRow As Object() In {New Object() {"T20A", "ADDED", "ADD", Today.AddDays(-1)}, New Object() {"T20U", "UPDATED", "UPD", Today.AddDays(-1)},
                                         New Object() {"T20D", "", "DEL", Today.AddDays(-1)}, New Object() {"T20L", "LATER", "ADD", Today.AddDays(2)}}
            Sql("INSERT INTO ttec_harmonise_system_code_temp (Inhouse_Short_Code, HS_Code, Description_1, HS_UOM, Import_Indicator, Duty_Rate_1_Full, OperationCode, EffectiveDate) " &
                "VALUES (@p0, '01011000', @p1, 'KGM', 1, 7.5, @p2, @p3)", aobjRow)
        Next

        Dim frmUpdates As New frmTradeNetUpdates
        frmUpdates.HSCCodeCount = 3
        frmUpdates.Show()
        WaitUntil(Function() frmUpdates.IsDisposed OrElse Not frmUpdates.Visible)

        Assert.Equal({"T20A:ADDED:1:7.5", "T20U:UPDATED:1:7.5"},
                     Column("SELECT Inhouse_Short_Code || ':' || Description_1 || ':' || Import_Indicator || ':' || Duty_Rate_1_Full FROM ttec_harmonise_system_code " &
                            "WHERE Inhouse_Short_Code LIKE 'T20%' ORDER BY 1"))
        Assert.Equal({"T20L"}, Column("SELECT Inhouse_Short_Code FROM ttec_harmonise_system_code_temp WHERE Inhouse_Short_Code LIKE 'T20%'"))
    End Sub

    ''' <summary>
    ''' Purge Files > AuditTrailLog File: entries from before the day 30 days back are deleted; one
    ''' written later that day and today's stay.
    ''' </summary>
    <Fact>
    Public Sub PurgeDeletesAuditTrailEntriesOlderThanThirtyDays()
        Sql("DELETE FROM TTEC_AUDIT_TRAIL WHERE User_ID = 'T20USER'")
        Dim objReports As New CalnoRix.Reports.Reports
        For Each strFunction As String In {"OLD", "EDGE", "NEW"}
            objReports.Write_Audit_Trail("T20CR", "T20USER", strFunction, "Selected " & strFunction)
        Next
        Sql("UPDATE TTEC_AUDIT_TRAIL SET Execution_Date_Time = @p0 WHERE User_ID = 'T20USER' AND Function_Name = 'OLD'", Today.AddDays(-31).AddHours(23))
        Sql("UPDATE TTEC_AUDIT_TRAIL SET Execution_Date_Time = @p0 WHERE User_ID = 'T20USER' AND Function_Name = 'EDGE'", Today.AddDays(-30).AddHours(10))

        ' As the main window's PurgeAuditTrailLogsFiles item does.
        Dim objAuditTrail As New TradEConnectUC.AuditTrail
        objAuditTrail.Delete_By_Date_Range(Date.MinValue, Today.AddDays(-30))

        Assert.Equal({"EDGE", "NEW"}, Column("SELECT Function_Name FROM TTEC_AUDIT_TRAIL WHERE User_ID = 'T20USER' ORDER BY 1"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(mstrZip)
    End Sub
End Class
