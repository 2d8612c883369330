Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base.Others
Imports TradEConnectDC

Partial Public Class frmInPaymentUpdate
   Inherits System.Windows.Forms.Form

#Region "Objects and Variables"

   Private mobjInPaymentUpdate As UC.InPaymentUpdate
   Private mobjCurrentInvoice As UC.Invoice
   ''' <summary>
   ''' "New" makes the save handler call Save, and "Edit" makes it call Update.
   ''' </summary>
   Private mstrRecordType As String
   ''' <summary>
   ''' Set once a save has run. It stops the exit prompt from asking again.
   ''' </summary>
   Private mbolSaved As Boolean

#Region "Browser"

   ''' <summary>
   ''' True when no search browser window is open, which allows the menu item to open a new one.
   ''' </summary>
   Private bolfrmBWClosed As Boolean

#End Region

#End Region

   Friend WithEvents mnuInPaymentUpdate As System.Windows.Forms.MenuStrip
   Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
   Friend WithEvents tabInPaymentUpdate As System.Windows.Forms.TabControl
   Friend WithEvents tabParty As System.Windows.Forms.TabControl
   Friend WithEvents InvoiceList1 As CalnoRix.Windows.Control.QuareVel.InvoiceList
   Friend WithEvents tabInvoice As System.Windows.Forms.TabControl
   Friend WithEvents Invoice021 As CalnoRix.Windows.Control.QuareVel.Invoice02
   Friend WithEvents Invoice011 As CalnoRix.Windows.Control.QuareVel.Invoice01
   Friend WithEvents Invoice03A1 As CalnoRix.Windows.Control.QuareVel.Invoice03A
   Private WithEvents mbsInvoices As System.Windows.Forms.BindingSource


#Region "Menu Bar Events"
   '13/06/2012 - Show MessageBox after update into database when InPaymentUpdate Declaration saved, rejected, partial saved.
   Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbmnuSave.Click, tsbbtnSave.Click
      Check_InPaymentUpdate_CompleteIndicator()
      ' This override runs after the completeness check. Without a set DeclarationIndicator,
      ' the record always saves as partial ("I"), even when every tab passed and the check set
      ' "C".
      If Not mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator Then
         mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
      End If
      ' Only "New" saves and only "Edit" updates. Any other record type saves nothing but still
      ' deletes the file below, marks the form saved and closes it.
      Select Case Me.mstrRecordType
         Case "New"
            'Save
            mobjInPaymentUpdate.Save()
            ' A status other than "I" or "C" shows no message at all.
            Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
               Case "I"
                  MessageBox.Show("Partial Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
               Case "C"
                  MessageBox.Show("Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
         Case "Edit"
            mobjInPaymentUpdate.Update()
            Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
               Case "I"
                  MessageBox.Show("Partial Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
               Case "C"
                  MessageBox.Show("Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
         Case Else
            MessageBox.Show("Saved Un-successful.", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End Select
      'Remove objInvalidCode Register Class when user Click Save Button
      If System.IO.File.Exists(CalnoRixRegReader.getSystemDirectory & mobjInPaymentUpdate.InPayment.Header.JobNumber & "-objInvalidHSCode.dat") Then
         System.IO.File.Delete(CalnoRixRegReader.getSystemDirectory & mobjInPaymentUpdate.InPayment.Header.JobNumber & "-objInvalidHSCode.dat")
      End If

      Me.Cursor = Cursors.Default
      ' The flag is set before Close so that FormClosing does not ask to save again. This also
      ' covers the case where FormClosing itself called this handler after the user chose Yes.
      mbolSaved = True
      Me.Close()

      ' This runs only after Close has returned, including the FormClosing handling.
      FlushMemory()

   End Sub

   Private Sub tsbmnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbmnuExit.Click, tsbbtnExit.Click
      Me.Close()
   End Sub

   ' Change the Menu State and Toolbar Buttons
   Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)

      Dim aToolStripItem As ToolStripMenuItem

      ' Every top-level menu item and every drop-down entry must be a ToolStripMenuItem. Any
      ' other item type, such as a separator, fails the loop cast.
      For Each mnuToolStrip As ToolStripMenuItem In Me.mnuInPaymentUpdate.Items
         For Each aToolStripItem In mnuToolStrip.DropDownItems
            ' The match is on the displayed text, including the "&" mnemonic, so callers pass
            ' "&Save" and not "Save".
            If aToolStripItem.Text = strMenuItem Then
               aToolStripItem.Enabled = bolEnabled
            End If
         Next
      Next

      ' Only enabling touches the toolbar button. A disable leaves tsbtnSave in whatever state
      ' it already had.
      If bolEnabled = True Then
         tsbtnSave.Enabled = True
      End If

   End Sub

   ' Check InPaymentUpdate object CompleteIndicator and change the tabControl.TabPage ImageIndex
   ' according to the UC object RequiredMandatory Value.
   ' Created on 05/01/2011 - Main TabPage will be indicated with the Sub TabPage ImageIndex value
   '                         RequiredMandatory - CompleteIndicator Business Rules (Expected Output as Indicate below)
   '                         null Main TabPage, lighter Sub TabPage (Empty)
   '                         null Main TabPage, null Sub TabPage (Empty)
   '                         null Main TabPage, light Sub TabPage (Empty)
   '                         red Main TabPage, light Sub TabPage (RED)
   '                         red Main TabPage, red Sub TabPage (Empty)
   '                         red Main TabPage, null Sub TabPage (RED)
   Private Sub Check_InPaymentUpdate_CompleteIndicator()
      Dim objInvoices As UC.Invoices
      Dim objItems As UC.Items
      Dim bsInvoices, bsItems As System.Windows.Forms.BindingSource
      Try
         ' Each section's Initialize call loads the current data into its tab controls before
         ' RequiredMandatory inspects that tab. Reversing the two would check stale values. On
         ' every tab, image 0 marks it incomplete and -1 clears the mark.
         AmendmentInitialize(mobjInPaymentUpdate.InPaymentUpdate, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPaymentUpdate.Amendment, mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS)
         ' Check Amendment RequiredMandatory
         mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(0))
         If mbolRequiredMandatory Then
            tabInPaymentUpdate.TabPages(0).ImageIndex = 0
         Else
            ' Amendment's AmendmentReasonsS is not-empty
            If mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
               mbolRequiredMandatory = True
            Else
               ' Amendment's AmendmentReasonsS(0).Reason is not-empty
               If mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS Is Nothing Or mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then
                  mbolRequiredMandatory = True
               End If
            End If
            If mbolRequiredMandatory Then
               tabInPaymentUpdate.TabPages(0).ImageIndex = 0
            Else
               tabInPaymentUpdate.TabPages(0).ImageIndex = -1
            End If
         End If
         ' The shared flag is reset after every section so that one section's result never
         ' carries into the next.
         mbolRequiredMandatory = False

         ' Check Header RequiredMandatory
         HeaderInitialize(mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items, mobjInPaymentUpdate.InPayment.HeaderCustomsProcedureCodes)
         mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(1))
         If mbolRequiredMandatory Then
            tabInPaymentUpdate.TabPages(1).ImageIndex = 0
         Else
            tabInPaymentUpdate.TabPages(1).ImageIndex = -1
         End If
         mbolRequiredMandatory = False

         ' Check Cargo and CargoTransportEquipments RequiredMandatory
         Me.CargoInitialize(mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.CargoTransportEquipments, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Items)
         mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(2))
         If mbolRequiredMandatory Then
            tabInPaymentUpdate.TabPages(2).ImageIndex = 0
         Else
            ' The cargo tab is also flagged when the transport-equipment collection fails its
            ' own check, even if the tab's controls pass.
            mbolRequiredMandatory = RequiredMandatory(mobjInPaymentUpdate.InPayment.CargoTransportEquipments)
            If mbolRequiredMandatory Then
               tabInPaymentUpdate.TabPages(2).ImageIndex = 0
            Else
               tabInPaymentUpdate.TabPages(2).ImageIndex = -1
            End If
         End If
         mbolRequiredMandatory = False

         ' Check Transports RequiredMandatory
         TransportInitialize(mobjInPaymentUpdate.InPayment.Transports, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Parties, mobjInPaymentUpdate.InPayment.Cargo)
         mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(3))
         If mbolRequiredMandatory Then
            tabInPaymentUpdate.TabPages(3).ImageIndex = 0
         Else
            tabInPaymentUpdate.TabPages(3).ImageIndex = -1
         End If
         mbolRequiredMandatory = False

         ' Check Parties RequiredMandatory
         PartyInitialize(mobjInPaymentUpdate.InPayment.Parties, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Transports)

         ' Tick if All Other party's Complete Indicator Show Red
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

         ' The Parties main tab is clear only when all three party sub-tabs are clear.
         If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 Then
            tabInPaymentUpdate.TabPages(4).ImageIndex = -1
         Else
            tabInPaymentUpdate.TabPages(4).ImageIndex = 0
         End If

         ' Check Document RequiredMandatory
         Me.DocumentsInitialize(mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Licences, mobjInPaymentUpdate.InPayment.SupportingDocRefs)
         mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(5))
         If mbolRequiredMandatory Then
            tabInPaymentUpdate.TabPages(5).ImageIndex = 0
         Else
            mbolRequiredMandatory = RequiredMandatory(mobjInPaymentUpdate.InPayment.SupportingDocRefs)
            If mbolRequiredMandatory Then
               tabInPaymentUpdate.TabPages(5).ImageIndex = 0
            Else
               tabInPaymentUpdate.TabPages(5).ImageIndex = -1
            End If
         End If
         mbolRequiredMandatory = False

         ' Check Invoices RequiredMandatory
         Me.InvoicesInitialize(mobjInPaymentUpdate.InPayment.Invoices, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items)

         objInvoices = CType(Invoice021.InvoicesBindingSource.DataSource, UC.Invoices)
         If Not objInvoices Is Nothing Then
            If objInvoices.Count <> 0 Then
               For i As Integer = 0 To mbsInvoices.Count - 1
                  ' Check 03 Invoice
                  mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                  If Invoice011.SupplierManufacterNameState And Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                     If InvoiceList1.Check_InvoiceList = True Then
                        mbolRequiredMandatory = True
                        Check_Invoice_CompleteIndicator()
                     End If
                  ElseIf Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                     ' Invoice's Number and Date has Value
                     If InvoiceList1.Check_BKTInvoiceList = True Then
                        mbolRequiredMandatory = True
                        Check_Invoice_CompleteIndicator()
                     End If
                  ElseIf Invoice011.SupplierManufacterNameState Then
                     ' Supplier/Manufacturer's TIN and Name has Value
                     If InvoiceList1.Check_GSTInvoiceList = True Then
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
                  ' Check 03A Invoice
                  If Invoice011.UseInvoiceIndicator Then
                     mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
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

               ' The Invoices main tab is clear only when both invoice sub-pages are clear
               ' after the last pass.
               If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                  tabInPaymentUpdate.TabPages(6).ImageIndex = -1
               Else
                  tabInPaymentUpdate.TabPages(6).ImageIndex = 0
               End If
            Else
               ' With an empty invoice list, the two invoice pages are checked once as
               ' displayed, with no per-invoice list checks.
               mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
               If mbolRequiredMandatory Then
                  tabInvoice.TabPages(0).ImageIndex = 0
               Else
                  tabInvoice.TabPages(0).ImageIndex = -1
               End If
               mbolRequiredMandatory = False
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
                  tabInPaymentUpdate.TabPages(6).ImageIndex = -1
               Else
                  tabInPaymentUpdate.TabPages(6).ImageIndex = 0
               End If
            End If
         Else
            ' With no invoice data source, the same single check runs as for an empty list.
            mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
            If mbolRequiredMandatory Then
               tabInvoice.TabPages(0).ImageIndex = 0
            Else
               tabInvoice.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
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
               tabInPaymentUpdate.TabPages(6).ImageIndex = -1
            Else
               tabInPaymentUpdate.TabPages(6).ImageIndex = 0
            End If
         End If
         ' Check Items RequiredMandatory
         ItemsInitialize(mobjInPaymentUpdate.InPayment.Items, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Transports, mobjInPaymentUpdate.InPayment.Parties, mobjInPaymentUpdate.InPayment.Invoices)
         objItems = CType(Item01B1.ItemsBindingSource.DataSource, UC.Items)
         If Not objItems Is Nothing Then
            If objItems.Count <> 0 Then
               For i As Integer = 0 To mbsItems.Count - 1
                  mbsItems.Position = i
                  ' Check 01B Item
                  mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                  If ItemList1.CheckHSCode_ItemList = True Then mbolRequiredMandatory = True
                  If ItemList1.Check_ItemCountryOrigin = True Then
                     mbolRequiredMandatory = True
                  End If
                  ' Items(i) is indexed by the binding-source loop counter, so mbsItems must
                  ' not hold more rows than InPayment.Items. An item needs at least one
                  ' description, and its first description needs a non-empty Description1.
                  ' OrElse keeps a null Description1 from being dereferenced.
                  If mobjInPaymentUpdate.InPayment.Items(i).ItemDescriptions.Count = 0 Then
                     mbolRequiredMandatory = True
                  ElseIf mobjInPaymentUpdate.InPayment.Items(i).ItemDescriptions(0).Description1 Is Nothing OrElse mobjInPaymentUpdate.InPayment.Items(i).ItemDescriptions(0).Description1.Length = 0 Then
                     mbolRequiredMandatory = True
                  End If
                  If mbolRequiredMandatory Then
                     tabItem.TabPages(0).ImageIndex = 0
                     mobjCurrentItem = Item01B1.PermitCurrentItem
                     tabInPaymentUpdate.TabPages(7).ImageIndex = 0
                     ' The first incomplete item stops the loop. The 04A, 07, 05 and 06 pages
                     ' are not rechecked in that pass and keep their earlier images. The
                     ' remaining items are not checked either.
                     Exit For
                  Else
                     tabItem.TabPages(0).ImageIndex = -1
                     mobjCurrentItem = Item01B1.PermitCurrentItem
                     Check_Item_CompleteIndicator()
                  End If
                  mbolRequiredMandatory = False
                  ' Check 04A Item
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
                  ' Check 07 Item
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
                  ' Check 05 Item
                  mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))
                  If ItemList1.CheckItemQuantity_ItemList = True Then mbolRequiredMandatory = True
                  If ItemList1.Check_ItemBrandName = True Then
                     mbolRequiredMandatory = True
                  End If
                  ' Check whether Item Alcohol is certain Percent
                  If ItemList1.Check_ItemAlcoholPercent = True Then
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
                  ' Check 06 Item
                  mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))
                  If ItemList1.CheckCIFFOBAmount_ItemList = True Then mbolRequiredMandatory = True
                  If mbolRequiredMandatory Then
                     tabItem.TabPages(4).ImageIndex = 0
                     mobjCurrentItem = Item061.PermitCurrentItem
                  Else
                     tabItem.TabPages(4).ImageIndex = -1
                     mobjCurrentItem = Item061.PermitCurrentItem
                  End If
                  Check_Item_CompleteIndicator()
                  mbolRequiredMandatory = False
                  ' Check All Item TabPage ImageIndex
                  If tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And tabItem.TabPages(2).ImageIndex = -1 And tabItem.TabPages(3).ImageIndex = -1 And tabItem.TabPages(4).ImageIndex = -1 Then
                     If i = 0 Then tabInPaymentUpdate.TabPages(7).ImageIndex = -1
                  Else
                     tabInPaymentUpdate.TabPages(7).ImageIndex = 0
                  End If
               Next
            Else
               ' An empty item list always leaves the Items tab incomplete, so the declaration
               ' can never reach "C" without items.
               tabInPaymentUpdate.TabPages(7).ImageIndex = 0
            End If
         Else
            ' A missing item data source is treated the same as an empty list.
            tabInPaymentUpdate.TabPages(7).ImageIndex = 0
         End If

         ' Check Summary RequiredMandatory
         SummaryInitialize(mobjInPaymentUpdate.InPayment.Summary, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.HeaderRemarks, mobjInPaymentUpdate.InPayment.Items, mobjInPaymentUpdate.InPayment.Transports, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Invoices)
         mbolRequiredMandatory = RequiredMandatory(tabInPaymentUpdate.TabPages(8))
         If mbolRequiredMandatory Then
            tabInPaymentUpdate.TabPages(8).ImageIndex = 0
         Else
            tabInPaymentUpdate.TabPages(8).ImageIndex = -1
         End If
         mbolRequiredMandatory = False

         ' Status becomes "C" only when all nine main tabs carry no image. If even one tab
         ' shows image 0, the status is "I". For example, a flag on the Items tab alone gives
         ' "I".
         If tabInPaymentUpdate.TabPages(0).ImageIndex = -1 And tabInPaymentUpdate.TabPages(1).ImageIndex = -1 And tabInPaymentUpdate.TabPages(2).ImageIndex = -1 And tabInPaymentUpdate.TabPages(3).ImageIndex = -1 And tabInPaymentUpdate.TabPages(4).ImageIndex = -1 And tabInPaymentUpdate.TabPages(5).ImageIndex = -1 And tabInPaymentUpdate.TabPages(6).ImageIndex = -1 And tabInPaymentUpdate.TabPages(7).ImageIndex = -1 And tabInPaymentUpdate.TabPages(8).ImageIndex = -1 Then
            mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "C"
         Else
            mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
         End If

      Catch ex As Exception
         Throw ex
      Finally
         bsInvoices = Nothing
         objInvoices = Nothing
         bsItems = Nothing
         objItems = Nothing
      End Try
   End Sub

#End Region


   ' Saved Menu and Save ToolStripButton State Control Function
#Region "State"

   ' Changed In-Payment Update Toolbar and Menu button Status Control
   Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
      Dim objStateParent, tempstring As String
      Dim bolEnable As Boolean = False

      ' The sender is expected to be a String in the form "Parent=Value", not a control. Any
      ' other type fails this cast before the Try block.
      Dim objStateObject As String = CType(sender, String)

      objStateParent = ""
      tempstring = ""

      Try
         If Len(Trim(objStateObject)) > 0 Then
            Dim intLocation As Integer
            'sets this to the child property
            intLocation = InStr(1, objStateObject, "=", CompareMethod.Binary)
            tempstring = objStateObject.Substring(intLocation)
            objStateParent = objStateObject.Substring(0, InStr(1, objStateObject, "=", CompareMethod.Binary) - 1)

         End If

         Select Case objStateParent

            ' Save Item and Save ToolStripButton
            Case "SaveItem"
               ' Any value other than "Enable" or "Disable" leaves bolEnable False, so it acts
               ' as a disable.
               Select Case tempstring
                  Case "Enable"
                     bolEnable = True
                  Case "Disable"
                     bolEnable = False
               End Select
               ChangeState_MenuItem("&Save", bolEnable)

         End Select

         tempstring = Nothing
         objStateParent = Nothing

      Catch ex As Exception
         MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
         ' The local log is written only for administrators. The database log below is always
         ' written.
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
         End If
         ErrorDatabase.LogException(ex)
      Finally
         bolEnable = False
      End Try
   End Sub

#End Region

   Private Sub tabInvoice_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)

   End Sub

   Private Sub frmInPaymentUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      Dim objResult As DialogResult
      ' The prompt appears only while nothing has been saved. Yes saves and lets the close go
      ' ahead. No closes without saving and deletes the invalid-code file. Cancel keeps that
      ' file and keeps the form open.
      If Me.mbolSaved = False Then
         objResult = MessageBox.Show("Do you want to SAVE your declaration before you exit?", "InPayment Update - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
         If objResult = DialogResult.Yes Then
            ' 28/05/2013 - Change both Cancel event to False and %%%Declaration Indicator to True, Then Invoke Save Button Click Event
            e.Cancel = False
            ' Setting the indicator first keeps the save handler from forcing the status to
            ' "I". The completeness check then decides between "C" and "I".
            Me.mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator = True
            Me.SaveToolStripMenuItem_Click(SaveToolStripMenuItem, EventArgs.Empty)
         ElseIf objResult = DialogResult.No Then
            If System.IO.File.Exists(CalnoRixRegReader.getSystemDirectory & Me.mobjInPaymentUpdate.InPayment.Header.JobNumber & "-objInvalidHSCode.dat") Then
               System.IO.File.Delete(CalnoRixRegReader.getSystemDirectory & Me.mobjInPaymentUpdate.InPayment.Header.JobNumber & "-objInvalidHSCode.dat")
            End If
         ElseIf objResult = DialogResult.Cancel Then
            ' Cancelling keeps the form open with the unsaved declaration still loaded.
            e.Cancel = True
         End If
      End If
   End Sub

#Region "Browser Closing Event"

   Private Sub frmBWClose(ByVal sender As Object, ByVal e As System.EventArgs)

      Me.bolfrmBWClosed = True

   End Sub

#End Region

   Private Sub mnuHSCodeOnlineSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      Try
         ' Only one browser window is opened at a time. A new one opens only after the previous
         ' window's Disposed event sets this flag back to True.
         If Me.bolfrmBWClosed = True Then
            Dim objBrowser As New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA")
            objBrowser.Show()
            ' The flag is cleared as soon as the window is shown, so repeated clicks do nothing
            ' until it is disposed.
            Me.bolfrmBWClosed = False
            ' The handler is attached to Disposed rather than closing, so the flag resets only
            ' once the window is actually gone.
            AddHandler objBrowser.Disposed, AddressOf frmBWClose
         End If
      Catch ex As Exception
         MessageBox.Show("TradEConnect Error at frmInPaymentUpdate-mnuHSCodeOnlineSearch_Click: " & ex.Message & ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
         End If
         ErrorDatabase.LogException(ex)
      End Try
   End Sub
End Class
