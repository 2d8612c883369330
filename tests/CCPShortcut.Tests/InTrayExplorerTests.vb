Imports QuareVel.Shortcut
Imports CalnoRix.Windows.Control.Base.Others

''' <summary>
''' The In-Tray explorer as the main window's LoadInTrayExplorer(view, type) opens it: the
''' account's CR number, user, mailbox and account type, the view, Bind_Controls, then shown.
''' </summary>
Public Class InTrayExplorerTests

    Private Shared Function Open(ByVal strUser As String, ByVal intView As Integer, Optional ByVal strAccountType As String = "SPV1") As frmInTrayExplorer
        Dim frm As New frmInTrayExplorer
        frm.DisplayCRNumber = "CR1"
        frm.DisplayUserID = strUser
        frm.DisplayMailboxID = "MBX1"
        frm.DisplayAccountType = strAccountType
        frm.ViewType = intView
        frm.Bind_Controls()
        frm.Show()
        Pump()
        Return frm
    End Function

    <Fact>
    Public Sub EachViewListsTheReceivedMessagesOfItsType()
        Dim strUser As String = NewJob()
        Dim astrTypes() As String = {"IPTPMT", "INPPMT", "TNPPMT", "OUTPMT", "COODCI", "ERRORM"}
        Dim astrJobs(5) As String
        For intType As Integer = 0 To 5
            astrJobs(intType) = NewJob()
            Received(astrJobs(intType), strUser, astrTypes(intType), Now)
        Next

        For intView As Integer = 1 To 6
            Using frm As frmInTrayExplorer = Open(strUser, intView)
                Assert.Equal({astrJobs(intView - 1)}, Jobs(Find(Of DataGridView)(frm, "dgvInTrayList")))
            End Using
        Next
        Using frm As frmInTrayExplorer = Open(strUser, 0)
            Assert.Equal(astrJobs.OrderBy(Function(s) s), Jobs(Find(Of DataGridView)(frm, "dgvInTrayList")).OrderBy(Function(s) s))
        End Using
    End Sub

    ''' <summary>
    ''' Delete is offered, on the View All list and on a permit type's list, to an account type
    ''' that holds the delete rights (SPV1), and not to one that holds none.
    ''' </summary>
    <Fact>
    Public Sub DeleteIsOfferedOnlyToAnAccountTypeWithTheDeleteRight()
        Dim strUser As String = NewJob()
        For Each intView As Integer In {0, 1}
            Using frm As frmInTrayExplorer = Open(strUser, intView)
                Assert.True(Item(frm, "tsmDeletePermit").Enabled, "SPV1, view " & intView)
            End Using
            Using frm As frmInTrayExplorer = Open(strUser, intView, "NODELETE")
                Assert.False(Item(frm, "tsmDeletePermit").Enabled, "no rights, view " & intView)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub MarkingAPermitPrintedThenUnprintedStoresItsPrintIndicator()
        Dim strUser As String = NewJob(), strJob As String = NewJob(), strOther As String = NewJob()
        Received(strJob, strUser, "OUTPMT", Now)
        Received(strOther, strUser, "OUTPMT", Now)

        Using frm As frmInTrayExplorer = Open(strUser, 4)
            SelectJobs(Find(Of DataGridView)(frm, "dgvInTrayList"), strJob)
            Item(frm, "MarkAsPrintToolStripMenuItem").PerformClick()
            Assert.False(PrintIndicator(strJob))
            Assert.True(PrintIndicator(strOther))

            Item(frm, "MarkAsUnPrintToolStripMenuItem").PerformClick()
            Assert.True(PrintIndicator(strJob))
        End Using
    End Sub

    <Fact>
    Public Sub DuplicateOpensANewDeclarationUnderANewJobNumber()
        Dim strUser As String = NewJob(), strJob As String = NewJob()
        Exec("INSERT INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Account_Type_For_Menu) VALUES (@p0, 'Declarant', 'CR1', 'MBX1', 'DUP', 'SPV1')", strUser)
        Exec("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'DUP'")
        Exec("INSERT INTO ttec_sequence_number VALUES ('CR1', 'DUP', 'DUP', 1, 9999, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, @p0)", Date.Now.Date.AddDays(-1))
        Received(strJob, strUser, "IPTPMT", Now)
        Dim lstOpened As New List(Of Form)
        Dim lstMessages As List(Of String) = Nothing

        Using frm As frmInTrayExplorer = Open(strUser, 1)
            SelectJobs(Find(Of DataGridView)(frm, "dgvInTrayList"), strJob)
            lstMessages = WithDialogs(Sub() Item(frm, "tsmDuplicate").PerformClick(),
                        Sub(frmDialog)
                            lstOpened.Add(frmDialog)
                            frmDialog.Close()
                        End Sub)
        End Using

        Dim strNewJob As String = Date.Now.ToString("yyyyMMdd") & "0001"
        Assert.True(lstOpened.Count = 1, String.Join(" | ", lstMessages))
        Assert.Equal("frmInPaymentDeclaration", lstOpened(0).Name)
        Assert.Equal(1L, Scalar("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'DUP'"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM ttec_audit_trail WHERE User_ID = @p0 AND Action = @p1", strUser, "Duplicate IPTPMT Declaration : " & strNewJob))
    End Sub

    <Fact>
    Public Sub AFromDatePastAClearedToDateIsTaken()
        Dim strUser As String = NewJob(), strJob As String = NewJob()
        Received(strJob, strUser, "IPTPMT", Now)

        Using frm As frmInTrayExplorer = Open(strUser, 0)
            Dim dtpFrom As CalnoRixNullableDateTimePicker = Find(Of CalnoRixNullableDateTimePicker)(frm, "dtpDateFrom")
            Dim dtpTo As CalnoRixNullableDateTimePicker = Find(Of CalnoRixNullableDateTimePicker)(frm, "dtpDateTo")
            WithDialogs(Sub()
                        dtpFrom.Value = Today.AddDays(-5)
                        dtpTo.Value = Today.AddDays(-2)
                        dtpTo.Value = Nothing
                        dtpFrom.Value = Today
                        dtpTo.Value = Today
                    End Sub, Sub(frmDialog) frmDialog.Close())
            Assert.Equal({strJob}, Jobs(Find(Of DataGridView)(frm, "dgvInTrayList")))
        End Using
    End Sub

    ''' <summary>The search panel's supplier/manufacturer list shows each party's in-house short code.</summary>
    <Fact>
    Public Sub TheSupplierListShowsThePartiesShortCodes()
        Dim strCode As String = NewJob()
        Exec("INSERT INTO ttec_party (Inhouse_Short_Code, Company_Name_1, Supplier_Manufacturer_Code) VALUES (@p0, 'Supplier', 'SM1')", strCode)

        Using frm As frmInTrayExplorer = Open(NewJob(), 0)
            Dim cmbSupplier As CalnoRix.Windows.Control.Base.CalnoRixComboBox = Find(Of CalnoRix.Windows.Control.Base.CalnoRixComboBox)(frm, "cmbSupplierManufacturerName")
            Assert.Empty(WithDialogs(Sub() GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbSupplier, {EventArgs.Empty}), Sub(frmDialog) frmDialog.Close()))
            Assert.Contains(cmbSupplier.Items.Cast(Of CalnoRix.Windows.Control.Base.CalnoRixComboBoxItem), Function(objItem) objItem.Col2 = strCode)
        End Using
    End Sub

    ''' <summary>
    ''' Print on the View All list: an In Payment update permit received with no update indicator
    ''' prints as the update permit (its data written for that report).
    ''' </summary>
    <Fact>
    Public Sub ViewAllPrintsAnUpdatePermitWithNoUpdateIndicatorAsTheUpdatePermit()
        Dim strUser As String = NewJob(), strJob As String = NewJob()
        Received(strJob, strUser, "IPTUPT", Now)
        Dim strReport As String = IO.Path.Combine(DatabaseFolder, "AmendmentData.xml")
        IO.File.Delete(strReport)

        Using frm As frmInTrayExplorer = Open(strUser, 0)
            SelectJobs(Find(Of DataGridView)(frm, "dgvInTrayList"), strJob)
            ' The print dialog is answered OK; with no printer here the print itself fails.
            WithDialogs(Sub() Item(frm, "PrintToolStripMenuItem").PerformClick(), Sub(frmDialog) frmDialog.AcceptButton.PerformClick())
        End Using

        Assert.Contains(strJob, IO.File.ReadAllText(strReport))
    End Sub

End Class
