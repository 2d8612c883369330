Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.UC

''' <summary>The outward transport section, clicked as a user does.</summary>
Public Class InvoicePartyTransportTests

    Private Shared Function Box(ByVal ctlSection As Control, ByVal strName As String) As Control
        Return ctlSection.Controls.Find(strName, True)(0)
    End Function

    ''' <summary>Runs objAction, closing each dialog it opens; returns the dialogs' types.</summary>
    Friend Shared Function DialogsShown(ByVal objAction As Action) As List(Of Type)
        Dim lstShown As New List(Of Type)
        Using tmrClose As New Timer With {.Interval = 100}
            AddHandler tmrClose.Tick, Sub()
                                          For Each frmModal As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
                                              lstShown.Add(frmModal.GetType)
                                              frmModal.Close()
                                          Next
                                      End Sub
            tmrClose.Start()
            objAction()
        End Using
        Return lstShown
    End Function

    <Fact>
    Public Sub AddBesideTheNextPortOfLoadingOpensThePortMaintenanceOnce()
        Using frmHost As New Form, pnlTransport As New OutTransport04(New Transport With {.Direction = "OU"})
            frmHost.Controls.Add(pnlTransport)
            frmHost.Show()
            Dim lstShown As List(Of Type) = DialogsShown(Sub() CType(Box(pnlTransport, "btnAdd1"), Button).PerformClick())

            Assert.Equal(New List(Of Type) From {GetType(Global.InternationalPort.frmInternationalPort)}, lstShown)
        End Using
    End Sub

    ''' <summary>Party02: a CR number typed in the exporter box goes into the exporter's party CR number when its list opens, not into its company key.</summary>
    <Fact>
    Public Sub TypedExporterCRNumberIsKeptAsThePartyCRNumberWhenTheListOpens()
        Using frmHost As New Form, pnlParty As New Party02(New Header With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}, New Parties)
            frmHost.Controls.Add(pnlParty)
            frmHost.Show()
            Dim cmbExporter As ComboBox = CType(Box(pnlParty, "cmbExporterCRNumber"), ComboBox)
            cmbExporter.Text = "TYPED01"
            GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbExporter, {EventArgs.Empty})

            Assert.Equal("C1/TYPED01", pnlParty.PermitPartyExporter.CRNumber & "/" & pnlParty.PermitPartyExporter.PartyCRNumber)
        End Using
    End Sub

End Class
