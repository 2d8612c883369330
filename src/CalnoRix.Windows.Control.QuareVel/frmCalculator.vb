' Works out a total for an invoice as number of units times unit price times a currency exchange
' rate. On load the form shows the invoice number and fills the exchange-rate combo from the
' current currency rate table. Validating the combo looks up the chosen code's rate into
' ExchangeRateValue and a label. Calculate multiplies the three values into the total box, and OK
' copies that total into FOBValue before closing. FOBValue and ExchangeRateValue hold the form's
' results once it closes.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class frmCalculator
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

#Region " Private Members "
    ''' <summary>
    ''' Only btnOK_Click writes this within the form, so closing with Cancel leaves it as it was.
    ''' </summary>
    Private mstrFOBValue As String
    ''' <summary>
    ''' Set by the combo's Validated handler and mirrored in lblExchangeRateValue, whose text
    ''' Calculate reads as the rate.
    ''' </summary>
    Private mstrExchangeRateValue As String
    Private mobjICurrencyExchangeRate As ICurrencyExchangeRate
    Private mdsCurrencyExchangeRate As DataSet
    Private mtblCurrencyExchangeRate As DataTable
    Private mstrInvoiceNumber As String
    Private mstrTotalAmount As String
#End Region

#Region " Properties "
    Public Property FOBValue() As String
        Get
            Return mstrFOBValue
        End Get
        Set(ByVal Value As String)
            mstrFOBValue = Value
        End Set
    End Property

    Public Property ExchangeRateValue() As String
        Get
            Return mstrExchangeRateValue
        End Get
        Set(ByVal Value As String)
            mstrExchangeRateValue = Value
        End Set
    End Property

#End Region

#Region " Constructors "
    Public Sub New(ByVal strInvoiceNumber As String, ByRef strTotalAmount As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mstrInvoiceNumber = strInvoiceNumber
        mstrTotalAmount = strTotalAmount
    End Sub
#End Region

#Region " Overrides Methods "

#End Region

#Region " Events "

    Private Sub frmCalculator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            txtInvoiceNumber.Text = mstrInvoiceNumber
            mobjICurrencyExchangeRate = New CurrencyExchangeRateDC
            mdsCurrencyExchangeRate = mobjICurrencyExchangeRate.LoadCurrentProxy
            ' The data object is released once its DataSet is loaded, and only the first table of
            ' that set is bound to the combo.
            mobjICurrencyExchangeRate = Nothing
            mtblCurrencyExchangeRate = mdsCurrencyExchangeRate.Tables(0)
            ' Selection and items are cleared before the table is bound so no earlier entries stay
            ' in the list.
            cmbExchangeRateCode.SelectedIndex = -1
            cmbExchangeRateCode.Items.Clear()
            cmbExchangeRateCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Passivo
            ' These column names pick what the combo takes from the rate table, with the currency
            ' code first and the rate last.
            cmbExchangeRateCode.SourceDataString() = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
            cmbExchangeRateCode.SourceDataTable() = mtblCurrencyExchangeRate
        Catch excError As Exception

            ' The user always sees the message and the database log always gets the error, but the
            ' local log is written only when the Windows user is an administrator.
            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        End Try
    End Sub
#End Region

#Region " Methods "

    Private Sub Bind_Controls()
    End Sub
#End Region

#Region " ButtonClick Methods "

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without writing FOBValue or ExchangeRateValue.
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Takes whatever txtTotal holds, even if Calculate was never pressed.
        FOBValue = txtTotal.Text
        mstrTotalAmount = txtTotal.Text
        Me.Close()
    End Sub

#End Region

#Region " Validated Methods "

    Private Sub txtTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal.TextChanged
        Dim txtBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Dim oCalnoRixMessages As New CalnoRixMessages
        Try

        Catch excError As Exception

            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        End Try

        oCalnoRixMessages = Nothing
    End Sub

    Private Sub txtUnitPrice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnitPrice.Validated
        Dim txtBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            ' Text that Val reads as zero is blanked, so "0.00" or "abc" becomes empty while "12x"
            ' stays (Val gives 12); a blank price is then rejected by Calculate's check.
            If txtBox.Text <> "" And Val(txtBox.Text) = 0 Then
                txtBox.Text = ""
            End If
        Catch excError As Exception

            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        End Try
    End Sub

    Private Sub cmbExchangeRateCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExchangeRateCode.Validated
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim dsCurrencyExchangeRate As DataSet
        Dim oCalnoRixData As CalnoRixData
        Dim objICurrencyExchangeRate As ICurrencyExchangeRate
        Try
            oCalnoRixData = New CalnoRixData
            objICurrencyExchangeRate = New CurrencyExchangeRateDC
            ' The rate set is reloaded on every validation rather than reusing the DataSet loaded
            ' in frmCalculator_Load.
            dsCurrencyExchangeRate = objICurrencyExchangeRate.LoadCurrentProxy
            objICurrencyExchangeRate = Nothing

            ExchangeRateValue = oCalnoRixData.GetValue(cmbBox.Text, 3, 6, "", dsCurrencyExchangeRate, "String")
            lblExchangeRateValue.Text = ExchangeRateValue
        Catch excError As Exception

            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        End Try
    End Sub
#End Region

#Region " Other Events "

    Private Sub btnCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculate.Click
        Try
            Dim oCalnoRixMessages As New CalnoRixMessages
            ' Only empty or all-space fields are rejected; other non-numeric text gets through and
            ' Val turns it into 0.
            If Len(Trim(txtNumberOfUnits.Text)) = 0 Or Len(Trim(txtUnitPrice.Text)) = 0 Then
                oCalnoRixMessages.CriticalBox("'Number of Units' or 'Unit Price' field(s) cannot be left blank.", "Item")
                Exit Sub
            End If

            ' For example 10 units at 2.5 with a rate of 3.2 gives 80; if no rate has been looked
            ' up, the label's Val is 0 and the total is 0.
            txtTotal.Text = (Val(txtNumberOfUnits.Text) * Val(txtUnitPrice.Text)) * Val(lblExchangeRateValue.Text)
        Catch excError As Exception

            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)

        End Try
    End Sub
#End Region

End Class
