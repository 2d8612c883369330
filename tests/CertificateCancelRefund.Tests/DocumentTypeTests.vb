Imports QuareVel.CertificateOfOrigin
Imports QuareVel.InNonPayment

''' <summary>
''' The type of a supporting document, picked from the Description list of its line as a user picks
''' it (the list the cell opens, then leaving the cell): the code is stored, and a reopened
''' declaration shows its description (Document01 on an INPDEC, Document01A on a COODEC, Update03
''' on a cancellation).
''' </summary>
Public Class DocumentTypeTests

    ''' <summary>Two lines through "+", then the type of each picked from its list: Invoice, Packing list.</summary>
    Private Shared Sub AddDocuments(ByVal frm As Form)
        DocumentGridsTests.AddLines(frm, "bnSupportingDocument", {"AttachFileName"}, {"C:\INV.PDF"}, {"C:\PKL.PDF"})
        Pick(Find(Of DataGridView)(frm, "dgvSupportingDocument"), 0, "Invoice")
        Pick(Find(Of DataGridView)(frm, "dgvSupportingDocument"), 1, "Packing list")
    End Sub

    ''' <summary>
    ''' Opens the list of a line's Description cell, picks strShown (none: leaves it as it opened)
    ''' and leaves the cell; returns the item the list opened on.
    ''' </summary>
    Private Shared Function Pick(ByVal dgvDocuments As DataGridView, ByVal intRow As Integer, Optional ByVal strShown As String = Nothing) As String
        dgvDocuments.CurrentCell = dgvDocuments.Rows(intRow).Cells("Description")
        dgvDocuments.BeginEdit(True)
        Dim cmbList As ComboBox = CType(dgvDocuments.EditingControl, ComboBox)
        Dim strOpened As String = cmbList.Text
        If strShown IsNot Nothing Then cmbList.SelectedIndex = cmbList.FindStringExact(strShown)
        dgvDocuments.CurrentCell = dgvDocuments.Rows(intRow).Cells("AttachFileName")
        Return strOpened
    End Function

    Private Shared Function Shown(ByVal frm As Form) As IEnumerable(Of String)
        Return Find(Of DataGridView)(frm, "dgvSupportingDocument").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Description").FormattedValue)).ToList()
    End Function

    ''' <summary>An INPDEC as frmMain opens a new one and the explorer's Edit a saved one, on its Documents tab.</summary>
    Private Shared Function OpenInNonPayment(ByVal objDeclaration As QuareVel.UC.InNonPayment, ByVal strRecordType As String) As frmInNonPaymentDeclaration
        Dim frm As New frmInNonPaymentDeclaration(objDeclaration)
        frm.RecordType = strRecordType
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.Bind_Controls()
        frm.Show()
        Find(Of TabControl)(frm, "tabInNonPayment").SelectedTab = Find(Of TabPage)(frm, "tpgDocuments")
        Return frm
    End Function

    ''' <summary>
    ''' An INPDEC: the codes are saved; reopened, the lines show the descriptions, and a line's list
    ''' opens on its own type, so leaving it keeps the code.
    ''' </summary>
    <Fact>
    Public Sub InNonPaymentDeclarationStoresTheCodeAndShowsTheDescription()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("T")
        Dim objNew As New QuareVel.UC.InNonPayment(strJobNumber, CRNumber, UserID)
        objNew.TradeNetMessage.MessageType = "INPDEC"
        objNew.Header.MessageType = "INPDEC"
        WithDialogs(Sub()
                        Using frm As frmInNonPaymentDeclaration = OpenInNonPayment(objNew, "New")
                            AddDocuments(frm)
                            Find(Of ToolStrip)(frm, "tsInNonPayment").Items("tsbtnSave").PerformClick()
                        End Using
                    End Sub)
        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, DocumentGridsTests.Documents(strJobNumber))

        Dim objSaved As New QuareVel.UC.InNonPayment
        objSaved.LoadRecord(strJobNumber, CRNumber, UserID, "INPDEC")
        WithDialogs(Sub()
                        Using frm As frmInNonPaymentDeclaration = OpenInNonPayment(objSaved, "Edit")
                            Assert.Equal({"Invoice", "Packing list"}, Shown(frm))
                            Assert.Equal("Packing list", Pick(Find(Of DataGridView)(frm, "dgvSupportingDocument"), 1))
                            Assert.Equal("PKL", objSaved.SupportingDocRefs(1).DocumentID)
                        End Using
                    End Sub, astrNo:={"SAVE"})
    End Sub

    ''' <summary>A COODEC: the codes are saved, and reopened the lines show the descriptions.</summary>
    <Fact>
    Public Sub CertificateOfOriginStoresTheCodeAndShowsTheDescription()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("T")
        Dim objNew As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objNew.TradeNetMessage.MessageType = "COODEC"
        objNew.Header.MessageType = "COODEC"
        WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = CertificateDetailLinesTests.OpenDeclaration(objNew, "New")
                            Fill(frm, "cmbDeclarationType", "ORG")
                            Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 4
                            AddDocuments(frm)
                            Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                        End Using
                    End Sub)
        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, DocumentGridsTests.Documents(strJobNumber))

        Dim objSaved As New QuareVel.UC.CertificateOfOrigin
        objSaved.LoadRecord(strJobNumber, CRNumber, UserID, "COODEC")
        WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = CertificateDetailLinesTests.OpenDeclaration(objSaved, "Edit")
                            Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 4
                            Assert.Equal({"Invoice", "Packing list"}, Shown(frm))
                        End Using
                    End Sub, astrNo:={"SAVE"})
    End Sub

    <Fact>
    Public Sub CancellationStoresTheCode()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("T")
        Dim frm As QuareVel.Cancel.frmCancellation = CancellationTests.OpenCancellation("IPTUPD", strJobNumber)
        WithDialogs(Sub()
                        frm.Show()
                        Fill(frm, "cmbPermitNumber", "AB12345678C")
                        Fill(frm, "cmbReason", "CN1")
                        AddDocuments(frm)
                        Click(frm, "cbxConfirmDeclaration")
                        Find(Of ToolStrip)(frm, "tsCancellation").Items("tsbtnSave").PerformClick()
                    End Sub)
        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, DocumentGridsTests.Documents(strJobNumber))
    End Sub

End Class
