Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base

''' <summary>The report viewer on a permit's report data, through the Crystal Reports stand-in.</summary>
Public Class ReportViewerTests

    <Fact>
    Public Sub PermitReportShowsTheDataXmlOfTheDatabaseDirectory()
        Dim strDirectory As String = CalnoRixRegReader.getDatabaseDirectory()
        IO.Directory.CreateDirectory(strDirectory)
        Dim dsReport As New DataSet("NewDataSet")
        Dim tblPermit As DataTable = dsReport.Tables.Add("Permit")
        tblPermit.Columns.Add("JobNumber")
        tblPermit.Columns.Add("PermitNumber")
        tblPermit.Rows.Add("IPT0001", "AB12345678C")
        dsReport.WriteXml(IO.Path.Combine(strDirectory, "Data.xml"))

        Using frmReport As New frmReportViewer("IPTPMT")
            frmReport.Show()
            Dim crv = frmReport.Controls.OfType(Of CrystalDecisions.Windows.Forms.CrystalReportViewer)().Single()
            Dim dgvReport As DataGridView = crv.Controls.OfType(Of DataGridView)().Single()
            Assert.Equal("AB12345678C", CStr(dgvReport.Rows(0).Cells("PermitNumber").Value))
        End Using
    End Sub

End Class
