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

End Module
