Imports CalnoRix.Utilities
Imports System.ComponentModel
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.QuareVel
Imports TradEConnectShared
Imports TradEConnectDC
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports CalnoRix.Reports
Imports TradEConnectUC

Partial Public Class frmInNonPaymentUpdate
    Inherits System.Windows.Forms.Form

#Region "Tab Change"

    Private Sub tabInNonPaymentUpdate_DrawItem(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabInNonPaymentUpdate.DrawItem
        Try

            Dim g As Graphics = e.Graphics
            Dim tp As TabPage = tabInNonPaymentUpdate.TabPages(e.Index)
            Dim br As Brush

            Dim sf As New StringFormat()


            ' Draw string. Center the text.
            Dim r As New RectangleF(e.Bounds.X, _
                e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height - 2)

            Dim rectang As Rectangle
            rectang = tabInNonPaymentUpdate.GetTabRect(e.Index)


            sf.Alignment = StringAlignment.Center

            Dim strTitle As String = tp.Text


            ' If the current index is the Selected Index, change the color 
            ' to indicate that it is selected.
            If tabInNonPaymentUpdate.SelectedIndex = e.Index Then
                ' The selected tab gets a Lavender background with the page's ForeColor text.
                ' Other tabs use their BackColor with black text.
                br = New SolidBrush(Color.Lavender)

                g.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(tp.ForeColor)
                ' Draw string. Center the text.
                g.DrawString(strTitle, tabInNonPaymentUpdate.Font, br, r, sf)

            Else
                br = New SolidBrush(tp.BackColor)
                g.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(Color.Black)
                g.DrawString(strTitle, tabInNonPaymentUpdate.Font, br, r, sf)

            End If
            br.Dispose()

            ' ImageIndex 0 is the error mark set by the tab change handler, and -1 clears it. The
            ' icon is drawn from the _Error resource, not from an ImageList.
            If tabInNonPaymentUpdate.TabPages(e.Index).ImageIndex = 0 Then

                Dim i As Image = My.Resources._Error
                Dim point1 As Point = New Point(15, 3)
                Dim point2 As Point = New Point(15, 2)


                Dim rect As Rectangle = e.Bounds
                rect = tabInNonPaymentUpdate.GetTabRect(e.Index)
                Dim pt As PointF = New PointF(rectang.Left + (rectang.Width \ 2), rectang.Top + (rectang.Height \ 2))
                ' The icon is placed 15 pixels in from the tab's right edge, at a fixed Y of 3.
                ' For example, a tab at X 100 that is 80 wide gets the icon at (165, 3).
                e.Graphics.DrawImage(i, New Point(rect.X + (tabInNonPaymentUpdate.GetTabRect(e.Index).Width - point1.X), point1.Y))
                i.Dispose()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub tabInNonPaymentUpdate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabInNonPaymentUpdate.SelectedIndexChanged
        ' Static locals keep their values between calls. They are first set when this handler
        ' first runs, and by then SelectedIndex already holds the newly chosen tab. So on the very
        ' first change the two indices match and the Else branch near the end runs instead of the
        ' Select Case.
        Static intPreviousTabIndex As Integer = tabInNonPaymentUpdate.SelectedIndex
        Static strPreviousTabName As String = tabInNonPaymentUpdate.SelectedTab.Name
        Try
            With tabInNonPaymentUpdate
                ' These Check_GotFocus calls go by tab position, while the Select Case below goes
                ' by tab name. Reordering tabs in the designer changes which controls get checked
                ' here, but not which case runs.
                If intPreviousTabIndex = 0 Then Header021.Check_GotFocus()

                If intPreviousTabIndex = 1 Then Cargo011.Check_GotFocus()
                If intPreviousTabIndex = 2 Then
                    OutTransport011.Check_GotFocus()
                    OutTransport031.Check_GotFocus()
                    OutTransport041.Check_GotFocus()
                    InTransport011.Check_GotFocus()
                End If

                If intPreviousTabIndex = 3 Then

                    Party011.Check_GotFocus()
                    Party031.Check_GotFocus()
                    Party061.Check_GotFocus()
                    Party02A1.Check_GotFocus()
                End If

                If intPreviousTabIndex = 4 Then Invoice011.Check_GotFocus()
                If intPreviousTabIndex = 5 Then Item01B1.Check_GotFocus()
                If tabInNonPaymentUpdate.SelectedIndex <> intPreviousTabIndex Then
                    Select Case strPreviousTabName
                        Case Is = "tpgAmendment"

                            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(intPreviousTabIndex))
                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                ' When a validity extension is requested, at least one extension
                                ' reason is required, and only the first entry's Reason is tested
                                ' for Nothing or empty. Otherwise the same rule applies to the
                                ' amendment reasons.
                                If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.PermitValidityExtensionIndicator = True Then
                                    If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS.Count = 0 Then
                                        mbolRequiredMandatory = True
                                    Else
                                        If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS(0).Reason Is Nothing OrElse _
                                        mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS(0).Reason.Length = 0 Then
                                            mbolRequiredMandatory = True
                                        End If
                                    End If
                                    If mbolRequiredMandatory Then
                                        tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                    Else
                                        tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                                    End If
                                    ' The flag is cleared as soon as the icon is set, so the next
                                    ' check starts from False.
                                    mbolRequiredMandatory = False
                                Else
                                    If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
                                        mbolRequiredMandatory = True
                                    Else
                                        If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason Is Nothing OrElse _
                                        mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then
                                            mbolRequiredMandatory = True
                                        End If
                                    End If
                                    If mbolRequiredMandatory Then
                                        tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                    Else
                                        tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                                    End If
                                End If

                            End If
                            mbolRequiredMandatory = False
                        Case Is = "tpgHeader"

                            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(intPreviousTabIndex))

                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False



                        Case Is = "tpgCargo"
                            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(intPreviousTabIndex))

                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                ' Fields on the page can be complete while the equipment list is
                                ' not, so the list is checked as well.
                                mbolRequiredMandatory = RequiredMandatory(mobjInNonPaymentUpdate.InNonPayment.CargoTransportEquipments)

                                ' If not in list() but still an entry in Container control then error
                                ' Check_Container returning True flags the Cargo tab even when the
                                ' list itself passes.
                                If Container1.Check_Container = True Then mbolRequiredMandatory = True

                                If mbolRequiredMandatory Then
                                    tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                Else
                                    tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                                End If

                            End If
                            mbolRequiredMandatory = False

                        Case Is = "tpgTransport"
                            ' Do the sub tab first
                            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0))
                            ' Only the first two transport sub tabs are marked. This case does not
                            ' set the Transport tab's own icon.
                            If mbolRequiredMandatory Then
                                tabTransport.TabPages(0).ImageIndex = 0
                            Else
                                tabTransport.TabPages(0).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False
                            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(1))
                            If mbolRequiredMandatory Then
                                tabTransport.TabPages(1).ImageIndex = 0
                            Else
                                tabTransport.TabPages(1).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            If mobjInNonPaymentUpdate.InNonPayment.Transports.Count <> 0 Then
                                ' The transport list is rebuilt from the controls each time the
                                ' tab is left, so leaving it repeatedly never adds the same
                                ' transport twice. Only InTransport011 and OutTransport011
                                ' contribute, inward first, and a control returning Nothing adds
                                ' nothing.
                                mobjInNonPaymentUpdate.InNonPayment.Transports.Clear()
                            End If

                            If Not InTransport011.PermitTransport Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Transports.Add(InTransport011.PermitTransport)
                            End If

                            If Not OutTransport011.PermitTransport Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Transports.Add(OutTransport011.PermitTransport)
                            End If
                        Case Is = "tpgParty"

                            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))
                            If mbolRequiredMandatory Then
                                tabParty.TabPages(0).ImageIndex = 0
                            Else
                                tabParty.TabPages(0).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1))
                            If mbolRequiredMandatory Then
                                tabParty.TabPages(1).ImageIndex = 0
                            Else
                                tabParty.TabPages(1).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2))
                            If mbolRequiredMandatory Then
                                tabParty.TabPages(2).ImageIndex = 0
                            Else
                                tabParty.TabPages(2).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(3))
                            If mbolRequiredMandatory Then
                                tabParty.TabPages(3).ImageIndex = 0
                            Else
                                tabParty.TabPages(3).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            ' The Party tab is cleared only when all four sub tabs are clear. One
                            ' flagged sub tab flags the whole tab.
                            If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 And tabParty.TabPages(3).ImageIndex = -1 Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                            Else
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            End If

                            ' The parties are rebuilt in the same way on every leave. They are
                            ' added in a fixed order: declarant, declaring party, importer, inward
                            ' carrier, claimant, freight forwarder, outward carrier, exporter,
                            ' consignee. Parties that are Nothing are skipped.
                            If mobjInNonPaymentUpdate.InNonPayment.Parties.Count <> 0 Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Clear()
                            End If

                            If Not Party011.PermitPartyDeclarant Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party011.PermitPartyDeclarant)
                            End If
                            If Not Party011.PermitPartyDeclaring Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party011.PermitPartyDeclaring)
                            End If
                            If Not Party031.PermitPartyImporter Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party031.PermitPartyImporter)
                            End If
                            If Not Party031.PermitPartyInCarrier Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party031.PermitPartyInCarrier)
                            End If
                            If Not Party031.PermitPartyClaimant Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party031.PermitPartyClaimant)
                            End If
                            If Not Party061.PermitPartyFreightForwarder Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party061.PermitPartyFreightForwarder)
                            End If

                            If Not Party02A1.PermitPartyOutCarrier Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party02A1.PermitPartyOutCarrier)
                            End If
                            If Not Party02A1.PermitPartyExporter Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party02A1.PermitPartyExporter)
                            End If
                            If Not Party02A1.PermitPartyConsignee Is Nothing Then
                                mobjInNonPaymentUpdate.InNonPayment.Parties.Add(Party02A1.PermitPartyConsignee)
                            End If
                        Case Is = "tpgDocuments"
                            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(intPreviousTabIndex))

                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                ' Supporting document references are checked only when the page's
                                ' own required fields pass.
                                mbolRequiredMandatory = RequiredMandatory(mobjInNonPaymentUpdate.InNonPayment.SupportingDocRefs)


                                If mbolRequiredMandatory Then
                                    tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                Else
                                    tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                                End If
                            End If
                            mbolRequiredMandatory = False

                        Case Is = "tpgInvoices"
                            With Invoice021.InvoicesBindingSource
                                If Not Invoice021.InvoicesBindingSource Is Nothing Then
                                    If .Count <> 0 Then
                                        'Check for the need of an Invoice one at a time
                                        For i As Integer = 0 To mbsInvoices.Count - 1
                                            mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))

                                            If mbolRequiredMandatory Then
                                                ' Invoice02
                                                tabInvoice.TabPages(0).ImageIndex = 0
                                                ' In both branches mobjCurrentInvoice is assigned
                                                ' before Check_Invoice_CompleteIndicator is called.
                                                ' Keep that order if either branch changes.
                                                mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                            Else
                                                tabInvoice.TabPages(0).ImageIndex = -1
                                                mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                            End If
                                            Check_Invoice_CompleteIndicator()
                                            mbolRequiredMandatory = False
                                            ' The second invoice page is checked only when the
                                            ' invoice indicator is on. Otherwise its icon is
                                            ' cleared, so it can never block the Invoices tab.
                                            If Invoice011.UseInvoiceIndicator = True Then
                                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                                                If mbolRequiredMandatory Then
                                                    ' Invoice03A
                                                    tabInvoice.TabPages(1).ImageIndex = 0
                                                    mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                                                Else
                                                    tabInvoice.TabPages(1).ImageIndex = -1
                                                    mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                                                End If
                                                Check_Invoice_CompleteIndicator()


                                                mbolRequiredMandatory = False
                                            Else
                                                tabInvoice.TabPages(1).ImageIndex = -1

                                            End If
                                        Next
                                    End If
                                End If
                            End With
                            ' The Invoices tab is clear only when both invoice sub tabs are clear.
                            If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                            Else
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            End If


                            ' The permit's invoices are replaced with the list control's invoices
                            ' after the marks are set, on every leave of this tab.
                            mobjInNonPaymentUpdate.InNonPayment.Invoices = InvoiceList1.PermitInvoices

                        Case Is = "tpgItems"
                            With Item01B1.ItemsBindingSource
                                If Not mbsItems Is Nothing Then
                                    ' The item binding is moved back to the first item before the
                                    ' list columns are saved and the totals are read.
                                    mbsItems.Position = 0
                                End If
                                ItemList1.SavedgvItemListColumns()
                                ' Both net weight totals are taken from the list each time the
                                ' Items tab is left, one in TNE and one in KGM.
                                mdblTotalItemNetWeightTNE = ItemList1.ItemTotalNetWeightTNE
                                mdblTotalItemNetWeightKGM = ItemList1.ItemTotalNetWeightKGM
                                If Not Item01B1.ItemsBindingSource Is Nothing Then
                                    If .Count <> 0 Then
                                        'Check each item one at a time
                                        For i As Integer = 0 To mbsItems.Count - 1
                                            mbsItems.Position = i
                                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))

                                            ' Beyond the page's required fields, the first item
                                            ' page is also flagged by a failing HS code or country
                                            ' of origin check.
                                            If ItemList1.CheckHSCode_ItemList Then
                                                mbolRequiredMandatory = True
                                            End If
                                            If ItemList1.Check_ItemCountryOrigin Then
                                                mbolRequiredMandatory = True
                                            End If
                                            ' Items(i) is indexed by the position in mbsItems, so
                                            ' the permit's Items collection must hold at least
                                            ' mbsItems.Count entries. Otherwise the index fails
                                            ' and the outer Catch reports it. An item is
                                            ' incomplete when it has no description or its first
                                            ' Description1 is Nothing or empty.
                                            If mobjInNonPaymentUpdate.InNonPayment.Items(i).ItemDescriptions.Count = 0 Then
                                                mbolRequiredMandatory = True
                                            Else
                                                If mobjInNonPaymentUpdate.InNonPayment.Items(i).ItemDescriptions.Item(0).Description1 Is Nothing OrElse mobjInNonPaymentUpdate.InNonPayment.Items(i).ItemDescriptions.Item(0).Description1.Length = 0 Then
                                                    mbolRequiredMandatory = True
                                                End If
                                            End If

                                            If mbolRequiredMandatory Then
                                                ' Item01B
                                                tabItem.TabPages(0).ImageIndex = 0
                                                ' mobjCurrentItem is set in both branches before
                                                ' Check_Item_CompleteIndicator runs, the same as for
                                                ' invoices.
                                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                            Else
                                                tabItem.TabPages(0).ImageIndex = -1
                                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                            End If
                                            Check_Item_CompleteIndicator()
                                            mbolRequiredMandatory = False
                                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(1))
                                            If mbolRequiredMandatory Then
                                                ' Item04A
                                                tabItem.TabPages(1).ImageIndex = 0
                                                mobjCurrentItem = Item04A1.PermitCurrentItem
                                            Else
                                                tabItem.TabPages(1).ImageIndex = -1
                                                mobjCurrentItem = Item04A1.PermitCurrentItem
                                            End If
                                            Check_Item_CompleteIndicator()
                                            mbolRequiredMandatory = False

                                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))
                                            If mbolRequiredMandatory Then
                                                ' Item07
                                                tabItem.TabPages(2).ImageIndex = 0
                                                mobjCurrentItem = Item071.PermitCurrentItem
                                            Else
                                                tabItem.TabPages(2).ImageIndex = -1
                                                mobjCurrentItem = Item071.PermitCurrentItem
                                            End If
                                            Check_Item_CompleteIndicator()
                                            mbolRequiredMandatory = False
                                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))

                                            ' The quantity, brand name and alcohol percent checks
                                            ' all flag the fourth item page.
                                            If ItemList1.CheckItemQuantity_ItemList Then
                                                mbolRequiredMandatory = True
                                            End If
                                            If ItemList1.Check_ItemBrandName Then
                                                mbolRequiredMandatory = True
                                            End If
                                            If ItemList1.Check_ItemAlcoholPercent Then
                                                mbolRequiredMandatory = True
                                            End If
                                            If mbolRequiredMandatory Then
                                                ' Item05
                                                tabItem.TabPages(3).ImageIndex = 0
                                                mobjCurrentItem = Item051.PermitCurrentItem
                                            Else
                                                tabItem.TabPages(3).ImageIndex = -1
                                                mobjCurrentItem = Item051.PermitCurrentItem
                                            End If
                                            Check_Item_CompleteIndicator()
                                            mbolRequiredMandatory = False
                                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))
                                            ' The CIF/FOB amount check flags the fifth item page
                                            ' together with its required fields.
                                            If ItemList1.CheckCIFFOBAmount_ItemList Then
                                                mbolRequiredMandatory = True
                                            End If

                                            If mbolRequiredMandatory Then
                                                ' Item06
                                                tabItem.TabPages(4).ImageIndex = 0
                                                mobjCurrentItem = Item061.PermitCurrentItem
                                            Else
                                                tabItem.TabPages(4).ImageIndex = -1
                                                mobjCurrentItem = Item061.PermitCurrentItem
                                            End If
                                            Check_Item_CompleteIndicator()
                                            mbolRequiredMandatory = False

                                            ' The Items tab is clear only when all five item sub
                                            ' tabs are clear. This is set inside the loop, and a
                                            ' mark set by an earlier pass is kept.
                                            If (i = 0 OrElse tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1) And tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And tabItem.TabPages(2).ImageIndex = -1 And tabItem.TabPages(3).ImageIndex = -1 And tabItem.TabPages(4).ImageIndex = -1 Then
                                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                                            Else
                                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                            End If
                                        Next
                                    Else
                                        ' An empty item list marks the Items tab with the error
                                        ' icon. At least one item is required.
                                        tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                    End If 'count=0
                                Else
                                    ' A missing item binding source is also treated as incomplete.
                                    tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                                End If 'something is nothing
                            End With
                        Case Is = "tpgSummary"

                            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(intPreviousTabIndex))

                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False


                    End Select
                Else
                    ' This runs when the selected index is unchanged, including the first call.
                    ' Page 0 is checked, but the mark is put on the current tab, and then the
                    ' amendment reason rules are applied to that tab.
                    mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(0))

                    If mbolRequiredMandatory Then
                        tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                    Else
                        If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.PermitValidityExtensionIndicator = True Then
                            If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS.Count = 0 Then
                                mbolRequiredMandatory = True
                            Else
                                If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS(0).Reason Is Nothing OrElse _
                                mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS(0).Reason.Length = 0 Then
                                    mbolRequiredMandatory = True
                                End If
                            End If
                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False
                        Else
                            If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
                                mbolRequiredMandatory = True
                            Else
                                If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason Is Nothing OrElse _
                                mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then
                                    mbolRequiredMandatory = True
                                End If
                            End If
                            If mbolRequiredMandatory Then
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = 0
                            Else
                                tabInNonPaymentUpdate.TabPages(intPreviousTabIndex).ImageIndex = -1
                            End If
                        End If
                    End If
                    mbolRequiredMandatory = False
                End If

                ' Moving to the first tab disables Save in both the menu and the toolbar. Every
                ' other tab goes through DoMainTab.
                If tabInNonPaymentUpdate.SelectedIndex <> 0 Then
                    DoMainTab((tabInNonPaymentUpdate.SelectedIndex))
                Else
                    ChangeState_MenuItem("&Save", False)
                    tsbtnSave.Enabled = False
                End If

                ' The remembered tab is updated only here, at the end. If an exception is thrown
                ' earlier, the next change is still compared against the older tab.
                intPreviousTabIndex = tabInNonPaymentUpdate.SelectedIndex
                strPreviousTabName = tabInNonPaymentUpdate.SelectedTab.Name
            End With
        Catch ex As Exception
            ' The message is always shown and the exception is always written to the error
            ' database. The extra logging call runs only for users in the Windows Administrator
            ' role.
            MessageBox.Show("TradEConnect Error:tabInNonPayment_SelectedIndexChanged " & ex.Message & _
                            ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If


            ErrorDatabase.LogException(ex)
        End Try

    End Sub


#End Region

#Region "Validate "

#Region "Amendments"
    ''' <summary>
    ''' Every Permit property is assigned before Bind_Controls on each control, and mstrJobNumberRef
    ''' must already be set when this runs. Amendment reasons and extension reasons both use the
    ''' AmendmentReasonsS type and go to Update111 as separate lists.
    ''' </summary>
    Private Sub AmendmentInitialize(ByRef objUpdate As QuareVel.UC.Update, ByVal objHeader As QuareVel.UC.Header, ByVal objAmendment As QuareVel.UC.Amendment, ByVal objAmendmentReasonsS As QuareVel.UC.AmendmentReasonsS, ByVal objExtensionReasonsS As QuareVel.UC.AmendmentReasonsS)
        Update071.PermitHeader = objHeader
        Update071.PermitUpdate = objUpdate
        Update071.PermitAmendment = objAmendment
        Update071.JobNumberReference = mstrJobNumberRef
        Update071.Bind_Controls()
        Update111.PermitHeader = objHeader
        Update111.PermitAmendment = objAmendment
        Update111.PermitAmendmentReasons = objAmendmentReasonsS
        Update111.PermitExtensionReasons = objExtensionReasonsS
        Update111.Bind_Controls()
    End Sub
#End Region

#End Region

End Class
