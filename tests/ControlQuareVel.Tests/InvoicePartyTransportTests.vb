Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.UC

''' <summary>The outward transport section, clicked as a user does.</summary>
Public Class InvoicePartyTransportTests

    <Fact>
    Public Sub AddBesideTheNextPortOfLoadingOpensThePortMaintenanceOnce()
        Using frmHost As New Form, pnlTransport As New OutTransport04(New Transport With {.Direction = "OU"})
            frmHost.Controls.Add(pnlTransport)
            frmHost.Show()
            Dim lstShown As List(Of String) = MessagesShown(Sub() CType(SectionTests.Box(pnlTransport, "btnAdd1"), Button).PerformClick())

            Assert.Equal({"Maintenance - International Port Code"}, lstShown)
        End Using
    End Sub

    ''' <summary>Party02: a CR number typed in the exporter box goes into the exporter's party CR number when its list opens, not into its company key.</summary>
    <Fact>
    Public Sub TypedExporterCRNumberIsKeptAsThePartyCRNumberWhenTheListOpens()
        Using frmHost As New Form, pnlParty As New Party02(New Header With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}, New Parties)
            frmHost.Controls.Add(pnlParty)
            frmHost.Show()
            Dim cmbExporter As ComboBox = CType(SectionTests.Box(pnlParty, "cmbExporterCRNumber"), ComboBox)
            cmbExporter.Text = "TYPED01"
            GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbExporter, {EventArgs.Empty})

            Assert.Equal("C1/TYPED01", pnlParty.PermitPartyExporter.CRNumber & "/" & pnlParty.PermitPartyExporter.PartyCRNumber)
        End Using
    End Sub

    ''' <summary>OutTransport04: a rule that disables the final destination country disables its name list too.</summary>
    <Fact>
    Public Sub RuleDisablingTheFinalDestinationCountryDisablesItsName()
        Using frmHost As New Form, pnlTransport As New OutTransport04(New Transport With {.Direction = "OU"})
            frmHost.Controls.Add(pnlTransport)
            frmHost.Show()
            pnlTransport.PermitHeader = New Header With {.MessageType = "TNPDEC"}
            pnlTransport.PermitItems = New Items
            pnlTransport.DeclarationField = New QuareVel.Business.Rules.DeclarationField
            pnlTransport.Check_State_Fields()

            Assert.False(SectionTests.Box(pnlTransport, "cmbCountryOfFinalDestinationCode").Enabled)
            Assert.False(SectionTests.Box(pnlTransport, "cmbCountryOfFinalDestinationName").Enabled)
        End Using
    End Sub

End Class
