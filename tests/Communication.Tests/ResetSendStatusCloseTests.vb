''' <summary>Reset Send Status shown as the main window shows it, modal over the window, then closed.</summary>
Public Class ResetSendStatusCloseTests

    <Fact>
    Public Sub ClosingResetSendStatusGivesTheWindowBelowBack()
        Using frmBelow As New Form, frm As New QuavoVex.MHXResetStatus("TESTCR0018", "TESTUSER18", "S")
            frmBelow.Show()
            AddHandler frm.Shown, Sub() frm.BeginInvoke(Sub() CType(frm.Controls.Find("btnClose", True)(0), Button).PerformClick())
            frm.ShowDialog(frmBelow)
            Assert.True(frmBelow.Enabled)
        End Using
    End Sub

End Class
