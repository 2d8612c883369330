Imports TradEConnectUC

''' <summary>The user profiles: the list panel of the main window and its entry form.</summary>
Public Class AccountTests

    Private Shared Function NewPanel(ByVal strAccountType As String) As TradEConnect.pnlAccount
        AppPublicVariables.pstrUserID = "SUPER"
        AppPublicVariables.pstrAccountType = strAccountType
        Dim pnl As New TradEConnect.pnlAccount
        pnl.AccountCRNumber = "CR-ACC"
        pnl.LoadTitle()
        pnl.LoadList()
        Return pnl
    End Function

    <Fact>
    Public Sub AddsAUserWithPasswordAndPermissions()
        Field("DELETE FROM ttec_account WHERE User_ID = 'CLERK1'")
        Field("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-ACC'")
        Field("INSERT INTO ttec_sequence_number (Company_CR_Number, Sequence_Range_Type, Permit_Start_Sequence, Permit_End_Sequence) VALUES ('CR-ACC', 'RANGE1', 100, 199)")
        Dim pnl As TradEConnect.pnlAccount = NewPanel("SPV1")
        Dim frmHost As Form = Host(pnl)

        WithDialogs(Sub() Press(pnl, "btnAdd"),
                    Sub(frm)
                        Fill(frm, "txtUserID", "CLERK1")
                        Fill(frm, "txtName1", "Clerk One")
                        Fill(frm, "txtPassword", "secret")
                        Fill(frm, "txtConfirmPassword", "secret")
                        Fill(frm, "cmbRole", "SPV")
                        Fill(frm, "cmbNationality", "SG")
                        Fill(frm, "txtICNumber", "S1234567A")
                        Fill(frm, "txtMailboxID", "MBX1")
                        Fill(frm, "cmbSequenceRangeType", "RANGE1")
                        Fill(frm, "cmbAccountType", "SPV1")
                        Press(frm, "btnOK")
                    End Sub)

        Dim objPassword As New CalnoRix.Utilities.CalnoRixPassword With {.PasswordToEncrypt = "secret"}
        Assert.Equal(objPassword.EncryptPassword, Field("SELECT Password FROM ttec_account WHERE User_ID = 'CLERK1'"))
        Assert.Equal("SPV1", Field("SELECT Account_Type_For_Menu FROM ttec_account WHERE User_ID = 'CLERK1'"))
        Assert.Equal("RANGE1", Field("SELECT Mailbox_Type_For_Sequence FROM ttec_account WHERE User_ID = 'CLERK1'"))
        Dim lvList As ListView = CType(pnl.Controls.Find("lvList", True)(0), ListView)
        Assert.Contains("CLERK1", lvList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        frmHost.Close()
    End Sub

    <Fact>
    Public Sub AGeneralUserCannotAddOrDeleteUsers()
        Dim pnl As TradEConnect.pnlAccount = NewPanel("GEN1")
        Dim frmHost As Form = Host(pnl)
        Assert.False(pnl.Controls.Find("btnAdd", True)(0).Enabled)
        Assert.False(pnl.Controls.Find("btnDelete", True)(0).Enabled)
        frmHost.Close()
    End Sub

End Class
