Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class Invoice03
    Inherits PaneCaption

    ''' <summary>
    ''' Each Validated handler first requires a current invoice. Without one it only shows a
    ''' reminder and changes nothing.
    ''' </summary>
    Private Sub txtFreightChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreightChargeAmount.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                ' The C and F and CIF totals both include freight, so both are refreshed here. CIF
                ' converts freight itself instead of reading the C and F field, so these two calls
                ' can run in either order.
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Freight Charge Amount: " & ex.Message & ". Error has been logged")
            ' The local log is written only for administrators. The database log below is written
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtInsuranceChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuranceChargePercent.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Not (cmbInsuranceChargeCurrencyCode.Text = "") And Val(txtInsuranceChargeExchangeRate.Text) > 0 Then
                    ' The insurance amount is in the insurance currency. The invoice value is
                    ' converted with the invoice rate, the percent is taken, then the result is
                    ' divided back by the insurance rate. Example: 1000 × 2 × 1.5% ÷ 4 = 7.50. The
                    ' rate > 0 check keeps the division away from zero. Without a currency or
                    ' rate, the amount is left unchanged.
                    txtInsuranceChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtInsuranceChargePercent.Text) / 100) / txtInsuranceChargeExchangeRate.Text, "#############.00")
                End If
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Percent: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbInsuranceChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInsuranceChargeCurrencyCode.Validated
        Dim ctlTemp As CalnoRixComboBox = sender
        Dim dsCurrent As DataSet, objCurrency As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim objTemp As CalnoRix.Utilities.CalnoRixData, strTemp As String
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                objTemp = New CalnoRix.Utilities.CalnoRixData
                ' A blank currency code sets the rate to zero. The check below then resets the
                ' insurance amount to zero instead of dividing by it.
                If Len(ctlTemp.Text.Trim()) = 0 Then
                    txtInsuranceChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrency = New TradEConnectDC.CurrencyExchangeRateDC
                    ' The current rate table is loaded on every validation of this field, so the
                    ' rate reflects the latest stored rates.
                    dsCurrent = objCurrency.LoadCurrentProxy
                    objCurrency = Nothing
                    strTemp = objTemp.GetValue(ctlTemp.Text, 3, 6, "", dsCurrent, "String")
                    txtInsuranceChargeExchangeRate.Text = strTemp
                End If
                ' Same formula as the percent handler, recomputed because the insurance rate may
                ' have just changed.
                If Val(txtInsuranceChargeExchangeRate.Text) > 0 Then txtInsuranceChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtInsuranceChargePercent.Text) / 100) / txtInsuranceChargeExchangeRate.Text, "#############.00") Else txtInsuranceChargeAmount.Text = Format(0, "#############.00")
                ' The code is stored on the invoice only after the rate and amount are updated. An
                ' exception earlier skips storing it.
                mobjCurrentInvoice.InsuranceChargeCurrencyCode = ctlTemp.Text
                objTemp = Nothing
                dsCurrent = Nothing
                strTemp = Nothing
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtInsuranceChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuranceChargeExchangeRate.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Exchange Rate: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtInsuranceChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuranceChargeAmount.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtFOBAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFOBAmount.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : FOB Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("FOB Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCandFAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCandFAmount.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : C and F Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("C & F Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCIFAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCIFAmount.Validated
        Dim ctlTemp As CalnoRixNumericTextBox = sender
        Try
            If Not mobjCurrentInvoice Is Nothing Then
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : CIF Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("CIF Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    '19.0 [24.09.09] Initialize values of Other Taxable Charges
    Private Sub Initialize_Other_Taxable_Charges_Values()
        ' Exchange rates are reset to a formatted zero, not to empty, so rate > 0 checks fail and
        ' Val reads them as 0.
        txtTotalOtherTaxablePercent.Text = ""
        cmbTotalOtherTaxableCurrencyCode.Text = ""
        txtTotalOtherTaxableExchangeRate.Text = Format(0, "####.000000")
        txtTotalOtherTaxableChargeAmount.Text = ""
        txtOtherTaxableCommissionChargePercent.Text = ""
        cmbOtherTaxableCommissionChargeCurrencyCode.Text = ""
        txtOtherTaxableCommissionChargeExchangeRate.Text = Format(0, "####.000000")
        txtOtherTaxableCommissionChargeAmount.Text = ""
        txtOtherTaxableDiscountChargePercent.Text = ""
        cmbOtherTaxableDiscountChargeCurrencyCode.Text = ""
        txtOtherTaxableDiscountChargeExchangeRate.Text = Format(0, "####.000000")
        txtOtherTaxableDiscountChargeAmount.Text = ""
        txtOtherTaxableOthersChargePercent.Text = ""
        cmbOtherTaxableOthersChargeCurrencyCode.Text = ""
        txtOtherTaxableOthersChargeExchangeRate.Text = Format(0, "####.000000")
        txtOtherTaxableOthersChargeAmount.Text = ""
    End Sub

    ''' <summary>
    ''' The total fields and the component fields are mutually exclusive: true enables the
    ''' commission, discount and others fields and disables the totals. Exchange rate fields are not
    ''' touched.
    ''' </summary>
    Private Sub Enable_Other_Taxable_Charges(ByVal bolEnable As Boolean)
        txtTotalOtherTaxablePercent.Enabled = Not bolEnable
        cmbTotalOtherTaxableCurrencyCode.Enabled = Not bolEnable
        txtTotalOtherTaxableChargeAmount.Enabled = Not bolEnable
        txtOtherTaxableCommissionChargePercent.Enabled = bolEnable
        cmbOtherTaxableCommissionChargeCurrencyCode.Enabled = bolEnable
        txtOtherTaxableCommissionChargeAmount.Enabled = bolEnable
        txtOtherTaxableDiscountChargePercent.Enabled = bolEnable
        cmbOtherTaxableDiscountChargeCurrencyCode.Enabled = bolEnable
        txtOtherTaxableDiscountChargeAmount.Enabled = bolEnable
        txtOtherTaxableOthersChargePercent.Enabled = bolEnable
        cmbOtherTaxableOthersChargeCurrencyCode.Enabled = bolEnable
        txtOtherTaxableOthersChargeAmount.Enabled = bolEnable
    End Sub

    Public Sub Compute_TotalOtherTaxablePercent()
        Try
            ' This is a plain sum of the three percents with no rounding format applied. Blank
            ' fields count as 0.
            txtTotalOtherTaxablePercent.Text = (Val(txtOtherTaxableCommissionChargePercent.Text) + Val(txtOtherTaxableDiscountChargePercent.Text) + Val(txtOtherTaxableOthersChargePercent.Text)).ToString()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice03-Compute_TotalOtherTaxablePercent: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Public Sub Compute_TotalOtherTaxableAmount()
        Try
            ' Amounts are summed as entered, not converted by their exchange rates, and are not
            ' formatted to two decimals.
            txtTotalOtherTaxableChargeAmount.Text = (Val(txtOtherTaxableCommissionChargeAmount.Text) + Val(txtOtherTaxableDiscountChargeAmount.Text) + Val(txtOtherTaxableOthersChargeAmount.Text)).ToString()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice03-Compute_TotalOtherTaxableAmount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    '18.0 [24.09.09] Compute FOB Amount
    Public Sub Compute_FOBAmount()
        Try
            ' The radio button decides whether the discount charge lowers FOB or is added like the
            ' other charges. Each charge is converted with its own exchange rate.
            If rbtnMinusDiscount.Checked = True Then
                txtFOBAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) + Val(txtOptionalItemChargeAmount.Text) * Val(txtOptionalItemChargeExchangeRate.Text) + Val(txtOtherTaxableCommissionChargeAmount.Text) * Val(txtOtherTaxableCommissionChargeExchangeRate.Text) + Val(txtOtherTaxableOthersChargeAmount.Text) * Val(txtOtherTaxableOthersChargeExchangeRate.Text) - Val(txtOtherTaxableDiscountChargeAmount.Text) * Val(txtOtherTaxableDiscountChargeExchangeRate.Text), "#############.00")
            Else
                txtFOBAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) + Val(txtOptionalItemChargeAmount.Text) * Val(txtOptionalItemChargeExchangeRate.Text) + Val(txtOtherTaxableCommissionChargeAmount.Text) * Val(txtOtherTaxableCommissionChargeExchangeRate.Text) + Val(txtOtherTaxableOthersChargeAmount.Text) * Val(txtOtherTaxableOthersChargeExchangeRate.Text) + Val(txtOtherTaxableDiscountChargeAmount.Text) * Val(txtOtherTaxableDiscountChargeExchangeRate.Text), "#############.00")
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice03-Compute_FOBAmount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    '18.1 [24.09.09] Compute C and F Amount
    Public Sub Compute_CAndFAmount()
        Try
            ' Val reads an empty or non-numeric field as 0, so a missing freight rate just drops
            ' freight from the total.
            txtCandFAmount.Text = Format(Val(txtFOBAmount.Text) + Val(txtFreightChargeAmount.Text) * Val(txtFreightChargeExchangeRate.Text), "#############.00")
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error Invoice03-Compute_CAndFAmount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    '18.2 [24.09.09] Compute CIF Amount
    Public Sub Compute_CIFAmount()
        Try
            ' Freight and insurance are each converted with their own rate before being added to
            ' FOB. FOB is taken as already converted.
            txtCIFAmount.Text = Format(Val(txtFOBAmount.Text) + Val(txtFreightChargeAmount.Text) * Val(txtFreightChargeExchangeRate.Text) + Val(txtInsuranceChargeAmount.Text) * Val(txtInsuranceChargeExchangeRate.Text), "#############.00")
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice03-Compute_CIFAmount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is a string of the form "Control=State", not a control. It is split on the first
    ''' "=" and the control part picks which fields change.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strTemp As String, strControl As String, strState As String
        Try
            strTemp = sender
            strControl = ""
            strState = ""
            ' An empty or blank sender leaves both parts empty, so no case matches and nothing
            ' changes.
            If Len(Trim(strTemp)) > 0 Then
                ' InStr is 1-based and Substring is 0-based, so the "=" position skips the "="
                ' itself. For "InsuranceCharge=Enable", InStr gives 16, so the state is "Enable"
                ' and the control is the first 15 characters. Without an "=", the next line gets a
                ' length of -1 and throws into the handler below.
                strState = strTemp.Substring(InStr(1, strTemp, "="))
                strControl = strTemp.Substring(0, InStr(1, strTemp, "=") - 1)
            End If
            Select Case strControl
                Case "TotalInvoiceValue"
                    Field.ChangeState(cmbTotalInvoiceCurrencyCode, strState)
                    Field.ChangeState(txtTotalInvoiceAmount, strState)
                Case "UnitPriceTermType"
                    Field.ChangeState(cmbUnitPriceTermType, strState)
                    Field.ChangeState(txtUnitPriceTermType, strState)
                Case "ChargesInfo"
                    ' This docks the whole pane rather than changing a single field.
                    Field.DockState(Me, strState)
                Case "OceanFreightCharge"
                    ' The percent can only be disabled. Any other state leaves it optional, so an
                    ' enabled freight section never forces a percent.
                    If strState = "Disable" Then Field.ChangeState(txtFreightChargePercent, strState) Else Field.ChangeState(txtFreightChargePercent, "Optional")
                    Field.ChangeState(cmbFreightChargeCurrencyCode, strState)
                    Field.ChangeState(txtFreightChargeAmount, strState)
                Case "InsuranceCharge"
                    If strState = "Disable" Then Field.ChangeState(txtInsuranceChargePercent, strState) Else Field.ChangeState(txtInsuranceChargePercent, "Optional")
                    ' When insurance is enabled, its currency and amount become optional rather
                    ' than taking the raw state. All other states are passed through unchanged.
                    If strState = "Enable" Then
                        Field.ChangeState(cmbInsuranceChargeCurrencyCode, "Optional")
                        Field.ChangeState(txtInsuranceChargeAmount, "Optional")
                    Else
                        Field.ChangeState(cmbInsuranceChargeCurrencyCode, strState)
                        Field.ChangeState(txtInsuranceChargeAmount, strState)
                    End If
            End Select
            strState = Nothing
            strControl = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice03-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
