''' <summary>
''' The start of the program on a fresh database: sign-in, the menu of the account type, the
''' tree's information pages, and sign-out.
''' </summary>
Partial Public Class StartTests

    <Fact>
    Public Sub StartSignsInBuildsTheMenuAndShowsTheModulePages()
        Dim frm As New frmMain
        ' The dialogs of the start: the sign-in, then the activation key.
        Dim tmrDialogs As Timer = StartDialogs()
        frm.Show()
        tmrDialogs.Stop()

        Assert.True(frm.Visible)
        Assert.Equal({"&File", "&Declaration", "&Explorer", "&Communication", "&Reports", "C&ode Maintenance", "&Tools"},
                     frm.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
        Assert.Equal({"&Archive/Restore", "&Database Backup/Tuning", "&Deletion By Date"},
                     frm.Menu.MenuItems(6).MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
        Assert.Equal(1L, Field("SELECT User_Login_Status FROM ttec_account WHERE User_ID = 'SUPER'"))
        Assert.Equal("SUPER", CType(frm.Controls.Find("sbarTradEConnect", True)(0), ToolStrip).Items("sbarPanUserID").Text)

        ' The tree's module node brings the module's page to the front.
        Dim tvMenu As TreeView = CType(frm.Controls.Find("tvMenu", True)(0), TreeView)
        tvMenu.SelectedNode = tvMenu.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "In Payment")
        Dim pnlFront As Control = frm.Controls.Find("Panel1", True)(0).Controls(0)
        Assert.Equal("PnlMessage1", pnlFront.Name)
        Assert.True(pnlFront.Visible)

        frm.Close()
        Assert.Equal(0L, Field("SELECT User_Login_Status FROM ttec_account WHERE User_ID = 'SUPER'"))
    End Sub

End Class
