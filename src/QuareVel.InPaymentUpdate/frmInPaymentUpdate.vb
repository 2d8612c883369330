Imports CalnoRix.Utilities
Imports TradEConnectShared.TradeConstants
Imports QuareVel.UC
Imports TradEConnectDC
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.QuareVel


Partial Public Class frmInPaymentUpdate
    Inherits System.Windows.Forms.Form

#Region "Main Form"

#Region "TabControl"
    Private Sub tabInPaymentUpdate_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' All drawing errors are swallowed, so a failed paint leaves the tab partly drawn rather
        ' than raising out of the paint loop.
        Try
            Dim br As Brush
            Dim gr As Graphics
            Dim r As Rectangle
            Dim rectText As RectangleF
            Dim strf As StringFormat
            Dim sText As String
            Dim srctab As TabPage
            gr = e.Graphics
            srctab = tabInPaymentUpdate.TabPages(e.Index)
            strf = New StringFormat()
            rectText = New RectangleF(e.Bounds.X, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height - 2)
            r = tabInPaymentUpdate.GetTabRect(e.Index)
            strf.Alignment = StringAlignment.Center
            sText = srctab.Text
            If tabInPaymentUpdate.SelectedIndex = e.Index Then
                br = New SolidBrush(Color.Lavender)
                gr.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(srctab.ForeColor)
                gr.DrawString(sText, tabInPaymentUpdate.Font, br, rectText, strf)
                br.Dispose()
            Else
                br = New SolidBrush(srctab.BackColor)
                gr.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(Color.Black)
                gr.DrawString(sText, tabInPaymentUpdate.Font, br, rectText, strf)
                br.Dispose()
            End If
            strf.Dispose()
            ' ImageIndex 0 is the form's incomplete-tab marker, and -1 means complete. The handler
            ' below sets these values; this routine only paints them. The icon sits 15 px in from
            ' the tab's right edge at a fixed y of 3. For example, a tab at X=100, Width=80 gets
            ' the icon at (165, 3).
            If tabInPaymentUpdate.TabPages(e.Index).ImageIndex = 0 Then
                Dim imErrorSmall As Image = My.Resources._Error
                Dim imErrorSmallLocation As New Drawing.Point(15, 3)
                Dim imErrorSmallCalibration As New Point(15, 2)
                Dim ClipR As Rectangle = e.Bounds
                ClipR = tabInPaymentUpdate.GetTabRect(e.Index)
                Dim tabImageTextPos As New PointF(r.Left + (r.Width \ 2), r.Top + (r.Height \ 2))
                e.Graphics.DrawImage(imErrorSmall, New Point(ClipR.X + (tabInPaymentUpdate.GetTabRect(e.Index).Width - imErrorSmallLocation.X), imErrorSmallLocation.Y))
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "TabControl's TabPage Events - DoMainTab, SelectedIndexChanged Event"
    Private Sub tabInPaymentUpdate_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabInPaymentUpdate.SelectedIndexChanged
        ' Static locals are set once, on the first call, from the selection at that moment, and
        ' are updated only at the end of each call. Afterwards they hold the tab being left, not
        ' the tab just selected. On the first call they equal the current selection, so the Else
        ' branch further down runs instead of a per-tab check.
        Static intCurrentMainTabIndex As Integer = tabInPaymentUpdate.SelectedIndex
        Static strCurrentMainTabPageName As String = tabInPaymentUpdate.SelectedTab.Name
        Dim bsTempBindingSource As BindingSource
        Dim bsBindingSource As BindingSource

        Try
            ' The Check_GotFocus calls run for the tab being left, before its mandatory check
            ' below. Index 5 (documents) and 0 (amendment) have no call here. Sub-controls on tabs
            ' 1, 2, 3, 4, 6 and 7 are assumed to exist.
            If intCurrentMainTabIndex = 1 Then
                Header021.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 2 Then
                Cargo01A1.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 3 Then
                InTransport011.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 4 Then
                Party011.Check_GotFocus()
                Party031.Check_GotFocus()
                Party061.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 6 Then
                Invoice011.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 7 Then
                Item01B1.Check_GotFocus()
            End If

            ' Each check applies to the tab being left. It is matched by page name rather than
            ' index, while the icon is written back through the remembered index.
            If tabInPaymentUpdate.SelectedIndex <> intCurrentMainTabIndex Then
                'Save Current Tab Index (Current Tab = Tab Before User Select New Tab) 
                If strCurrentMainTabPageName = "tabAmendment" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        ' The amendment tab also counts as incomplete when there is no amendment
                        ' reason or the first reason's text is empty.
                        If mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
                            mbolRequiredMandatory = True
                        ElseIf mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS Is Nothing Or mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory Then
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        Else
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        End If
                    End If
                    ' The shared flag is cleared after each tab's check so the next check starts
                    ' from False.
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgHeader" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgCargo" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        ' Once the tab's own fields pass, the transport-equipment list and the
                        ' container control can still flag the tab.
                        mbolRequiredMandatory = RequiredMandatory(mobjInPaymentUpdate.InPayment.CargoTransportEquipments)
                        If Container1.Check_Container Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory Then
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        Else
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        End If
                    End If
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgTransport" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False

                    ' The permit always ends up holding exactly one transport, mobjInTransport,
                    ' after this tab is left. This happens regardless of the mandatory result.
                    If mobjInPaymentUpdate.InPayment.Transports.Count <> 0 Then mobjInPaymentUpdate.InPayment.Transports.Clear()
                    mobjInPaymentUpdate.InPayment.Transports.Add(mobjInTransport)
                ElseIf strCurrentMainTabPageName = "tpgParty" Then
                    'Check TabParty(TradeParty) Mandatory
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

                    ' The main party tab is clear only when all three party sub-tabs are clear.
                    If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    Else
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    End If

                    ' The party list is rebuilt from scratch each time the tab is left. The order
                    ' is declarant, declaring, importer, in-carrier, claimant, freight forwarder.
                    ' Nothing entries are skipped, so the list may end up empty.
                    If mobjInPaymentUpdate.InPayment.Parties.Count <> 0 Then mobjInPaymentUpdate.InPayment.Parties.Clear()
                    If Not Party011.PermitPartyDeclarant Is Nothing Then mobjInPaymentUpdate.InPayment.Parties.Add(Party011.PermitPartyDeclarant)
                    If Not Party011.PermitPartyDeclaring Is Nothing Then mobjInPaymentUpdate.InPayment.Parties.Add(Party011.PermitPartyDeclaring)
                    If Not Party031.PermitPartyImporter Is Nothing Then mobjInPaymentUpdate.InPayment.Parties.Add(Party031.PermitPartyImporter)
                    If Not Party031.PermitPartyInCarrier Is Nothing Then mobjInPaymentUpdate.InPayment.Parties.Add(Party031.PermitPartyInCarrier)
                    If Not Party031.PermitPartyClaimant Is Nothing Then mobjInPaymentUpdate.InPayment.Parties.Add(Party031.PermitPartyClaimant)
                    If Not Party061.PermitPartyFreightForwarder Is Nothing Then mobjInPaymentUpdate.InPayment.Parties.Add(Party061.PermitPartyFreightForwarder)
                ElseIf strCurrentMainTabPageName = "tpgDocuments" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        ' Once the tab's own fields pass, the supporting-document references can
                        ' still flag the tab.
                        mbolRequiredMandatory = RequiredMandatory(mobjInPaymentUpdate.InPayment.SupportingDocRefs)
                        If mbolRequiredMandatory Then
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        Else
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        End If
                    End If
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgInvoices" Then
                    bsBindingSource = Invoice021.InvoicesBindingSource
                    If Not bsBindingSource Is Nothing Then
                        If bsBindingSource.Count <> 0 Then
                            ' The loop runs once per row in mbsInvoices. Each pass re-evaluates
                            ' the same two invoice sub-tabs.
                            For intLoop As Integer = 0 To mbsInvoices.Count - 1
                                'Find Database Item's Mandatory
                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                                'Check Invoice List (Override Mandatory Flag If Grid Have Rows)
                                If Invoice011.SupplierManufacterNameState And Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                    If InvoiceList1.Check_InvoiceList Then
                                        mbolRequiredMandatory = True
                                        Check_Invoice_CompleteIndicator()
                                    End If
                                ElseIf Invoice011.SupplierManufacterNameState Then
                                    If InvoiceList1.Check_GSTInvoiceList Then
                                        mbolRequiredMandatory = True
                                        Check_Invoice_CompleteIndicator()
                                    End If
                                ElseIf Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                    If InvoiceList1.Check_BKTInvoiceList Then
                                        mbolRequiredMandatory = True
                                        Check_Invoice_CompleteIndicator()
                                    End If
                                End If
                                If mbolRequiredMandatory Then
                                    tabInvoice.TabPages(0).ImageIndex = 0
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                Else
                                    tabInvoice.TabPages(0).ImageIndex = -1
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                End If
                                Check_Invoice_CompleteIndicator()
                                mbolRequiredMandatory = False

                                'Second Invoice Use Invoice Indicator Flag
                                If Invoice011.UseInvoiceIndicator Then
                                    mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                                    If Invoice011.SupplierManufacterNameState And Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                        If InvoiceList1.Check_InvoiceList Then
                                            mbolRequiredMandatory = True
                                            Check_Invoice_CompleteIndicator()
                                        End If
                                    ElseIf Invoice011.SupplierManufacterNameState Then
                                        If InvoiceList1.Check_GSTInvoiceList Then
                                            mbolRequiredMandatory = True
                                            Check_Invoice_CompleteIndicator()
                                        End If
                                    ElseIf Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                        If InvoiceList1.Check_BKTInvoiceList Then
                                            mbolRequiredMandatory = True
                                            Check_Invoice_CompleteIndicator()
                                        End If
                                    End If
                                    If mbolRequiredMandatory Then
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

                            ' The main invoice tab is clear only when both invoice sub-tabs are
                            ' clear.
                            If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                                tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                            Else
                                tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                            End If
                        Else
                            'First Invoice Optional Flag 
                            mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                            If mbolRequiredMandatory Then
                                tabInvoice.TabPages(0).ImageIndex = 0
                            Else
                                tabInvoice.TabPages(0).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            'Second Invoice Use Invoice Indicator Flag
                            If Invoice011.UseInvoiceIndicator Then
                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                                If mbolRequiredMandatory Then
                                    tabInvoice.TabPages(1).ImageIndex = 0
                                Else
                                    tabInvoice.TabPages(1).ImageIndex = -1
                                End If
                                mbolRequiredMandatory = False
                            Else
                                tabInvoice.TabPages(1).ImageIndex = -1
                            End If

                            If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                                tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                            Else
                                tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                            End If
                        End If
                    Else
                        'First Invoice Optional Flag 
                        mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                        If mbolRequiredMandatory Then
                            tabInvoice.TabPages(0).ImageIndex = 0
                        Else
                            tabInvoice.TabPages(0).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Second Invoice Use Invoice Indicator Flag
                        If Invoice011.UseInvoiceIndicator Then
                            mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                            If mbolRequiredMandatory Then
                                tabInvoice.TabPages(1).ImageIndex = 0
                            Else
                                tabInvoice.TabPages(1).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False
                        Else
                            tabInvoice.TabPages(1).ImageIndex = -1
                        End If

                        If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        Else
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        End If
                    End If

                    'Keeping Invoices List In Permit
                    mobjInPaymentUpdate.InPayment.Invoices = InvoiceList1.PermitInvoices
                ElseIf strCurrentMainTabPageName = "tpgItems" Then
                    bsTempBindingSource = Item01B1.ItemsBindingSource
                    If Not mbsItems Is Nothing Then
                        ' The items binding source is rewound to the first row before the totals
                        ' are read and the checks run.
                        mbsItems.Position = 0
                    End If
                    ItemList1.SavedgvItemListColumns()
                    ' Net weight totals are captured before any check runs, so they reflect the
                    ' list even when the tab ends up flagged.
                    mdblTotalItemNetWeightTNE = ItemList1.ItemTotalNetWeightTNE
                    mdblTotalItemNetWeightKGM = ItemList1.ItemTotalNetWeightKGM

                    If Not bsTempBindingSource Is Nothing Then
                        If bsTempBindingSource.Count <> 0 Then
                            ' The loop runs once per row in mbsItems and reads InPayment.Items by
                            ' the same index. Items must therefore hold at least mbsItems.Count
                            ' entries.
                            For intLoop As Integer = 0 To mbsItems.Count - 1
                                mbsItems.Position = intLoop
                                'Find Database Item's Mandatory
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                                'Check Item List (Override Database Mandatory Flag Above)
                                If ItemList1.CheckHSCode_ItemList Then
                                    mbolRequiredMandatory = True
                                End If
                                If ItemList1.Check_ItemCountryOrigin Then
                                    mbolRequiredMandatory = True
                                End If
                                'Check First ItemDescription
                                If mobjInPaymentUpdate.InPayment.Items(intLoop).ItemDescriptions.Count = 0 Then
                                    mbolRequiredMandatory = True
                                ElseIf mobjInPaymentUpdate.InPayment.Items(intLoop).ItemDescriptions(0).Description1 Is Nothing OrElse mobjInPaymentUpdate.InPayment.Items(intLoop).ItemDescriptions(0).Description1.Length = 0 Then
                                    mbolRequiredMandatory = True
                                End If
                                ' The first pass that fails the first item sub-tab marks the main
                                ' tab and leaves the loop. The remaining sub-tabs keep whatever
                                ' icon they had before.
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(0).ImageIndex = 0
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                    tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                                    Exit For
                                Else
                                    tabItem.TabPages(0).ImageIndex = -1
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                'Find Database Item's Mandatory
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(1))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(1).ImageIndex = 0
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                Else
                                    tabItem.TabPages(1).ImageIndex = -1
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                'Find Database Item's Mandatory
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(2).ImageIndex = 0
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                Else
                                    tabItem.TabPages(2).ImageIndex = -1
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                'Find Database Item's Mandatory
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))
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
                                    tabItem.TabPages(3).ImageIndex = 0
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                Else
                                    tabItem.TabPages(3).ImageIndex = -1
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                'Find Database Item's Mandatory
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))
                                If ItemList1.CheckCIFFOBAmount_ItemList Then
                                    mbolRequiredMandatory = True
                                End If
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(4).ImageIndex = 0
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                Else
                                    tabItem.TabPages(4).ImageIndex = -1
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                'Assign Item TabPages ImageIndex to Item Main Tabpage
                                If tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And _
                                    tabItem.TabPages(2).ImageIndex = -1 And tabItem.TabPages(3).ImageIndex = -1 And _
                                    tabItem.TabPages(4).ImageIndex = -1 Then
                                    If intLoop = 0 Then tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                                Else
                                    tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                                End If
                            Next
                        Else
                            'Show at least 1 item
                            tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        End If
                    Else
                        ' With no item binding source at all, the tab is flagged the same way as
                        ' an empty list.
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    End If
                ElseIf strCurrentMainTabPageName = "tpgSummary" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False
                End If
            Else
                ' Reached when the selection did not move from the remembered tab. This re-runs
                ' the amendment check on page 0 but writes the result to the remembered tab.
                mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(0))
                If mbolRequiredMandatory Then
                    tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                Else
                    If mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
                        mbolRequiredMandatory = True
                    ElseIf mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS Is Nothing Or mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then
                        mbolRequiredMandatory = True
                    End If
                    If mbolRequiredMandatory Then
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPaymentUpdate.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                End If
                mbolRequiredMandatory = False
            End If

            ' Save stays disabled while the amendment tab is selected. Any other tab is handed to
            ' DoMainTab with its new index.
            If tabInPaymentUpdate.SelectedIndex <> 0 Then
                Me.DoMainTab((tabInPaymentUpdate.SelectedIndex))
            Else
                ChangeState_MenuItem("&Save", False)
                tsbtnSave.Enabled = False
            End If

            ' These are updated only after every check has run. An exception earlier in the
            ' handler skips them, so the next change is still judged against the previously
            ' remembered tab.
            intCurrentMainTabIndex = tabInPaymentUpdate.SelectedIndex
            strCurrentMainTabPageName = tabInPaymentUpdate.SelectedTab.Name
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("TradEConnect Error:tabInPaymentUpdate_SelectedIndexChanged " + ex.Message + ". Error has been logged")
            ' Prompt-free logging happens only for administrators. The database log below is
            ' written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Both locals are cleared whether or not an exception occurred.
            bsTempBindingSource = Nothing
            bsBindingSource = Nothing
        End Try
    End Sub
#End Region
#End Region

#Region "Initialize Child Form"
#Region "Update Page"
    ''' <summary>
    ''' Each Update control gets its permit objects before Bind_Controls, which binds against
    ''' whatever is assigned at that moment. Update071 and Update101 share the same header object.
    ''' </summary>
    Private Sub AmendmentInitialize(ByRef objUpdate As QuareVel.UC.Update, ByVal objHeader As QuareVel.UC.Header, ByVal objAmendment As QuareVel.UC.Amendment, ByVal objAmendmentReasonsS As QuareVel.UC.AmendmentReasonsS)
        Update071.PermitHeader = objHeader
        Update071.PermitUpdate = objUpdate
        Update071.PermitAmendment = objAmendment
        Update071.JobNumberReference = mstrJobNumberRef
        Update071.Bind_Controls()

        Update081.PermitAmendment = objAmendment
        Update081.Bind_Controls()
        Update101.PermitHeader = objHeader
        Update101.PermitAmendmentReasons = objAmendmentReasonsS
        Update101.Bind_Controls()
    End Sub
#End Region

#Region "Header Initialize - Header011, Header021, Header031"
    Private Sub HeaderInitialize(ByRef objHeader As QuareVel.UC.Header, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items, ByRef objHeaderCustomsProcedureCodes As QuareVel.UC.HeaderCustomsProcedureCodes)
        Try
            mobjHeaderCustomsProcedureCodes = objHeaderCustomsProcedureCodes
            'Get All Declaration Type Codes Data
            If mdaDeclarationType Is Nothing Then
                mdaDeclarationType = New CalnoRixDataAccess
                ' File names are appended directly to mstrXMLPath, so that path must end with a
                ' separator.
                mdaDeclarationType.XMLFileName = mstrXMLPath & "IPTDeclarationType.xml"
            End If
            If mdsDeclarationType Is Nothing Then
                mdsDeclarationType = mdaDeclarationType.GetData
            End If
            If mtblDeclarationType Is Nothing Then
                mtblDeclarationType = mdsDeclarationType.Tables(0)
            End If
            If mastrDeclarationType Is Nothing Then
                ' The column-name arrays are passed to the header controls alongside their tables.
                ' The names must match columns in the loaded data.
                mastrDeclarationType = New String() {"Code", "Description"}
            End If

            'Get All Banker Guarantee Indicator Data
            If mdaBGIndicator Is Nothing Then
                mdaBGIndicator = New CalnoRixDataAccess
                mdaBGIndicator.XMLFileName = mstrXMLPath & "BankerGuaranteeIndicator.xml"
            End If
            If mdsBGIndicator Is Nothing Then
                mdsBGIndicator = mdaBGIndicator.GetData
            End If
            If mtblBGIndicator Is Nothing Then
                mtblBGIndicator = mdsBGIndicator.Tables(0)
            End If
            If mastrBGIndicator Is Nothing Then
                mastrBGIndicator = New String() {"Code", "Description"}
            End If

            'Get All Previous Permit Number(Goods List) 
            If mastrPreviousPermitNumber Is Nothing Then
                ' The previous-permit lookup gets only its column names here. No table for it is
                ' loaded in this routine.
                mastrPreviousPermitNumber = New String() {"Permit_Number", "Job_Number"}
            End If

            'Header011
            Header011.PermitHeader = objHeader
            Header011.PermitCargo = objCargo
            Header011.PermitItems = objItems
            Header011.DeclarationTypeCodeDataTable = mtblDeclarationType
            Header011.DeclarationTypeCodeDataString = mastrDeclarationType
            Header011.DeclarationField = mobjDeclarationField
            Header011.Bind_Controls()

            'Header021 - Banker Guarantee Indicator
            Header021.PermitHeader = objHeader
            Header021.BankerGuaranteeIndicatorDataTable = mtblBGIndicator
            Header021.BankerGuaranteeIndicatorDataString = mastrBGIndicator
            Header021.PreviousPermitNumberDataString = mastrPreviousPermitNumber
            Header021.DeclarationField = mobjDeclarationField
            Header021.Bind_Controls()

            'Get CustomsProcedureCodeLinkHS Data
            mobjCPCProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC
            mdsCPCProcedureCodeLinkHS = mobjCPCProcedureCodeLinkHS.LoadCustomsProcedureCode()
            mobjCPCProcedureCodeLinkHS = Nothing
            mtblCPCProcedureCodeLinkHS = mdsCPCProcedureCodeLinkHS.Tables(0)
            'Header031
            Header031.PermitHeader = objHeader
            Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes
            Header031.CustomsProcedureCodeLinkHSDataTable = mtblCPCProcedureCodeLinkHS
            Header031.DeclarationField = mobjDeclarationField
            Header031.Bind_Controls()
        Catch ex As Exception
            ' Any failure is passed to the caller, so a partly bound header can be left behind.
            Throw ex
        End Try
    End Sub
#End Region

#End Region

End Class
