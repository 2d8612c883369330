Imports QuareVel.Business.Rules.Utilities

Partial Public Class DeclarationField

#Region "Private Data Member"
#End Region

#Region "ChangeState Methods (Left)"

    ''' <summary>
    ''' Sets the next-port field to Mandatory only for sea-store IPT/OUT-style messages on transport
    ''' mode "1". All other combinations give Optional.
    ''' </summary>
    Public Sub ChangeStateLoadingNextPortRule01(ByVal strMessageType As String, ByVal bolIsSeaStore As Boolean, ByVal strTransportMode As String)
        Try
            ' The transport mode is compared exactly, so "1 " or " 1" yields Optional.
            If strTransportMode = "1" Then
                ' Only the first three characters decide, with no trimming, so a leading blank
                ' makes the message type fall to Optional.
                Dim strMsgType As String = Mid(strMessageType, 1, 3)
                If strMsgType = "INP" OrElse strMsgType = "OUT" Then
                    If bolIsSeaStore Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Optional"
            End If
            ' Handlers receive "Field=State" in the sender argument and must split on "=".
            ' EventArgs carry nothing.
            RaiseEvent StateChange("LoadingNextPort=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            ' The state is cleared so no caller reads a state left from the failed rule. The
            ' original error is kept as the inner exception.
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateLoadingNextPortRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateLoadingFinalPortRule01(ByVal strMessageType As String, ByVal bolIsSeaStore As Boolean, ByVal bolIsLiquorTobacco As Boolean, ByVal strTransportMode As String)
        Try
            If strTransportMode = "1" Then
                ' The message type is trimmed before its prefix is taken, so leading blanks still
                ' match. A Nothing message type throws here and is rethrown wrapped.
                Dim strMsgType As String = Mid(strMessageType.Trim(), 1, 3)
                If strMsgType = "INP" OrElse strMsgType = "OUT" Then
                    ' The field is Mandatory only when the goods are both sea store and
                    ' liquor/tobacco. And evaluates both flags.
                    If bolIsSeaStore And bolIsLiquorTobacco Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("LoadingFinalPort=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateLoadingFinalPortRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateManufacturerPartyRule00(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean, ByVal strCertTypes As String)
        Try
            Dim strMsgType As String = Mid(strMessageType, 1, 3)
            If strMsgType = "OUT" Then
                If bolWithCOIndicator Then
                    ' strCertTypes must be a comma list with a comma at both ends, such as
                    ' ",1,24,". A bare "1,24" never matches ",1,". Wrapping each code in commas
                    ' keeps ",12," from matching code 1. The code list is repeated in the COO
                    ' branch, so change both lists together.
                    If strCertTypes.Contains(",1,") _
                    Or strCertTypes.Contains(",2,") _
                    Or strCertTypes.Contains(",5,") _
                    Or strCertTypes.Contains(",9,") _
                    Or strCertTypes.Contains(",10,") _
                    Or strCertTypes.Contains(",16,") _
                    Or strCertTypes.Contains(",18,") _
                    Or strCertTypes.Contains(",19,") _
                    Or strCertTypes.Contains(",21,") _
                    Or strCertTypes.Contains(",23,") _
                    Or strCertTypes.Contains(",25,") _
                    Or strCertTypes.Contains(",27,") _
                    Or strCertTypes.Contains(",29,") _
                    Or strCertTypes.Contains(",31,") _
                    Or strCertTypes.Contains(",32,") _
                    Or strCertTypes.Contains(",33,") Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Else
                    mstrState = "Optional"
                End If
            ElseIf strMsgType = "COO" Then
                If strCertTypes.Contains(",1,") _
                Or strCertTypes.Contains(",2,") _
                Or strCertTypes.Contains(",5,") _
                Or strCertTypes.Contains(",9,") _
                Or strCertTypes.Contains(",10,") _
                Or strCertTypes.Contains(",16,") _
                Or strCertTypes.Contains(",18,") _
                Or strCertTypes.Contains(",19,") _
                Or strCertTypes.Contains(",21,") _
                Or strCertTypes.Contains(",23,") _
                Or strCertTypes.Contains(",25,") _
                Or strCertTypes.Contains(",27,") _
                Or strCertTypes.Contains(",29,") _
                Or strCertTypes.Contains(",31,") _
                Or strCertTypes.Contains(",32,") _
                Or strCertTypes.Contains(",33,") Then
                    mstrState = "Mandatory"
                Else
                    mstrState = "Optional"
                End If
            Else
                ' Message types other than OUT and COO disable the field rather than leave it
                ' optional.
                mstrState = "Disable"
            End If

            RaiseEvent StateChange("ManufacturerParty=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateManufacturerPartyRule00", ex)
        End Try
    End Sub

    Public Sub ChangeStateManufacturingCostDateRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Dim strMsgType As String = Left(strMessageType, 3)

            If strMsgType = "OUT" Then
                ' A CO-linked export keeps the date optional. Without the CO indicator the date is
                ' disabled.
                If bolWithCOIndicator Then
                    mstrState = "Optional"
                Else
                    mstrState = "Disable"
                End If
            ElseIf strMsgType = "COO" Then
                mstrState = "Optional"
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("ManufacturingCostDate=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateManufacturingCostDateRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateModelRule01(ByVal strMessageType As String)
        Try
            ' Only the four listed message prefixes enable the field. Anything else, including a
            ' short or empty message type, disables it.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("Model=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            Throw New Exception("Unable to validate rule : ChangeStateModelRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateMotorVehicleProductCodeRule01(ByVal strHSType As String, ByVal strPlaceOfRelease As String)
        Try
            If strHSType = "V" Then
                ' For vehicles (HS type "V"), these three release places relax the product code to
                ' Optional. Every other release place requires it.
                If strPlaceOfRelease = "SPSTK" Or strPlaceOfRelease = "SPNOSTK" Or strPlaceOfRelease = "SPGST" Then
                    mstrState = "Optional"
                Else
                    mstrState = "Mandatory"
                End If
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("MotorVehicleProductCode=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateMotorVehicleProductCodeRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateMotorVehicleInformationRule01(ByVal strHSType As String)
        Try
            If strHSType = "V" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("MotorVehicleInfo=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateMotorVehicleInformationRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateNumberOfItemsRule(ByVal strMessageType As String)
        Try
            ' Same message-type set as the Model rule, but here the field is Mandatory rather than
            ' Optional.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("NumberOfItems=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateNumberOfItemsRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateOceanFreightChargeRule(ByVal strUnitPriceTermType As String)
        Try
            ' CIF and CFR price terms already include freight, so the charge is not entered
            ' separately. Any other term, including blank, makes it Mandatory.
            If strUnitPriceTermType = "CIF" Or strUnitPriceTermType = "CFR" Then
                mstrState = "Disable"
            Else
                mstrState = "Mandatory"
            End If
            RaiseEvent StateChange("OceanFreightCharge=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOceanFreightChargeRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateOptionalItemChargeRule(ByVal bolAdValoremIndicator As Boolean)
        Try
            If bolAdValoremIndicator Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("OptionalItemCharge=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOptionalItemChargeRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateOptionalItemChargeRule01(ByVal strMessageType As String, ByVal bolIsDutiable As Boolean)
        Try
            Dim strMsgType As String = Mid(strMessageType, 1, 3)
            ' Only dutiable IPT or INP messages allow the charge. Every other message type
            ' disables it.
            If strMsgType = "IPT" OrElse strMsgType = "INP" Then
                If bolIsDutiable Then
                    mstrState = "Optional"
                Else
                    mstrState = "Disable"
                End If
            ElseIf strMsgType = "OUT" Then
                mstrState = "Disable"
            ElseIf strMsgType = "TNP" Then
                mstrState = "Disable"
            Else
                mstrState = "Disable"
            End If
            ' This rule and ChangeStateOptionalItemChargeRule raise the same "OptionalItemCharge="
            ' key, so whichever runs last sets the field.
            RaiseEvent StateChange("OptionalItemCharge=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOptionalItemChargeRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateOriginalRegistrationDateRule(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal bolIsUsedVehicle As Boolean)
        Try
            If bolIsUsedVehicle Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("OriginalRegistrationDate=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOriginalRegistrationDateRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateOriginCriterionRule01(ByVal strMessageType As String, ByVal strCertTypes As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Dim strMsgType As String = Mid(strMessageType, 1, 3)
            If strMsgType = "OUT" Then
                If bolWithCOIndicator Then
                    ' This uses the same comma-wrapped matching as ManufacturerParty but a
                    ' different code list, and the list appears again in the COO branch. Keep the
                    ' two lists in step.
                    If strCertTypes.Contains(",1,") _
                    Or strCertTypes.Contains(",2,") _
                    Or strCertTypes.Contains(",3,") _
                    Or strCertTypes.Contains(",12,") _
                    Or strCertTypes.Contains(",16,") _
                    Or strCertTypes.Contains(",17,") _
                    Or strCertTypes.Contains(",19,") _
                    Or strCertTypes.Contains(",20,") _
                    Or strCertTypes.Contains(",21,") _
                    Or strCertTypes.Contains(",22,") _
                    Or strCertTypes.Contains(",23,") _
                    Or strCertTypes.Contains(",25,") _
                    Or strCertTypes.Contains(",26,") _
                    Or strCertTypes.Contains(",27,") _
                    Or strCertTypes.Contains(",28,") _
                    Or strCertTypes.Contains(",29,") _
                    Or strCertTypes.Contains(",30,") _
                    Or strCertTypes.Contains(",31,") _
                    Or strCertTypes.Contains(",32,") _
                    Or strCertTypes.Contains(",33,") _
                    Or strCertTypes.Contains(",34,") Then
                        mstrState = "Mandatory"
                    ElseIf strCertTypes.Contains(",24,") Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                Else
                    mstrState = "Disable"
                End If
            ElseIf strMsgType = "COO" Then
                ' A COO message ignores bolWithCOIndicator and decides on certificate codes alone.
                If strCertTypes.Contains(",1,") _
                Or strCertTypes.Contains(",2,") _
                Or strCertTypes.Contains(",3,") _
                Or strCertTypes.Contains(",12,") _
                Or strCertTypes.Contains(",16,") _
                Or strCertTypes.Contains(",17,") _
                Or strCertTypes.Contains(",19,") _
                Or strCertTypes.Contains(",20,") _
                Or strCertTypes.Contains(",21,") _
                Or strCertTypes.Contains(",22,") _
                Or strCertTypes.Contains(",23,") _
                Or strCertTypes.Contains(",25,") _
                Or strCertTypes.Contains(",26,") _
                Or strCertTypes.Contains(",27,") _
                Or strCertTypes.Contains(",28,") _
                Or strCertTypes.Contains(",29,") _
                Or strCertTypes.Contains(",30,") _
                Or strCertTypes.Contains(",31,") _
                Or strCertTypes.Contains(",32,") _
                Or strCertTypes.Contains(",33,") _
                Or strCertTypes.Contains(",34,") Then
                    mstrState = "Mandatory"
                ElseIf strCertTypes.Contains(",24,") Then
                    mstrState = "Optional"
                Else
                    mstrState = "Disable"
                End If
            Else
                mstrState = "Disable"
            End If

            RaiseEvent StateChange("OriginCriterion=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOriginCriterionRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateOtherTaxableChargeRule(ByVal bolAdValoremIndicator As Boolean)
        Try
            If bolAdValoremIndicator Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("OtherTaxableCharge=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOtherTaxableChargeRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateOuterPackRule01(ByVal strMessageType As String, ByVal strHSType As String, ByVal bolSeaStoreIndicator As Boolean)

        Dim strFunction As New StringFunction

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    ' The trimmed HS type is tested against the list "L,T,C". All branches under
                    ' these message types currently yield Optional.
                    If strFunction.Inside(Trim(strHSType), "L,T,C") Then
                        If Not bolSeaStoreIndicator Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        mstrState = "Optional"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            ' The StringFunction is disposed before the event is raised, and the catch block
            ' disposes it on failure too.
            strFunction.Dispose()
            RaiseEvent StateChange("OuterPackQuantity=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            strFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateOuterPackRule01", ex)
        End Try
    End Sub


    Public Sub ChangeStateOutPackRule(ByVal bolIsDutiable As Boolean, ByVal strDutyRateType As String, ByVal strReleaseCategory As String, ByVal strReceiptCategory As String, ByVal strItemType As String)
        Try
            ' Any one of these conditions brings the field into play. Or evaluates every
            ' comparison, and a Nothing string compares equal to "" under VB string comparison.
            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" _
            Or strReleaseCategory = "BW" Or strReceiptCategory = "BW" Then

                ' Item types L, T and C make the pack Mandatory. Other item types leave it
                ' Optional while the outer condition holds.
                If strItemType = "L" Or strItemType = "T" Or strItemType = "C" Then
                    mstrState = "Mandatory"
                Else
                    mstrState = "Optional"
                End If

            Else
                mstrState = "Disable"

            End If
            RaiseEvent StateChange("OutPack=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOutPackRule", ex)
        End Try
    End Sub


    Public Sub ChangeStateOutPackUOMRule(ByVal bolIsDutiable As Boolean, ByVal strDutyRateType As String, ByVal strReleaseCategory As String, ByVal strReceiptCategory As String, ByVal strItemType As String)
        Try
            ' Unlike ChangeStateOutPackRule, both categories are trimmed here, so "BW " also
            ' counts as bonded. A Nothing category throws and is rethrown wrapped.
            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" _
            Or strReleaseCategory.Trim() = "BW" Or strReceiptCategory.Trim() = "BW" Then

                If strItemType = "L" Or strItemType = "T" Or strItemType = "C" Then
                    mstrState = "Mandatory"
                Else
                    mstrState = "Optional"
                End If

            Else
                mstrState = "Disable"

            End If
            RaiseEvent StateChange("OutPackUOM=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOutPackUOMRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateOutTransportMeansInfo(ByVal strTransportMode As String)
        Try
            ' Transport modes are matched as exact strings. Any code not listed disables the
            ' field.
            Select Case strTransportMode
                Case "1", "4"
                    mstrState = "Mandatory"
                Case "3"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("OutTransportMeansInfo=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOutTransportMeansInfo", ex)
        End Try
    End Sub

    Public Sub ChangeStateOutTransportRule(ByVal strMessageType As String, ByVal strDeclarationType As String, Optional ByVal strPlaceOfRelease As String = "", Optional ByVal strPlaceOfReceipt As String = "", Optional ByVal strPlaceOfStorage As String = "", Optional ByVal strStoragePlaceCategory As String = "")
        Dim strFunction As New StringFunction

        Try


            ' Left takes the first three characters, so "OUTxxx" is treated as "OUT". Message
            ' types not listed fall through to Disable.
            Select Case Left(strMessageType, 3)
                Case "INP"
                    Select Case strDeclarationType
                        Case "REX"
                            mstrState = "Enable"
                        Case "SFZ"

                            ' The optional place arguments default to "", so Trim() is safe when a
                            ' caller omits them. An explicit Nothing would throw and be rethrown
                            ' wrapped.
                            If strPlaceOfRelease <> strPlaceOfReceipt Then

                                If Len(strPlaceOfStorage.Trim()) = 0 Then
                                    mstrState = "Enable"
                                Else
                                    mstrState = "Disable"
                                End If

                            Else
                                If Len(strPlaceOfRelease.Trim()) = 0 And Len(strPlaceOfReceipt.Trim()) = 0 Then
                                    mstrState = "Disable"
                                Else
                                    ' When release and receipt are the same and non-blank, a
                                    ' receipt starting with "EXT" depends only on whether a
                                    ' storage place is given.
                                    If Mid(strPlaceOfReceipt, 1, 3) = "EXT" Then
                                        If Len(strPlaceOfStorage.Trim()) = 0 Then
                                            mstrState = "Enable"
                                        Else
                                            mstrState = "Disable"
                                        End If
                                    Else
                                        If Len(strPlaceOfStorage.Trim()) = 0 Then
                                            ' Contains matches anywhere in the code, and it checks
                                            ' both receipt and release. For example, a receipt
                                            ' place "XSZ01" holding "SZ" enables the field as long
                                            ' as no storage place is given.
                                            If strPlaceOfReceipt.Contains("KZ") Or strPlaceOfReceipt.Contains("CZ") Or strPlaceOfReceipt.Contains("PPZ") Or strPlaceOfReceipt.Contains("SZ") Or strPlaceOfReceipt.Contains("JZ") Or strPlaceOfRelease.Contains("KZ") Or strPlaceOfRelease.Contains("CZ") Or strPlaceOfRelease.Contains("PPZ") Or strPlaceOfRelease.Contains("SZ") Or strPlaceOfRelease.Contains("JZ") Then
                                                mstrState = "Enable"
                                            Else
                                                mstrState = "Disable"
                                            End If
                                        Else
                                            mstrState = "Disable"
                                        End If
                                    End If
                                End If
                            End If
                        Case Else
                            mstrState = "Disable"
                    End Select
                Case "OUT"
                    If strDeclarationType = "DRT" Then
                        ' For DRT, a differing pair of places and an equal, non-blank pair reach
                        ' the same result: Enable only when no storage place is given. With both
                        ' places blank the state is empty, as in the in-transport rule.
                        If strPlaceOfRelease <> strPlaceOfReceipt Then
                            If Len(strPlaceOfStorage.Trim()) = 0 Then
                                mstrState = "Enable"
                            Else
                                mstrState = "Disable"
                            End If
                        Else
                            If Len(strPlaceOfRelease.Trim()) = 0 And Len(strPlaceOfReceipt.Trim()) = 0 Then
                                mstrState = ""
                            Else
                                If Len(strPlaceOfStorage.Trim()) = 0 Then
                                    mstrState = "Enable"
                                Else
                                    mstrState = "Disable"
                                End If
                            End If
                        End If
                    Else
                        ' OUT declarations other than DRT ignore the release and receipt places
                        ' and look only at the storage place.
                        If Len(strPlaceOfStorage.Trim()) = 0 Then
                            mstrState = "Enable"
                        Else
                            mstrState = "Disable"
                        End If
                    End If

                Case "TNP"
                    Select Case strDeclarationType
                        ' This rule normally emits Enable or Disable, but REM and BRE
                        ' transshipments emit Optional, so handlers must accept all three.
                        Case "REM", "BRE"
                            mstrState = "Optional"
                        Case "TTI"
                            If Len(strPlaceOfStorage.Trim()) = 0 Then
                                mstrState = "Enable"
                            Else

                                ' IndexOf(...) = 0 is a starts-with test. The BWCY prefix is
                                ' checked on the storage place category, while C2Y and CFW are
                                ' checked on the storage place itself. For TTI, a non-blank
                                ' storage place only enables the field when it carries one of
                                ' these prefixes.
                                If strStoragePlaceCategory.IndexOf("BWCY") = 0 Or strPlaceOfStorage.IndexOf("C2Y") = 0 Or strPlaceOfStorage.IndexOf("CFW") = 0 Then
                                    mstrState = "Enable"
                                Else
                                    mstrState = "Disable"
                                End If
                            End If
                        Case "TTF"
                            If Len(strPlaceOfStorage.Trim()) = 0 Then
                                mstrState = "Enable"
                            Else
                                ' TTF checks the same storage place prefixes as TTI but does not
                                ' check the storage place category.
                                If strPlaceOfStorage.IndexOf("C2Y") = 0 Or strPlaceOfStorage.IndexOf("CFW") = 0 Then
                                    mstrState = "Enable"
                                Else
                                    mstrState = "Disable"
                                End If
                            End If
                        Case Else
                            If Len(strPlaceOfStorage.Trim()) = 0 Then
                                mstrState = "Enable"
                            Else
                                mstrState = "Disable"
                            End If
                    End Select
                Case "COO"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("OutTransport=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateOutTransportRule", ex)
        Finally
            strFunction = Nothing
        End Try
    End Sub


#End Region

End Class
