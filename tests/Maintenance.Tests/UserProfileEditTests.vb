Imports TradEConnectUC

''' <summary>User Profile > Edit: the entry form of the selected user.</summary>
Public Class UserProfileEditTests

    <Fact>
    Public Sub EditOpensTheSelectedUserOnce()
        AppPublicVariables.pstrUserID = "SUPER"
        AppPublicVariables.pstrAccountType = "SPV1"
        Dim pnl As New TradEConnect.pnlAccount
        Dim frmHost As Form = Host(pnl)
        pnl.LoadTitle()
        pnl.LoadList()
        CType(pnl.Controls.Find("lvList", True)(0), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "SUPER").Selected = True

        Dim lstOpened As New List(Of String)
        WithDialogs(Sub() Press(pnl, "btnEdit"),
                    Sub(frm)
                        lstOpened.Add(frm.Controls.Find("txtUserID", True)(0).Text)
                        Press(frm, "btnCancel")
                    End Sub)
        Assert.Equal({"SUPER"}, lstOpened)
        frmHost.Close()
    End Sub

End Class
