' Shows and edits the contact person details of a party trader record. The host passes title and
' nationality choices through the write-only properties and the record through the constructor or
' CodePartyTrader, then calls Bind_Controls. That call fills both combo boxes and copies each
' contact field from the record into its control. After that, each control's Validated handler
' writes its trimmed text back to the same record, so edits reach the record one field at a time
' as focus leaves each control.
Imports TradEConnectDC
Imports TradEConnectUC
Public Class pnlContactPerson
   Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "DeclareGlobalVariabel"
   ''' <summary>
   ''' The record that Bind_Controls reads from and every Validated handler writes to. The
   ''' parameterless constructor leaves it Nothing, so it must be set through CodePartyTrader before
   ''' Bind_Controls runs or a field is validated.
   ''' </summary>
   Private WithEvents mobjPartyTraderCode As TradEConnectUC.PartyTrader
   ''' <summary>
   ''' Choice sources for the two combo boxes, held as a table and as a string array per list. They
   ''' are only read in Load_List_Choices, so they must be assigned before Bind_Controls for the
   ''' lists to show them.
   ''' </summary>
   Private mtblTitle As DataTable
   Private mstrTitle() As String
   Private mtblNationality As DataTable
   Private mstrNationality() As String

   Public WriteOnly Property TitleDataTable() As DataTable
      Set(ByVal value As DataTable)
         mtblTitle = value
      End Set
   End Property
   Public WriteOnly Property TitleDataString() As String()
      Set(ByVal value As String())
         mstrTitle = value
      End Set
   End Property
   Public WriteOnly Property NationalityDataTable() As DataTable
      Set(ByVal value As DataTable)
         mtblNationality = value
      End Set
   End Property
   Public WriteOnly Property NationalityDataString() As String()
      Set(ByVal value As String())
         mstrNationality = value
      End Set
   End Property
#End Region

   Public Sub New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.

   End Sub

   ''' <summary>
   ''' ByRef makes no difference here, because only the reference is stored in mobjPartyTraderCode.
   ''' Edits made later in the panel therefore land on the caller's own record object.
   ''' </summary>
   Public Sub New(ByRef objPartyTraderCode As TradEConnectUC.PartyTrader)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      mobjPartyTraderCode = objPartyTraderCode

   End Sub

   Private Sub GeneralInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

   End Sub

   ''' <summary>
   ''' Swapping the record does not refresh the controls by itself; call Bind_Controls again to show
   ''' the new record's values.
   ''' </summary>
   Public Property CodePartyTrader() As TradEConnectUC.PartyTrader
      Get
         Return mobjPartyTraderCode
      End Get
      Set(ByVal Value As TradEConnectUC.PartyTrader)
         mobjPartyTraderCode = Value
      End Set
   End Property

   ''' <summary>
   ''' Rebuilds both combo lists from the stored sources every time Bind_Controls runs. Any earlier
   ''' items and selection are dropped first, so repeated binding does not pile up duplicate
   ''' entries.
   ''' </summary>
   Private Sub Load_List_Choices()
      Try
         ' The selection is cleared before Items.Clear so no stale selected entry remains while
         ' the list is emptied.
         cmbTitle.SelectedIndex = -1
         cmbTitle.Items.Clear()
         ' The loading type is set before the sources are assigned, so the combo already has its
         ' mode when it receives the data. The same order is repeated for the nationality list
         ' below.
         cmbTitle.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
         cmbTitle.SourceDataString = mstrTitle
         cmbTitle.SourceDataTable = mtblTitle

         cmbNationality.SelectedIndex = -1
         cmbNationality.Items.Clear()
         cmbNationality.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
         cmbNationality.SourceDataString = mstrNationality
         cmbNationality.SourceDataTable = mtblNationality
      Catch ex As Exception
         ' Errors are not handled here and go straight to the caller, Bind_Controls, which throws
         ' them on to its own caller.
         Throw ex
      End Try
   End Sub

   'Inserting Controls Value

   Public Sub Bind_Controls()
      Try
         ' The lists are loaded first so that the Title and Nationality combos already hold their
         ' choices when their Text is assigned below.
         Load_List_Choices()
         ' If mobjPartyTraderCode is Nothing, the first member read raises NullReferenceException,
         ' which the Catch throws on to the caller. In that case no control past the combo lists
         ' is filled.
         With mobjPartyTraderCode
            cmbTitle.Text = .ContactPersonTitle
            txtContactPersonName1.Text = .ContactPersonName1
            txtContactPersonName2.Text = .ContactPersonName2
            txtContactPersonName3.Text = .ContactPersonName3
            cmbNationality.Text = .ContactPersonNationality
            txtICNumber.Text = .ContactPersonICNumber
            txtContactPersonTelephoneNumber.Text = .ContactPersonTelephoneNumber
            txtContactPersonHandphoneNumber.Text = .ContactPersonHandphoneNumber
            txtContactPersonFaxNumber.Text = .ContactPersonFaxNumber
            txtContactPersonMailboxID.Text = .ContactPersonMailbox
            txtContactPersonEmail.Text = .ContactPersonEmail
         End With
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   'Validating Controls

   Private Sub cmbTitle_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTitle.Validated
      ' The sender conversion sits outside the Try, so a failed cast would not be caught by this
      ' handler. It relies on the handler being wired only to cmbTitle.
      Dim cmbTemp As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
      Try
         ' Validated runs only after focus leaves the control and validation succeeds. A value
         ' typed but never left does not reach the record. Trim strips surrounding spaces, so "
         ' Mr " is stored as "Mr".
         mobjPartyTraderCode.ContactPersonTitle = Trim(cmbTemp.Text)
      Catch ex As Exception
         ' A failed write is reported to the user and the handler returns normally. The record
         ' keeps its previous value, the control keeps the typed text, and focus is not held back.
         MessageBox.Show("Title : " & ex.Message & ". Error has been logged", "Party Trader Code")
         ' Administrators get an extra log entry through LogNoPrompt. Every user's error is also
         ' written by ErrorDatabase.LogException on the next line.
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Repeats the title handler's pattern for the first name line: cast the sender, trim its text,
   ''' store it, and on failure show the field-labelled message and log it.
   ''' </summary>
   Private Sub txtContactPersonName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonName1.Validated
      Dim txtTemp As System.Windows.Forms.TextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonName1 = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Name 1: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   Private Sub txtContactPersonName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonName2.Validated
      Dim txtTemp As System.Windows.Forms.TextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonName2 = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Name 2: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   Private Sub txtContactPersonName3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonName3.Validated
      Dim txtTemp As System.Windows.Forms.TextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonName3 = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Name 3: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   Private Sub cmbNationality_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNationality.Validated
      Dim cmbTemp As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
      Try
         mobjPartyTraderCode.ContactPersonNationality = Trim(cmbTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Nationality: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' The IC number is stored as trimmed free text from a plain TextBox, with no format check in
   ''' this handler.
   ''' </summary>
   Private Sub txtICNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtICNumber.Validated
      Dim txtTemp As System.Windows.Forms.TextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonICNumber = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("IC Number: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   Private Sub txtContactPersonTelephoneNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonTelephoneNumber.Validated
      ' The telephone, handphone and fax fields use CalnoRixNumericTextBox, but the value is still
      ' read from Text and stored as a trimmed string like the other fields.
      Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonTelephoneNumber = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Telephone Number: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   Private Sub txtContactPersonHandphoneNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonHandphoneNumber.Validated
      Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonHandphoneNumber = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Handphone Number: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   Private Sub txtContactPersonFaxNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonFaxNumber.Validated
      Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonFaxNumber = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Fax Number: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' The control is named MailboxID but writes to the record's ContactPersonMailbox property.
   ''' </summary>
   Private Sub txtContactPersonMailboxID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonMailboxID.Validated
      Dim txtTemp As System.Windows.Forms.TextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonMailbox = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Mailbox ID: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

   ''' <summary>
   ''' The email is stored as trimmed text with no format check here. Any exception raised by the
   ''' record's setter is shown and logged the same way as in the other handlers.
   ''' </summary>
   Private Sub txtContactPersonEmail_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContactPersonEmail.Validated
      Dim txtTemp As System.Windows.Forms.TextBox = sender
      Try
         mobjPartyTraderCode.ContactPersonEmail = Trim(txtTemp.Text)
      Catch ex As Exception
         MessageBox.Show("Contact Person Email: " & ex.Message & ". Error has been logged", "Party Trader Code")
         If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
         ErrorDatabase.LogException(ex)
      End Try
   End Sub

End Class
