' Runs a small price calculator form that turns a number of units, a unit price and a currency
' rate or invoice ratio into a total amount for one permit item. A Calculator object drives it.
' Its Panel_Open event makes the form visible and fills the controls from the calculator's invoice
' number, sequence number, items, unit price and CIF amount. The OK and Cancel buttons hand
' control back through CloseAndPost. The Load handler must run first so the currency combo has its
' rate table, and the header message type and invoice list must be set through the write-only
' properties before a panel opens, because binding reads them. For OUT and COO message types the
' invoice allocation part of the form is hidden and no balance check is made.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectShared.Interfaces
Imports QuareVel.UC

Public Class CalnoRixCalculator
#Region " Private Member Variables "
    '## ---------------------------------------------------------
    '## Header Message Type : IN/OUT/COO/COM/FTA/ATT/DET
    '## ---------------------------------------------------------
    Private mstrHeaderMessageType As String

    '## ---------------------------------------------------------
    '## Item Object Variable
    '## ---------------------------------------------------------
    Private mobjItems As Items

    '## ---------------------------------------------------------
    '## Invoice Object Variable
    '## ---------------------------------------------------------
    Private mobjInvoices As Invoices

    '## ---------------------------------------------------------
    '## Allocated Invoice Amount
    '## ---------------------------------------------------------
    Private mobjAllocatedInvoiceAmounts As List(Of Item)

    '## ---------------------------------------------------------
    '## Parent Form Controls
    '## ---------------------------------------------------------
    Private mbsItems As BindingSource
    ''' <summary>
    ''' Grid columns are rebuilt on each bind, and each one's DataPropertyName links it to the Item
    ''' property of the same name in the allocated-amount list.
    ''' </summary>
    Private mcolSequenceNumber As DataGridViewTextBoxColumn
    Private mcolHarmoniseSystemCode As DataGridViewTextBoxColumn
    Private mcolCIFLSP As DataGridViewTextBoxColumn

#End Region

#Region " Public Shared Variables "

    '## ---------------------------------------------------------
    '## Invoice Number
    '## ---------------------------------------------------------
    Private mstrInvoiceNumber As String

#End Region

#Region " Public Class Variables "
    ''' <summary>
    ''' Unit price and its unit of measure as passed to the constructor or set through the
    ''' properties; Bind_Controls fills the boxes from the calculator's own values instead of these.
    ''' </summary>
    Private mstrUnitPriceAmount As String
    Private mstrUnitPriceUOM As String
    Private mstrTotalAmount As String

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' WithEvents lets Panel_Open below handle the calculator's Panel_Open event; the calculator
    ''' supplies the invoice, sequence number and prices and receives the result through
    ''' CloseAndPost.
    ''' </summary>
    Private WithEvents mobjCalculator As Calculator
    Private mobjICurrencyExchangeRate As ICurrencyExchangeRate
    ''' <summary>
    ''' Rate data is loaded in the Load handler, and a table assigned through
    ''' CurrencyExchangeRateDataTable before Load is replaced there by the first table of the loaded
    ''' data set.
    ''' </summary>
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mbolCalculaterClicked As Boolean = False
#End Region

#Region " Constructor "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Keeps the invoice number for display in Load and makes the invoice box read-only and out of
    ''' the tab order, so the number cannot be edited here.
    ''' </summary>
    Public Sub New(ByVal strInvoiceNumber As String, ByVal strUnitPriceAmount As String, ByVal strUnitPriceUOM As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mstrInvoiceNumber = strInvoiceNumber
        mstrUnitPriceAmount = strUnitPriceAmount
        mstrUnitPriceUOM = strUnitPriceUOM

        txtInvoiceNumber.ReadOnly = True
        txtInvoiceNumber.TabStop = False
    End Sub

#End Region

#Region "Properties"

    Public WriteOnly Property PermitHeaderMessageType() As String
        Set(ByVal Value As String)
            mstrHeaderMessageType = Value
        End Set
    End Property

    Public WriteOnly Property PermitInvoices() As Invoices
        Set(ByVal Value As Invoices)
            mobjInvoices = Value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As Items
        Set(ByVal Value As Items)
            mobjItems = Value
        End Set
    End Property

    Public WriteOnly Property InvoiceNumber() As String
        Set(ByVal Value As String)
            mstrInvoiceNumber = Value
        End Set
    End Property

    Public WriteOnly Property CurrencyExchangeRateDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblCurrencyExchangeRate = Value
        End Set
    End Property


    ''' <summary>
    ''' Must be set before the calculator raises Panel_Open, since Bind_Controls and both buttons
    ''' call into it with no check for Nothing.
    ''' </summary>
    Public WriteOnly Property Calculator() As Calculator
        Set(ByVal value As Calculator)
            mobjCalculator = value
        End Set
    End Property

    Public Property UnitPriceAmount() As String
        Get
            Return mstrUnitPriceAmount
        End Get
        Set(ByVal value As String)
            mstrUnitPriceAmount = value
        End Set
    End Property

    Public Property UnitPriceUOM() As String
        Get
            Return mstrUnitPriceUOM
        End Get
        Set(ByVal value As String)
            mstrUnitPriceUOM = value
        End Set
    End Property

    Public ReadOnly Property TotalAmount() As String
        Get
            Return mstrTotalAmount
        End Get
    End Property

#End Region

#Region " Form Events"
    Private Sub frmCalculator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '## --------------------------------------------------------------------------
            '## Set Shared Variables
            '## --------------------------------------------------------------------------
            txtInvoiceNumber.Text = mstrInvoiceNumber

            '## --------------------------------------------------------------------------
            '## Get Currency Exchange Rate from Database
            '## --------------------------------------------------------------------------
            mobjICurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
            ' Only the first table of the returned data set is used; it becomes the combo's
            ' source, read through the four columns named below.
            mdsCurrencyExchangeRate = Me.mobjICurrencyExchangeRate.LoadCurrentProxy
            mobjICurrencyExchangeRate = Nothing
            mtblCurrencyExchangeRate = mdsCurrencyExchangeRate.Tables(0)

            '### Reset Currency Code to Empty for Manual Loading
            cmbExchangeRateCode.SelectedIndex = -1
            ' The combo is emptied before manual loading is set, so its entries come only from the
            ' SourceDataTable assigned below.
            cmbExchangeRateCode.Items.Clear()

            '### Set CalnoRixComboBox to Manual Loading
            cmbExchangeRateCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale

            '### Set Source Data
            cmbExchangeRateCode.SourceDataString = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
            cmbExchangeRateCode.SourceDataTable = mtblCurrencyExchangeRate
        Catch ex As Exception
            ' Errors are shown, logged to the event log only for administrators, and always logged
            ' to the error database; the same pattern is used by the other event handlers.
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-Load: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region " Form Functions "

    ''' <summary>
    ''' Binds the allocated-amount list through one new BindingSource shared by the grid and its
    ''' navigator. mobjAllocatedInvoiceAmounts must already be filled, so Bind_Controls fetches it
    ''' before calling this.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            '## -----------------------------------------------------
            '## Link Allocated Invoice Amounts to DataGridView
            '## -----------------------------------------------------
            mbsItems = New BindingSource
            mbsItems.DataSource = mobjAllocatedInvoiceAmounts
            dgvInvoiceAllocated.DataSource = mbsItems
            bnInvoiceAllocated.BindingSource = mbsItems

            '## --------------------------------------------------------------------------
            '## Modify Links to Database Columns
            '## --------------------------------------------------------------------------
            dgvInvoiceAllocated.Columns.Clear()
            mcolSequenceNumber = New DataGridViewTextBoxColumn
            mcolSequenceNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            mcolSequenceNumber.DataPropertyName = "SequenceNumber"
            mcolSequenceNumber.HeaderText = "Sequence No"
            mcolSequenceNumber.Name = "SequenceNumber"
            dgvInvoiceAllocated.Columns.Add(mcolSequenceNumber)

            mcolHarmoniseSystemCode = New DataGridViewTextBoxColumn
            mcolHarmoniseSystemCode.DataPropertyName = "HSCode"
            mcolHarmoniseSystemCode.HeaderText = "HS Code"
            mcolHarmoniseSystemCode.Name = "HSCode"
            mcolHarmoniseSystemCode.Width = 100
            dgvInvoiceAllocated.Columns.Add(mcolHarmoniseSystemCode)

            mcolCIFLSP = New DataGridViewTextBoxColumn
            mcolCIFLSP.DataPropertyName = "CIFFOBAmount"
            mcolCIFLSP.HeaderText = "CIF/LSP"
            mcolCIFLSP.Name = "CIFFOBAmount"
            mcolCIFLSP.Width = 100
            dgvInvoiceAllocated.Columns.Add(mcolCIFLSP)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first three characters of the header message type and, for OUT or COO, hides every
    ''' invoice and allocation control. Other types and an empty type change nothing, and no code
    ''' here sets those controls visible again, so once hidden they stay hidden for this form
    ''' instance.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try

            If Len(mstrHeaderMessageType) > 0 Then
                Select Case Mid(mstrHeaderMessageType, 1, 3)
                    Case "OUT", "COO"
                        '## --------------------------------------------------------------------------
                        '## CoO
                        '## --------------------------------------------------------------------------
                        lblInvoiceNumber.Visible = False
                        txtInvoiceNumber.Visible = False
                        lblInvoiceCIFValue.Visible = False
                        txtInvoiceCIFValue.Visible = False
                        bnInvoiceAllocated.Visible = False
                        lblInvoiceAllocated.Visible = False
                        dgvInvoiceAllocated.Visible = False
                        lblBalance.Visible = False
                        txtBalanceCIFAmount.Visible = False
                End Select
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes the whole form for the calculator's current invoice and sequence number. Order
    ''' matters: allocated amounts are fetched before the grid is bound, the currency code is set
    ''' before the rate lookup, and the CIF value box is filled before the balance is derived from
    ''' it. Errors are rethrown to the caller, Panel_Open.
    ''' </summary>
    Public Sub Bind_Controls(ByVal strInvoiceNumber As String)
        Dim objInvoice As New Invoice

        Try
            '## --------------------------------------------------------------------------
            '## Update Allocated Invoice Amounts
            '## --------------------------------------------------------------------------
            mobjAllocatedInvoiceAmounts = mobjCalculator.PermitItems.AllocatedInvoiceAmount(mobjCalculator.InvoiceNumber, _
                                                               mobjCalculator.SequenceNumber)

            '## --------------------------------------------------------------------------
            '## Modify Links to Database Columns
            '## --------------------------------------------------------------------------
            Call Load_List_Choices()

            '## --------------------------------------------------------------------------
            '## Check Intialisation
            '## --------------------------------------------------------------------------
            Call Init_State()

            '## --------------------------------------------------------------------------
            '## Read Text Boxes
            '## --------------------------------------------------------------------------
            txtInvoiceNumber.Text = mobjCalculator.InvoiceNumber


            '## --------------------------------------------------------------------------
            '## Read Invoice Object
            '## --------------------------------------------------------------------------
            If Len(txtInvoiceNumber.Text) <> 0 Then
                ' The invoice's own currency code takes priority; the calculator's unit price UOM
                ' is used only when this leaves the combo empty.
                objInvoice = mobjInvoices.GetByInvoiceNumber(txtInvoiceNumber.Text)
                cmbExchangeRateCode.Text = objInvoice.TotalInvoiceCurrencyCode

            End If
            txtNumberOfUnits.Text = "1"
            txtUnitPrice.Text = mobjCalculator.UnitPriceAmount
            ' The custom format gives two decimals and no thousands separators, e.g. 1234.5
            ' becomes 1234.50, so CDbl can read the text back when the balance is worked out.
            txtInvoiceCIFValue.Text = Format(mobjCalculator.CIFAmount, "#############.00")

            '## --------------------------------------------------------------------------
            '## Set Unit Price UOM Code
            '## --------------------------------------------------------------------------
            If Len(cmbExchangeRateCode.Text) = 0 Then
                cmbExchangeRateCode.Text = mobjCalculator.UnitPriceUOM
            End If

            ' Setting Text in code does not raise Validated, so the handler is called directly to
            ' look up and show the exchange rate for the chosen code.
            Me.cmbExchangeRateCode_Validated(cmbExchangeRateCode, EventArgs.Empty)

            ' Balance is the invoice CIF value less the CIF/FOB amounts already allocated, e.g.
            ' 1000.00 - (300 + 450) = 250.00; btnCalculate compares the calculated total against
            ' it.
            txtBalanceCIFAmount.Text = Format(CDbl(txtInvoiceCIFValue.Text) - SumUpAllocatedInvoiceAmount(mobjAllocatedInvoiceAmounts), "#############.00")

            Me.Enabled = True

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs even when binding fails, so the previous total is always cleared and the caret
            ' sits at the start of the units box.
            objInvoice = Nothing
            txtTotal.Text = ""
            txtNumberOfUnits.Select(0, 0)
        End Try
    End Sub

    ''' <summary>
    ''' Hides rather than closes the form so the same instance can be shown again on the next
    ''' Panel_Open; False tells the calculator to drop the result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Visible = False
        lblWarning1.Text = ""
        mobjCalculator.CloseAndPost(False)
    End Sub

    ''' <summary>
    ''' Copies the price, UOM code and total back to the calculator, then hides the form and posts
    ''' with True. A blank total is stored as 0.00, and any other total is reformatted to two
    ''' decimals, e.g. 70 becomes 70.00. A total that CDbl cannot read raises an error before the
    ''' form is hidden, so the form stays open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try
            mobjCalculator.UnitPriceAmount = txtUnitPrice.Text
            mobjCalculator.UnitPriceUOM = cmbExchangeRateCode.Text
            If Len(txtTotal.Text) = 0 Then
                txtTotal.Text = "0.00"
                mobjCalculator.TotalAmount = txtTotal.Text
            Else
                mobjCalculator.TotalAmount = Format(CDbl(txtTotal.Text), "#############.00")
            End If
            Me.Visible = False
            mobjCalculator.CloseAndPost(True)
            lblWarning1.Text = ""

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-btnOK_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtTotal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotal.TextChanged
        Dim txtBox As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)
        Dim objMessageManager As New CalnoRixMessages

        Try

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-txtTotal_TextChanged: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
        objMessageManager = Nothing
    End Sub

    ''' <summary>
    ''' A non-empty price whose Val is zero, such as 0 or text without a leading number, is cleared
    ''' so btnCalculate then rejects it as blank.
    ''' </summary>
    Private Sub txtUnitPrice_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnitPrice.Validated
        Dim txtBox As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)

        Try
            If txtBox.Text <> "" And Val(txtBox.Text) = 0 Then
                txtBox.Text = ""
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-txtUnitPrice_Validated: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Reloads the current rate data on every validation, looks up the combo text with
    ''' CalnoRixData.GetValue and shows the string it returns as the exchange rate. Bind_Controls
    ''' also calls this directly, passing the combo as sender.
    ''' </summary>
    Private Sub cmbExchangeRateCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExchangeRateCode.Validated

        Dim cboCurrencyCode As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Try
            Dim objData As New CalnoRixData
            Dim objICurrencyExchangeRate As ICurrencyExchangeRate

            Dim strExchangeRate As String

            objICurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
            Dim dsCurrencyExchangeRate As DataSet = objICurrencyExchangeRate.LoadCurrentProxy

            objICurrencyExchangeRate = Nothing

            strExchangeRate = objData.GetValue(cboCurrencyCode.Text, 3, 6, "", dsCurrencyExchangeRate, "String")
            txtExchangeRateValue.Text = strExchangeRate

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-cmbExchangeRateCode_Validated: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes focus straight on to the unit price, so the invoice number box never stays the active
    ''' field.
    ''' </summary>
    Private Sub txtInvoiceNumber_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInvoiceNumber.GotFocus

        txtUnitPrice.Focus()

    End Sub

    ''' <summary>
    ''' After the box loses focus, the combo takes the currency code of the invoice that
    ''' GetByInvoiceNumber returns for the typed number; any error from the lookup is shown and
    ''' logged.
    ''' </summary>
    Private Sub txtInvoiceNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInvoiceNumber.Validated
        Dim txtBox As TextBox = CType(sender, TextBox)
        Dim objInvoice As New Invoice

        Try
            If txtBox.Text <> objInvoice.InvoiceNumber Then
                lblWarning1.Text = ""
            End If
            objInvoice = mobjInvoices.GetByInvoiceNumber(txtBox.Text)
            cmbExchangeRateCode.Text = objInvoice.TotalInvoiceCurrencyCode

        Catch ex As Exception
            MessageBox.Show("Invoice Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objInvoice = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Computes the total with Val, which reads non-numeric text as 0. With an invoice whose
    ''' CustomValue is positive, total = units x price x CustomValue / TotalInvoiceAmount, e.g. 2 x
    ''' 10 x 500 / 1000 = 10. Otherwise, or with no invoice number, total = units x price x exchange
    ''' rate, e.g. 2 x 10 x 3.5 = 70.
    ''' </summary>
    Private Sub btnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculate.Click
        Try
            Dim objMessageManager As New CalnoRixMessages
            Dim objInvoice As New Invoice


            ' Blank units or price stop the calculation before any total is written.
            If Len(Trim(txtNumberOfUnits.Text)) = 0 Or Len(Trim(txtUnitPrice.Text)) = 0 Then
                objMessageManager.CriticalBox("'Number of Units' or 'Unit Price' field(s) cannot be left blank.", "Item")
                Exit Sub
            End If

            If Len(Trim(txtInvoiceNumber.Text)) <> 0 Then
                objInvoice = mobjInvoices.GetByInvoiceNumber(txtInvoiceNumber.Text)

                If objInvoice.CustomValue > 0 Then
                    txtTotal.Text = Val(txtNumberOfUnits.Text) * Val(txtUnitPrice.Text) * objInvoice.CustomValue / objInvoice.TotalInvoiceAmount
                Else
                    txtTotal.Text = Val(txtNumberOfUnits.Text) * Val(txtUnitPrice.Text) * Val(txtExchangeRateValue.Text)
                End If

            Else
                txtTotal.Text = Val(txtNumberOfUnits.Text) * Val(txtUnitPrice.Text) * Val(txtExchangeRateValue.Text)
            End If

            ' OUT and COO types skip the balance check; every other type compares the total with
            ' the remaining invoice balance.
            If Len(mstrHeaderMessageType) > 0 Then
                Select Case Mid(mstrHeaderMessageType, 1, 3)
                    Case "OUT", "COO"

                        btnOK.Enabled = True
                        lblWarning1.Text = ""

                    Case Else

                        ' Exceeding the balance only warns: OK stays enabled and the caret moves
                        ' back to the unit price. E.g. a total of 300 against a balance of 250.00
                        ' shows "> 250.00 Invoice Balance".
                        If Val(txtTotal.Text) > Val(txtBalanceCIFAmount.Text) Then

                            btnOK.Enabled = True
                            lblWarning1.ForeColor = Color.Red
                            lblWarning1.Text = "> " & txtBalanceCIFAmount.Text & " Invoice Balance"

                            txtUnitPrice.SelectionStart = 0
                            txtUnitPrice.Focus()

                        Else
                            btnOK.Enabled = True
                            lblWarning1.Text = ""
                        End If
                End Select
            Else

                ' Same balance check as above, applied when no header message type was set.
                If Val(txtTotal.Text) > Val(txtBalanceCIFAmount.Text) Then

                    btnOK.Enabled = True
                    lblWarning1.ForeColor = Color.Red
                    lblWarning1.Text = "> " & txtBalanceCIFAmount.Text & " Invoice Balance"

                    txtUnitPrice.SelectionStart = 0
                    txtUnitPrice.Focus()

                Else
                    btnOK.Enabled = True
                    lblWarning1.Text = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-btnCalculate_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the calculator's Panel_Open event by converting the sender to a string and passing
    ''' it to Bind_Controls. The form becomes visible before binding, so a binding error is reported
    ''' with the form already shown.
    ''' </summary>
    Private Sub Panel_Open(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjCalculator.Panel_Open
        Try
            Me.Visible = True
            Dim strSender As String = sender
            Call Bind_Controls(strSender)
            txtTotal.Text = ""
            txtNumberOfUnits.Select(0, 0)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at CalnoRixCalculator-Panel_Open: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds up the CIFFOBAmount of every item. An empty list gives 0, and a Nothing list raises an
    ''' error that is rethrown.
    ''' </summary>
    Function SumUpAllocatedInvoiceAmount(ByVal AllocatedInvoiceAmounts As List(Of Item)) As Double
        Dim dblSumAmount As Double = 0

        Try
            For Each Amount As Item In AllocatedInvoiceAmounts
                dblSumAmount += Amount.CIFFOBAmount
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return dblSumAmount

    End Function

#End Region

End Class
