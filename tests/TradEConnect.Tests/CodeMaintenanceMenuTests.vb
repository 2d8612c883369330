''' <summary>
''' Code Maintenance > Party/Trader Profile and > Harmonise System Code: their list panels, with Add,
''' Edit, Delete and the search.
''' </summary>
Partial Public Class StartTests

    <Fact>
    Public Sub CodeMaintenanceMenuOpensThePartyAndHSCodeLists()
        Dim frm As New frmMain
        ' Any other dialog (the entry form alone) is closed, and so noticed below.
        Dim tmrDialogs As Timer = StartDialogs(Function(frmOpen)
                                                   If frmOpen Is frm OrElse Not frmOpen.Modal Then Return False
                                                   frmOpen.Close()
                                                   Return True
                                               End Function)
        frm.Show()
        Dim mnuCodes As MenuItem = frm.Menu.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "C&ode Maintenance")
        For Each astrMenuAndPanel As String() In {({"&Party/Trader Profile", "PnlPartyTrader1"}), ({"&Harmonise System Code", "PnlHarmoniseSystemCode1"})}
            mnuCodes.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = astrMenuAndPanel(0)).PerformClick()
            Dim pnlFront As Control = frm.Controls.Find("Panel1", True)(0).Controls(0)
            Assert.Equal(astrMenuAndPanel(1), pnlFront.Name)
            Assert.True(pnlFront.Visible)
        Next
        tmrDialogs.Stop()
        frm.Dispose()
    End Sub

End Class
