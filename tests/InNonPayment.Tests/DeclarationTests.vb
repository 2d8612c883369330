Imports QuareVel.InNonPayment

''' <summary>
''' The In Non-Payment declaration as frmMain.LoadINPDEC opens it, saved through its Save button,
''' and the declaration explorer as frmMain.LoadINPDecExplorer opens it.
''' </summary>
Public Class DeclarationTests

    Private Shared mintJob As Integer

    Friend Shared Function NewJobNumber() As String
        mintJob += 1
        Return Date.Now.ToString("MMddHHmmss") & mintJob.ToString("00")
    End Function

    ''' <summary>
    ''' A declaration holding every field the In Non-Payment sections mark mandatory for a road
    ''' import of one item.
    ''' </summary>
    Friend Shared Sub FillComplete(ByVal objDeclaration As QuareVel.UC.InNonPayment)
        With objDeclaration
            Dim strJob As String = .Header.JobNumber
            .Header.DeclarationType = "ORD"
            .Cargo.CargoPackingType = "1"
            .Cargo.ReleaseLocationCode = "RLC01"
            .Cargo.ReceiptLocationCode = "RCL01"
            .Transports.Add(New QuareVel.UC.Transport With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Direction = "IN", .SequenceNumber = 1, .TransportModeCode = "3", .ArrivalDate = Date.Today, .LoadingPort = "JPTYO"})
            .Parties.Add(New QuareVel.UC.Party With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Type = "IM", .PartyCRNumber = "IMP0001X", .PartyName1 = "IMPORTER ONE"})
            Dim objItem As New QuareVel.UC.Item With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .HSCode = "01012100", .ShortCode = "HS1", .CountryOrigin = "JP", .BrandName = "BRAND", .CIFFOBAmount = 100, .GoodsServicesTaxAmount = 7, .ItemQuantity = 1, .ItemUOM = "NMB"}
            objItem.ItemDescriptions.Add(New QuareVel.UC.ItemDescription With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .ItemNumber = 1, .SequenceNumber = 1, .Description1 = "LIVE HORSE"})
            .Items.Add(objItem)
            .Summary.NumberOfItems = 1
            .Summary.TotalCIFFOBAmount = 100
            .Summary.TotalGoodsServicesTaxAmount = 7
            .Summary.TotalOuterPackValue = 1
            .Summary.TotalOuterPackUOM = "PKG"
            .Summary.TotalGrossWeightValue = 10
            .Summary.TotalGrossWeightUOM = "KGM"
        End With
    End Sub

    ''' <summary>
    ''' Opens a new declaration as frmMain.LoadINPDEC does, goes through every tab, ticks the
    ''' declaration on the Summary tab and presses Save; returns the message boxes shown.
    ''' </summary>
    Friend Shared Function SaveNewDeclaration(ByVal strJobNumber As String, ByVal bolComplete As Boolean, Optional ByVal lstFlaggedTabs As List(Of String) = Nothing) As List(Of String)
        Dim lstMessages = WithDialogs(Sub()
                                          Dim objInNonPayment As New QuareVel.UC.InNonPayment(strJobNumber, CRNumber, UserID)
                                          objInNonPayment.TradeNetMessage.MessageType = "INPDEC"
                                          objInNonPayment.Header.MessageType = "INPDEC"
                                          If bolComplete Then FillComplete(objInNonPayment)
                                          Dim frm As frmInNonPaymentDeclaration = OpenDeclaration(objInNonPayment, "New")
                                          Dim tabMain As TabControl = Find(Of TabControl)(frm, "tabInNonPayment")
                                          AddHandler frm.FormClosing, Sub()
                                                                          If lstFlaggedTabs IsNot Nothing Then lstFlaggedTabs.AddRange(tabMain.TabPages.Cast(Of TabPage).Where(Function(t) t.ImageIndex = 0).Select(Function(t) t.Name))
                                                                      End Sub
                                          For intTab As Integer = 1 To tabMain.TabCount - 1
                                              tabMain.SelectedIndex = intTab
                                          Next
                                          Click(Find(Of CheckBox)(frm, "cbxConfirmDeclaration"))
                                          Find(Of ToolStrip)(frm, "tsInNonPayment").Items("tsbtnSave").PerformClick()
                                      End Sub)
        Return lstMessages
    End Function

    Private Shared Function ListedJobs(ByVal strFolder As String) As List(Of String)
        Dim lstJobs As New List(Of String)
        WithDialogs(Sub()
                        Using frmExplorer As New frmInNonPaymentExplorer
                            frmExplorer.DisplayCRNumber = CRNumber
                            frmExplorer.DisplayUserID = UserID
                            frmExplorer.DisplayMailboxID = MailboxID
                            frmExplorer.TaskName = "Edit"
                            frmExplorer.Bind_Controls()
                            frmExplorer.Show()
                            Application.DoEvents()
                            frmExplorer.tviewInNonPayment_Select(strFolder)
                            For Each dgvRow As DataGridViewRow In Find(Of DataGridView)(frmExplorer, "dgvInNonPaymentList").Rows
                                lstJobs.Add(CStr(dgvRow.Cells("Job_Number").Value))
                            Next
                        End Using
                    End Sub)
        Return lstJobs
    End Function

    ''' <summary>A declaration opened as frmMain.LoadINPDEC (New) or the explorer's double-click (Edit) does.</summary>
    Private Shared Function OpenDeclaration(ByVal objInNonPayment As QuareVel.UC.InNonPayment, ByVal strRecordType As String) As frmInNonPaymentDeclaration
        Dim frm As New frmInNonPaymentDeclaration(objInNonPayment)
        frm.RecordType = strRecordType
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.Bind_Controls()
        frm.Show()
        Return frm
    End Function

    ''' <summary>The declaration shown on its Outward Transport tab; returns the Departure Date picker.</summary>
    Private Shared Function ShowDepartureDate(ByVal frm As Form) As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Find(Of TabControl)(frm, "tabInNonPayment").SelectedIndex = 2
        Find(Of TabControl)(frm, "tabTransport").SelectedIndex = 1
        Return Find(Of CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)(frm, "dtpDepartureDate")
    End Function

    ''' <summary>
    ''' The outward transport's Departure Date, picked on a new declaration (blank until then) and
    ''' saved, is shown again when the declaration is reopened and its Outward Transport tab is shown.
    ''' </summary>
    <Fact>
    Public Sub ReopenedDeclarationShowsItsDepartureDate()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim dteDeparture As Date = Date.Today.AddDays(3)
        Dim objNewShown As Object = "", objReopenedShown As Object = Nothing
        WithDialogs(Sub()
                        Dim objNew As New QuareVel.UC.InNonPayment(strJob, CRNumber, UserID)
                        objNew.TradeNetMessage.MessageType = "INPDEC"
                        objNew.Header.MessageType = "INPDEC"
                        objNew.Transports.Add(New QuareVel.UC.Transport With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Direction = "OU", .SequenceNumber = 2, .TransportModeCode = "1"})
                        Dim frmNew As Form = OpenDeclaration(objNew, "New")
                        ' A re-export, picked from the list, is carried out again: its outward transport is open.
                        Dim cmbType As ComboBox = Find(Of ComboBox)(frmNew, "cmbDeclarationType")
                        cmbType.SelectedIndex = cmbType.FindStringExact("REX")
                        Leave(cmbType)
                        Dim dtpNew = ShowDepartureDate(frmNew)
                        objNewShown = dtpNew.Value
                        dtpNew.Value = dteDeparture
                        Leave(dtpNew)
                        Find(Of TabControl)(frmNew, "tabInNonPayment").SelectedIndex = 7
                        Click(Find(Of CheckBox)(frmNew, "cbxConfirmDeclaration"))
                        Find(Of ToolStrip)(frmNew, "tsInNonPayment").Items("tsbtnSave").PerformClick()

                        Dim objSaved As New QuareVel.UC.InNonPayment
                        objSaved.LoadRecord(strJob, CRNumber, UserID, "INPDEC")
                        Dim frmSaved As Form = OpenDeclaration(objSaved, "Edit")
                        objReopenedShown = ShowDepartureDate(frmSaved).Value
                        frmSaved.Close()
                    End Sub, , "SAVE")

        Assert.Null(objNewShown)
        Assert.Equal(dteDeparture, CDate(Field("SELECT Departure_Date FROM TTEC_TED_TRANSPORT WHERE Job_Number = @p0 AND Direction = 'OU'", strJob)).Date)
        Assert.Equal(dteDeparture, objReopenedShown)
    End Sub

    <Fact>
    Public Sub CompleteDeclarationIsSavedCompletedAndListedInTheExplorer()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim lstMessages = SaveNewDeclaration(strJob, True)

        Assert.Equal("C", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'INPDEC'", strJob))
        Assert.Contains(lstMessages, Function(s) s.StartsWith("Saved Successful") AndAlso s.Contains(strJob))
        Assert.Contains(strJob, ListedJobs("Completed"))
        Assert.DoesNotContain(strJob, ListedJobs("Partly Completed"))
    End Sub

    <Fact>
    Public Sub DeclarationMissingMandatoryFieldsIsSavedPartlyCompleted()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim lstFlagged As New List(Of String)
        Dim lstMessages = SaveNewDeclaration(strJob, False, lstFlagged)

        Assert.Equal("I", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'INPDEC'", strJob))
        Assert.Contains(lstMessages, Function(s) s.StartsWith("Partial Saved Successful"))
        Assert.Contains("tpgHeader", lstFlagged)
        Assert.Contains("tpgItems", lstFlagged)
        Assert.Contains(strJob, ListedJobs("Partly Completed"))
    End Sub

End Class
