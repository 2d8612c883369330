' Shows and edits the company details of one PartyTrader object held in mobjPartyTraderCode. The
' host supplies that object through the constructor or CodePartyTrader, and supplies the
' bank-guarantee list data through the two write-only properties. It then calls Bind_Controls,
' which fills the bank-guarantee combo and copies every field of the object into the text boxes,
' combos and check boxes. Data then flows back one control at a time: each Validated handler
' writes its trimmed text or checked state into the same object, so that object is the state
' shared in both directions. The country combo loads its list from CountryDC on each drop-down,
' and the company name and third address boxes show balloon tooltips about field length.
Imports TradEConnectUC
Imports TradEConnectShared
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces

''' <summary>
''' The panel holds a reference to the PartyTrader rather than a copy of its values, so every edit
''' lands directly in the object the caller passed in.
''' </summary>
Public Class pnlCompanyInfo
    Inherits PaneCaption


#Region "Variables"
    ''' <summary>
    ''' WithEvents requires a class type, so this is a reference shared with the caller.
    ''' Bind_Controls and the text and check box handlers dereference it directly, so it must be set
    ''' before Bind_Controls runs or the user edits a field. Only the country combo handlers test it
    ''' for Nothing.
    ''' </summary>
    Private WithEvents mobjPartyTraderCode As TradEConnectUC.PartyTrader
    ''' <summary>
    ''' This is the data source for cmbBankGuaranteeFrom. It is read only by Load_List_Choices, so
    ''' it must be assigned before Bind_Controls is called.
    ''' </summary>
    Private mtblBankGuaranteeFrom As DataTable
    ''' <summary>
    ''' This array is handed to the bank-guarantee combo as SourceDataString. That is the same slot
    ''' the country combo fills with its two column names.
    ''' </summary>
    Private mstrBankGuaranteeFrom() As System.String
#End Region

#Region "Properties"
    ''' <summary>
    ''' Replacing the object after Bind_Controls does not refresh the controls. Call Bind_Controls
    ''' again so the boxes show the new object's values.
    ''' </summary>
    Property CodePartyTrader() As TradEConnectUC.PartyTrader
        Get
            Return mobjPartyTraderCode
        End Get
        Set(ByVal Value As TradEConnectUC.PartyTrader)
            mobjPartyTraderCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter is write-only and only stores the table. It takes effect the next time
    ''' Load_List_Choices runs, which happens inside Bind_Controls.
    ''' </summary>
    WriteOnly Property BankGuaranteeFromDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblBankGuaranteeFrom = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the table property, this is only stored here and applied on the next Bind_Controls.
    ''' </summary>
    WriteOnly Property BankGuaranteeFromDataString() As String()
        Set(ByVal Value As String())
            mstrBankGuaranteeFrom = Value
        End Set
    End Property
#End Region

#Region "Constructors"
    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The constructor only reads the ByRef argument and keeps the reference, so the panel and the
    ''' caller share the same PartyTrader instance.
    ''' </summary>
    Sub New(ByRef objPartyTraderCode As TradEConnectUC.PartyTrader)
        InitializeComponent()
        mobjPartyTraderCode = objPartyTraderCode
    End Sub

#End Region

#Region "Load Controls"
    ''' <summary>
    ''' Nothing is bound when the panel loads. The controls stay empty until the host calls
    ''' Bind_Controls.
    ''' </summary>
    Private Sub GeneralInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' Rebuilds the bank-guarantee combo from the two sources set through the write-only
    ''' properties. Any failure is rethrown to Bind_Controls.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            ' The selection is cleared before the items, so no selected index is left pointing at
            ' an item that is about to be removed.
            cmbBankGuaranteeFrom.SelectedIndex = -1
            cmbBankGuaranteeFrom.Items.Clear()
            ' The loading type is set before the sources are assigned, the same order the country
            ' drop-down uses when it rebuilds its list.
            cmbBankGuaranteeFrom.LoadingType = CalnoRixComboBox.CaricamentoCombo.Dinamico
            cmbBankGuaranteeFrom.SourceDataString = mstrBankGuaranteeFrom
            cmbBankGuaranteeFrom.SourceDataTable = mtblBankGuaranteeFrom
        Catch Exp As Exception
            ' The exception goes back to Bind_Controls, which in turn rethrows it to the host.
            ' Unlike the event handlers, binding failures are neither shown nor logged here.
            Throw Exp
        End Try
    End Sub

#End Region

#Region "Public Interfaces"
    ''' <summary>
    ''' This is the entry point the host calls after supplying the PartyTrader and list data. It
    ''' loads list choices first, then copies object fields into the controls, marks required fields
    ''' and normalises company name 1.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            'Load lookup lists from domain
            'and other reference tables
            Load_List_Choices()

            ' Each control is assigned from the matching PartyTrader member. Text boxes get
            ' strings and check boxes get the indicator flags.
            With mobjPartyTraderCode
                txtCompanyCRNumber.Text = .CompanyCRNumber
                txtCompanyName1.Text = .CompanyName1
                txtCompanyName2.Text = .CompanyName2
                txtCompanyName3.Text = .CompanyName3
                txtCompanyAddress1.Text = .CompanyAddress1
                txtCompanyAddress2.Text = .CompanyAddress2
                txtCompanyAddress3.Text = .CompanyAddress3
                txtCityName.Text = .CityName
                txtCountrySubentityCode.Text = .CountrySubentityCode
                txtCountrySubentity.Text = .CountrySubentity
                txtPostalZone.Text = .PostalZone
                ' Only the text of the country combo is set here. Its list stays empty until the
                ' user opens the drop-down, which loads the countries.
                cmbCountryCode.Text = .CountryCode
                cbxMEIndicator.Checked = .MeIndicator
                cbxIBGIndicator.Checked = .InterBankGiroIndicator
                ' This runs after Load_List_Choices has given the combo its source. The stored
                ' indicator is applied as plain text, not as a selected item.
                cmbBankGuaranteeFrom.Text = .BGIndicator
                cbxSeaCarrier.Checked = .SeaCarrierIndicator
                cbxAirCarrier.Checked = .AirCarrierIndicator
                cbxConsignee.Checked = .ConsigneeIndicator
                cbxImporter.Checked = .ImporterIndicator
                cbxExporter.Checked = .ExporterIndicator
                cbxSupplierManufacturer.Checked = .SupplierManufacturerIndicator
                cbxClaimant.Checked = .ClaimantIndicator
                cbxEndUser.Checked = .EndUserIndicator
                cbxFreightForwarder.Checked = .FreightForwarderIndicator
            End With
            ' These three fields are flagged as required only after their values are in place.
            txtCompanyCRNumber.Mandatory = True
            txtCompanyName1.Mandatory = True
            cmbCountryCode.Mandatory = True
            With txtCompanyCRNumber
                ' Select(0, 0) puts the caret at the start of the CR number with nothing selected.
                .Select(0, 0)
            End With
            ' The Validated handler is called directly so the trimmed name 1 is written back now,
            ' not when the box next loses focus. For example, an object holding " Alpha Ltd "
            ' keeps showing that text in the box but now stores "Alpha Ltd". The other fields are
            ' not normalised at bind time.
            txtCompanyName1_Validated(txtCompanyName1, EventArgs.Empty)
        Catch Exp As Exception
            Throw Exp
        End Try
    End Sub
#End Region

#Region "Form Level Events"
    ''' <summary>
    ''' Validated fires after the box loses focus and validation passes, so the object sees the
    ''' value only when the user leaves the field. The trimmed text is stored. Any exception from
    ''' the setter is shown, logged, and swallowed, so focus still moves on.
    ''' </summary>
    Private Sub txtCompanyCRNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyCRNumber.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyCRNumber = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company CR Number: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            ' The extra local log is written only when the current Windows user is in the built-in
            ' Administrators role. The ErrorDatabase log on the next line runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Bind_Controls also calls this handler directly. It stores the trimmed first company name
    ''' line.
    ''' </summary>
    Private Sub txtCompanyName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyName1.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyName1 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Name 1: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' This handler stores the trimmed second name line. The KeyPress handler for this box also
    ''' writes it on each key.
    ''' </summary>
    Private Sub txtCompanyName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyName2.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyName2 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Name 2: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    Private Sub txtCompanyName3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyName3.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyName3 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Name 3: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The trimmed first address line is stored when the box is left.
    ''' </summary>
    Private Sub txtCompanyAddress1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyAddress1.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyAddress1 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Address 1: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The trimmed second address line is stored when the box is left.
    ''' </summary>
    Private Sub txtCompanyAddress2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyAddress2.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyAddress2 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Address 2: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    Private Sub txtCompanyAddress3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompanyAddress3.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CompanyAddress3 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Address 3: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' A check box change reaches the object only when focus leaves the box and validation runs,
    ''' not on each click. Checked is stored as is.
    ''' </summary>
    Private Sub cbxMEIndicator_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMEIndicator.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.MeIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("ME Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The IBG check box maps to InterBankGiroIndicator on the object.
    ''' </summary>
    Private Sub cbxIBGIndicator_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxIBGIndicator.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.InterBankGiroIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("IBG Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub


    ''' <summary>
    ''' The combo's trimmed Text is stored rather than a selected item. A value typed by hand is
    ''' therefore kept even if it is not in the list.
    ''' </summary>
    Private Sub cmbBankGuaranteeFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBankGuaranteeFrom.Validated
        Dim cmbCurrent As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjPartyTraderCode.BGIndicator = Trim(cmbCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("BG Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The sea carrier flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxSeaCarrier_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSeaCarrier.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.SeaCarrierIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Sea Carrier Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The air carrier flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxAirCarrier_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxAirCarrier.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.AirCarrierIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Air Carrier Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The consignee flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxConsignee_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxConsignee.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.ConsigneeIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Consignee Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The importer flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxImporter_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxImporter.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.ImporterIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Importer Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The exporter flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxExporter_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxExporter.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.ExporterIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Exporter Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The supplier or manufacturer flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxSupplierManufacturer_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSupplierManufacturer.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.SupplierManufacturerIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Supplier Manufacturer Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The claimant flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxClaimant_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxClaimant.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.ClaimantIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Claimant Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The end user flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxEndUser_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEndUser.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.EndUserIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("End User Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The freight forwarder flag is copied when the box is left.
    ''' </summary>
    Private Sub cbxFreightForwarder_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFreightForwarder.Validated
        Dim cbxCurrent As CheckBox = CType(sender, CheckBox)
        Try
            mobjPartyTraderCode.FreightForwarderIndicator = cbxCurrent.Checked
        Catch Exp As Exception
            MessageBox.Show("Freight Forwarder Indicator: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

#End Region

#Region "Address Panel"
    ''' <summary>
    ''' The address panel fields follow the same pattern as the company fields: trim, store, and on
    ''' failure show and log without rethrowing.
    ''' </summary>
    Private Sub txtCityName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCityName.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CityName = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("City Name: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' This stores the trimmed subentity code, which is bound separately from the subentity text
    ''' handled below.
    ''' </summary>
    Private Sub txtCountrySubentityCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCountrySubentityCode.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CountrySubentityCode = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Country Subentity Code: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The trimmed subentity text is stored when the box is left.
    ''' </summary>
    Private Sub txtCountrySubentity_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCountrySubentity.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.CountrySubentity = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Country Subentity: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The trimmed postal zone is stored when the box is left.
    ''' </summary>
    Private Sub txtPostalZone_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPostalZone.Validated
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            mobjPartyTraderCode.PostalZone = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Postal Zone: " & Exp.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

#End Region

#Region "Load Combo"
    ''' <summary>
    ''' On every drop-down it reloads the full country list from CountryDC. If no party object is
    ''' set, it only clears the box.
    ''' </summary>
    Private Sub cmbCountryCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCountryCode.DropDown
        Dim cmbCurrent As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim arrColumnBindings As String() = Nothing
        Dim tableSource As DataTable = Nothing
        Dim dsSource As DataSet = Nothing
        Dim objCountry As ICountry
        Try
            If Not mobjPartyTraderCode Is Nothing Then
                ' Before the list is rebuilt, any non-blank typed text is saved to the object as
                ' typed, without trimming. A blank box leaves the stored code unchanged here,
                ' whereas the Validated handler would clear it.
                If Len(CType(cmbCurrent, ComboBox).Text.Trim) <> 0 Then
                    mobjPartyTraderCode.CountryCode = CType(cmbCurrent, ComboBox).Text
                End If
                'Load Country of Origin
                objCountry = New CountryDC
                ' LoadProxy returns a DataSet, and only its first table is used as the list
                ' source.
                dsSource = objCountry.LoadProxy()
                objCountry = Nothing
                ' Both locals start as Nothing, so on each drop-down the table and the column
                ' array are built afresh.
                If tableSource Is Nothing Then tableSource = dsSource.Tables(0)
                If arrColumnBindings Is Nothing Then
                    ' ReDim with upper bound 1 gives exactly two slots, 0 and 1, for the code
                    ' column and the name column.
                    ReDim arrColumnBindings(1)
                    arrColumnBindings(0) = "Country_Code"
                    arrColumnBindings(1) = "Country_Name"
                End If
                cmbCountryCode.Items.Clear()
                cmbCountryCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Dinamico
                cmbCountryCode.SourceDataString = arrColumnBindings
                cmbCountryCode.SourceDataTable = tableSource
                ' Invalidate forces the combo to repaint with the newly assigned source.
                cmbCountryCode.Invalidate()
            Else
                cmbCountryCode.Text = ""
            End If
        Catch Exp As Exception
            ' Unlike the other handlers, this message box has no caption. It still logs in the
            ' same two ways.
            MessageBox.Show("Country Code: " & Exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the combo, the country code in the object is brought into line with the box text.
    ''' </summary>
    Private Sub cmbCountryCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCountryCode.Validated
        Dim cmbCurrent As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            If Not mobjPartyTraderCode Is Nothing Then
                ' Blank or whitespace-only text stores String.Empty, while any other text is
                ' stored untrimmed. For example, "  " stores an empty string, but "AB " keeps its
                ' trailing space.
                If Len(Trim(CType(cmbCurrent, ComboBox).Text)) <> 0 Then
                    mobjPartyTraderCode.CountryCode = CType(cmbCurrent, ComboBox).Text
                Else
                    mobjPartyTraderCode.CountryCode = String.Empty
                End If
            Else
                ' With no object set, the box is emptied, so no country can be shown for a missing
                ' party.
                cmbCountryCode.Text = ""
            End If
        Catch Exp As Exception
            MessageBox.Show("Country Code: " & Exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

#End Region

#Region "Company Name"

    ''' <summary>
    ''' KeyPress is raised before the typed character is added to Text, so the checks below see the
    ''' text as it stood before this key.
    ''' </summary>
    Private Sub txtCompanyName1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCompanyName1.KeyPress
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            Dim tip1, tip2 As String
            tip1 = "Up to 35 characters - Importer/Exporter, Consignee and Manufacturer."
            tip2 = "Up to 50 characters - In/Out Carrier Agent, Handling Agent, Freight Forwarder, Claiment, End User and Supplier/Manufacturer."
            ' With 35 trimmed characters already present, the next key opens the balloon. At
            ' exactly 34, neither branch runs and any balloon is left as it is. Below 34, the
            ' balloon is turned off and disposed.
            If Len(Trim(txtCurrent.Text)) > 34 Then
                ' A new ToolTip is assigned to the field on each qualifying key. The previous
                ' instance is disposed first, so the Dispose calls below and in LostFocus act on
                ' the only live instance.
                If tpFieldLength IsNot Nothing Then tpFieldLength.Dispose()
                tpFieldLength = New ToolTip
                tpFieldLength.Active = True
                tpFieldLength.AutomaticDelay = 0
                tpFieldLength.AutoPopDelay = 0
                tpFieldLength.IsBalloon = True
                tpFieldLength.UseFading = True
                tpFieldLength.UseAnimation = True
                tpFieldLength.ShowAlways = True
                tpFieldLength.StripAmpersands = True
                tpFieldLength.ToolTipIcon = ToolTipIcon.Info
                tpFieldLength.ToolTipTitle = "Field Length Reached Info:"
                tpFieldLength.SetToolTip(CType(txtCurrent, System.Windows.Forms.Control), tip1 & vbCrLf & tip2)
                ' Show displays the balloon at once beside the box. SetToolTip on the line above
                ' also attaches the same text for hovering.
                tpFieldLength.Show(tip1 & vbCrLf & tip2, CType(txtCurrent, System.Windows.Forms.IWin32Window))
            ElseIf Len(Trim(txtCurrent.Text)) < 34 Then
                tpFieldLength.Active = False
                tpFieldLength.Dispose()
            End If
            ' Because Text does not yet include this key, the value stored here lags one character
            ' behind. The Validated handler later stores the complete name.
            mobjPartyTraderCode.CompanyName1 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Name1: " & Exp.Message & ". Error has been logged", "Party Trader Name")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the box hides and disposes the field-length balloon.
    ''' </summary>
    Private Sub txtCompanyName1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyName1.LostFocus
        tpFieldLength.Active = False
        tpFieldLength.Dispose()
    End Sub

    ''' <summary>
    ''' This works the same way as the name 1 handler but writes CompanyName2. It uses the same
    ''' tpFieldLength field, so only one field-length balloon exists across both boxes.
    ''' </summary>
    Private Sub txtCompanyName2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCompanyName2.KeyPress
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            Dim tip1, tip2 As String
            tip1 = "Up to 35 characters - Importer/Exporter, Consignee and Manufacturer."
            tip2 = "Up to 50 characters - In/Out Carrier Agent, Handling Agent, Freight Forwarder, Claiment, End User and Supplier/Manufacturer."
            If Len(Trim(txtCurrent.Text)) > 34 Then
                If tpFieldLength IsNot Nothing Then tpFieldLength.Dispose()
                tpFieldLength = New ToolTip
                tpFieldLength.Active = True
                tpFieldLength.AutomaticDelay = 0
                tpFieldLength.AutoPopDelay = 0
                tpFieldLength.IsBalloon = True
                tpFieldLength.UseFading = True
                tpFieldLength.UseAnimation = True
                tpFieldLength.ShowAlways = True
                tpFieldLength.StripAmpersands = True
                tpFieldLength.ToolTipIcon = ToolTipIcon.Info
                tpFieldLength.ToolTipTitle = "Field Length Reached Info:"
                tpFieldLength.SetToolTip(CType(txtCurrent, System.Windows.Forms.Control), tip1 & vbCrLf & tip2)
                tpFieldLength.Show(tip1 & vbCrLf & tip2, CType(txtCurrent, System.Windows.Forms.IWin32Window))
            ElseIf Len(Trim(txtCurrent.Text)) < 34 Then
                tpFieldLength.Active = False
                tpFieldLength.Dispose()
            End If
            ' As with name 1, this stores the text as it stood before the key. The full value
            ' arrives through the Validated handler.
            mobjPartyTraderCode.CompanyName2 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Name2: " & Exp.Message & ". Error has been logged", "Party Trader Name")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Disposes the balloon shared with name 1 when this box loses focus.
    ''' </summary>
    Private Sub txtCompanyName2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyName2.LostFocus
        tpFieldLength.Active = False
        tpFieldLength.Dispose()
    End Sub

#End Region

#Region "Company Address 3"

    ''' <summary>
    ''' A new information balloon is created each time the box gains focus, whatever the text
    ''' length. LostFocus disposes the instance created here.
    ''' </summary>
    Private Sub txtCompanyAddress3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyAddress3.GotFocus
        Dim txtCurrent As TextBox = CType(sender, TextBox)
        Try
            Dim tip1 As String
            tip1 = "For COODEC Exporter or Consignee."

            tpAddressLength = New ToolTip
            tpAddressLength.Active = True
            tpAddressLength.AutomaticDelay = 0
            tpAddressLength.AutoPopDelay = 0
            tpAddressLength.IsBalloon = True
            tpAddressLength.UseFading = True
            tpAddressLength.UseAnimation = True
            tpAddressLength.ShowAlways = True
            tpAddressLength.StripAmpersands = True
            tpAddressLength.ToolTipIcon = ToolTipIcon.Info
            tpAddressLength.ToolTipTitle = "Field Length Reached Info [Exporter or Consignee]:"
            tpAddressLength.SetToolTip(CType(txtCurrent, System.Windows.Forms.Control), tip1)
            tpAddressLength.Show(tip1, CType(txtCurrent, System.Windows.Forms.IWin32Window))


            ' This stores the address as it was when focus arrived. Edits made afterwards reach
            ' the object through the Validated handler.
            mobjPartyTraderCode.CompanyAddress3 = Trim(txtCurrent.Text)
        Catch Exp As Exception
            MessageBox.Show("Company Address3: " & Exp.Message & ". Error has been logged", "Party Trader Address")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Exp)
            ErrorDatabase.LogException(Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the box turns off and disposes the balloon created on focus.
    ''' </summary>
    Private Sub txtCompanyAddress3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyAddress3.LostFocus
        tpAddressLength.Active = False
        tpAddressLength.Dispose()
    End Sub
#End Region

End Class
