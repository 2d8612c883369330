Imports CalnoRix.Reports

''' <summary>The report viewer's Print, reached from a report screen's Print, on a machine without a printer.</summary>
Partial Public Class ReportTests

    <Fact>
    Public Sub ViewerPrintWithoutAPrinterReportsItAndKeepsTheViewerOpen()
        Exec("DELETE FROM TTEC_AUDIT_TRAIL")
        Call New CalnoRix.Reports.Reports().Write_Audit_Trail("CR1", "USER1", "IPTPMT", "Saving a newly created IPTPMT")
        Dim lstMessages As New List(Of String)
        Dim tmrDialog As New Timer With {.Interval = 200}
        ' The print dialog is answered OK, the message boxes are read and closed.
        AddHandler tmrDialog.Tick, Sub()
                                       For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToArray
                                           If Not frmOpen.Modal Then Continue For
                                           If frmOpen.GetType.Name = "MessageBoxForm" Then
                                               lstMessages.Add(frmOpen.Text)
                                               frmOpen.Close()
                                           Else
                                               frmOpen.AcceptButton.PerformClick()
                                           End If
                                       Next
                                   End Sub

        Using frm As frmAuditTrail = Open(Of frmAuditTrail)("USER1")
            CType(frm.Controls.Find("btnPrint", True)(0), Button).PerformClick()
            Dim frmViewer As frmCCP = Application.OpenForms.OfType(Of frmCCP).Single
            Dim tsViewer As ToolStrip = CType(frmViewer.Controls.Find("crvCCP", True)(0), Control).Controls.OfType(Of ToolStrip).Single
            tmrDialog.Start()
            tsViewer.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Print").PerformClick()
            tmrDialog.Stop()
            Assert.Equal({"Print Report"}, lstMessages)
            Assert.False(frmViewer.IsDisposed)
            frmViewer.Close()
        End Using
    End Sub

End Class
