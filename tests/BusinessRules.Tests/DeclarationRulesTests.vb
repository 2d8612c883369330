Imports QuareVel.Business.Rules

''' <summary>The declaration rules of QuareVel.Business.Rules, on valid and invalid input.</summary>
Public Class DeclarationRulesTests

    <Fact>
    Public Sub BillOfLadingRuleRejectsBlankZeroAndDuplicate()
        Assert.Equal("Bill Of Lading must not be blank or zero.", New ValidateBillOfLadingRule01("").ValidationError())
        Assert.False(New ValidateBillOfLadingRule01("0").IsValid())
        Assert.True(New ValidateBillOfLadingRule01("0012").IsValid())
        Assert.Equal("Master/House BL/AWB already exist.", New ValidateBillOfLadingRule01(True).ValidationError())
        Assert.True(New ValidateBillOfLadingRule01(False).IsValid())
    End Sub

    <Fact>
    Public Sub ImporterCRRuleRejectsTheListedNumbersForDNGAndBKT()
        Assert.False(New ValidateImporterExporterRule02("99999990000C", "DNG", "").IsValid())
        Assert.False(New ValidateImporterExporterRule02("99991000000G", "BKT", "").IsValid())
        Assert.True(New ValidateImporterExporterRule02("99999990000C", "APS", "").IsValid())
    End Sub

    <Fact>
    Public Sub LastNextPortRuleAsksOnlyForAMissingPort()
        Assert.True(New ValidateLastNextPortRule01("O", "SGSIN").IsValid())
        Assert.Equal("Please declare Port Code.", New ValidateLastNextPortRule01("O", "").ValidationError())
    End Sub

    <Fact>
    Public Sub ContainerRuleStopsAtTheLimitAndPastIt()
        Assert.True(New ValidateContainerRule04(98).IsValid())
        Assert.False(New ValidateContainerRule04(99).IsValid())
        Assert.False(New ValidateContainerRule04(100).IsValid())
    End Sub

    <Fact>
    Public Sub MonthSpanRulesPassABlankDate()
        Assert.True(New ValidateDepartureDateRule02("", "1/1/2024").IsValid())
        Assert.True(New ValidateRemovalDatesRule02("1/1/2024", "").IsValid())
    End Sub

    <Fact>
    Public Sub HSCodeRuleWarnsOnDirectImportOfListedItemTypes()
        Assert.False(New ValidateHSCodeRule01("DI", "t").IsValid())
        Assert.True(New ValidateHSCodeRule01("DI", "X").IsValid())
        Assert.True(New ValidateHSCodeRule01("BW", "L").IsValid())
    End Sub

    <Fact>
    Public Sub DeclarationFieldRaisesFieldStateChanges()
        Dim objField As New DeclarationField
        Dim lstStates As New List(Of String)
        AddHandler objField.StateChange, Sub(sender, e) lstStates.Add(CStr(sender))

        objField.ChangeStateEndUserPartyRule01("OUT01")
        objField.ChangeStateEndUserPartyRule01("IPT01")
        objField.ChangeStateTotalCIFFOBValueRule01("INP01", "APS", False, "FP01")
        objField.ChangeStateTotalCIFFOBValueRule01("INP01", "APS", False, "ZN01")

        Assert.Equal({"EndUserParty=Optional", "EndUserParty=Disable",
                      "TotalCIFFOBValue=Optional", "TotalCIFFOBValue=Mandatory"}, lstStates)
    End Sub

    ''' <summary>
    ''' The screens share one DeclarationField, so no rule may raise the state another rule left:
    ''' a COO keeps its certificate sections, and an OUT DRT with no places yet leaves the
    ''' in-transport section as it is (an empty state).
    ''' </summary>
    <Fact>
    Public Sub DeclarationFieldRulesRaiseTheirOwnStateWhateverRanBefore()
        Dim objField As New DeclarationField
        Dim lstStates As New List(Of String)
        AddHandler objField.StateChange, Sub(sender, e) lstStates.Add(CStr(sender))

        objField.ChangeStateEndUserPartyRule01("OUTUPD")
        objField.ChangeStatePercentOfPreferenceContentRule01("OUTUPD", False, ",")
        objField.ChangeStateCertificateRule01("COODEC", False)
        objField.ChangeStateOutTransportRule("INPDEC", "SFZ", "", "", "", "")
        objField.ChangeStateInTransportRule("OUTUPD", "DRT", "", "", "", "")
        objField.ChangeStateOutTransportRule("INPDEC", "SFZ", "", "", "", "")
        objField.ChangeStateGSTRateRule01("INPDEC", "GTR", "N")

        Assert.Equal({"EndUserParty=Optional", "PercentOfPreferenceContent=Disable", "Certificate=Enable",
                      "OutTransport=Disable", "InTransport=", "OutTransport=Disable", "GSTRate=Mandatory"}, lstStates)
    End Sub

    <Fact>
    Public Sub TotalAmountPayableAddsTheTaxesExceptForImports()
        Assert.Equal(12.5, CDbl(CalnoRixComputation.Compute_TotalAmountPayable("IPT01", "GTR", False, "5", "2.5", "3", "2")))
        Assert.Equal(0.0, CDbl(CalnoRixComputation.Compute_TotalAmountPayable("INP01", "APS", True, "5", "2.5", "3", "2")))
    End Sub

    <Fact>
    Public Sub InvoiceAmountsFollowFromTheirExchangeRates()
        Assert.Equal(160.0, CDbl(CalnoRixComputation.Compute_FOBAmount("100", "1.5", "10", "1")))
        Assert.Equal(176.0, CDbl(CalnoRixComputation.Compute_CIFAmount("160", "5", "2", "6", "1")))
        Assert.Equal(8.0, CDbl(CalnoRixComputation.Compute_FreightChargeAmount("USD", "2", "10", "100", "1.6")))
        Assert.Equal(0.0, CDbl(CalnoRixComputation.Compute_FreightChargeAmount("", "2", "10", "100", "1.6")))
    End Sub

    <Fact>
    Public Sub ContainerNumberCheckDigit()
        Assert.True(CalnoRixComputation.Valid_Container_ID("CSQU3054383"))
        Assert.False(CalnoRixComputation.Valid_Container_ID("CSQU3054384"))
        Assert.False(CalnoRixComputation.Valid_Container_Length("CSQU305438"))
    End Sub

End Class
