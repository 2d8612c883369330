Imports QuareVel.CertificateOfOrigin

''' <summary>
''' The detail-line grids of a COODEC (frmMain's LoadCOODEC, reopened through the COODEC explorer):
''' "Additional Certificate Details" and "Additional Transport Details" on the Certificate tab,
''' "Certificate Additional Information" on the Summary tab.
''' </summary>
Public Class CertificateDetailLinesTests

    ''' <summary>Each grid with its tab and its one column.</summary>
    Private Shared ReadOnly mastrGrids()() As String = {New String() {"1", "dgvAdditionalCertificateDetails", "DetailsItem"},
                                                       New String() {"1", "dgvAdditionalTransportDetails", "DetailsItem"},
                                                       New String() {"6", "dgvCertificateAdditionalInformation", "Remarks"}}

    Friend Shared Function OpenDeclaration(ByVal objDeclaration As QuareVel.UC.CertificateOfOrigin, ByVal strRecordType As String) As frmCertificateOfOriginDeclaration
        Dim frm As New frmCertificateOfOriginDeclaration(objDeclaration)
        frm.RecordType = strRecordType
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.Bind_Controls()
        frm.Show()
        Return frm
    End Function

    Private Shared Function Grid(ByVal frm As Form, ByVal astrGrid() As String) As DataGridView
        Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = CInt(astrGrid(0))
        Application.DoEvents()
        Return Find(Of DataGridView)(frm, astrGrid(1))
    End Function

    Private Shared Function Lines(ByVal strSQL As String, ByVal strJobNumber As String) As IEnumerable(Of String)
        Return Rows(strSQL, strJobNumber, CRNumber, UserID).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
    End Function

    ''' <summary>
    ''' Two lines typed into each grid after its Add button are saved with the declaration and shown
    ''' again, in the grid's one column, when it is reopened.
    ''' </summary>
    <Fact>
    Public Sub TwoLinesOfEachGridAreSavedAndShownOnReopening()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("L")
        Dim objNew As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objNew.TradeNetMessage.MessageType = "COODEC"
        objNew.Header.MessageType = "COODEC"
        WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = OpenDeclaration(objNew, "New")
                            Fill(frm, "cmbDeclarationType", "ORG")
                            For Each astrGrid As String() In mastrGrids
                                Dim dgvLines As DataGridView = Grid(frm, astrGrid)
                                For intLine As Integer = 1 To 2
                                    CType(dgvLines.Parent.Controls.OfType(Of BindingNavigator).Single(), BindingNavigator).AddNewItem.PerformClick()
                                    dgvLines.CurrentCell = dgvLines.Rows(intLine - 1).Cells(astrGrid(2))
                                    dgvLines.CurrentCell.Value = astrGrid(1).Substring(3, 9).ToUpper & " " & intLine
                                    dgvLines.Refresh()
                                Next
                            Next
                            Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                        End Using
                    End Sub)

        Assert.Equal({"ADD 1 ADDITIONA 1", "ADD 2 ADDITIONA 2", "TRA 1 ADDITIONA 1", "TRA 2 ADDITIONA 2"},
                     Lines("SELECT Details_Type || ' ' || Sequence_Number || ' ' || Details_Item FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WHERE Job_Number = @p0 AND CR_Number = @p1 AND User_ID = @p2 ORDER BY Details_Type, Sequence_Number", strJobNumber))
        Assert.Equal({"1 CERTIFICA 1", "2 CERTIFICA 2"},
                     Lines("SELECT Sequence_Number || ' ' || Remarks FROM TTEC_TED_HEADER_REMARKS WHERE Job_Number = @p0 AND CR_Number = @p1 AND User_ID = @p2 ORDER BY Sequence_Number", strJobNumber))

        Dim objSaved As New QuareVel.UC.CertificateOfOrigin
        objSaved.LoadRecord(strJobNumber, CRNumber, UserID, "COODEC")
        WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = OpenDeclaration(objSaved, "Edit")
                            For Each astrGrid As String() In mastrGrids
                                Dim dgvLines As DataGridView = Grid(frm, astrGrid)
                                Assert.Equal({astrGrid(2)}, dgvLines.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
                                Assert.Equal({" 1", " 2"}, dgvLines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value).Substring(9)))
                            Next
                        End Using
                    End Sub, astrNo:={"SAVE"})
    End Sub

End Class
