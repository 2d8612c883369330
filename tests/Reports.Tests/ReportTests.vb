Imports System.Data.SQLite
Imports System.IO
Imports CalnoRix.Reports

''' <summary>
''' The report screens as the main window opens them: DisplayCRNumber, DisplayUserID,
''' Bind_Controls, show; then the search, the grid and the report XML that Print writes.
''' </summary>
Partial Public Class ReportTests

    Private Shared ReadOnly mstrDatabase As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database")

    Private Shared Sub Exec(ByVal strSQL As String, ByVal ParamArray aobjValues() As Object)
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(mstrDatabase, "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For intIndex As Integer = 0 To aobjValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intIndex, aobjValues(intIndex))
                Next
                objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Scalar(ByVal strSQL As String) As Object
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(mstrDatabase, "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Return New SQLiteCommand(strSQL, objConn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>A received message with its permit, approved on dteApproved.</summary>
    Private Shared Sub Permit(ByVal strJob As String, ByVal strUser As String, ByVal strType As String, ByVal dteApproved As Date)
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Date_Received) VALUES (@p0, 'CR1', @p1, @p2, 'R', @p3)", strJob, strUser, strType, dteApproved)
        Exec("INSERT INTO TTEC_TED_PERMIT (Job_Number, CR_Number, User_ID, Permit_Number, Permit_Approval_Date) VALUES (@p0, 'CR1', @p1, @p2, @p3)", strJob, strUser, "P" & strJob, dteApproved)
    End Sub

    Private Shared Sub ClearMessages()
        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_PERMIT", "TTEC_TED_SUMMARY", "TTEC_TED_UPDATE", "TTEC_TED_PERMIT_APPROVAL_CONDITION"}
            Exec("DELETE FROM " & strTable)
        Next
    End Sub

    ''' <summary>Shows the report form as the main window does, and lets its Shown handler load.</summary>
    Private Shared Function Open(Of T As {Form, New})(ByVal strUser As String) As T
        Dim frm As New T
        CallByName(frm, "DisplayCRNumber", CallType.Let, "CR1")
        CallByName(frm, "DisplayUserID", CallType.Let, strUser)
        CallByName(frm, "Bind_Controls", CallType.Method)
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Grid(ByVal frm As Form, ByVal strName As String) As DataGridView
        Return CType(frm.Controls.Find(strName, True)(0), DataGridView)
    End Function

    ''' <summary>Presses Print and reads back the rows of the report XML it wrote.</summary>
    Private Shared Function PrintedRows(ByVal frm As Form, ByVal strReport As String) As DataTable
        File.Delete(Path.Combine(mstrDatabase, strReport & ".xml"))
        CType(frm.Controls.Find("btnPrint", True)(0), Button).PerformClick()
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray
            If TypeOf frmOpen Is frmCCP Then frmOpen.Close()
        Next
        Dim dsReport As New DataSet
        dsReport.ReadXml(Path.Combine(mstrDatabase, strReport & ".xml"))
        Return dsReport.Tables("TradeNetMessage")
    End Function

    <Fact>
    Public Sub AuditTrailReportListsTheEntriesOfTheUserAndDay()
        Exec("DELETE FROM TTEC_AUDIT_TRAIL")
        Dim objReports As New CalnoRix.Reports.Reports
        objReports.Write_Audit_Trail("CR1", "USER1", "IPTPMT", "Saving a newly created IPTPMT")
        objReports.Write_Audit_Trail("CR1", "USER2", "IPTPMT", "Saving a edited IPTPMT")
        objReports.Write_Audit_Trail("CR2", "USER1", "OUTPMT", "Saving a edited OUTPMT")
        Exec("INSERT INTO TTEC_AUDIT_TRAIL (CR_Number, User_ID, Execution_Date_Time, Function_Name, Action) VALUES ('CR1', 'USER1', @p0, 'COODCI', 'Old')", Now.AddDays(-3))

        Using frm As frmAuditTrail = Open(Of frmAuditTrail)("USER1")
            Assert.Equal(1, Grid(frm, "dgvAuditTrailList").Rows.Count)
            Dim dtRows As DataTable = PrintedRows(frm, "AuditTrailReport")
            Assert.Equal("USER1", dtRows.Rows.Cast(Of DataRow).Single()("ExecutedUser"))
            Assert.Equal("Saving a newly created IPTPMT", dtRows.Rows(0)("Action"))
        End Using
    End Sub

    ''' <summary>Clicks a menu item of the form's export menu, answering its save dialog with strFile.</summary>
    Private Shared Sub ExportTo(ByVal frm As Form, ByVal strMenuItem As String, ByVal strFile As String)
        Dim tmrDialog As New Timer With {.Interval = 200}
        AddHandler tmrDialog.Tick, Sub()
                                       For Each frmOpen As Form In Application.OpenForms
                                           If frmOpen.Text = "Export to Excel" Then
                                               frmOpen.Controls.OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".csv")).Text = strFile
                                               frmOpen.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        ' Mono's file dialog opens in its last folder, else the desktop folder, and stops at a message
        ' box when neither exists (a new home).
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        File.Delete(strFile)
        tmrDialog.Start()
        CType(frm.GetType.GetProperty(strMenuItem, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ToolStripItem).PerformClick()
        tmrDialog.Stop()
    End Sub

    <Fact>
    Public Sub ExcelExportWritesTheGridRowsOrOnlyTheSelectedOnes()
        Exec("DELETE FROM TTEC_AUDIT_TRAIL")
        Dim objReports As New CalnoRix.Reports.Reports
        objReports.Write_Audit_Trail("CR1", "USER1", "IPTPMT", "First, with a comma")
        objReports.Write_Audit_Trail("CR1", "USER1", "OUTPMT", "Second")
        Dim strFile As String = Path.Combine(Path.GetTempPath, "AuditTrailExport.csv")

        Using frm As frmAuditTrail = Open(Of frmAuditTrail)("USER1")
            ExportTo(frm, "ExcelToolStripMenuItem", strFile)
            Dim astrLines() As String = File.ReadAllLines(strFile)
            Assert.Equal(3, astrLines.Length)
            Assert.Contains(astrLines, Function(l) l.StartsWith("USER1,IPTPMT,""First, with a comma"","))

            Dim dgvList As DataGridView = Grid(frm, "dgvAuditTrailList")
            dgvList.ClearSelection()
            dgvList.Rows(1).Selected = True
            ExportTo(frm, "ExcelToolStripMenuItem1", strFile)
            Assert.Equal({dgvList.Rows(1).Cells("Function_Name").Value.ToString}, File.ReadAllLines(strFile).Skip(1).Select(Function(l) l.Split(","c)(1)).ToArray)
        End Using
        File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub CustomsCommonCodesReportFiltersByTableAndReleaseDate()
        Exec("DELETE FROM TTEC_CUSTOMS_COMMON_CODES")
        For Each aobjRow As Object() In {New Object() {"R1", "COUNTRY", Now}, New Object() {"R2", "CURRENCY", Now}, New Object() {"R3", "COUNTRY", Now.AddDays(-5)}}
            Exec("INSERT INTO TTEC_CUSTOMS_COMMON_CODES (CR_Number, User_ID, Release_Number, Customs_Common_Code_TableName, Release_Date) VALUES ('CR1', 'USER1', @p0, @p1, @p2)", aobjRow)
        Next

        Using frm As frmCustomsCommonCodes = Open(Of frmCustomsCommonCodes)("USER1")
            Assert.Equal(2, Grid(frm, "dgvCustomCommonCodes").Rows.Count)
            frm.Controls.Find("cmbCuscomTblName", True)(0).Text = "COUNTRY"
            frm.ValidateChildren()
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Assert.Equal({"R1"}, PrintedRows(frm, "CusComReport").Rows.Cast(Of DataRow).Select(Function(r) r("ReleaseNumber")).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub UserStatisticsCountsEachUsersMessagesOfTheDay()
        ClearMessages()
        Exec("INSERT OR REPLACE INTO ttec_account (User_ID, Name_1, CR_Number) VALUES ('USER1', 'User One', 'CR1'), ('USER2', 'User Two', 'CR1')")
        Permit("J1", "USER1", "IPTPMT", Now)
        Permit("J2", "USER1", "IPTPMT", Now)
        Permit("J3", "USER1", "OUTPMT", Now.AddDays(-2))
        Permit("J4", "USER2", "OUTPMT", Now)
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Document_Status, Date_Received) VALUES ('J5', 'CR1', 'USER1', 'STATUS', 'R', @p0)", Now)

        Using frm As frmUserStatistics = Open(Of frmUserStatistics)("USER1")
            CType(frm.Controls.Find("cmbUserID", True)(0), ComboBox).SelectedItem = "ALL"
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Dim dtRows As DataTable = PrintedRows(frm, "UserStatisticsReport")
            Dim drUser1 As DataRow = dtRows.Select("UserID = 'USER1'").Single
            Assert.Equal({"2", "0", "1", "3"}, {drUser1("IPTPMT"), drUser1("OUTPMT"), drUser1("STATUSR"), drUser1("Total")})
            Assert.Equal("1", dtRows.Select("UserID = 'USER2'").Single()("OUTPMT"))
        End Using
    End Sub

    <Fact>
    Public Sub GSTDutyReportShowsTheDutiesOfTheApprovedInPaymentPermits()
        ClearMessages()
        Permit("J1", "USER1", "IPTPMT", Now)
        Permit("J2", "USER1", "IPTPMT", Now.AddDays(-9))
        Permit("J3", "USER1", "OUTPMT", Now)
        Exec("INSERT INTO TTEC_TED_SUMMARY (Job_Number, CR_Number, User_ID, Total_Goods_Services_Tax_Amount) VALUES ('J1', 'CR1', 'USER1', 70.5)")

        Using frm As frmGSTDutyPayment = Open(Of frmGSTDutyPayment)("USER1")
            Dim drRow As DataRow = PrintedRows(frm, "GSTDutyReport").Rows.Cast(Of DataRow).Single
            Assert.Equal({"J1", "PJ1", "70.5"}, {drRow("JobNumber"), drRow("Permit_Number"), drRow("TotalGSTAmount")})
        End Using
    End Sub

    <Fact>
    Public Sub UpdateReportFiltersByUpdatedPermitNumberAndJobNumberReference()
        ClearMessages()
        Exec("DELETE FROM TTEC_TED_HEADER")
        Permit("J1", "USER1", "IPTUPT", Now)
        Permit("J2", "USER1", "IPTUPT", Now)
        Exec("INSERT INTO TTEC_TED_UPDATE (Job_Number, CR_Number, User_ID, Update_Indicator_Code, Update_Permit_Number) VALUES ('J1', 'CR1', 'USER1', 'AME', 'OLD1'), ('J2', 'CR1', 'USER1', 'CNL', 'OLD2')")
        Exec("INSERT INTO TTEC_TED_HEADER (Job_Number, CR_Number, User_ID, Message_Type, Message_Reference) VALUES ('J1', 'CR1', 'USER1', 'IPTUPT', 'AB12345'), ('J2', 'CR1', 'USER1', 'IPTUPT', 'XY12345')")

        Using frm As frmUpdate = Open(Of frmUpdate)("USER1")
            Assert.Equal(2, Grid(frm, "dgvUpdateList").Rows.Count)
            frm.Controls.Find("txtPermitNumber", True)(0).Text = "OLD2"
            frm.ValidateChildren()
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Dim drRow As DataRow = PrintedRows(frm, "UpdateReport").Rows.Cast(Of DataRow).Single
            Assert.Equal({"J2", "CNL"}, {drRow("JobNumber"), drRow("UpdateIndicator")})

            ' The reference is searched as typed: the other reference that ends alike is left out.
            frm.Controls.Find("txtPermitNumber", True)(0).Text = ""
            frm.Controls.Find("txtJobNumberReference", True)(0).Text = "AB12345"
            frm.ValidateChildren()
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Assert.Equal({"J1"}, PrintedRows(frm, "UpdateReport").Rows.Cast(Of DataRow).Select(Function(r) r("JobNumber")).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub PermitConditionReportJoinsTheConditionLines()
        ClearMessages()
        Permit("J1", "USER1", "IPTPMT", Now)
        Permit("J2", "USER1", "IPTPMT", Now)
        Exec("INSERT INTO TTEC_TED_PERMIT_APPROVAL_CONDITION (Job_Number, CR_Number, User_ID, Sequence_Number, Condition_Code, Condition_Code_Description_1, Condition_Code_Description_2) VALUES ('J1', 'CR1', 'USER1', 1, 'C01', 'Keep', 'cold')")

        Using frm As frmPermitCondition = Open(Of frmPermitCondition)("USER1")
            Dim drRow As DataRow = PrintedRows(frm, "PermitConditionReport").Rows.Cast(Of DataRow).Single
            Assert.Equal({"J1", "C01", "Keep cold"}, {drRow("JobNumber"), drRow("ConditionCode"), drRow("ConditionDescription")})
        End Using
    End Sub

End Class
