' Edits the supplier/manufacturer party and the invoice-usage flags of whichever invoice is
' current in a shared BindingSource. The host pane first injects the header, cargo, items, party
' lists and two rule objects through write-only properties, then calls Bind_Controls. Checkbox and
' combo handlers copy user input into the current invoice, commit it with EndEdit, and ask the
' DeclarationField rule object to recompute field states. That object answers through its
' StateChange event, which State_Change applies to the controls, while DeclarationFieldChanged
' pushes label texts back through Value_Changed. The editing handlers first check that an invoice
' exists and the source is non-empty; otherwise they blank or uncheck the control, and most of
' them also show a reminder.
Imports TradEConnectUC
Imports TradEConnectShared
Imports TradEConnectDC
Imports QuareVel.Business.Rules
Imports System.ComponentModel
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities

Public Class Invoice01
   Inherits PaneCaption

   ''' <summary>
   ''' Read from CalnoRixRegReader.getXMLDirectory as part of constructing each instance, because a
   ''' field initializer runs before the constructor body.
   ''' </summary>
   Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory

   ''' <summary>
   ''' Header, cargo and items come from the host through the Permit properties. The header is
   ''' dereferenced for its MessageType whenever either rule object is present, so it must be set
   ''' before any rule evaluation runs.
   ''' </summary>
   Private mobjHeader As Global.QuareVel.UC.Header
   ''' <summary>
   ''' The invoice being edited. Bind_Controls and the ListChanged handler replace it with the
   ''' binding source's Current item, so it normally refers to the same object the invoice grid
   ''' shows.
   ''' </summary>
   Private mobjCurrentInvoice As Global.QuareVel.UC.Invoice
   Private mobjCargo As Global.QuareVel.UC.Cargo
   Private mobjItems As Global.QuareVel.UC.Items

   ''' <summary>
   ''' Declared WithEvents, so assigning it through InvoicesBindingSource or Bind_Controls detaches
   ''' the grid handlers at the end of the class from the previous source and attaches them to the
   ''' new one.
   ''' </summary>
   Private WithEvents mbsInvoices As BindingSource

   ''' <summary>
   ''' Its StateChange event is handled by State_Change, and its ValueChanged counterpart below by
   ''' Value_Changed. Assigning a new instance through the write-only properties rewires the handler
   ''' in the same way as for the binding source.
   ''' </summary>
   Private WithEvents mobjDeclarationField As DeclarationField
   Private WithEvents mobjDeclarationFieldChanged As DeclarationFieldChanged

   Private mtblParty As DataTable
   ''' <summary>
   ''' Each array is passed unchanged to the SourceDataString of its matching combo (short code,
   ''' code, name 1) whenever that combo is reloaded, together with a party table.
   ''' </summary>
   Private mastrPartyShortCode() As String
   Private mastrPartyCode() As String
   Private mastrPartyName() As String

   Private mtblImporterRelationship As DataTable
   Private mastrImporterRelationship() As String

   Private mbolListLoaded As Boolean = False
   ''' <summary>
   ''' Holds the last Mandatory or Optional state that State_Change received for the party name
   ''' field. It starts False, and any other state string leaves it unchanged.
   ''' </summary>
   Private mbolSupplierManufactureState As Boolean
   ''' <summary>
   ''' Untrimmed length of the name 1 text at its last validation; for example, "ACME  " gives 6. It
   ''' is reset to 0 when validation is refused for lack of an invoice row.
   ''' </summary>
   Private mintSupplierManufactureNameLength As Integer = 0

#Region " Constructor "

   Public Sub New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.

   End Sub

   ''' <summary>
   ''' Stores the given invoice as the current one, so the handler guards pass even before
   ''' Bind_Controls runs. Bind_Controls still replaces it with the source's Current item when the
   ''' source is non-empty.
   ''' </summary>
   Public Sub New(ByRef objInvoice As Global.QuareVel.UC.Invoice)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.

      Me.mobjCurrentInvoice = objInvoice

   End Sub

#End Region

#Region " Property "

   ''' <summary>
   ''' The header supplies MessageType and DeclarationType to the rule calls, and JobNumber,
   ''' CRNumber and UserID to new invoice rows in the ListChanged handler.
   ''' </summary>
   Public Property PermitHeader() As Global.QuareVel.UC.Header
      Get
         Return Me.mobjHeader
      End Get
      Set(ByVal Value As Global.QuareVel.UC.Header)
         Me.mobjHeader = Value
      End Set
   End Property

   ''' <summary>
   ''' Lets the host read back the invoice this pane last took from the binding source, or set one
   ''' before binding.
   ''' </summary>
   Public Property PermitCurrentInvoice() As Global.QuareVel.UC.Invoice
      Get
         Return Me.mobjCurrentInvoice
      End Get
      Set(ByVal Value As Global.QuareVel.UC.Invoice)
         Me.mobjCurrentInvoice = Value
      End Set
   End Property

   ''' <summary>
   ''' Cargo and Items are used only together: the party name rule is evaluated only when both have
   ''' been set, and otherwise it is skipped without error.
   ''' </summary>
   Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
      Set(ByVal Value As Global.QuareVel.UC.Cargo)
         Me.mobjCargo = Value
      End Set
   End Property

   Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
      Set(ByVal Value As Global.QuareVel.UC.Items)
         Me.mobjItems = Value
      End Set
   End Property

   Public WriteOnly Property ImporterRelationshipDataTable() As DataTable
      Set(ByVal Value As DataTable)
         Me.mtblImporterRelationship = Value
      End Set
   End Property

   Public WriteOnly Property ImporterRelationshipDataString() As String()
      Set(ByVal Value As String())
         Me.mastrImporterRelationship = Value
      End Set
   End Property

   ''' <summary>
   ''' The table that Load_List_Choices binds to all three party combos. btnAdd1_Click replaces it
   ''' with a freshly loaded table.
   ''' </summary>
   Public WriteOnly Property PartyDataTable() As DataTable
      Set(ByVal Value As DataTable)
         Me.mtblParty = Value
      End Set
   End Property

   Public WriteOnly Property PartyShortCodeDataString() As String()
      Set(ByVal Value As String())
         Me.mastrPartyShortCode = Value
      End Set
   End Property

   Public WriteOnly Property PartyCodeDataString() As String()
      Set(ByVal Value As String())
         Me.mastrPartyCode = Value
      End Set
   End Property

   Public WriteOnly Property PartyNameDataString() As String()
      Set(ByVal Value As String())
         Me.mastrPartyName = Value
      End Set
   End Property

   Public WriteOnly Property DeclarationField() As DeclarationField
      Set(ByVal Value As DeclarationField)
         Me.mobjDeclarationField = Value
      End Set
   End Property

   Public WriteOnly Property DeclarationFieldChanged() As DeclarationFieldChanged
      Set(ByVal Value As DeclarationFieldChanged)
         Me.mobjDeclarationFieldChanged = Value
      End Set
   End Property

   ''' <summary>
   ''' Must be set here or passed to Bind_Controls before any editing handler runs, because each of
   ''' them reads mbsInvoices.Count before doing anything else.
   ''' </summary>
   Public WriteOnly Property InvoicesBindingSource() As BindingSource
      Set(ByVal Value As BindingSource)
         Me.mbsInvoices = Value
      End Set
   End Property

   ''' <summary>
   ''' Reflects the checkbox, not the invoice object. The two can differ until a Click or Validated
   ''' handler copies the checkbox into the invoice's UseInvoiceIndicator.
   ''' </summary>
   Public ReadOnly Property UseInvoiceIndicator() As Boolean
      Get
         Return Me.cbxUseInvoice.Checked
      End Get
   End Property

   ''' <summary>
   ''' True after the rule object last reported the party name as Mandatory, and False after
   ''' Optional.
   ''' </summary>
   Public ReadOnly Property SupplierManufacterNameState() As Boolean
      Get
         Return Me.mbolSupplierManufactureState
      End Get
   End Property

   Public ReadOnly Property SupplierManufactureNameLength() As Integer
      Get
         Return Me.mintSupplierManufactureNameLength
      End Get
   End Property

#End Region

#Region " Full Load "

   Private Sub Invoice01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

   End Sub

#Region " Load Lists "

   ''' <summary>
   ''' Resets the three party combos to no selection and no items, switches them to DataTable
   ''' loading, and points each at its own array and the shared party table. If mtblParty is
   ''' Nothing, the SourceDataTable a combo already had is left as it was. Any exception is rethrown
   ''' to Bind_Controls, which rethrows it to its caller.
   ''' </summary>
   Private Sub Load_List_Choices()
      Try
         With Me.cmbSupplierManufacturerShortCode
            .SelectedIndex = -1
            .Items.Clear()
            .LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
            .SourceDataString = mastrPartyShortCode
            If Not Me.mtblParty Is Nothing Then
               .SourceDataTable = Me.mtblParty
            End If
         End With

         With Me.cmbSupplierManufacturerCode
            .SelectedIndex = -1
            .Items.Clear()
            .LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
            .SourceDataString = mastrPartyCode
            If Not Me.mtblParty Is Nothing Then
               .SourceDataTable = Me.mtblParty
            End If
         End With

         With Me.cmbSupplierManufacturerName1
            .SelectedIndex = -1
            .Items.Clear()
            .LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
            .SourceDataString = mastrPartyName
            If Not Me.mtblParty Is Nothing Then
               .SourceDataTable = Me.mtblParty
            End If
         End With
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

#End Region

   ''' <summary>
   ''' Entry point the host calls after setting the properties. In order, it loads the lists, swaps
   ''' in the passed binding source if there is one, pushes the current invoice's flags and party
   ''' values into the controls, binds Name 2, and finally runs the rules for the new state. If no
   ''' binding source was ever supplied, reading Count throws, and the exception reaches the caller.
   ''' </summary>
   Public Sub Bind_Controls(Optional ByRef bsInvoices As BindingSource = Nothing)
      Try
         ' Lists
         Me.Load_List_Choices()

         If Not bsInvoices Is Nothing Then
            Me.mbsInvoices = bsInvoices
         End If

         ' Select values
         If Me.mbsInvoices.Count <> 0 Then
            Me.mobjCurrentInvoice = CType(Me.mbsInvoices.Current, Global.QuareVel.UC.Invoice)

            ' A stored unit price term type implies the invoice is in use. Any non-empty
            ' UnitPriceTermType forces UseInvoiceIndicator to True even if it was saved False,
            ' while an empty one leaves the saved flag alone.
            If Me.mobjCurrentInvoice.UnitPriceTermType.Length <> 0 Then
               Me.mobjCurrentInvoice.UseInvoiceIndicator = True
            End If
            Me.cbxUseInvoice.Checked = Me.mobjCurrentInvoice.UseInvoiceIndicator
            Me.cbxAdValoremRate.Checked = Me.mobjCurrentInvoice.AdValoremRateIndicator
            ' Calls the Click handler directly, so the loaded ad valorem value gets the same side
            ' effects as a user click: Imported by Agent is shown or hidden, Use Invoice may be
            ' ticked, and the flag is written back and committed.
            Me.cbxAdValoremRate_Click(Me.cbxAdValoremRate, EventArgs.Empty)
            Me.cbxImportedByAgent.Checked = Me.mobjCurrentInvoice.SupplierImporterRelationshipOtherThanOrdinary
            ' The party texts come straight from the invoice, not from a lookup, so a code that is
            ' no longer in the party table still appears.
            Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
            Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
            Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
         End If

         ' Bind controls
         If Me.txtSupplierManufacturerName2.DataBindings.Count = 0 Then
            Me.txtSupplierManufacturerName2.DataBindings.Add(New Binding("Text", Me.mbsInvoices, "SupplierManufacturerName2", True))
         End If

         ' Init_State runs the rule set from the checkbox states. The Validated call that follows
         ' runs it again and also writes the ad valorem flag to the invoice and commits it.
         Me.Init_State()
         Me.cbxAdValoremRate_Validated(Me.cbxAdValoremRate, EventArgs.Empty)
      Catch eX As Exception
         Throw eX
      End Try
   End Sub

   ''' <summary>
   ''' Runs every rule that depends on the current checkbox values without changing the invoice, so
   ''' the field states match a freshly bound record. The header must be set whenever either rule
   ''' object is present, because its MessageType is read inside each block.
   ''' </summary>
   Private Sub Init_State()
      If Not Me.mobjDeclarationField Is Nothing Then
         ' Changing state.
         Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, Me.cbxAdValoremRate.Checked, Me.cbxImportedByAgent.Checked)

         ' The party name rule needs release and receipt location data from the cargo and the PRF
         ' flag from the items, so it runs only when both objects are present.
         If Not Me.mobjCargo Is Nothing AndAlso Not Me.mobjItems Is Nothing Then
            Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyNameRule01( _
               Me.mobjHeader.MessageType, _
               Me.mobjHeader.DeclarationType, _
               Me.mobjCargo.ReleaseLocationCode, _
               Me.mobjCargo.ReleaseLocationCategory, _
               Me.mobjCargo.ReceiptLocationCode, _
               Me.mobjItems.IsWithPRF _
            )
         End If

         ' These three rules take only checkbox states, so they run even when cargo or items are
         ' missing.
         Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule(Me.cbxAdValoremRate.Checked)
         Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule(Me.cbxAdValoremRate.Checked)
         Me.mobjDeclarationField.ChangeStateChargesInfoRule(Me.cbxAdValoremRate.Checked, Me.cbxUseInvoice.Checked)
      End If
      ' The changed-value object answers through ValueChanged, which Value_Changed turns into the
      ' note label text and the Imported by Agent caption.
      If Not Me.mobjDeclarationFieldChanged Is Nothing Then
         ' Changing value.
         Me.mobjDeclarationFieldChanged.ChangedValueNoteSupplierManufacturerCode(Me.mobjHeader.MessageType)
         Me.mobjDeclarationFieldChanged.ChangedValueLabelSupplierImporterRelationship(Me.mobjHeader.MessageType)
      End If
   End Sub

   ''' <summary>
   ''' Runs when focus leaves the ad valorem checkbox, and is also called from Bind_Controls and
   ''' AdvaloremRate_Validate. It copies the checkbox into AdValoremRateIndicator, commits with
   ''' EndEdit, and re-runs the rules that depend on ad valorem and Use Invoice. With no invoice or
   ''' an empty source, it only unchecks the box and shows no reminder.
   ''' </summary>
   Private Sub cbxAdValoremRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxAdValoremRate.Validated
      Dim objControl As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mobjCurrentInvoice.AdValoremRateIndicator = Me.cbxAdValoremRate.Checked
               Me.mbsInvoices.EndEdit()

               If Not Me.mobjDeclarationField Is Nothing Then
                  Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, Me.cbxAdValoremRate.Checked, Me.cbxImportedByAgent.Checked)

                  If Not Me.mobjCargo Is Nothing AndAlso Not Me.mobjItems Is Nothing Then
                     Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyNameRule01( _
                        Me.mobjHeader.MessageType, _
                        Me.mobjHeader.DeclarationType, _
                        Me.mobjCargo.ReleaseLocationCode, _
                        Me.mobjCargo.ReleaseLocationCategory, _
                        Me.mobjCargo.ReceiptLocationCode, _
                        Me.mobjItems.IsWithPRF _
                     )
                  End If

                  ' objControl is cbxAdValoremRate both for the event and for the direct calls, so
                  ' these three rules see the same value as the calls above.
                  Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule(objControl.Checked)
                  Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule(objControl.Checked)
                  Me.mobjDeclarationField.ChangeStateChargesInfoRule(objControl.Checked, Me.cbxUseInvoice.Checked)
               End If
            Else
               Me.cbxAdValoremRate.Checked = False
            End If
         Else
            Me.cbxAdValoremRate.Checked = False
         End If
      Catch eX As Exception
         ' The error is shown to the user and always written to ErrorDatabase. The extra
         ' LogNoPrompt log is made only when the Windows user is in the local Administrators role.
         ' Most handlers below end with the same pattern.
         MessageBox.Show("Ad Valorem Rate: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Ticking ad valorem forces Use Invoice on and shows Imported by Agent. Unticking it clears and
   ''' hides Imported by Agent but leaves Use Invoice as it was. The flag is then written and
   ''' committed, and the rules are re-run with the new value.
   ''' </summary>
   Private Sub cbxAdValoremRate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxAdValoremRate.Click
      Dim objControl As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               If objControl.Checked Then
                  Me.cbxUseInvoice.Checked = True
                  Me.cbxImportedByAgent.Visible = True
               Else
                  Me.cbxImportedByAgent.Checked = False
                  Me.cbxImportedByAgent.Visible = False
               End If

               Me.mobjCurrentInvoice.AdValoremRateIndicator = objControl.Checked
               Me.mbsInvoices.EndEdit()

               If Not Me.mobjDeclarationField Is Nothing Then
                  ' Imported by Agent has just been updated above, so the party code rule always
                  ' sees it as False when ad valorem is off.
                  Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, objControl.Checked, Me.cbxImportedByAgent.Checked)

                  If Not Me.mobjCargo Is Nothing AndAlso Not Me.mobjItems Is Nothing Then
                     Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyNameRule01( _
                        Me.mobjHeader.MessageType, _
                        Me.mobjHeader.DeclarationType, _
                        Me.mobjCargo.ReleaseLocationCode, _
                        Me.mobjCargo.ReleaseLocationCategory, _
                        Me.mobjCargo.ReceiptLocationCode, _
                        Me.mobjItems.IsWithPRF _
                     )
                  End If

                  Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule(objControl.Checked)
                  Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule(objControl.Checked)
                  Me.mobjDeclarationField.ChangeStateChargesInfoRule(objControl.Checked, Me.cbxUseInvoice.Checked)
               End If
            Else
               ' Without an invoice row, the tick is refused: a reminder is shown and the box is
               ' unchecked. The same reminder-and-revert pattern protects the handlers that
               ' follow.
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Ad-Valorem Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cbxAdValoremRate.Checked = False
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Ad-Valorem Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cbxAdValoremRate.Checked = False
         End If
      Catch eX As Exception
         MessageBox.Show("Ad Valorem Rate: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Copies Use Invoice into the invoice, commits, and re-runs the charges rule with the new value
   ''' along with the ad valorem rules. A ticked box also runs the two Rule01 variants with True. An
   ''' unticked box wipes the invoice's price and charge fields through Clear_Values.
   ''' </summary>
   Private Sub cbxUseInvoice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUseInvoice.Validated
      Dim objControl As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mobjCurrentInvoice.UseInvoiceIndicator = Me.cbxUseInvoice.Checked
               Me.mbsInvoices.EndEdit()

               If Not Me.mobjDeclarationField Is Nothing Then
                  Me.mobjDeclarationField.ChangeStateChargesInfoRule(Me.cbxAdValoremRate.Checked, objControl.Checked)
                  Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, Me.cbxAdValoremRate.Checked, Me.cbxImportedByAgent.Checked)
                  Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule(Me.cbxAdValoremRate.Checked)
                  Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule(Me.cbxAdValoremRate.Checked)
               End If

               If objControl.Checked Then
                  Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule01(Me.cbxUseInvoice.Checked)
                  Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule01(Me.cbxUseInvoice.Checked)
               Else
                  ' Unticking discards every price and charge amount on the invoice. Ticking the
                  ' box again does not bring them back.
                  Me.Clear_Values()
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Use Invoice Checkbox", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cbxUseInvoice.Checked = False
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Use Invoice Checkbox", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cbxUseInvoice.Checked = False
         End If
      Catch eX As Exception
         MessageBox.Show("Use Invoice: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Unticking Use Invoice also turns off ad valorem and Imported by Agent and hides the latter,
   ''' so neither can stay on without it; ticking changes nothing else. The rule calls after that
   ''' read these updated checkboxes.
   ''' </summary>
   Private Sub cbxUseInvoice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUseInvoice.Click
      Dim objControl As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mobjCurrentInvoice.UseInvoiceIndicator = Me.cbxUseInvoice.Checked
               Me.mbsInvoices.EndEdit()

               If objControl.Checked Then
                  ' Do nothing
               Else
                  Me.cbxAdValoremRate.Checked = False
                  Me.cbxImportedByAgent.Checked = False
                  Me.cbxImportedByAgent.Visible = False
               End If

               If Not Me.mobjDeclarationField Is Nothing Then
                  Me.mobjDeclarationField.ChangeStateChargesInfoRule(Me.cbxAdValoremRate.Checked, objControl.Checked)
                  Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, Me.cbxAdValoremRate.Checked, Me.cbxImportedByAgent.Checked)
                  Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule(Me.cbxAdValoremRate.Checked)
                  Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule(Me.cbxAdValoremRate.Checked)
               End If

               If objControl.Checked Then
                  Me.mobjDeclarationField.ChangeStateTotalInvoiceValueRule01(Me.cbxUseInvoice.Checked)
                  Me.mobjDeclarationField.ChangeStateUnitPriceTermTypeRule01(Me.cbxUseInvoice.Checked)
               Else
                  ' Clear_Values runs after EndEdit here, so the cleared fields are changed on the
                  ' object but are not committed by this handler.
                  Me.Clear_Values()
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Use Invoice Checkbox", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cbxUseInvoice.Checked = False
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Use Invoice Checkbox", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cbxUseInvoice.Checked = False
         End If
      Catch eX As Exception
         MessageBox.Show("Use Invoice: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Before the list opens, a non-blank typed short code is stored on the invoice. The party table
   ''' is then reloaded from PartyTraderDC.LoadProxy, and the combo is rebound to it, so parties
   ''' added elsewhere appear. The reloaded table stays local to this call, and mtblParty is not
   ''' updated.
   ''' </summary>
   Private Sub cmbSupplierManufacturerShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerShortCode.DropDown
      Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim objDS As DataSet
      Dim objTBL As DataTable = Nothing

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               ' Blank text leaves the stored short code untouched here; only the Validated
               ' handler blanks it.
               If Len(objControl.Text.Trim) <> 0 Then
                  Me.mobjCurrentInvoice.SupplierManufacturerShortCode = objControl.Text
               End If

               objPartyTrader = New TradEConnectDC.PartyTraderDC
               objDS = objPartyTrader.LoadProxy
               objPartyTrader = Nothing
               ' Only the first table of the DataSet returned by LoadProxy is used.
               If objTBL Is Nothing Then
                  objTBL = objDS.Tables(0)
               End If

               Me.cmbSupplierManufacturerShortCode.Items.Clear()
               Me.cmbSupplierManufacturerShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
               Me.cmbSupplierManufacturerShortCode.SourceDataString = mastrPartyShortCode
               Me.cmbSupplierManufacturerShortCode.SourceDataTable = objTBL
               Me.cmbSupplierManufacturerShortCode.Invalidate()
            Else
               ' Without an invoice row, typed text is discarded rather than kept on screen.
               Me.cmbSupplierManufacturerShortCode.Text = ""
            End If
         Else
            Me.cmbSupplierManufacturerShortCode.Text = ""
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Short Code: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Stores the short code, then looks the party up with LoadRecordByShCd. A found record fills
   ''' the code and names 1 to 3 on the invoice and mirrors the code, name 1 and name 2 into the
   ''' controls. A miss, or a blank short code, blanks those fields instead. Every path ends with
   ''' EndEdit, so the grid sees the change.
   ''' </summary>
   Private Sub cmbSupplierManufacturerShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerShortCode.Validated
      Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim structPartyTrader As Structures.structPartyTrader
      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mobjCurrentInvoice.SupplierManufacturerShortCode = objControl.Text
               If Len(objControl.Text.Trim) <> 0 Then
                  objPartyTrader = New TradEConnectDC.PartyTraderDC
                  structPartyTrader = objPartyTrader.LoadRecordByShCd(objControl.Text)
                  objPartyTrader = Nothing
                  ' The record counts as found when SupplierManufacturerCode is not Nothing, so a
                  ' record whose code is an empty string still takes this branch.
                  If structPartyTrader.SupplierManufacturerCode Is Nothing = False Then
                     Me.mobjCurrentInvoice.SupplierManufacturerCode = structPartyTrader.SupplierManufacturerCode
                     Me.mobjCurrentInvoice.SupplierManufacturerName1 = structPartyTrader.CompanyName1
                     Me.mobjCurrentInvoice.SupplierManufacturerName2 = structPartyTrader.CompanyName2
                     Me.mobjCurrentInvoice.SupplierManufacturerName3 = structPartyTrader.CompanyName3

                     ' Setting these Text values does not raise the other combos' Validated
                     ' events, which fire only on losing focus, so the lookup does not cascade.
                     Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
                     Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
                     ' Name 3 is stored on the invoice but has no control on this pane.
                     Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                     Me.mbsInvoices.EndEdit()
                  Else
                     Me.mobjCurrentInvoice.SupplierManufacturerCode = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName1 = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName2 = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName3 = ""

                     Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
                     Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
                     Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                     Me.mbsInvoices.EndEdit()
                  End If
               Else
                  Me.mobjCurrentInvoice.SupplierManufacturerCode = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName1 = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName2 = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName3 = ""

                  Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
                  Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
                  Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                  Me.mbsInvoices.EndEdit()
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Short Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cmbSupplierManufacturerShortCode.Text = ""
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Short Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cmbSupplierManufacturerShortCode.Text = ""
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Short Code: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' The same list refresh as the short code drop-down, applied to the code combo with
   ''' mastrPartyCode. A non-blank typed code is stored on the invoice first.
   ''' </summary>
   Private Sub cmbSupplierManufacturerCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerCode.DropDown
      Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim objDS As DataSet
      Dim objTBL As DataTable = Nothing

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               If Len(objControl.Text.Trim) <> 0 Then
                  Me.mobjCurrentInvoice.SupplierManufacturerCode = objControl.Text
               End If

               objPartyTrader = New TradEConnectDC.PartyTraderDC
               objDS = objPartyTrader.LoadProxy
               objPartyTrader = Nothing
               If objTBL Is Nothing Then
                  objTBL = objDS.Tables(0)
               End If

               Me.cmbSupplierManufacturerCode.Items.Clear()
               Me.cmbSupplierManufacturerCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
               Me.cmbSupplierManufacturerCode.SourceDataString = mastrPartyCode
               Me.cmbSupplierManufacturerCode.SourceDataTable = objTBL
               Me.cmbSupplierManufacturerCode.Invalidate()
            Else
               Me.cmbSupplierManufacturerCode.Text = ""
            End If
         Else
            Me.cmbSupplierManufacturerCode.Text = ""
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Code: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Mirrors the short code lookup, keyed by supplier/manufacturer code through
   ''' LoadRecordBySupplierManufacturerCode. Here a record counts as found when its InhouseShortCode
   ''' is not Nothing, and that value becomes the invoice's short code.
   ''' </summary>
   Private Sub cmbSupplierManufacturerCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerCode.Validated
      Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim structPartyTrader As Structures.structPartyTrader
      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               ' The code is stored even when it is blank, before the lookup decides what the
               ' other fields become.
               Me.mobjCurrentInvoice.SupplierManufacturerCode = objControl.Text
               If Len(objControl.Text.Trim) <> 0 Then
                  objPartyTrader = New TradEConnectDC.PartyTraderDC
                  structPartyTrader = objPartyTrader.LoadRecordBySupplierManufacturerCode(objControl.Text)
                  objPartyTrader = Nothing
                  If Not structPartyTrader.InhouseShortCode Is Nothing Then
                     Me.mobjCurrentInvoice.SupplierManufacturerShortCode = structPartyTrader.InhouseShortCode
                     Me.mobjCurrentInvoice.SupplierManufacturerName1 = structPartyTrader.CompanyName1
                     Me.mobjCurrentInvoice.SupplierManufacturerName2 = structPartyTrader.CompanyName2
                     Me.mobjCurrentInvoice.SupplierManufacturerName3 = structPartyTrader.CompanyName3

                     Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
                     Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
                     ' Name 1 is repainted right after its Text changes in this branch; the other
                     ' paths rely on normal painting.
                     Me.cmbSupplierManufacturerName1.Refresh()
                     Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                     Me.mbsInvoices.EndEdit()
                  Else
                     Me.mobjCurrentInvoice.SupplierManufacturerShortCode = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName1 = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName2 = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName3 = ""

                     Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
                     Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
                     Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                     Me.mbsInvoices.EndEdit()
                  End If
               Else
                  Me.mobjCurrentInvoice.SupplierManufacturerShortCode = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName1 = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName2 = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName3 = ""

                  Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
                  Me.cmbSupplierManufacturerName1.Text = Me.mobjCurrentInvoice.SupplierManufacturerName1
                  Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                  Me.mbsInvoices.EndEdit()
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cmbSupplierManufacturerCode.Text = ""
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cmbSupplierManufacturerCode.Text = ""
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Code: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' The same list refresh as the other drop-downs, applied to the name 1 combo with
   ''' mastrPartyName.
   ''' </summary>
   Private Sub cmbSupplierManufacturerName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName1.DropDown
      Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim objDS As DataSet
      Dim objTBL As DataTable = Nothing

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               If Len(objControl.Text.Trim) <> 0 Then
                  Me.mobjCurrentInvoice.SupplierManufacturerName1 = objControl.Text
               End If

               objPartyTrader = New TradEConnectDC.PartyTraderDC
               objDS = objPartyTrader.LoadProxy
               objPartyTrader = Nothing
               If objTBL Is Nothing Then
                  objTBL = objDS.Tables(0)
               End If

               Me.cmbSupplierManufacturerName1.Items.Clear()
               Me.cmbSupplierManufacturerName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
               Me.cmbSupplierManufacturerName1.SourceDataString = mastrPartyName
               Me.cmbSupplierManufacturerName1.SourceDataTable = objTBL
               Me.cmbSupplierManufacturerName1.Invalidate()
            Else
               Me.cmbSupplierManufacturerName1.Text = ""
            End If
         Else
            Me.cmbSupplierManufacturerName1.Text = ""
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Name 1: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Keyed by name 1 through LoadRecordByNam1. Name 1 itself is kept as typed and never
   ''' overwritten from the record. A hit fills the short code, code and names 2 and 3, and a miss
   ''' blanks them.
   ''' </summary>
   Private Sub cmbSupplierManufacturerName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName1.Validated
      Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim structPartyTrader As Structures.structPartyTrader
      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mobjCurrentInvoice.SupplierManufacturerName1 = objControl.Text
               ' Records the untrimmed length before the lookup, so it is saved even when no party
               ' matches. Whitespace-only text such as three spaces stores 3 and still takes the
               ' blank branch below.
               Me.mintSupplierManufactureNameLength = objControl.Text.Length
               If Len(objControl.Text.Trim) <> 0 Then
                  objPartyTrader = New TradEConnectDC.PartyTraderDC
                  structPartyTrader = objPartyTrader.LoadRecordByNam1(objControl.Text)
                  objPartyTrader = Nothing
                  If Not structPartyTrader.InhouseShortCode Is Nothing Then
                     Me.mobjCurrentInvoice.SupplierManufacturerShortCode = structPartyTrader.InhouseShortCode
                     Me.mobjCurrentInvoice.SupplierManufacturerCode = structPartyTrader.SupplierManufacturerCode
                     Me.mobjCurrentInvoice.SupplierManufacturerName2 = structPartyTrader.CompanyName2
                     Me.mobjCurrentInvoice.SupplierManufacturerName3 = structPartyTrader.CompanyName3

                     Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
                     Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
                     Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                     Me.mbsInvoices.EndEdit()
                  Else
                     ' On a miss, name 1 stays as typed while the other identifiers are blanked,
                     ' so a free-text name survives without a matching party.
                     Me.mobjCurrentInvoice.SupplierManufacturerShortCode = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerCode = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName2 = ""
                     Me.mobjCurrentInvoice.SupplierManufacturerName3 = ""

                     Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
                     Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
                     Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                     Me.mbsInvoices.EndEdit()
                  End If
               Else
                  Me.mobjCurrentInvoice.SupplierManufacturerShortCode = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerCode = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName2 = ""
                  Me.mobjCurrentInvoice.SupplierManufacturerName3 = ""

                  Me.cmbSupplierManufacturerShortCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerShortCode
                  Me.cmbSupplierManufacturerCode.Text = Me.mobjCurrentInvoice.SupplierManufacturerCode
                  Me.txtSupplierManufacturerName2.Text = Me.mobjCurrentInvoice.SupplierManufacturerName2

                  Me.mbsInvoices.EndEdit()
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Name 1", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cmbSupplierManufacturerName1.Text = ""
               Me.mintSupplierManufactureNameLength = 0
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Name 1", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cmbSupplierManufacturerName1.Text = ""
            Me.mintSupplierManufactureNameLength = 0
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Name 1: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Name 2 reaches the invoice through the data binding added in Bind_Controls, so only EndEdit
   ''' is needed to commit it. Without an invoice row, the text is blanked.
   ''' </summary>
   Private Sub txtSupplierManufacturerName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupplierManufacturerName2.Validated
      Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mbsInvoices.EndEdit()
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Name 2", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.txtSupplierManufacturerName2.Text = ""
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Supplier/Manufacturer Name 2", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.txtSupplierManufacturerName2.Text = ""
         End If
      Catch eX As Exception
         MessageBox.Show("Supplier/Manufacturer Name 2: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Ticking forces Use Invoice on. Unticking turns Use Invoice off too and hides this checkbox,
   ''' which the ad valorem Click handler shows again when ad valorem is ticked. Only the party code
   ''' rule is re-run here; the invoice flag is written by the Validated handler.
   ''' </summary>
   Private Sub cbxImportedByAgent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxImportedByAgent.Click
      Dim objControl As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               If objControl.Checked Then
                  Me.cbxUseInvoice.Checked = True
                  Me.cbxImportedByAgent.Visible = True
               Else
                  Me.cbxUseInvoice.Checked = False
                  Me.cbxImportedByAgent.Checked = False
                  Me.cbxImportedByAgent.Visible = False
               End If

               If Not Me.mobjDeclarationField Is Nothing Then
                  Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, Me.cbxAdValoremRate.Checked, Me.cbxImportedByAgent.Checked)
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Ad-Valorem Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cbxImportedByAgent.Checked = False
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Ad-Valorem Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cbxImportedByAgent.Checked = False
         End If
      Catch eX As Exception
         MessageBox.Show("Imported by Agent: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Writes the checkbox into SupplierImporterRelationshipOtherThanOrdinary, commits, and re-runs
   ''' the party code rule with the current ad valorem value and this one.
   ''' </summary>
   Private Sub cbxImportedByAgent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxImportedByAgent.Validated
      Dim objControl As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

      Try
         If Not Me.mobjCurrentInvoice Is Nothing Then
            If Me.mbsInvoices.Count <> 0 Then
               Me.mobjCurrentInvoice.SupplierImporterRelationshipOtherThanOrdinary = Me.cbxImportedByAgent.Checked
               Me.mbsInvoices.EndEdit()

               If Not Me.mobjDeclarationField Is Nothing Then
                  Me.mobjDeclarationField.ChangeStateSupplierManufacturerPartyCodeRule01(Me.mobjHeader.MessageType, Me.cbxAdValoremRate.Checked, objControl.Checked)
               End If
            Else
               MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Ad-Valorem Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
               Me.cbxImportedByAgent.Checked = False
            End If
         Else
            MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Ad-Valorem Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Me.cbxImportedByAgent.Checked = False
         End If
      Catch eX As Exception
         MessageBox.Show("Imported by Agent: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

#End Region    ' Full Load

#Region " Methods "

   ''' <summary>
   ''' Public hook that runs the ad valorem Validated handler on demand. It writes the flag back and
   ''' re-evaluates the rules against the current header, cargo and items without needing a focus
   ''' change.
   ''' </summary>
   Public Sub AdvaloremRate_Validate()
      Me.cbxAdValoremRate_Validated(Me.cbxAdValoremRate, EventArgs.Empty)
   End Sub

   ''' <summary>
   ''' The rule object passes its result as the sender, a string of the form "Field=State". Two
   ''' fields are mapped: the party code state goes to the code combo and the party name state to
   ''' the name 1 combo, both through Field.ChangeState. Unknown fields are ignored. A sender that
   ''' is not a String fails the cast and ends in the Catch.
   ''' </summary>
   Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
      Dim strChangedState As String
      Dim strField As String
      Dim strState As String
      Try
         strChangedState = CType(sender, String)
         strField = ""
         strState = ""
         ' InStr is 1-based and Substring is 0-based. For
         ' "SupplierManufacturerPartyCode=Optional", InStr gives 30, Substring(30) yields
         ' "Optional" and Substring(0, 29) yields the field name. Only the first "=" splits the
         ' string. Text with no "=" makes InStr return 0, so Substring(0, -1) throws into the
         ' Catch. A blank string leaves the field empty and matches no case.
         If Len(Trim(strChangedState)) > 0 Then
            strState = strChangedState.Substring(InStr(1, strChangedState, "="))
            strField = strChangedState.Substring(0, InStr(1, strChangedState, "=") - 1)
         End If
         Select Case strField
            Case "SupplierManufacturerPartyCode"
               Field.ChangeState(Me.cmbSupplierManufacturerCode, strState)
            Case "SupplierManufacturerPartyName"
               Field.ChangeState(Me.cmbSupplierManufacturerName1, strState)
               ' Any other state string still changes the combo through Field.ChangeState but
               ' leaves mbolSupplierManufactureState as it was.
               If strState = "Mandatory" Then
                  Me.mbolSupplierManufactureState = True
               ElseIf strState = "Optional" Then
                  Me.mbolSupplierManufactureState = False
               End If
         End Select
         strState = Nothing
         strField = Nothing
         Exit Sub
      Catch eX As Exception
         MessageBox.Show("TradEConnect Error at Invoice01-StateChange: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Parses the same "Field=Value" sender format as State_Change. The note text goes to lblNote,
   ''' and the relationship label becomes the caption of the Imported by Agent checkbox.
   ''' </summary>
   Private Sub Value_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
      Dim strNewValue As String
      Dim strField As String
      Dim strValue As String

      Try
         strNewValue = CType(sender, String)
         strField = ""
         strValue = ""
         ' Everything after the first "=" is the value, so a value may itself contain "=" or be
         ' empty. For example, "NoteSupplierManufacturerCode=" clears the note label.
         If Len(Trim(strNewValue)) > 0 Then
            strValue = strNewValue.Substring(InStr(1, strNewValue, "="))
            strField = strNewValue.Substring(0, InStr(1, strNewValue, "=") - 1)
         End If
         Select Case strField
            Case "NoteSupplierManufacturerCode"
               Me.lblNote.Text = strValue
            Case "LabelSupplierImporterRelationship"
               Me.cbxImportedByAgent.Text = strValue
         End Select
         strValue = Nothing
         strField = Nothing
      Catch eX As Exception
         MessageBox.Show("TradEConnect Error at Invoice01-Value_Changed: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      End Try
   End Sub

   ''' <summary>
   ''' Calls LoadCodeMaintenance.Add_PartyTraders, then reloads the party table into mtblParty and
   ''' rebinds all three party combos to it. The short code, code and name 1 on screen are captured
   ''' first and written back at the end, so they are restored after each combo's selection and
   ''' items are reset.
   ''' </summary>
   Private Sub btnAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1.Click
      Dim objPartyTrader As Interfaces.IPartyTrader
      Dim objDS As DataSet
      Dim strCompanyShortCode As String = ""
      Dim strCompanyCode As String = ""
      Dim strName1 As String = ""
      Try
         LoadCodeMaintenance.Add_PartyTraders()

         objPartyTrader = New TradEConnectDC.PartyTraderDC
         objDS = objPartyTrader.LoadProxy
         ' mtblParty now holds this fresh table, so later Load_List_Choices calls bind it as well.
         Me.mtblParty = objDS.Tables(0)
         strCompanyShortCode = Me.cmbSupplierManufacturerShortCode.Text
         strCompanyCode = Me.cmbSupplierManufacturerCode.Text
         strName1 = Me.cmbSupplierManufacturerName1.Text

         Me.cmbSupplierManufacturerShortCode.SelectedIndex = -1
         Me.cmbSupplierManufacturerShortCode.Items.Clear()
         Me.cmbSupplierManufacturerShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
         Me.cmbSupplierManufacturerShortCode.SourceDataString = mastrPartyShortCode
         If Not Me.mtblParty Is Nothing Then
            Me.cmbSupplierManufacturerShortCode.SourceDataTable = Me.mtblParty
         End If
         Me.cmbSupplierManufacturerShortCode.Invalidate()

         Me.cmbSupplierManufacturerCode.SelectedIndex = -1
         Me.cmbSupplierManufacturerCode.Items.Clear()
         Me.cmbSupplierManufacturerCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
         Me.cmbSupplierManufacturerCode.SourceDataString = mastrPartyCode
         If Not Me.mtblParty Is Nothing Then
            Me.cmbSupplierManufacturerCode.SourceDataTable = Me.mtblParty
         End If
         Me.cmbSupplierManufacturerCode.Invalidate()

         Me.cmbSupplierManufacturerName1.SelectedIndex = -1
         Me.cmbSupplierManufacturerName1.Items.Clear()
         Me.cmbSupplierManufacturerName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataTable
         Me.cmbSupplierManufacturerName1.SourceDataString = mastrPartyName
         If Not Me.mtblParty Is Nothing Then
            Me.cmbSupplierManufacturerName1.SourceDataTable = Me.mtblParty
         End If
         Me.cmbSupplierManufacturerName1.Invalidate()

         ' Restoring the texts changes only the controls. The invoice is updated when the combos
         ' next run their Validated handlers.
         Me.cmbSupplierManufacturerShortCode.Text = strCompanyShortCode
         Me.cmbSupplierManufacturerCode.Text = strCompanyCode
         Me.cmbSupplierManufacturerName1.Text = strName1
      Catch eX As Exception
         MessageBox.Show("TradEConnect Error at Invoice01-btnAdd1_Click: " + eX.Message + ". Error has been logged")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(eX)
         ErrorDatabase.LogException(eX)
      Finally
         objPartyTrader = Nothing
         objDS = Nothing
         strCompanyShortCode = Nothing
         strCompanyCode = Nothing
         strName1 = Nothing
      End Try
   End Sub

#Region " Grid "

   ''' <summary>
   ''' When the source becomes empty, name 1 is blanked both on screen and on the object still held
   ''' in mobjCurrentInvoice, since there is no Current item to take its place.
   ''' </summary>
   Private Sub mbsInvoices_CurrentItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsInvoices.CurrentItemChanged
      If Me.mbsInvoices.Count = 0 Then
         Me.cmbSupplierManufacturerName1.Text = ""
         Me.mobjCurrentInvoice.SupplierManufacturerName1 = ""
      End If
   End Sub

   ''' <summary>
   ''' On any list change, the current invoice is re-read and each blank JobNumber, CRNumber or
   ''' UserID is copied from the header. For example, a row whose JobNumber is "  " takes the
   ''' header's value, while a row that already has one keeps it. The header must be set for a
   ''' non-empty source.
   ''' </summary>
   Private Sub mbsInvoices_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mbsInvoices.ListChanged
      If Me.mbsInvoices.Count <> 0 Then
         Me.mobjCurrentInvoice = CType(Me.mbsInvoices.Current, Global.QuareVel.UC.Invoice)

         If Len(Me.mobjCurrentInvoice.JobNumber.Trim) = 0 Then
            Me.mobjCurrentInvoice.JobNumber = Me.mobjHeader.JobNumber
         End If
         If Len(Me.mobjCurrentInvoice.CRNumber.Trim) = 0 Then
            Me.mobjCurrentInvoice.CRNumber = Me.mobjHeader.CRNumber
         End If
         If Len(Me.mobjCurrentInvoice.UserID.Trim) = 0 Then
            Me.mobjCurrentInvoice.UserID = Me.mobjHeader.UserID
         End If
      End If
   End Sub

   Private Sub mbsInvoices_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsInvoices.PositionChanged
   End Sub

#End Region

#End Region

#Region " Clearing List & Values "

   ''' <summary>
   ''' Only the Items collections are emptied; the SourceDataTable and SourceDataString values set
   ''' earlier are not reassigned here.
   ''' </summary>
   Public Sub CheckAndClear_Invoice01List()
      If Me.cmbSupplierManufacturerShortCode.Items.Count <> 0 Then
         Me.cmbSupplierManufacturerShortCode.Items.Clear()
      End If

      If Me.cmbSupplierManufacturerCode.Items.Count <> 0 Then
         Me.cmbSupplierManufacturerCode.Items.Clear()
      End If

      If Me.cmbSupplierManufacturerName1.Items.Count <> 0 Then
         Me.cmbSupplierManufacturerName1.Items.Clear()
      End If
   End Sub

   ''' <summary>
   ''' Sets UnitPriceTermType and every currency code on the current invoice to an empty string, and
   ''' every exchange rate, amount, percent and CustomValue to 0. Clearing UnitPriceTermType also
   ''' stops Bind_Controls from forcing UseInvoiceIndicator back to True. It does not call EndEdit
   ''' and needs a non-null mobjCurrentInvoice.
   ''' </summary>
   Public Sub Clear_Values()
      mobjCurrentInvoice.UnitPriceTermType = ""
      mobjCurrentInvoice.TotalInvoiceCurrencyCode = ""
      mobjCurrentInvoice.TotalInvoiceExchangeRate = 0
      mobjCurrentInvoice.TotalInvoiceAmount = 0
      mobjCurrentInvoice.OptionalItemChargeCurrencyCode = ""
      mobjCurrentInvoice.OptionalItemChargeExchangeRate = 0
      mobjCurrentInvoice.OptionalItemChargeAmount = 0
      mobjCurrentInvoice.FOBAmount = 0
      mobjCurrentInvoice.FreightChargePercent = 0
      mobjCurrentInvoice.FreightChargeCurrencyCode = ""
      mobjCurrentInvoice.FreightChargeExchangeRate = 0
      mobjCurrentInvoice.FreightChargeAmount = 0
      mobjCurrentInvoice.CAndFAmount = 0
      mobjCurrentInvoice.InsuranceChargePercent = 0
      mobjCurrentInvoice.InsuranceChargeCurrencyCode = ""
      mobjCurrentInvoice.InsuranceChargeExchangeRate = 0
      mobjCurrentInvoice.InsuranceChargeAmount = 0
      mobjCurrentInvoice.CIFAmount = 0
      mobjCurrentInvoice.OtherTaxableChargePercent = 0
      mobjCurrentInvoice.OtherTaxableChargeCurrencyCode = ""
      mobjCurrentInvoice.OtherTaxableChargeExchangeRate = 0
      mobjCurrentInvoice.OtherTaxableChargeAmount = 0
      mobjCurrentInvoice.CustomValue = 0
   End Sub

#End Region


End Class
