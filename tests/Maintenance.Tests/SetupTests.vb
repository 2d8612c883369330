''' <summary>The setup dialogs: program password, account type rights, sequence ranges, recipient mailboxes.</summary>
Public Class SetupTests

    <Fact>
    Public Sub ChangesTheProgramPasswordOnlyWithTheCurrentOne()
        Dim objPassword As New CalnoRix.Utilities.CalnoRixPassword With {.PasswordToEncrypt = "old"}
        Field("DELETE FROM ttec_account WHERE User_ID = 'PWUSER'")
        Field("INSERT INTO ttec_account (User_ID, Name_1, Password, Password_Change_Date, Password_Change_Count, Role, Account_Type_For_Menu, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Serial_Key, User_Login_Status) " &
              "VALUES ('PWUSER', 'Password User', '" & objPassword.EncryptPassword & "', '2024-01-01 00:00:00', 0, 'GEN', 'GEN1', '', '', '', '', 0)")
        For Each strCurrent As String In {"wrong", "old"}
            Using frm As New TradEConnect.frmChangePassword
                frm.FormUserID = "PWUSER"
                frm.Bind_Controls()
                WithDialogs(Sub() frm.ShowDialog(),
                            Sub(f)
                                Fill(f, "txtOldPassword", strCurrent)
                                Fill(f, "txtNewPassword", "new")
                                Fill(f, "txtConfirmPassword", "new")
                                Press(f, "btnOK")
                                f.Close()
                            End Sub)
            End Using
            If strCurrent = "wrong" Then
                Assert.Equal(objPassword.EncryptPassword, Field("SELECT Password FROM ttec_account WHERE User_ID = 'PWUSER'"))
            End If
        Next
        objPassword.PasswordToEncrypt = "new"
        Assert.Equal(objPassword.EncryptPassword, Field("SELECT Password FROM ttec_account WHERE User_ID = 'PWUSER'"))
    End Sub

    <Fact>
    Public Sub StoresTheRightsOfAnAccountType()
        Field("DELETE FROM ttec_menu WHERE Account_Type = 'TSTTYPE'")
        Field("INSERT INTO ttec_menu (Account_Type, Menu_ID, Menu_Under_ID, Menu_Order, Menu_Caption, Menu_Name, Description, Enabled, Group_Number, Got_Access, For_User_Maintenance) " &
              "VALUES ('TSTTYPE', 901, NULL, 1, 'Reports', 'mnuReports', 'Report - Audit Trail', 1, 9, 1, 1)")
        Using frm As New AccountType.frmAccountType("TSTTYPE")
            WithDialogs(Sub() frm.ShowDialog(),
                        Sub(f)
                            Dim dgv As DataGridView = CType(f.Controls.Find("dgvAccessRights", True)(0), DataGridView)
                            Assert.Equal("Report - Audit Trail", dgv.Rows(0).Cells("Description").Value)
                            dgv.Rows(0).Cells("GotAccess").Value = False
                            Press(f, "btnOK")
                        End Sub)
        End Using
        Assert.Equal(CObj(False), Field("SELECT Got_Access FROM ttec_menu WHERE Account_Type = 'TSTTYPE' AND Menu_ID = 901"))
        Assert.Equal(CObj(False), Field("SELECT Enabled FROM ttec_menu WHERE Account_Type = 'TSTTYPE' AND Menu_ID = 901"))
    End Sub

    ''' <summary>
    ''' A line added through each grid's navigator, then a click into the grid below it (under Mono
    ''' the grid's own new row stored an empty line): the added line alone is stored.
    ''' </summary>
    <Fact>
    Public Sub AddsASequenceRangeAndARecipientMailbox()
        Field("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-SEQ'")
        Field("DELETE FROM ttec_recipient_mailbox WHERE Module_Name = 'TSTMOD' OR Module_Name IS NULL")
        Using frm As New SequenceNumber.frmSequenceNumber("CR-SEQ")
            WithDialogs(Sub() frm.ShowDialog(), Sub(f) AddLine(f, "dgvSequenceNumber", "bnSequenceNumber", "Sequence_Range_Type", "RANGE9", "Permit_Start_Sequence", 900, "Permit_End_Sequence", 999))
        End Using
        Using frm As New RecipientMailbox.frmRecipientMailbox
            WithDialogs(Sub() frm.ShowDialog(), Sub(f) AddLine(f, "dgvRecipientMailbox", "bnRecipientMailbox", "Module_Name", "TSTMOD", "Primary_Recipient_Mailbox", "CUSTOMS1"))
        End Using
        Assert.Equal(999L, Field("SELECT Permit_End_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-SEQ' AND Sequence_Range_Type = 'RANGE9'"))
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-SEQ'"))
        Assert.Equal("CUSTOMS1", Field("SELECT Primary_Recipient_Mailbox FROM ttec_recipient_mailbox WHERE Module_Name = 'TSTMOD'"))
        Assert.Equal(0L, Field("SELECT COUNT(*) FROM ttec_recipient_mailbox WHERE Module_Name IS NULL"))
    End Sub

    ''' <summary>
    ''' A range type the company holds already: the database refuses the line, and the screen says so,
    ''' once, instead of closing as if the line were stored.
    ''' </summary>
    <Fact>
    Public Sub ShowsASequenceRangeTheDatabaseRefuses()
        Field("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-SEQ2'")
        Using frm As New SequenceNumber.frmSequenceNumber("CR-SEQ2")
            WithDialogs(Sub() frm.ShowDialog(), Sub(f) AddLine(f, "dgvSequenceNumber", "bnSequenceNumber", "Sequence_Range_Type", "GEN", "Permit_Start_Sequence", 1, "Permit_End_Sequence", 99))
        End Using
        Dim lstMessages As List(Of String) = Nothing
        Using frm As New SequenceNumber.frmSequenceNumber("CR-SEQ2")
            lstMessages = WithDialogs(Sub() frm.ShowDialog(),
                                      Sub(f)
                                          AddLine(f, "dgvSequenceNumber", "bnSequenceNumber", "Sequence_Range_Type", "GEN", "Permit_Start_Sequence", 500, "Permit_End_Sequence", 599)
                                          f.Close()
                                      End Sub)
        End Using
        ' Only the screen's own box (no caption), not a general error box of the data layer first.
        Assert.Equal({""}, lstMessages)
        Assert.Equal(99L, Field("SELECT Permit_End_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR-SEQ2'"))
    End Sub

    Private Shared Sub AddLine(ByVal frm As Form, ByVal strGrid As String, ByVal strNavigator As String, ByVal ParamArray aobjNamesAndValues() As Object)
        Dim dgv As DataGridView = CType(frm.Controls.Find(strGrid, True)(0), DataGridView)
        Dim bn As BindingNavigator = CType(frm.Controls.Find(strNavigator, True)(0), BindingNavigator)
        bn.AddNewItem.PerformClick()
        ' Under Mono the navigator's Add leaves the first line current when the grid holds rows.
        bn.MoveLastItem.PerformClick()
        For i As Integer = 0 To aobjNamesAndValues.Length - 2 Step 2
            CType(bn.BindingSource.Current, DataRowView)(CStr(aobjNamesAndValues(i))) = aobjNamesAndValues(i + 1)
        Next
        dgv.CurrentCell = dgv.Rows(dgv.RowCount - 1).Cells(0)
        dgv.BeginEdit(True)
        Press(frm, "btnOK")
    End Sub

End Class
