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

    ''' <summary>
    ''' An edit that tabs through the password boxes and the registration date without changing
    ''' them: the password still signs in and the registration date stays the stored one.
    ''' </summary>
    <Fact>
    Public Sub AnEditKeepsTheUntouchedPasswordAndRegistrationDate()
        Dim objPassword As New CalnoRix.Utilities.CalnoRixPassword With {.PasswordToEncrypt = "keep"}
        Field("DELETE FROM ttec_account WHERE User_ID = 'EDITUSER'")
        Field("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-EDIT'")
        Field("INSERT INTO ttec_sequence_number (Company_CR_Number, Sequence_Range_Type, Permit_Start_Sequence, Permit_End_Sequence) VALUES ('CR-EDIT', 'RANGE-E', 100, 199)")
        Field("INSERT INTO ttec_account (User_ID, Name_1, Password, Password_Change_Date, Password_Change_Count, Role, Nationality, IC_Number, Account_Type_For_Menu, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Registration_Date, Serial_Key, User_Login_Status) " &
              "VALUES ('EDITUSER', 'Edit User', '" & objPassword.EncryptPassword & "', '2024-01-01 00:00:00', 0, 'GEN', 'SG', 'S7654321B', 'GEN1', 'CR-EDIT', 'MBX9', 'RANGE-E', '2020-05-06 00:00:00', '', 0)")
        AppPublicVariables.pstrUserID = "SUPER"
        AppPublicVariables.pstrAccountType = "SPV1"
        Dim pnl As New TradEConnect.pnlAccount
        Dim frmHost As Form = Host(pnl)
        pnl.LoadTitle()
        pnl.LoadList()
        CType(pnl.Controls.Find("lvList", True)(0), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "EDITUSER").Selected = True

        WithDialogs(Sub() Press(pnl, "btnEdit"),
                    Sub(frm)
                        For Each strControl As String In {"txtPassword", "txtConfirmPassword", "dtpRegistrationDate"}
                            Leave(frm.Controls.Find(strControl, True)(0))
                        Next
                        Fill(frm, "txtName1", "Edit User Two")
                        Press(frm, "btnOK")
                    End Sub)
        frmHost.Close()
        Assert.Equal("Edit User Two", Field("SELECT Name_1 FROM ttec_account WHERE User_ID = 'EDITUSER'"))
        Assert.Equal(objPassword.EncryptPassword, Field("SELECT Password FROM ttec_account WHERE User_ID = 'EDITUSER'"))
        Assert.Equal(#5/6/2020#, Convert.ToDateTime(Field("SELECT Registration_Date FROM ttec_account WHERE User_ID = 'EDITUSER'")).Date)
    End Sub

End Class
