' Completes and saves an in-non-payment update declaration from this form. Saving first runs a
' completeness check that walks every main tab and its sub-tabs in a fixed order. For each one it
' calls the tab's initializer, then marks the tab with image 0 when required data is missing or
' clears it with -1. The nine main-tab marks then decide whether the message status becomes 'C' or
' 'I'. The save handler then inserts or updates the record according to mstrRecordType, reports
' the status, deletes the job's invalid-HS-code file and closes the form, while a helper toggles
' menu entries by their text and another builds a three-item Items collection in memory.
Option Explicit On
Option Strict Off

Imports System.IO
Imports System.Windows.Forms
Imports TradEConnectDC
Imports TradEConnectShared.TradeNetInterface
Imports QuareVel.Business.Rules
Imports QuareVel.Business.Rules.Validate
Imports QuareVel.UC
Imports CalnoRix.Windows.Control
Imports CalnoRix.Utilities


Partial Public Class frmInNonPaymentUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds an Items collection for one job number, CR number and user that holds three items.
    ''' Each item gets its own single-entry ItemDescriptions collection of type GDS. The items carry
    ''' sequence numbers 1 to 3, and each description collection is constructed with the matching
    ''' item number, so an item and its description agree.
    ''' </summary>
    Private Sub ItemTestData()
        Dim objItem As Item
        Dim objItemDescription As ItemDescription
        Dim colItemDescriptions As ItemDescriptions


        ' The three constructor values are repeated on every Item and ItemDescription below, so
        ' the whole set belongs to one job, CR number and user.
        Dim colItems As New Items("20060806001", "11080890000N", "V10T001", True)

        colItemDescriptions = New ItemDescriptions("20060806001", "11080890000N", "V10T001", 1, "GDS", True)

        objItemDescription = New ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 1
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        ' Description text is split across Description1, Description2 and Description3; this item
        ' fills two of them, while the later items fill all three.
        objItemDescription.Description1 = "PRISON VANS OVER 2500 TO 3000 CC DI"
        objItemDescription.Description2 = "ESEL DRIVEN (NMB)"

        colItemDescriptions.Add(objItemDescription)

        objItem = New Item
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 1
        objItem.HSCode = "87033314"
        objItem.ItemQuantity = 12
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "PH"
        objItem.ItemDescriptions = colItemDescriptions
        objItem.ItemInvoiceNumber = "INV000"
        objItem.CIFFOBAmount = 1000


        colItems.Add(objItem)

        ' The locals are cleared and then given new instances, so each item ends up with its own
        ' ItemDescriptions object. Reusing the first collection would make the items share one
        ' description list.
        objItemDescription = Nothing
        colItemDescriptions = Nothing
        objItem = Nothing

        colItemDescriptions = New ItemDescriptions("20060806001", "11080890000N", "V10T001", 2, "GDS", True)

        objItemDescription = New ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 2
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objItemDescription.Description3 = " DRIVEN IN CKD (NMB)"

        colItemDescriptions.Add(objItemDescription)

        objItem = New Item
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 2
        objItem.HSCode = "87033326"
        objItem.ItemQuantity = 23
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "AU"
        objItem.ItemDescriptions = colItemDescriptions
        objItem.ItemInvoiceNumber = "INV001"
        objItem.CIFFOBAmount = 2000

        colItems.Add(objItem)

        objItemDescription = Nothing
        colItemDescriptions = Nothing
        objItem = Nothing
        colItemDescriptions = New ItemDescriptions("20060806001", "11080890000N", "V10T001", 3, "GDS", True)

        objItemDescription = New ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 3
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objItemDescription.Description3 = " DRIVEN IN CKD (NMB)"

        colItemDescriptions.Add(objItemDescription)

        ' Items 2 and 3 carry the same HS code and description text but differ in sequence number,
        ' quantity (23 vs 24), country of origin (AU vs SG) and CIF/FOB amount (2000 vs 3000).
        objItem = New Item
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 3
        objItem.HSCode = "87033326"
        objItem.ItemQuantity = 24
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "SG"
        objItem.ItemDescriptions = colItemDescriptions
        objItem.ItemInvoiceNumber = "INV001"
        objItem.CIFFOBAmount = 3000

        colItems.Add(objItem)

        objItemDescription = Nothing
        colItemDescriptions = Nothing
        objItem = Nothing

    End Sub

    Private Sub mnuInNonPayment_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuInNonPaymentUpdate.ItemClicked

    End Sub

    ''' <summary>
    ''' Runs the completeness check first, because that check is what writes MessageStatus as 'C' or
    ''' 'I' and the save then stores that status. An exception from the check escapes this handler
    ''' before Save or Update runs, so nothing is stored and the form stays open.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Check_InNonPaymentUpdate_CompleteIndicator()

        ' A declaration whose DeclarationIndicator is False is always stored as partial 'I', even
        ' when every tab was found complete. Example: all nine tabs clear gives 'C' from the
        ' check, and this line turns it back into 'I'.
        If mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator = False _
          Then mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"

        ' mstrRecordType picks the call: 'New' inserts through Save and 'Edit' goes through
        ' Update. The string comparison is exact, so any other value, including a different case,
        ' skips both calls and shows the failure message.
        Select Case mstrRecordType
            Case "New"
                mobjInNonPaymentUpdate.Save()
                ' The message reflects the status after Save returns; a status other than 'I' or
                ' 'C' shows no message at all.
                Select Case mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful.", _
                                        "In NonPayment Update - Declaration", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful.", _
                                        "In NonPayment Update - Declaration", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)


                End Select
            Case "Edit"
                mobjInNonPaymentUpdate.Update()
                Select Case mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful.", _
                                        "In NonPayment Update - Declaration", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful.", _
                                        "In NonPayment Update - Declaration", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            ' Only a message is shown here. The file cleanup, the cursor reset, mbolSaved and
            ' Close after End Select run for this branch too.
            Case Else
                MessageBox.Show("Saved Un-successful.", _
                                "In NonPayment Update - Declaration", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' The file name is the system directory read through CalnoRixRegReader, then the job
        ' number, then '-objInvalidHSCode.dat'; job 20060806001 gives
        ' '20060806001-objInvalidHSCode.dat'. The file is deleted on every path through this
        ' handler, and only when it exists, so a missing file raises nothing.
        If File.Exists(CalnoRixRegReader.getSystemDirectory & mobjInNonPaymentUpdate.InNonPayment.Header.JobNumber & "-objInvalidHSCode.dat") = True _
      Then
            File.Delete(CalnoRixRegReader.getSystemDirectory & mobjInNonPaymentUpdate.InNonPayment.Header.JobNumber & "-objInvalidHSCode.dat")

        End If
        ' mbolSaved is set before Close, so it is already True when the form's closing events run.
        ' The exit handler closes without touching it.
        Cursor = Cursors.Default
        mbolSaved = True
        Me.Close()

    End Sub


    ''' <summary>
    ''' Serves both the menu entry and the toolbar exit button, and closes without running the
    ''' completeness check or any save.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enables or disables every second-level menu entry whose Text equals strMenuItem exactly,
    ''' scanning each top-level menu's drop-down list. Entries nested deeper are not visited, and
    ''' several entries with the same text all change together.
    ''' </summary>
    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, _
                                    ByVal bolEnabled As Boolean)
        Dim objMenuStripItem As ToolStripMenuItem
        Dim objMenuItem As ToolStripMenuItem


        For Each objMenuStripItem In mnuInNonPaymentUpdate.Items
            For Each objMenuItem In objMenuStripItem.DropDownItems
                If objMenuItem.Text = strMenuItem Then
                    objMenuItem.Enabled = bolEnabled
                End If

            Next
        Next

        ' Enabling also enables the Save toolbar button, even when no entry matched the text.
        ' Disabling never turns the button off, so this method can only ever enable tsbtnSave.
        If bolEnabled = True Then tsbtnSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Sets a completeness mark on each tab: ImageIndex 0 shows required data is missing and -1
    ''' clears the mark. Tabs run in order 0 to 8, each initializer is called just before its page
    ''' is checked, and sub-tab marks roll up into their parent tab. mbolRequiredMandatory holds one
    ''' check's result at a time and is reset to False after each tab.
    ''' </summary>
    Private Sub Check_InNonPaymentUpdate_CompleteIndicator()
        Dim objInvoices As Invoices
        Dim objItems As Items
        Dim bsInvoices As BindingSource
        Dim bsItems As BindingSource

        Dim intA As Integer

        Try


            '----------------------------------------------------------------------------------------------------
            '    Tab details of updates
            '----------------------------------------------------------------------------------------------------
            AmendmentInitialize(mobjInNonPaymentUpdate.InNonPaymentUpdate, _
                                mobjInNonPaymentUpdate.InNonPayment.Header, _
                                mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment, _
                                mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS, _
                                mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS)


            ' The amendment tab must pass its page check. Beyond that, it needs a non-empty first
            ' reason in the list that PermitValidityExtensionIndicator selects, and only element 0
            ' of that list is examined.
            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(0))

            If mbolRequiredMandatory = True Then
                tabInNonPaymentUpdate.TabPages(0).ImageIndex = 0
            ElseIf mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.PermitValidityExtensionIndicator = True Then
                If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS.Count = 0 Then
                    mbolRequiredMandatory = True
                ElseIf mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS(0).Reason Is Nothing _
                    OrElse mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.ExtensionReasonsS(0).Reason.Length = 0 Then

                    mbolRequiredMandatory = True
                End If
                If mbolRequiredMandatory = True Then
                    tabInNonPaymentUpdate.TabPages(0).ImageIndex = 0
                Else
                    tabInNonPaymentUpdate.TabPages(0).ImageIndex = -1
                End If
                ' Resetting here leaves the flag False for the next tab in this branch; the reset
                ' after the End If does the same for the other two branches.
                mbolRequiredMandatory = False
            Else
                ' Without the extension indicator, the amendment reasons decide: an empty list, or
                ' a first reason that is null or empty, marks the tab.
                If mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
                    mbolRequiredMandatory = True
                ElseIf mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason Is Nothing _
                    OrElse mobjInNonPaymentUpdate.InNonPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then

                    mbolRequiredMandatory = True
                End If
                If mbolRequiredMandatory = True Then
                    tabInNonPaymentUpdate.TabPages(0).ImageIndex = 0

                Else
                    tabInNonPaymentUpdate.TabPages(0).ImageIndex = -1
                End If

            End If
            mbolRequiredMandatory = False

            '-----------------------------------------------------------------------------------------------------
            '    Tab Header
            '----------------------------------------------------------------------------------------------------


            HeaderInitialize(mobjInNonPaymentUpdate.InNonPayment.Header, _
                             mobjInNonPaymentUpdate.InNonPayment.Cargo,
                             mobjInNonPaymentUpdate.InNonPayment.Items,
                             mobjInNonPaymentUpdate.InNonPayment.HeaderCustomsProcedureCodes)


            ' The header tab is judged by its page check alone, after HeaderInitialize has been
            ' given the cargo, items and customs procedure codes.
            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(1))

            If mbolRequiredMandatory = True Then
                tabInNonPaymentUpdate.TabPages(1).ImageIndex = 0
            Else
                tabInNonPaymentUpdate.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            '----------------------------------------------------------------------------------------------------
            '    Tab Cargo
            '----------------------------------------------------------------------------------------------------

            CargoInitialize(mobjInNonPaymentUpdate.InNonPayment.Cargo, _
                            mobjInNonPaymentUpdate.InNonPayment.CargoTransportEquipments, _
                            mobjInNonPaymentUpdate.InNonPayment.Header,
                            mobjInNonPaymentUpdate.InNonPayment.Items)

            ' The cargo tab is marked when the page check fails. Failing that, it is marked when
            ' the CargoTransportEquipments collection check reports missing data.
            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(2))

            If mbolRequiredMandatory = True Then 'complete indicator

                tabInNonPaymentUpdate.TabPages(2).ImageIndex = 0
            Else
                ' The collection check runs only when the page has passed, so its result alone
                ' decides tab 2 here.
                mbolRequiredMandatory = RequiredMandatory(mobjInNonPaymentUpdate.InNonPayment.CargoTransportEquipments)

                If mbolRequiredMandatory = True Then 'complete indicator
                    tabInNonPaymentUpdate.TabPages(2).ImageIndex = 0 'cte is mandatory
                Else
                    tabInNonPaymentUpdate.TabPages(2).ImageIndex = -1
                End If

            End If
            mbolRequiredMandatory = False

            '----------------------------------------------------------------------------------------------------
            '    Sub Tab Transport
            '----------------------------------------------------------------------------------------------------

            TransportInitialize(mobjInNonPaymentUpdate.InNonPayment.Transports, _
                                mobjInNonPaymentUpdate.InNonPayment.Header, _
                                mobjInNonPaymentUpdate.InNonPayment.Parties, _
                                mobjInNonPaymentUpdate.InNonPayment.Cargo, _
                                mobjInNonPaymentUpdate.InNonPayment.Items)

            ' Transport sub-tab 0 is checked right after TransportInitialize. Sub-tab 1 is
            ' prepared by DoTransportTab with index 1 before its own check.
            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0))

            If mbolRequiredMandatory = True Then
                tabTransport.TabPages(0).ImageIndex = 0
            Else
                tabTransport.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            DoTransportTab(1, mobjInNonPaymentUpdate.InNonPayment.Transports, _
                           mobjInNonPaymentUpdate.InNonPayment.Header, _
                           mobjInNonPaymentUpdate.InNonPayment.Parties, _
                           mobjInNonPaymentUpdate.InNonPayment.Cargo, _
                           mobjInNonPaymentUpdate.InNonPayment.Items)


            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(1))

            If mbolRequiredMandatory = True Then
                tabTransport.TabPages(1).ImageIndex = 0
            Else
                tabTransport.TabPages(1).ImageIndex = -1
            End If
            ' Main tab 3 takes its mark from the two transport sub-tabs: it is clear only when
            ' both are -1, and 0 otherwise.
            mbolRequiredMandatory = False

            '----------------------------------------------------------------------------------------------------
            '    SubTab Party
            '----------------------------------------------------------------------------------------------------

            If tabTransport.TabPages(0).ImageIndex = -1 And tabTransport.TabPages(1).ImageIndex = -1 Then
                tabInNonPaymentUpdate.TabPages(3).ImageIndex = -1
            Else
                tabInNonPaymentUpdate.TabPages(3).ImageIndex = 0
            End If


            ' PartyInitialize runs before the four party sub-tabs are checked. It is given the
            ' transports, which were prepared in the previous step.
            PartyInitialize(mobjInNonPaymentUpdate.InNonPayment.Parties, _
                            mobjInNonPaymentUpdate.InNonPayment.Header, _
                            mobjInNonPaymentUpdate.InNonPayment.Transports,
                            mobjInNonPaymentUpdate.InNonPayment.Cargo)


            ' Each party sub-tab is judged only by its own page check; no collection-level check
            ' is added for parties.
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))

            If mbolRequiredMandatory = True Then
                tabParty.TabPages(0).ImageIndex = 0
            Else
                tabParty.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1))

            If mbolRequiredMandatory = True Then
                tabParty.TabPages(1).ImageIndex = 0
            Else
                tabParty.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(2).ImageIndex = 0
            Else
                tabParty.TabPages(2).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(3))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(3).ImageIndex = 0
            Else
                tabParty.TabPages(3).ImageIndex = -1
            End If
            ' Main tab 4 is clear only when all four party sub-tabs are -1, so a single marked
            ' sub-tab marks it.
            mbolRequiredMandatory = False

            If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And
                tabParty.TabPages(2).ImageIndex = -1 And tabParty.TabPages(3).ImageIndex = -1 Then
                tabInNonPaymentUpdate.TabPages(4).ImageIndex = -1
            Else
                tabInNonPaymentUpdate.TabPages(4).ImageIndex = 0
            End If

            '----------------------------------------------------------------------------------------------------
            '    Tab Document
            '----------------------------------------------------------------------------------------------------

            DocumentsInitialize(mobjInNonPaymentUpdate.InNonPayment.Header, _
                                mobjInNonPaymentUpdate.InNonPayment.Licences, _
                                mobjInNonPaymentUpdate.InNonPayment.SupportingDocRefs)

            'Licence
            '---------------------------------------------------------------------------------------------------

            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(5))

            ' The documents tab is marked when its page check fails, or otherwise when the
            ' SupportingDocRefs collection check fails. Licences is passed to DocumentsInitialize
            ' but has no separate check here.
            If mbolRequiredMandatory = True Then
                tabInNonPaymentUpdate.TabPages(5).ImageIndex = 0
            Else
                mbolRequiredMandatory = RequiredMandatory(mobjInNonPaymentUpdate.InNonPayment.SupportingDocRefs)
                If mbolRequiredMandatory = True Then
                    tabInNonPaymentUpdate.TabPages(5).ImageIndex = 0
                Else
                    tabInNonPaymentUpdate.TabPages(5).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False
            '----------------------------------------------------------------------------------------------------
            '    Invoice tab
            '----------------------------------------------------------------------------------------------------

            InvoicesInitialize(mobjInNonPaymentUpdate.InNonPayment.Invoices, _
                               mobjInNonPaymentUpdate.InNonPayment.Header, _
                               mobjInNonPaymentUpdate.InNonPayment.Cargo, _
                               mobjInNonPaymentUpdate.InNonPayment.Items)


            'Invoice (10)
            '----------------------------------------------------------------------------------------------------------------------------

            objInvoices = Invoice021.InvoicesBindingSource.DataSource

            ' The invoice list comes from Invoice021's binding source, cast to Invoices at run
            ' time under Option Strict Off. When it is Nothing or empty, this block is skipped and
            ' main tab 6 keeps whatever mark it already had, unlike the item tab, which is marked
            ' in that case.
            If objInvoices Is Nothing = False Then
                If objInvoices.Count <> 0 Then

                    mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))

                    ' Both branches point mobjCurrentInvoice at Invoice021's current invoice
                    ' before Check_Invoice_CompleteIndicator runs, so that call always works on
                    ' the invoice shown on sub-tab 0.
                    If mbolRequiredMandatory = True Then
                        tabInvoice.TabPages(0).ImageIndex = 0
                        mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                    Else
                        tabInvoice.TabPages(0).ImageIndex = -1
                        mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                    End If

                    Check_Invoice_CompleteIndicator()

                    mbolRequiredMandatory = False

                    'Invoice General (200)
                    '----------------------------------------------------------------------------------------------------------------------------

                    If Invoice011.UseInvoiceIndicator = True Then
                        ' For the general invoice sub-tab, mobjCurrentInvoice is switched to
                        ' Invoice03A1's current invoice before the second
                        ' Check_Invoice_CompleteIndicator call.
                        mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))

                        If mbolRequiredMandatory = True Then
                            tabInvoice.TabPages(1).ImageIndex = 0
                            mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                        Else
                            tabInvoice.TabPages(1).ImageIndex = -1
                            mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                        End If

                        Check_Invoice_CompleteIndicator()

                        ' Main tab 6 then follows the two invoice sub-tabs: it is clear only when
                        ' both are -1.
                        mbolRequiredMandatory = False

                    Else
                        ' With UseInvoiceIndicator False, the general invoice sub-tab is not
                        ' checked at all and is simply cleared, so it cannot hold back tab 6.
                        tabInvoice.TabPages(1).ImageIndex = -1
                    End If

                    '---------------------------------------------------------------------------------------------------------------------------------

                    If tabInvoice.TabPages(0).ImageIndex = -1 And _
                        tabInvoice.TabPages(1).ImageIndex = -1 Then
                        tabInNonPaymentUpdate.TabPages(6).ImageIndex = -1
                    Else
                        tabInNonPaymentUpdate.TabPages(6).ImageIndex = 0
                    End If
                End If
            End If
            '----------------------------------------------------------------------------------------------------
            '    Item detail
            '----------------------------------------------------------------------------------------------------


            ItemsInitialize(mobjInNonPaymentUpdate.InNonPayment.Items,
                            mobjInNonPaymentUpdate.InNonPayment.Header,
                            mobjInNonPaymentUpdate.InNonPayment.Cargo,
                            mobjInNonPaymentUpdate.InNonPayment.Transports,
                            mobjInNonPaymentUpdate.InNonPayment.Parties,
                            mobjInNonPaymentUpdate.InNonPayment.Invoices)

            ' The item list comes from Item01B1's binding source, cast at run time. A Nothing or
            ' empty list marks main tab 7 outright through the two Else branches, so a declaration
            ' without items always ends as 'I'.
            objItems = Item01B1.ItemsBindingSource.DataSource
            If objItems Is Nothing = False Then
                If objItems.Count <> 0 Then


                    ' The loop runs over mbsItems but indexes InNonPayment.Items by the same
                    ' counter, so mbsItems must never hold more entries than that Items
                    ' collection. Tab 7 can be cleared only on the first pass, so after the loop
                    ' it is marked when any pass found missing data.
                    For intA = 0 To mbsItems.Count - 1
                        ' Moving the binding position selects item intA for the controls bound to
                        ' mbsItems before this pass's checks run.
                        mbsItems.Position = intA

                        'Item (38)
                        '---------------------------------------------------------------------------------------------------
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))

                        ' The flag for this sub-tab starts from the page check. The HS code,
                        ' country-of-origin and description checks below can only raise it, never
                        ' clear it.
                        If ItemList1.CheckHSCode_ItemList = True Then mbolRequiredMandatory = True

                        If ItemList1.Check_ItemCountryOrigin() = True Then mbolRequiredMandatory = True

                        ' This check reads InNonPayment.Items directly rather than the binding
                        ' source. An item needs at least one description, and the Description1 of
                        ' its first description must be non-empty. Example: an item whose only
                        ' description has Description1 Nothing marks sub-tab 0.
                        If mobjInNonPaymentUpdate.InNonPayment.Items.Item(intA).ItemDescriptions.Count = 0 Then
                            mbolRequiredMandatory = True
                        ElseIf mobjInNonPaymentUpdate.InNonPayment.Items.Item(intA).ItemDescriptions.Item(0).Description1 Is Nothing OrElse mobjInNonPaymentUpdate.InNonPayment.Items.Item(intA).ItemDescriptions.Item(0).Description1.Length = 0 Then
                            mbolRequiredMandatory = True

                        End If
                        ' Both branches set mobjCurrentItem from Item01B1 before
                        ' Check_Item_CompleteIndicator. The four later sub-tabs repeat this
                        ' pattern with Item04A1, Item071, Item051 and Item061.
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(0).ImageIndex = 0
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                        Else
                            tabItem.TabPages(0).ImageIndex = -1
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                        End If

                        Check_Item_CompleteIndicator()

                        mbolRequiredMandatory = False

                        '----------------------------------------------------------------------------------------------------


                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(1))

                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(1).ImageIndex = 0
                            mobjCurrentItem = Item04A1.PermitCurrentItem
                        Else
                            tabItem.TabPages(1).ImageIndex = -1
                            mobjCurrentItem = Item04A1.PermitCurrentItem
                        End If

                        Check_Item_CompleteIndicator()

                        mbolRequiredMandatory = False

                        '----------------------------------------------------------------------------------------------------
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))

                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(2).ImageIndex = 0
                            mobjCurrentItem = Item071.PermitCurrentItem
                        Else
                            tabItem.TabPages(2).ImageIndex = -1
                            mobjCurrentItem = Item071.PermitCurrentItem
                        End If

                        Check_Item_CompleteIndicator()

                        mbolRequiredMandatory = False

                        '----------------------------------------------------------------------------------------------------

                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))

                        ' The page check sets the starting value here. The quantity, brand-name and
                        ' alcohol-percent checks can only raise the flag.
                        If ItemList1.CheckItemQuantity_ItemList = True Then mbolRequiredMandatory = True
                        If ItemList1.Check_ItemBrandName() = True Then mbolRequiredMandatory = True
                        If ItemList1.Check_ItemAlcoholPercent() = True Then mbolRequiredMandatory = True

                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(3).ImageIndex = 0
                            mobjCurrentItem = Item051.PermitCurrentItem
                        Else
                            tabItem.TabPages(3).ImageIndex = -1
                            mobjCurrentItem = Item051.PermitCurrentItem
                        End If

                        Check_Item_CompleteIndicator()

                        mbolRequiredMandatory = False

                        '----------------------------------------------------------------------------------------------------

                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))

                        ' The CIF/FOB amount check from ItemList1 can only raise the flag for
                        ' sub-tab 4, like the other list checks.
                        If ItemList1.CheckCIFFOBAmount_ItemList = True Then mbolRequiredMandatory = True

                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(4).ImageIndex = 0
                            mobjCurrentItem = Item061.PermitCurrentItem
                        Else
                            tabItem.TabPages(4).ImageIndex = -1
                            mobjCurrentItem = Item061.PermitCurrentItem
                        End If

                        Check_Item_CompleteIndicator()

                        mbolRequiredMandatory = False

                        '----------------------------------------------------------------------------------------------------

                        If tabItem.TabPages(0).ImageIndex = -1 And _
                            tabItem.TabPages(1).ImageIndex = -1 And _
                            tabItem.TabPages(2).ImageIndex = -1 And _
                            tabItem.TabPages(3).ImageIndex = -1 And _
                            tabItem.TabPages(4).ImageIndex = -1 Then
                            ' Main tab 7 is clear only when all five item sub-tabs are clear for
                            ' every pass.
                            If intA = 0 Then tabInNonPaymentUpdate.TabPages(7).ImageIndex = -1
                        Else
                            ' Any pass with a marked sub-tab marks tab 7, and no later pass clears
                            ' it. Example with three items where item 2 lacks a description: pass
                            ' 0 sets -1, pass 1 sets 0, and pass 2 is all clear but intA is 2, so
                            ' tab 7 stays 0. The sub-tab marks left on screen after the loop
                            ' belong to the last item only.
                            tabInNonPaymentUpdate.TabPages(7).ImageIndex = 0
                        End If
                    Next

                Else
                    tabInNonPaymentUpdate.TabPages(7).ImageIndex = 0
                End If
            Else
                tabInNonPaymentUpdate.TabPages(7).ImageIndex = 0
            End If

            '----------------------------------------------------------------------------------------------------
            '    Summary tab
            '----------------------------------------------------------------------------------------------------

            SummaryInitialize(mobjInNonPaymentUpdate.InNonPayment.Summary,
                              mobjInNonPaymentUpdate.InNonPayment.Header,
                              mobjInNonPaymentUpdate.InNonPayment.HeaderRemarks,
                              mobjInNonPaymentUpdate.InNonPayment.Items,
                              mobjInNonPaymentUpdate.InNonPayment.Transports,
                              mobjInNonPaymentUpdate.InNonPayment.Cargo)

            ' The summary tab is judged by its page check alone, after SummaryInitialize has
            ' received the header, remarks, items, transports and cargo.
            mbolRequiredMandatory = RequiredMandatory(tabInNonPaymentUpdate.TabPages(8))

            If mbolRequiredMandatory = True Then          'complete indicator
                tabInNonPaymentUpdate.TabPages(8).ImageIndex = 0
            Else
                tabInNonPaymentUpdate.TabPages(8).ImageIndex = -1
            End If
            mbolRequiredMandatory = False


            '----------------------------------------------------------------------------------------------------
            '    Check Complete
            '----------------------------------------------------------------------------------------------------

            If tabInNonPaymentUpdate.TabPages(0).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(1).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(2).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(3).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(4).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(5).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(6).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(7).ImageIndex = -1 And _
                tabInNonPaymentUpdate.TabPages(8).ImageIndex = -1 Then
                ' All nine main tabs must be -1 for 'C'. When no invoices exist, tab 6 counts with
                ' whatever mark it held before this call. Example: every tab clear except tab 5
                ' gives 'I'.
                mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "C"
            Else
                mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"
            End If
        Catch ex As Exception
            ' Any exception is rethrown to the caller, so the save handler stops before writing.
            ' The Finally block still clears the local references either way.
            Throw ex
        Finally
            objItems = Nothing
            bsInvoices = Nothing
            bsItems = Nothing
            objInvoices = Nothing
        End Try

    End Sub

End Class
