''' <summary>The Out-Tray shown as the main window shows it, modal over the window, then sent.</summary>
Partial Public Class CommunicationTests

    <Fact>
    Public Sub SendingFromTheOutTrayGivesTheWindowBelowBack()
        mtmrDialogs.Stop()
        StoreDeclaration("TSTSEND5", "IPTDEC", "C")
        StoreDeclaration("TSTSEND6", "IPTDEC", "C")
        Using frmBelow As New Form, frm As New QuavoVex.MHXSend(CR, USR, "TRADENET01", MAILBOX, "C"), tmrReport As New Timer With {.Interval = 100}
            ' The send report is closed as soon as it shows.
            AddHandler tmrReport.Tick, Sub()
                                           For Each frmReport As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "frmReportViewer").ToArray
                                               frmReport.Close()
                                           Next
                                       End Sub
            AddHandler frm.Shown, Sub() frm.BeginInvoke(Sub()
                                                            Find(Of Button)(frm, "btnAAR").PerformClick()
                                                            Find(Of Button)(frm, "btnSend").PerformClick()
                                                        End Sub)
            frmBelow.Show()
            tmrReport.Start()
            frm.ShowDialog(frmBelow)
            Assert.Equal("S", Status("TSTSEND5"))
            Assert.True(frmBelow.Enabled)
        End Using
    End Sub

End Class
