''' <summary>
''' Computations on declaration amounts that the windows controls call with the text of their
''' boxes. Amounts are read with Val, so a blank or non-numeric amount counts as 0.
''' </summary>
Public Module CalnoRixComputation

    ''' <summary>
    ''' The total payable: the GST, customs duty, excise duty and other tax amounts added up. An
    ''' import ("INP") message type pays nothing. The declaration type and supply indicator are
    ''' taken as the callers hand them on and change nothing here.
    ''' </summary>
    Public Function Compute_TotalAmountPayable(ByVal strMessageType As String, ByVal strDeclarationType As String, _
                                               ByVal bolSupplyIndicator As Boolean, ByVal strGSTAmount As String, _
                                               ByVal strCustomsDutyAmount As String, ByVal strExciseDutyAmount As String, _
                                               ByVal strOtherTaxAmount As String) As String
        If Mid(strMessageType, 1, 3) = MessageType.INP.ToString Then Return "0"
        Return (Val(strGSTAmount) + Val(strCustomsDutyAmount) + Val(strExciseDutyAmount) + Val(strOtherTaxAmount)).ToString()
    End Function


    ''' <summary>FOB: the invoice amount and the optional item charge, each at its exchange rate.</summary>
    Public Function Compute_FOBAmount(ByVal strTotalInvoiceAmount As String, ByVal strTotalInvoiceExchangeRate As String, _
                                      ByVal strOptionalItemChargeAmount As String, ByVal strOptionalItemChargeExchangeRate As String) As String
        Return Format(Val(strTotalInvoiceAmount) * Val(strTotalInvoiceExchangeRate) + _
                      Val(strOptionalItemChargeAmount) * Val(strOptionalItemChargeExchangeRate), "#############.00")
    End Function

    ''' <summary>C and F: FOB and the freight charge at its exchange rate.</summary>
    Public Function Compute_CAndFAmount(ByVal strFOBAmount As String, ByVal strFreightChargeAmount As String, _
                                        ByVal strFreightChargeExchangeRate As String) As String
        Return Format(Val(strFOBAmount) + Val(strFreightChargeAmount) * Val(strFreightChargeExchangeRate), "#############.00")
    End Function

    ''' <summary>CIF: FOB, the freight and the insurance charges, each at its exchange rate.</summary>
    Public Function Compute_CIFAmount(ByVal strFOBAmount As String, ByVal strFreightChargeAmount As String, _
                                      ByVal strFreightChargeExchangeRate As String, ByVal strInsuranceChargeAmount As String, _
                                      ByVal strInsuranceChargeExchangeRate As String) As String
        Return Format(Val(strFOBAmount) + Val(strFreightChargeAmount) * Val(strFreightChargeExchangeRate) + _
                      Val(strInsuranceChargeAmount) * Val(strInsuranceChargeExchangeRate), "#############.00")
    End Function

    ''' <summary>The customs value: CIF and the other taxable charge at its exchange rate.</summary>
    Public Function Compute_CustomValue(ByVal strCIFAmount As String, ByVal strOtherTaxableChargeAmount As String, _
                                        ByVal strOtherTaxableChargeExchangeRate As String) As String
        Return Format(Val(strCIFAmount) + Val(strOtherTaxableChargeAmount) * Val(strOtherTaxableChargeExchangeRate), "#############.00")
    End Function

    ''' <summary>
    ''' A charge given as a percent of a base amount, in the charge's own currency, as the freight
    ''' percent box computes it. With no currency or no positive exchange rate the charge is 0.
    ''' </summary>
    Private Function Compute_PercentCharge(ByVal strCurrencyCode As String, ByVal strChargeExchangeRate As String, _
                                           ByVal strPercent As String, ByVal strBaseAmount As String, _
                                           ByVal strBaseExchangeRate As String) As String
        If strCurrencyCode = "" Or Not Val(strChargeExchangeRate) > 0 Then Return Format(0, "#############.00")
        Return Format(Val(strBaseAmount) * Val(strBaseExchangeRate) * (Val(strPercent) / 100) / Val(strChargeExchangeRate), "#############.00")
    End Function

    Public Function Compute_FreightChargeAmount(ByVal strCurrencyCode As String, ByVal strChargeExchangeRate As String, _
                                                ByVal strPercent As String, ByVal strBaseAmount As String, _
                                                ByVal strBaseExchangeRate As String) As String
        Return Compute_PercentCharge(strCurrencyCode, strChargeExchangeRate, strPercent, strBaseAmount, strBaseExchangeRate)
    End Function

    Public Function Compute_InsuranceChargeAmount(ByVal strCurrencyCode As String, ByVal strChargeExchangeRate As String, _
                                                  ByVal strPercent As String, ByVal strBaseAmount As String, _
                                                  ByVal strBaseExchangeRate As String) As String
        Return Compute_PercentCharge(strCurrencyCode, strChargeExchangeRate, strPercent, strBaseAmount, strBaseExchangeRate)
    End Function

    Public Function Compute_OtherTaxableChargeAmount(ByVal strCurrencyCode As String, ByVal strChargeExchangeRate As String, _
                                                     ByVal strPercent As String, ByVal strBaseAmount As String, _
                                                     ByVal strBaseExchangeRate As String) As String
        Return Compute_PercentCharge(strCurrencyCode, strChargeExchangeRate, strPercent, strBaseAmount, strBaseExchangeRate)
    End Function

    ''' <summary>A container number has 11 characters.</summary>
    Public Function Valid_Container_Length(ByVal strContainerNumber As String) As Boolean
        Return Len(strContainerNumber) = 11
    End Function

    ''' <summary>
    ''' The last digit of a container number is its check digit: over four letters and six digits,
    ''' each letter valued from 10 upwards leaving out the multiples of 11 ("?" below), each
    ''' character weighted by 2 to the power of its position; the sum modulo 11, then modulo 10.
    ''' </summary>
    Public Function Valid_Container_ID(ByVal strContainerNumber As String) As Boolean
        Const LETTER_VALUES As String = "A?BCDEFGHIJK?LMNOPQRSTU?VWXYZ"
        Dim strNumber As String = UCase(strContainerNumber)
        If Not strNumber Like "[A-Z][A-Z][A-Z][A-Z]#######" Then Return False
        Dim intSum As Integer = 0
        For intPosition As Integer = 0 To 9
            Dim chrDigit As Char = strNumber.Chars(intPosition)
            Dim intValue As Integer = If(Char.IsDigit(chrDigit), Val(chrDigit), 10 + LETTER_VALUES.IndexOf(chrDigit))
            intSum += intValue * (1 << intPosition)
        Next
        Return (intSum Mod 11) Mod 10 = Val(strNumber.Chars(10))
    End Function

End Module
