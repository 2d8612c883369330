#Region "Imports statements"
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms

Imports TradEConnectShared
Imports TradEConnectDC
Imports TradEConnectUC

Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base

Imports QuareVel.UC
Imports QuareVel.Business.Rules
#End Region

Partial Public Class Invoice03 : Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Declaration of global variables"
#End Region

#Region "Controls"
#End Region

#Region "Event- and Control-Handling codes for Invoice Properties"

#Region "Event- and Control-Handling codes for Other Taxable Details"

#Region "Event- and Control-Handling codes for Others Charge Currency Code"

    ''' <summary>
    ''' Handles a change of the Others charge currency. It reloads the rate, recalculates the
    ''' amount and stores the code. It then copies the code into the commission, discount and
    ''' total currency boxes so all Other Taxable charges share one currency.
    ''' </summary>
    Private Sub cmbOtherTaxableOthersChargeCurrencyCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOtherTaxableOthersChargeCurrencyCode.Validated

        Dim local_CalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim local_dtsCurrencyExchangeRate As DataSet
        Dim local_objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim local_objCalnoRixData As CalnoRix.Utilities.CalnoRixData
        Dim local_objCurrentInvoice As Global.QuareVel.UC.Invoice
        Dim local_CurrencyExchangeRateText As String

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                local_objCalnoRixData = New CalnoRix.Utilities.CalnoRixData

                ' Trimming means a blank or whitespace-only code counts as no currency, so the
                ' rate becomes zero and no lookup is made.
                If Len(local_CalnoRixComboBox.Text.Trim) = 0 Then
                    Me.txtOtherTaxableOthersChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    local_objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    ' The current-rate data set is loaded again on every call, including each
                    ' cascaded call below, so one currency change queries it several times.
                    local_dtsCurrencyExchangeRate = local_objCurrencyExchangeRate.LoadCurrentProxy
                    local_objCurrencyExchangeRate = Nothing
                    ' Whatever text GetValue returns goes into the rate box unformatted. The
                    ' Val test below decides whether it is usable as a rate.
                    local_CurrencyExchangeRateText = local_objCalnoRixData.GetValue(local_CalnoRixComboBox.Text, 3, 6, "", local_dtsCurrencyExchangeRate, "String")
                    Me.txtOtherTaxableOthersChargeExchangeRate.Text = local_CurrencyExchangeRateText
                End If

                ' Val reads empty or non-numeric text as 0, so this test keeps the divisor
                ' below non-zero. A zero or negative rate takes the else branch instead.
                If Val(Me.txtOtherTaxableOthersChargeExchangeRate.Text) > 0 Then

                    ' Charge = invoice amount × invoice rate × percent / 100 ÷ charge rate,
                    ' rounded to two places. Example: 10,000 × 1.25 × 4 / 100 ÷ 2.5 = 200.00.
                    Me.txtOtherTaxableOthersChargeAmount.Text = Format(Val(Me.txtTotalInvoiceAmount.Text) * Val(Me.txtTotalInvoiceExchangeRate.Text) * (Val(Me.txtOtherTaxableOthersChargePercent.Text) / 100) / Me.txtOtherTaxableOthersChargeExchangeRate.Text, "#############.00")

                Else
                    Me.txtOtherTaxableOthersChargeAmount.Text = Format(0, "#############.00")
                End If
                ' Setting Text from code does not raise Validated on the amount box, so the
                ' totals are recalculated here after either branch.
                Compute_TotalOtherTaxableAmount()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()

                local_objCurrentInvoice = CType(mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                local_objCurrentInvoice.OtherTaxableOthersChargeCurrencyCode = local_CalnoRixComboBox.Text
                local_objCurrentInvoice = Nothing

                local_objCalnoRixData = Nothing
                local_dtsCurrencyExchangeRate = Nothing
                local_CurrencyExchangeRateText = Nothing

                ' The sibling boxes are updated by calling their validation routines directly,
                ' because assigning Text does not raise Validated.
                Me.cmbOtherTaxableCommissionChargeCurrencyCode.Text = local_CalnoRixComboBox.Text
                Call cmbOtherTaxableCommissionChargeCurrencyCode_Validated(cmbOtherTaxableCommissionChargeCurrencyCode)

                Me.cmbOtherTaxableDiscountChargeCurrencyCode.Text = local_CalnoRixComboBox.Text
                Call cmbOtherTaxableDiscountChargeCurrencyCode_Validated(cmbOtherTaxableDiscountChargeCurrencyCode)

                ' This calls the one-argument overload. It refreshes the total rate and stores
                ' the code, but does not copy the code back into the Others box. Calling the
                ' event overload here would make the two handlers call each other without end.
                Me.cmbTotalOtherTaxableCurrencyCode.Text = local_CalnoRixComboBox.Text
                Call cmbTotalOtherTaxableCurrencyCode_Validated(cmbTotalOtherTaxableCurrencyCode)

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Others Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Other Taxable Others Charge Currency Code: " & ex.Message & ". Error has been logged")

            ' The user sees the message in every case. The local log is written only for
            ' administrators, while the database log below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub


    ''' <summary>
    ''' Cascade-only variant, called from the Total currency handler. It refreshes the Others
    ''' rate and stores the code. It leaves the Others amount and the totals as they are, and
    ''' copies the code nowhere, so it cannot loop back.
    ''' </summary>
    Private Sub cmbOtherTaxableOthersChargeCurrencyCode_Validated(ByVal sender As System.Object)

        Dim local_CalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim local_dtsCurrencyExchangeRate As DataSet
        Dim local_objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim local_objCalnoRixData As CalnoRix.Utilities.CalnoRixData
        Dim local_CurrencyExchangeRateText As String

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                local_objCalnoRixData = New CalnoRix.Utilities.CalnoRixData

                If Len(local_CalnoRixComboBox.Text.Trim) = 0 Then
                    Me.txtOtherTaxableOthersChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    local_objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    local_dtsCurrencyExchangeRate = local_objCurrencyExchangeRate.LoadCurrentProxy
                    local_objCurrencyExchangeRate = Nothing
                    local_CurrencyExchangeRateText = local_objCalnoRixData.GetValue(local_CalnoRixComboBox.Text, 3, 6, "", local_dtsCurrencyExchangeRate, "String")
                    Me.txtOtherTaxableOthersChargeExchangeRate.Text = local_CurrencyExchangeRateText
                End If

                ' This overload writes to mobjCurrentInvoice, while the event overload writes
                ' through mbsInvoices.Current.
                mobjCurrentInvoice.OtherTaxableOthersChargeCurrencyCode = local_CalnoRixComboBox.Text

                local_objCalnoRixData = Nothing
                local_dtsCurrencyExchangeRate = Nothing
                local_CurrencyExchangeRateText = Nothing

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Others Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Other Taxable Others Charge Currency Code: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Others Charge Exchange Rate"

    ''' <summary>
    ''' Only warns when no invoice is selected. A rate typed here is not applied until the
    ''' percent handler reads it. Changing the currency replaces it with the looked-up rate.
    ''' </summary>
    Private Sub txtOtherTaxableOthersChargeExchangeRate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOtherTaxableOthersChargeExchangeRate.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Others Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Other Taxable Others Charge Exchange Rate: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Others Charge Amount"

    ''' <summary>
    ''' A hand-typed amount feeds the totals directly. The four routines run in the same order
    ''' as in every other handler in this panel.
    ''' </summary>
    Private Sub txtOtherTaxableOthersChargeAmount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOtherTaxableOthersChargeAmount.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                Call Compute_TotalOtherTaxableAmount()
                Call Compute_FOBAmount()
                Call Compute_CAndFAmount()
                Call Compute_CIFAmount()

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Others Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Other Taxable Others Charge Amount: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#End Region

#Region "Event- and Control-Handling codes for Total Other Taxable Details"

#Region "Event- and Control-Handling codes for Total Other Taxable Percent"

    ''' <summary>
    ''' Recalculates the total Other Taxable amount from the percent. FOB, C&amp;F and CIF are
    ''' not recalculated here.
    ''' </summary>
    Private Sub txtTotalOtherTaxablePercent_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalOtherTaxablePercent.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                ' When the currency is empty or the rate is not positive, the existing amount
                ' is left as it was, not set to zero. The empty test here is not trimmed,
                ' unlike the one in the currency handlers.
                If Me.cmbTotalOtherTaxableCurrencyCode.Text <> "" And Val(Me.txtTotalOtherTaxableExchangeRate.Text) > 0 Then
                    ' Same formula as the Others charge, using this box's percent and the
                    ' total's own rate.
                    Me.txtTotalOtherTaxableChargeAmount.Text = Format(Val(Me.txtTotalInvoiceAmount.Text) * Val(Me.txtTotalInvoiceExchangeRate.Text) * (Val(local_CalnoRixNumericTextBox.Text) / 100) / Me.txtTotalOtherTaxableExchangeRate.Text, "#############.00")
                End If

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Other Taxable Percent", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Total Other Taxable Percent: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Total Other Taxable Currency Code"

    ''' <summary>
    ''' Handles a change of the total Other Taxable currency. It reloads the rate, recalculates
    ''' the total amount and stores the code. It then pushes the code into the commission,
    ''' discount and Others boxes. Unlike the Others handler, it never calls the Compute_
    ''' routines.
    ''' </summary>
    Private Sub cmbTotalOtherTaxableCurrencyCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTotalOtherTaxableCurrencyCode.Validated

        Dim local_CalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim local_dtsCurrencyExchangeRate As DataSet
        Dim local_objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim local_objCalnoRixData As CalnoRix.Utilities.CalnoRixData
        Dim local_objCurrentInvoice As Global.QuareVel.UC.Invoice
        Dim local_CurrencyExchangeRateText As String

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                local_objCalnoRixData = New CalnoRix.Utilities.CalnoRixData

                If Len(local_CalnoRixComboBox.Text.Trim) = 0 Then
                    Me.txtTotalOtherTaxableExchangeRate.Text = Format(0, "####.000000")
                Else
                    local_objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    local_dtsCurrencyExchangeRate = local_objCurrencyExchangeRate.LoadCurrentProxy
                    local_objCurrencyExchangeRate = Nothing
                    local_CurrencyExchangeRateText = local_objCalnoRixData.GetValue(local_CalnoRixComboBox.Text, 3, 6, "", local_dtsCurrencyExchangeRate, "String")
                    Me.txtTotalOtherTaxableExchangeRate.Text = local_CurrencyExchangeRateText
                End If

                ' A zero or unparseable rate gives a zero amount rather than a division by
                ' zero.
                If Val(Me.txtTotalOtherTaxableExchangeRate.Text) > 0 Then

                    Me.txtTotalOtherTaxableChargeAmount.Text = Format(Val(Me.txtTotalInvoiceAmount.Text) * Val(Me.txtTotalInvoiceExchangeRate.Text) * (Val(Me.txtTotalOtherTaxablePercent.Text) / 100) / Me.txtTotalOtherTaxableExchangeRate.Text, "#############.00")

                Else
                    Me.txtTotalOtherTaxableChargeAmount.Text = Format(0, "#############.00")
                End If

                local_objCurrentInvoice = CType(Me.mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                ' Stored as OtherTaxableChargeCurrencyCode, the invoice field for the total.
                ' It is separate from the Others charge field.
                local_objCurrentInvoice.OtherTaxableChargeCurrencyCode = local_CalnoRixComboBox.Text
                local_objCurrentInvoice = Nothing

                local_objCalnoRixData = Nothing
                local_dtsCurrencyExchangeRate = Nothing
                local_CurrencyExchangeRateText = Nothing

                Me.cmbOtherTaxableCommissionChargeCurrencyCode.Text = local_CalnoRixComboBox.Text
                Call cmbOtherTaxableCommissionChargeCurrencyCode_Validated(cmbOtherTaxableCommissionChargeCurrencyCode)

                Me.cmbOtherTaxableDiscountChargeCurrencyCode.Text = local_CalnoRixComboBox.Text
                Call cmbOtherTaxableDiscountChargeCurrencyCode_Validated(cmbOtherTaxableDiscountChargeCurrencyCode)

                ' The Others box is updated through its one-argument overload, which never
                ' calls back into this handler.
                Me.cmbOtherTaxableOthersChargeCurrencyCode.Text = local_CalnoRixComboBox.Text
                Call cmbOtherTaxableOthersChargeCurrencyCode_Validated(cmbOtherTaxableOthersChargeCurrencyCode)

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Other Taxable Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Total Other Taxable Currency Code: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Cascade-only variant, called from the Others currency handler. It refreshes the total
    ''' rate and stores the code, without recalculating the total amount or copying the code to
    ''' other boxes.
    ''' </summary>
    Private Sub cmbTotalOtherTaxableCurrencyCode_Validated(ByVal sender As System.Object)

        Dim local_CalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim local_dtsCurrencyExchangeRate As DataSet
        Dim local_objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim local_objCalnoRixData As CalnoRix.Utilities.CalnoRixData
        Dim local_objCurrentInvoice As Global.QuareVel.UC.Invoice
        Dim local_CurrencyExchangeRateText As String

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                local_objCalnoRixData = New CalnoRix.Utilities.CalnoRixData

                If Len(local_CalnoRixComboBox.Text.Trim) = 0 Then
                    Me.txtTotalOtherTaxableExchangeRate.Text = Format(0, "####.000000")
                Else
                    local_objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    local_dtsCurrencyExchangeRate = local_objCurrencyExchangeRate.LoadCurrentProxy
                    local_objCurrencyExchangeRate = Nothing
                    local_CurrencyExchangeRateText = local_objCalnoRixData.GetValue(local_CalnoRixComboBox.Text, 3, 6, "", local_dtsCurrencyExchangeRate, "String")
                    Me.txtTotalOtherTaxableExchangeRate.Text = local_CurrencyExchangeRateText
                End If

                local_objCurrentInvoice = CType(Me.mbsInvoices.Current, Global.QuareVel.UC.Invoice)
                local_objCurrentInvoice.OtherTaxableChargeCurrencyCode = local_CalnoRixComboBox.Text
                local_objCurrentInvoice = Nothing

                local_objCalnoRixData = Nothing
                local_dtsCurrencyExchangeRate = Nothing
                local_CurrencyExchangeRateText = Nothing

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Other Taxable Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Total Other Taxable Currency Code: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Total Other Taxable Exchange Rate"

    ''' <summary>
    ''' Only warns. As with the Others rate box, a typed rate is used only by the percent
    ''' handler and is replaced on the next currency change.
    ''' </summary>
    Private Sub txtTotalOtherTaxableExchangeRate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalOtherTaxableExchangeRate.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Other Taxable Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Total Other Taxable Exchange Rate: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Total Other Taxable Charge Amount"

    Private Sub txtTotalOtherTaxableChargeAmount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalOtherTaxableChargeAmount.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                ' When the box is disabled, its value is derived, so it is rebuilt from the
                ' charges first. When it is enabled, the typed value is kept as the total and
                ' only the later amounts are refreshed.
                If Me.txtTotalOtherTaxableChargeAmount.Enabled = False Then
                    '2007 New Change: txtTotalOtherTaxableChargeAmount was Disabled.
                    Call Compute_TotalOtherTaxableAmount()
                End If
                ' Same order as every other handler: total, then FOB, then C&F, then CIF.
                Call Compute_FOBAmount()
                Call Compute_CAndFAmount()
                Call Compute_CIFAmount()

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Other Taxable Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Total Other Taxable Charge Amount: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#End Region

#Region "Event- and Control-Handling codes for Freight Charge Details"

#Region "Event- and Control-Handling codes for Freight Charge Percent"

    ''' <summary>
    ''' Recalculates the freight amount from the percent. When no currency is chosen or its rate
    ''' is not positive, the old amount is left in place. No totals are recalculated here.
    ''' </summary>
    Private Sub txtFreightChargePercent_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreightChargePercent.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                If Me.cmbFreightChargeCurrencyCode.Text <> "" And Val(Me.txtFreightChargeExchangeRate.Text) > 0 Then
                    Me.txtFreightChargeAmount.Text = Format(Val(Me.txtTotalInvoiceAmount.Text) * Val(Me.txtTotalInvoiceExchangeRate.Text) * (Val(local_CalnoRixNumericTextBox.Text) / 100) / Me.txtFreightChargeExchangeRate.Text, "#############.00")
                End If

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Freight Charge Percent: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Freight Charge Currency Code"

    ''' <summary>
    ''' Handles a freight currency change. It reloads the rate, recalculates the freight amount
    ''' and stores the code. Freight has no linked currency boxes, and this handler calls no
    ''' Compute_ routine.
    ''' </summary>
    Private Sub cmbFreightChargeCurrencyCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFreightChargeCurrencyCode.Validated

        Dim local_CalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim local_dtsCurrencyExchangeRate As DataSet
        Dim local_objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim local_objCalnoRixData As CalnoRix.Utilities.CalnoRixData
        Dim local_CurrencyExchangeRateText As String

        Try

            'Check if User has selected some record in Invoice grid
            If Not mobjCurrentInvoice Is Nothing Then

                local_objCalnoRixData = New CalnoRix.Utilities.CalnoRixData

                If Len(local_CalnoRixComboBox.Text.Trim) = 0 Then
                    Me.txtFreightChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    local_objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    local_dtsCurrencyExchangeRate = local_objCurrencyExchangeRate.LoadCurrentProxy
                    local_objCurrencyExchangeRate = Nothing
                    local_CurrencyExchangeRateText = local_objCalnoRixData.GetValue(local_CalnoRixComboBox.Text, 3, 6, "", local_dtsCurrencyExchangeRate, "String")
                    Me.txtFreightChargeExchangeRate.Text = local_CurrencyExchangeRateText
                End If

                If Val(Me.txtFreightChargeExchangeRate.Text) > 0 Then

                    ' Example: 8,000 × 1 × 2.5 / 100 ÷ 0.5 = 400.00.
                    Me.txtFreightChargeAmount.Text = Format(Val(Me.txtTotalInvoiceAmount.Text) * Val(Me.txtTotalInvoiceExchangeRate.Text) * (Val(Me.txtFreightChargePercent.Text) / 100) / Me.txtFreightChargeExchangeRate.Text, "#############.00")

                Else
                    Me.txtFreightChargeAmount.Text = Format(0, "#############.00")
                End If

                ' Stored on mobjCurrentInvoice directly, not through the binding source.
                mobjCurrentInvoice.FreightChargeCurrencyCode = local_CalnoRixComboBox.Text

                local_objCalnoRixData = Nothing
                local_dtsCurrencyExchangeRate = Nothing
                local_CurrencyExchangeRateText = Nothing

            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Freight Charge Currency Code: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#Region "Event- and Control-Handling codes for Freight Charge Exchange Rate"

    ''' <summary>
    ''' Only warns. A typed freight rate is read by the freight percent handler and replaced on
    ''' the next currency change.
    ''' </summary>
    Private Sub txtFreightChargeExchangeRate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreightChargeExchangeRate.Validated

        Dim local_CalnoRixNumericTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            'Check if User has selected some record in Invoice grid
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        Catch ex As Exception

            MessageBox.Show("Freight Charge Exchange Rate: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'INSERT INTO DATABASE ERROR LOG
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region

#End Region

#End Region


End Class
