Imports TradEConnectDC.DateTimeHelper
Imports CalnoRix.Utilities
Imports QuareVel
Partial Public Class Invoice03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "variables"
#End Region

    ''' <summary>
    ''' Recomputes FOB, C&amp;F and CIF after the optional item charge changes.
    ''' </summary>
    Private Sub txtOptionalItemChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOptionalItemChargeAmount.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                ' Commits the pending edit in the binding source before the totals are computed.
                mbsInvoices.EndEdit()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Optional Item Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            ' Every handler in this file reports errors the same way. It shows a message box,
            ' writes the local log only for administrators, then always writes to the error
            ' database.
            MessageBox.Show("Optional Item Charge Amount: " & exp.Message & ". Error has been logged")
            ' LogNoPrompt runs only when the Windows user is an administrator. The database log
            ' below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

#Region "Other Taxable Percent"
    ''' <summary>
    ''' Turns the commission percent into a commission amount in the commission currency.
    ''' </summary>
    Private Sub txtOtherTaxableCommissionChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableCommissionChargePercent.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try
            If Not mobjCurrentInvoice Is Nothing Then
                ' Needs a currency code and a positive rate, or the amount box keeps its old text.
                ' The Val test keeps the division below off zero. CDbl throws on text that Val
                ' only partly reads, and that goes to the Catch.
                If cmbOtherTaxableCommissionChargeCurrencyCode.Text <> "" And Val(txtOtherTaxableCommissionChargeExchangeRate.Text) > 0 Then
                    ' Example: amount 1000, invoice rate 1.35, 5 percent and commission rate 1.35
                    ' give 1000 × 1.35 × 0.05 / 1.35 = 50, shown as "50.00". The format forces no
                    ' digit before the point, so 0.5 shows as ".50".
                    txtOtherTaxableCommissionChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtSender.Text) / 100) / CDbl(txtOtherTaxableCommissionChargeExchangeRate.Text), "#############.00")
                End If
                ' The percent total is recomputed, then the amount total and FOB, C&F and CIF.
                Compute_TotalOtherTaxablePercent()
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Commission Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Commission Charge Percent: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Currency Code"
    ''' <summary>
    ''' Handles a user change of commission currency. It looks up the current rate, recomputes the
    ''' commission amount and stores the code on the invoice. It then pushes the same code to the
    ''' discount, others and total pickers.
    ''' </summary>
    Private Sub cmbOtherTaxableCommissionChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOtherTaxableCommissionChargeCurrencyCode.Validated
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Dim dsCurrentExchangeRate As DataSet
                Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
                Dim objExh As New CalnoRixData
                Dim strCommisionChargeExhRate As String

                ' A blank code zeroes the rate, so the Val test below sets the amount to zero.
                If Len(cmbSender.Text.Trim) = 0 Then
                    ' Format(0, "####.000000") gives ".000000", which Val reads as 0.
                    txtOtherTaxableCommissionChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    ' The current rates are loaded again on every currency change. No copy is kept
                    ' between calls.
                    dsCurrentExchangeRate = objCurrencyExchangeRate.LoadCurrentProxy
                    objCurrencyExchangeRate = Nothing
                    ' The rate text goes into the box as returned. If it is not numeric, Val gives
                    ' 0 and the amount is zeroed.
                    strCommisionChargeExhRate = objExh.GetValue(cmbSender.Text, 3, 6, "", dsCurrentExchangeRate, "String")
                    txtOtherTaxableCommissionChargeExchangeRate.Text = strCommisionChargeExhRate
                End If

                ' Same formula as the percent handler, using the percent already in the box.
                If Val(txtOtherTaxableCommissionChargeExchangeRate.Text) > 0 Then
                    txtOtherTaxableCommissionChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtOtherTaxableCommissionChargePercent.Text) / 100) / CDbl(txtOtherTaxableCommissionChargeExchangeRate.Text), "#############.00")
                Else
                    txtOtherTaxableCommissionChargeAmount.Text = Format(0, "#############.00")
                End If
                ' Either branch then recomputes the totals.
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()

                'Save Other Taxable Commission Charge Currency Code
                Dim objCurrentInvoice As Global.QuareVel.UC.Invoice = CType(mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                ' Written to the item the binding source currently points at.
                objCurrentInvoice.OtherTaxableCommissionChargeCurrencyCode = cmbSender.Text
                objCurrentInvoice = Nothing

                objExh = Nothing
                dsCurrentExchangeRate = Nothing
                strCommisionChargeExhRate = Nothing

                'Default other taxable currency code discount charge currency code
                cmbOtherTaxableDiscountChargeCurrencyCode.Text = cmbSender.Text
                ' Setting Text in code does not raise Validated, so the sibling's handler is
                ' called directly. The one-argument overload is used because it does not cascade.
                ' The event handler would cascade back into commission and bounce between the two
                ' without end.
                cmbOtherTaxableDiscountChargeCurrencyCode_Validated(cmbOtherTaxableDiscountChargeCurrencyCode)
                'Default other taxable currency code others charge currency code
                cmbOtherTaxableOthersChargeCurrencyCode.Text = cmbSender.Text
                cmbOtherTaxableOthersChargeCurrencyCode_Validated(cmbOtherTaxableOthersChargeCurrencyCode)
                'Default other taxable currency code total charge currency code
                cmbTotalOtherTaxableCurrencyCode.Text = cmbSender.Text
                cmbTotalOtherTaxableCurrencyCode_Validated(cmbTotalOtherTaxableCurrencyCode)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Commission Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Commission Charge Currency Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Non-cascading variant, used when the discount picker copies its code here. It refreshes the
    ''' rate and stores the code on the invoice. It leaves the amount and totals as they are and
    ''' pushes nothing to other pickers.
    ''' </summary>
    Private Sub cmbOtherTaxableCommissionChargeCurrencyCode_Validated(ByVal sender As Object)
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Dim dsCurrentExchangeRate As DataSet
                Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
                Dim objExh As New CalnoRixData
                Dim strCommisionChargeExhRate As String

                ' Same blank-code rule as the event handler: the rate is zeroed and no lookup is
                ' made.
                If Len(cmbSender.Text.Trim) = 0 Then
                    txtOtherTaxableCommissionChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    dsCurrentExchangeRate = objCurrencyExchangeRate.LoadCurrentProxy
                    objCurrencyExchangeRate = Nothing
                    strCommisionChargeExhRate = objExh.GetValue(cmbSender.Text, 3, 6, "", dsCurrentExchangeRate, "String")
                    txtOtherTaxableCommissionChargeExchangeRate.Text = strCommisionChargeExhRate
                End If

                'Save Other Taxable Commission Charge Currency Code
                Dim objCurrentInvoice As Global.QuareVel.UC.Invoice = CType(mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                objCurrentInvoice.OtherTaxableCommissionChargeCurrencyCode = cmbSender.Text
                objCurrentInvoice = Nothing

                objExh = Nothing
                dsCurrentExchangeRate = Nothing
                strCommisionChargeExhRate = Nothing
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Commission Charge Currency Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Exchange Rate"
    ''' <summary>
    ''' With an invoice present this handler does nothing. A typed rate is used only when the
    ''' percent is validated again or the currency is changed.
    ''' </summary>
    Private Sub txtOtherTaxableCommissionChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableCommissionChargeExchangeRate.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try
            If Not mobjCurrentInvoice Is Nothing Then
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Commission Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Commission Charge Exchange Rate: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Amount"
    ''' <summary>
    ''' An amount typed by the user feeds the totals in this order: other taxable total, then FOB,
    ''' C&amp;F and CIF.
    ''' </summary>
    Private Sub txtOtherTaxableCommissionChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableCommissionChargeAmount.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Commission Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Commission Charge Amount: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Percent"
    ''' <summary>
    ''' Same rules as the commission percent handler, applied to the discount fields.
    ''' </summary>
    Private Sub txtOtherTaxableDiscountChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableDiscountChargePercent.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                ' Needs a discount currency and a positive discount rate, or the amount keeps its
                ' old text.
                If cmbOtherTaxableDiscountChargeCurrencyCode.Text <> "" And Val(txtOtherTaxableDiscountChargeExchangeRate.Text) > 0 Then
                    ' Same formula: invoice amount × invoice rate × percent / 100 / discount rate,
                    ' to two decimals.
                    txtOtherTaxableDiscountChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtSender.Text) / 100) / CDbl(txtOtherTaxableDiscountChargeExchangeRate.Text), "#############.00")
                End If
                Compute_TotalOtherTaxablePercent()
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Discount Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Discount Charge Percent: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Currency Code"
    ''' <summary>
    ''' Handles a user change of discount currency. It does the same lookup, recompute and store as
    ''' the commission handler. It then pushes the code to the others, commission and total pickers.
    ''' </summary>
    Private Sub cmbOtherTaxableDiscountChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOtherTaxableDiscountChargeCurrencyCode.Validated
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Dim dsCurrentExchangeRate As DataSet
                Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
                Dim objExh As New CalnoRixData
                Dim strCommisionChargeExhRate As String

                ' A blank code zeroes the rate, so the amount below is set to zero.
                If Len(cmbSender.Text.Trim) = 0 Then
                    txtOtherTaxableDiscountChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    dsCurrentExchangeRate = objCurrencyExchangeRate.LoadCurrentProxy
                    objCurrencyExchangeRate = Nothing
                    strCommisionChargeExhRate = objExh.GetValue(cmbSender.Text, 3, 6, "", dsCurrentExchangeRate, "String")
                    txtOtherTaxableDiscountChargeExchangeRate.Text = strCommisionChargeExhRate
                End If

                ' Uses the discount percent already in the box. Either branch then recomputes
                ' the totals.
                If Val(txtOtherTaxableDiscountChargeExchangeRate.Text) > 0 Then
                    txtOtherTaxableDiscountChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtOtherTaxableDiscountChargePercent.Text) / 100) / CDbl(txtOtherTaxableDiscountChargeExchangeRate.Text), "#############.00")
                Else
                    txtOtherTaxableDiscountChargeAmount.Text = Format(0, "#############.00")
                End If
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()

                'Save Other Taxable Discount Charge Currency Code
                Dim objCurrentInvoice As Global.QuareVel.UC.Invoice = CType(mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                ' Written to the binding source's current item, like the commission code.
                objCurrentInvoice.OtherTaxableDiscountChargeCurrencyCode = cmbSender.Text
                objCurrentInvoice = Nothing

                objExh = Nothing
                dsCurrentExchangeRate = Nothing
                strCommisionChargeExhRate = Nothing

                'Default other taxable currency code others charge currency code
                cmbOtherTaxableOthersChargeCurrencyCode.Text = cmbSender.Text
                cmbOtherTaxableOthersChargeCurrencyCode_Validated(cmbOtherTaxableOthersChargeCurrencyCode)
                'Default other taxable currency code commission charge currency code
                cmbOtherTaxableCommissionChargeCurrencyCode.Text = cmbSender.Text
                ' Calls the commission overload, not its event handler, which would cascade back
                ' into discount.
                cmbOtherTaxableCommissionChargeCurrencyCode_Validated(cmbOtherTaxableCommissionChargeCurrencyCode)
                'Default other taxable currency code total charge currency code
                cmbTotalOtherTaxableCurrencyCode.Text = cmbSender.Text
                cmbTotalOtherTaxableCurrencyCode_Validated(cmbTotalOtherTaxableCurrencyCode)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Discount Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Discount Charge Currency Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Non-cascading discount variant, called from the commission handler. It refreshes the rate
    ''' and stores the code without touching the amount, the totals or other pickers.
    ''' </summary>
    Private Sub cmbOtherTaxableDiscountChargeCurrencyCode_Validated(ByVal sender As Object)
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Dim dsCurrentExchangeRate As DataSet
                Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
                Dim objExh As New CalnoRixData
                Dim strCommisionChargeExhRate As String

                If Len(cmbSender.Text.Trim) = 0 Then
                    txtOtherTaxableDiscountChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    dsCurrentExchangeRate = objCurrencyExchangeRate.LoadCurrentProxy
                    objCurrencyExchangeRate = Nothing
                    strCommisionChargeExhRate = objExh.GetValue(cmbSender.Text, 3, 6, "", dsCurrentExchangeRate, "String")
                    txtOtherTaxableDiscountChargeExchangeRate.Text = strCommisionChargeExhRate
                End If

                'Save Other Taxable Discount Charge Currency Code
                Dim objCurrentInvoice As Global.QuareVel.UC.Invoice = CType(mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                objCurrentInvoice.OtherTaxableDiscountChargeCurrencyCode = cmbSender.Text
                objCurrentInvoice = Nothing

                objExh = Nothing
                dsCurrentExchangeRate = Nothing
                strCommisionChargeExhRate = Nothing
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Discount Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Discount Charge Currency Code: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Exchange Rate"
    ''' <summary>
    ''' Like the commission rate handler, this does nothing while an invoice is present.
    ''' </summary>
    Private Sub txtOtherTaxableDiscountChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableDiscountChargeExchangeRate.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Discount Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Discount Charge Exchange Rate: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Amount"
    ''' <summary>
    ''' Same as the commission amount handler: other taxable total first, then FOB, C&amp;F and CIF.
    ''' </summary>
    Private Sub txtOtherTaxableDiscountChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableDiscountChargeAmount.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Discount Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Discount Charge Amount: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

#Region "Other Taxable Percent"
    ''' <summary>
    ''' Same rules as the other percent handlers, applied to the others charge.
    ''' </summary>
    Private Sub txtOtherTaxableOthersChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableOthersChargePercent.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                ' Needs an others currency and a positive others rate, or the amount keeps its old
                ' text.
                If cmbOtherTaxableOthersChargeCurrencyCode.Text <> "" And Val(txtOtherTaxableOthersChargeExchangeRate.Text) > 0 Then
                    txtOtherTaxableOthersChargeAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtSender.Text) / 100) / CDbl(txtOtherTaxableOthersChargeExchangeRate.Text), "#############.00")
                End If
                ' The totals are recomputed, as in the other percent handlers.
                Compute_TotalOtherTaxablePercent()
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Others Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            MessageBox.Show("Other Taxable Others Charge Percent: " & exp.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region

End Class
