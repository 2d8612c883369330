Imports System.Linq
Imports QuareVel.Business.Rules.Utilities

Partial Public Class DeclarationField

    Public Sub ChangeStateEndUserPartyRule01(ByVal strMessageType As String)

        Try

            ' Only the first three characters of the message type decide the state. Mid
            ' returns a shorter input whole, so a two-character value simply matches no case.
            Select Case Mid(strMessageType, 1, 3)
                Case "OUT", "TNP"

                    mstrState = "Optional"

                Case Else

                    mstrState = "Disable"

            End Select

            ' Listeners get one "Field=State" string, e.g. "EndUserParty=Optional". The state
            ' words are exactly "Mandatory", "Optional" and "Disable".
            RaiseEvent StateChange("EndUserParty=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            ' On any failure the state is cleared to an empty string and the error is rethrown
            ' wrapped with the rule name. The notice is the last step in the Try, so a failure
            ' before it raises nothing.
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateEndUserPartyRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateEndUserPartyRule02(ByVal strMessageType As String, ByVal bolStrategicGoodsIndicator As Boolean)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "OUT", "TNP"

                    ' The strategic goods flag only raises the level for OUT and TNP. Every
                    ' other message type is disabled whatever the flag says.
                    If bolStrategicGoodsIndicator Then

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Optional"

                    End If

                Case Else

                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("EndUserParty=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateEndUserPartyRule02", ex)
        End Try

    End Sub

    Public Sub ChangeStateEngineCapacityRule(ByVal strMessageType As String, ByVal strHSType As String)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"

                    ' Only the non-OUT branch depends on the HS type, where "V" makes the
                    ' field mandatory.
                    If strHSType = "V" Then

                        mstrState = "Optional"

                    Else

                        mstrState = "Optional"

                    End If

                Case Else

                    If strHSType = "V" Then

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Optional"

                    End If


            End Select

            RaiseEvent StateChange("EngineCapacity=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateEngineCapacityRule", ex)
        End Try

    End Sub

    Public Sub ChangeStateEntryYearRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean, ByVal strCertTypes As String, ByVal strApplicationProductType As String)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"

                    ' With the CO indicator False the field is disabled.
                    If bolWithCOIndicator Then

                        ' Certificate types are matched as comma-wrapped codes, so the list
                        ' needs a leading and a trailing comma. ",9,18," matches both codes,
                        ' "9,18" matches neither, and ",19," does not match ",9,". A Nothing
                        ' list throws and is reported through the Catch.
                        If (strCertTypes.Contains(",9,") Or strCertTypes.Contains(",18,")) And _
                            strApplicationProductType = "TX" Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Disable"
                        End If

                    Else
                        mstrState = "Disable"
                    End If

                Case "COO"

                    If (strCertTypes.Contains(",9,") Or strCertTypes.Contains(",18,")) And _
                        strApplicationProductType = "TX" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If

                Case Else

                    mstrState = "Disable"

            End Select


            RaiseEvent StateChange("EntryYear=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateEntryYearRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateESDNPRule(ByVal bolDutiable As Boolean, _
                                    ByVal strHSCode As String)

        Try

            ' Dutiable goods with an HS code starting "87" are always disabled. The exact-code
            ' check below never runs for them.
            If bolDutiable And Left(strHSCode, 2) <> "87" Then


                mstrState = "Optional"

                ' These are exact whole-string matches, so a code with padding or a different
                ' length stays Optional. Mandatory overrides the Optional set just above.
                If strHSCode = "24022010" Or strHSCode = "240310100" Or strHSCode = "240210000" Or _
                    strHSCode = "240220900" Or strHSCode = "240290100" Or strHSCode = "240290900" Then

                    mstrState = "Mandatory"

                End If

            Else

                mstrState = "Disable"

            End If

            RaiseEvent StateChange("ESDNP=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateESDNPRule", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The result depends only on the message type. The dutiable flag and HS type are accepted
    ''' but never read.
    ''' </summary>
    Public Sub ChangeStateESDNPRule01(ByVal strMessageType As String, _
                                      ByVal bolDutiable As Boolean, _
                                      ByVal strHSType As String)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("ESDNP=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateESDNPRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateESDNPRule02(ByVal bolDutiable As Boolean, ByVal strHSType As String)

        Try

            ' Only HS types "L", "T" and "C" qualify, and only when dutiable. Non-dutiable
            ' goods are always disabled.
            If bolDutiable And (strHSType = "L" Or strHSType = "T" Or strHSType = "C") Then

                mstrState = "Mandatory"

            Else

                mstrState = "Disable"

            End If

            RaiseEvent StateChange("ESDNP=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateESDNPRule02", ex)

        End Try

    End Sub

    Public Sub ChangeStateExchangeRateRule(ByVal strCurrencyCode As String)

        Try

            ' A Nothing currency code throws on Trim and is reported through the Catch. A
            ' blank code is treated like SGD.
            If Len(strCurrencyCode.Trim) <> 0 Then
                ' The comparison uses the untrimmed code, so " SGD" counts as a foreign
                ' currency and makes the rate mandatory.
                If strCurrencyCode <> "SGD" Then
                    mstrState = "Mandatory"
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("ExchangeRate=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateExchangeRateRule", ex)
        End Try

    End Sub

    Public Sub ChangeStateExciseDutyAmountRule01(ByVal strMessageType As String, _
                                       ByVal strDeclarationType As String, _
                                       ByVal bolDutiableIndicator As Boolean, _
                                       ByVal strReceiptCategory As String, _
                                       ByVal strDGIndicator As String)

        Try

            ' Message types outside IPT, INP, OUT and TNP match no case, so the previous state
            ' is raised unchanged.
            Select Case Left(strMessageType, 3)
                Case "IPT"
                    If bolDutiableIndicator Then

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Optional"

                    End If

                Case "INP"

                    If bolDutiableIndicator Then

                        ' A BW receipt category relaxes the amount for every declaration type.
                        ' The APS and SHO exemptions need their second condition as well.
                        If (strDeclarationType = "APS" And strDGIndicator = "Y") Or _
                           (strDeclarationType = "SHO" And strReceiptCategory = "MES") Or _
                           (strReceiptCategory = "BW") Then

                            mstrState = "Optional"

                        Else

                            mstrState = "Mandatory"

                        End If
                    Else

                        mstrState = "Optional"

                    End If

                Case "OUT", "TNP"

                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("ExciseDutyAmount=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateExciseDutyAmountRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateExhibitionTemporaryImportPeriodRule01(ByVal strDeclarationType As String)

        Try

            ' This overload ignores the message type. For message-type-specific rules on the
            ' start date, use Rule02.
            Select Case strDeclarationType
                Case "TCS", "TCR", "TCE", "TCO"

                    mstrState = "Mandatory"

                Case Else

                    mstrState = "Optional"

            End Select



            RaiseEvent StateChange("ExhibitionTemporaryImportPeriod=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateExhibitionTemporaryImportPeriodRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateExhibitionTemporaryImportPeriodRule02(ByVal strMessageType As String, _
                                                                ByVal strDeclarationType As String)

        Try

            Select Case Left(strMessageType, 3)
                Case "INP"

                    Select Case strDeclarationType
                        ' BKT is mandatory here for INP as well as for IPT and OUT. The
                        ' TCS/TCR/TCE/TCO group is mandatory only for INP.
                        Case "TCS", "TCR", "TCE", "TCO", "BKT"
                            mstrState = "Mandatory"
                        Case Else
                            mstrState = "Optional"
                    End Select

                Case "IPT", "OUT"

                    Select Case strDeclarationType
                        Case "BKT"
                            mstrState = "Mandatory"
                        Case Else
                            mstrState = "Optional"
                    End Select

                Case Else

                    mstrState = "Optional"

            End Select

            ' This rule drives the start date field, not the ExhibitionTemporaryImportPeriod
            ' field set by Rule01.
            RaiseEvent StateChange("ExhibitionTemporaryImportPeriodStartDate=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateExhibitionTemporaryImportPeriodRule02", ex)
        End Try

    End Sub

    Public Sub ChangeStateExporterPartyRule01(ByVal strMessageType As String, ByVal strDeclarationType As String)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "INP"

                    ' The declaration type is trimmed before comparison, so "REX " still makes
                    ' the exporter mandatory.
                    If strDeclarationType.Trim() = "REX" Then

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Optional"

                    End If

                Case "OUT", "COO"

                    mstrState = "Mandatory"

                Case Else

                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("ExporterParty=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateExporterPartyRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateExporterPartyAddressRule01(ByVal strMessageType As String, _
                                                     ByVal bolWithCOIndicator As Boolean, _
                                                     ByVal bolNameState As Boolean, _
                                                     ByVal strOriginalState As String)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"

                    If bolWithCOIndicator Then

                        If bolNameState Then

                            mstrState = "Mandatory"

                        Else

                            ' The caller's own state string is raised as given and never
                            ' checked. Outside OUT with CO and the name flag, the field keeps
                            ' the state the caller passes in.
                            mstrState = strOriginalState

                        End If

                    Else

                        mstrState = strOriginalState

                    End If

                Case Else

                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("ExporterPartyAddress=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateExporterPartyAddressRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateFinalDestinationCountryRule01(ByVal strMessageType As String, _
                                                        ByVal strDeclarationType As String, _
                                                        ByVal bolIsSeaStore As Boolean, _
                                                        Optional ByVal strOutTransportMode As String = "")

        ' Created before the Try so that the Catch can dispose it too. There is no Finally, so
        ' both paths call Dispose themselves.
        Dim objStringFunction As New StringFunction

        Try

            Select Case Mid(strMessageType.Trim(), 1, 3)

                Case "INP"

                    ' An empty out transport mode, including the default "", disables the
                    ' field for INP, OUT, TNP and COO.
                    If Len(strOutTransportMode.Trim()) <> 0 Then

                        If objStringFunction.Inside(Trim(strDeclarationType), "REX,SFZ") Then

                            If bolIsSeaStore Then

                                mstrState = "Optional"

                            Else

                                mstrState = "Mandatory"

                            End If

                        Else

                            ' For a declaration type outside REX and SFZ that is not a sea
                            ' store, no state is set here. The previous state is raised.
                            If bolIsSeaStore = True Then

                                mstrState = "Optional"

                            End If

                        End If

                    Else

                        mstrState = "Disable"

                    End If

                Case "OUT"

                    If Len(strOutTransportMode.Trim()) <> 0 Then

                        If bolIsSeaStore Then

                            mstrState = "Optional"

                        Else

                            mstrState = "Mandatory"

                        End If

                    Else

                        mstrState = "Disable"

                    End If


                Case "TNP"

                    If Len(strOutTransportMode.Trim()) <> 0 Then

                        If bolIsSeaStore Then

                            mstrState = "Optional"

                        Else

                            mstrState = "Mandatory"

                        End If

                    Else

                        mstrState = "Disable"

                    End If


                Case "COO"

                    If Len(strOutTransportMode.Trim()) <> 0 Then

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Disable"

                    End If


                Case Else

                    mstrState = "Optional"

            End Select

            ' The helper is disposed before the notice is raised, so listeners run after it is
            ' released.
            objStringFunction.Dispose()

            RaiseEvent StateChange("FinalDestinationCountry=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New System.Exception("Unable to validate rule : ChangeStateFinalDestinationCountryRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateFreightForwarderPartyRule01(Optional ByVal bolIsConsoleConsignment As Boolean = False)

        Try

            ' This rule and Rule02 both raise FreightForwarderParty, so whichever runs last
            ' sets the field.
            If bolIsConsoleConsignment = True Then

                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            RaiseEvent StateChange("FreightForwarderParty=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateFreightForwarderPartyRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateFreightForwarderPartyRule02(ByVal strMessageType As String, _
                                                      ByVal bolIsInTransSeaAir As Boolean, _
                                                      ByVal bolIsOutTransSeaAir As Boolean, _
                                                      ByVal bolHAWBHUCRHBL As Boolean)

        Try

            Select Case Mid(strMessageType.Trim(), 1, 3)
                Case "IPT", "INP", "TNP", "OUT"

                    ' Sea or air on either leg is enough. With neither, the field is disabled
                    ' even when the HAWB/HUCR/HBL flag is set.
                    If bolIsInTransSeaAir Or bolIsOutTransSeaAir Then

                        If bolHAWBHUCRHBL Then

                            mstrState = "Mandatory"

                        Else

                            mstrState = "Optional"

                        End If

                    Else

                        mstrState = "Disable"

                    End If

                Case Else

                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("FreightForwarderParty=" + mstrState, System.EventArgs.Empty)


        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateFreightForwarderPartyRule02", ex)
        End Try

    End Sub

    Public Sub ChangeStateFreightPartyRule02(ByVal strHAWBHUCRHBL As String)

        Try

            ' A reference made only of spaces counts as empty, because Trim runs before the
            ' length test.
            If Len(Trim(strHAWBHUCRHBL)) <> 0 Then

                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            RaiseEvent StateChange("FreightParty=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateFreightPartyRule02", ex)
        End Try

    End Sub

    Public Sub ChangeStateFreightPartyRule03(ByVal bolInTransAirSea As Boolean, _
                                             ByVal strHAWBHUCRHBL As String, _
                                             Optional ByVal strMessageType As String = "", _
                                             Optional ByVal strDeclarationType As String = "")

        Try

            ' With the default empty message type, this always takes the non-TNP branch.
            If Mid(strMessageType, 1, 3) = "TNP" Then

                ' For TNP, the TTI and TTF declaration types take precedence and disable the
                ' field even when the air/sea and reference conditions would make it
                ' mandatory.
                If strDeclarationType = "TTI" Or strDeclarationType = "TTF" Then

                    mstrState = "Disable"

                ElseIf bolInTransAirSea And Len(Trim(strHAWBHUCRHBL)) <> 0 Then

                    mstrState = "Mandatory"

                Else

                    mstrState = "Optional"

                End If

            Else

                If bolInTransAirSea And Len(Trim(strHAWBHUCRHBL)) <> 0 Then

                    mstrState = "Mandatory"

                Else

                    mstrState = "Optional"

                End If


            End If

            RaiseEvent StateChange("FreightParty=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateFreightPartyRule02", ex)
        End Try

    End Sub

    Public Sub ChangeStateGSPDonorCountryRule01(ByVal strMessageType As String, _
                                               ByVal strCertTypes As String, _
                                               ByVal bolWithCOIndicator As Boolean)

        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"

                    If bolWithCOIndicator Then

                        ' GSP donor country depends only on certificate code 2, wrapped in
                        ' commas as in ",2,". For OUT it also needs the CO indicator.
                        If strCertTypes.Contains(",2,") Then

                            mstrState = "Mandatory"

                        Else

                            mstrState = "Disable"

                        End If

                    Else

                        mstrState = "Disable"

                    End If

                Case "COO"

                    If strCertTypes.Contains(",2,") Then

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Disable"

                    End If

                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("GSPDonorCountry=" + mstrState, System.EventArgs.Empty)

        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateGSPDonorCountryRule01", ex)
        End Try

    End Sub
    Public Sub ChangeStateGSTAmountRule01(ByVal strMessageType As String, _
                                          ByVal strDeclarationType As String, _
                                          ByVal strDGIndicator As String, _
                                          Optional ByVal strReleaseLocationCode As String = "", _
                                          Optional ByVal strReceiptLocationCode As String = "", _
                                          Optional ByVal strReceiptCategory As String = "", _
                                          Optional ByVal strReleaseCategory As String = "")

        Try
            Select Case Left(strMessageType, 3)
                Case "IPT"

                    ' IndexOf = 0 means the code starts with "FP". For example, "FP01"
                    ' matches, while "XFP" (index 1) and the default "" (-1) do not. Or does
                    ' not short-circuit, so an explicit Nothing in any of the four arguments
                    ' throws.
                    If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                       strReleaseLocationCode.IndexOf("FP") = 0 Or _
                       strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                Case "INP"
                    Select Case strDeclarationType
                        Case "APS"
                            ' For APS, a DG indicator of "Y" makes the amount optional before
                            ' the FP and TFC checks are reached.
                            If strDGIndicator = "Y" Then
                                mstrState = "Optional"
                            ElseIf strReceiptLocationCode.IndexOf("FP") = 0 Or _
                              strReleaseLocationCode.IndexOf("FP") = 0 Or _
                              strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If

                        Case Else
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then

                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select
                Case "OUT", "TNP"
                    mstrState = "Disable"
                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("GSTAmount=" + mstrState, System.EventArgs.Empty)
        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateGSTAmountRule01", ex)
        End Try

    End Sub
    Public Sub ChangeStateGSTRateRule01(ByVal strMessageType As String, _
                            ByVal strDeclarationType As String, _
                            ByVal strDGIndicator As String, _
                            Optional ByVal strReleaseLocationCode As String = "", _
                            Optional ByVal strReceiptLocationCode As String = "", _
                            Optional ByVal strReceiptCategory As String = "", _
                            Optional ByVal strReleaseCategory As String = "")

        Try

            Select Case Left(strMessageType, 3)
                Case "IPT"
                    If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                        strReleaseLocationCode.IndexOf("FP") = 0 Or _
                        strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                Case "INP"
                    ' Other declaration types than APS take the FP and TFC checks alone, as in
                    ' the GST amount rule.
                    Select Case strDeclarationType
                        Case "APS"

                            If strDGIndicator = "Y" Then
                                mstrState = "Optional"
                            ElseIf strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                  strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                  strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If

                        Case Else
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select
                Case "OUT", "TNP"
                    mstrState = "Disable"
                Case Else
                    ' Unrecognised message types make the rate mandatory here.
                    mstrState = "Mandatory"
            End Select

            RaiseEvent StateChange("GSTRate=" + mstrState, System.EventArgs.Empty)
        Catch ex As System.Exception
            mstrState = ""
            Throw New System.Exception("Unable to validate rule : ChangeStateGSTRateRule01", ex)
        End Try
    End Sub


End Class
