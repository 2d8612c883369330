Imports QuareVel.Business.Rules.Utilities

Partial Public Class DeclarationField

#Region "Private Declarations"

#End Region

#Region "Public Change State Function"

    ''' <summary>
    ''' Decides the OutwardCarrierParty state. Only INP, OUT, TNP and COO, taken from the first
    ''' three characters of the message type, can make it anything other than Disable.
    ''' </summary>
    Public Sub ChangeStateOutwardCarrierPartyRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strOutTransportMode As String, ByVal strStorageLocationCode As String, Optional ByVal strPlaceOfRelease As String = "", Optional ByVal strPlaceOfReceipt As String = "")
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try
            ' Only the prefix selects the branch, so "OUTX" follows the OUT rules.
            Select Case Mid(strMessageType, 1, 3)
                Case "INP"
                    Select Case strDeclarationType
                        Case "SFZ"
                            ' A blank mode disables the field before the mode list is checked.
                            ' Calling Trim on a Nothing mode throws, and that error is wrapped
                            ' below.
                            If Len(strOutTransportMode.Trim) = 0 Then
                                mstrState = "Disable"
                            ElseIf objStringFunction.Inside(Trim(strOutTransportMode), "2,3,5,7") Or objStringFunction.FreeTradeZone(strStorageLocationCode) Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        Case "REX"
                            If Len(strOutTransportMode.Trim) = 0 Then
                                mstrState = "Disable"
                            ElseIf objStringFunction.Inside(Trim(strOutTransportMode), "2,3,5,7") Or objStringFunction.FreeTradeZone(strStorageLocationCode) Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        Case Else
                            mstrState = "Disable"
                    End Select

                Case "OUT"
                    If strDeclarationType = "DRT" Then
                        ' For DRT only modes 1 and 4 make the party mandatory. Storage location
                        ' and BKT play no part.
                        If objStringFunction.Inside(Trim(strOutTransportMode), "1,4") Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        ' Or does not short-circuit, so FreeTradeZone runs even for BKT. Any error
                        ' it raises fails the whole rule.
                        If strDeclarationType = "BKT" Or objStringFunction.FreeTradeZone(strStorageLocationCode) Or objStringFunction.Inside(Trim(strOutTransportMode), "2,3,5,7") Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Mandatory"
                        End If
                    End If

                Case "TNP"
                    If strDeclarationType = "REM" Or strDeclarationType = "BRE" Then
                        mstrState = "Disable"
                    ElseIf strOutTransportMode = "1" Or strOutTransportMode = "4" Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If

                Case "COO"
                    ' This is the same untrimmed comparison. Any mode other than 1 to 4, including
                    ' blank, disables the field.
                    If strOutTransportMode = "1" Or strOutTransportMode = "4" Then
                        mstrState = "Mandatory"
                    ElseIf strOutTransportMode = "2" Or strOutTransportMode = "3" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If

                Case Else
                    mstrState = "Disable"
            End Select

            ' Disposal comes before the event. A StateChange handler that throws lands in the
            ' Catch, which disposes objStringFunction again, clears mstrState and wraps the
            ' handler's error.
            objStringFunction.Dispose()
            RaiseEvent StateChange("OutwardCarrierParty=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            ' On any failure the state is cleared and no notification is sent for this field. The
            ' caller gets the original error as the inner exception.
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateOutwardCarrierPartyRule01", objException)

        End Try

    End Sub

    ''' <summary>
    ''' strCertTypes is read even when the CO indicator is false under COO. A Nothing list there
    ''' throws and is wrapped.
    ''' </summary>
    Public Sub ChangeStatePercentOfPreferenceContentRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean, ByVal strCertTypes As String)

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"
                    ' When the CO indicator is false, or the message type is neither OUT nor COO,
                    ' the field is disabled.
                    If bolWithCOIndicator = True Then
                        ' The certificate list needs leading and trailing commas. ",3,5," matches,
                        ' but "5" or "5,3" does not.
                        If strCertTypes.Contains(",5,") = True Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Disable"
                        End If
                    Else
                        mstrState = "Disable"
                    End If

                Case "COO"
                    If strCertTypes.Contains(",5,") = True Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Disable"
                    End If

                Case Else
                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("PercentOfPreferenceContent=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStatePercentOfPreferenceContentRule01", objException)

        End Try

    End Sub

    ''' <summary>
    ''' Calling Trim on a Nothing category throws. Because Or evaluates every operand, that happens
    ''' even when the item type already matches.
    ''' </summary>
    Public Sub ChangeStatePreviousLotNumberRule(ByVal strItemType As String, ByVal strReleaseCategory As String, ByVal strReceiptCategory As String, ByVal strDeclarationType As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try
            ' The Mandatory test runs first. Otherwise a BW or LW category in either slot, or an
            ' item type of L, T, C or V, gives Optional. BW is compared
            ' untrimmed and LW trimmed, so "LW " matches here but "BW " does not.
            If strDeclarationType = "RM" And strItemType <> "P" And _
                   (strReleaseCategory = "LW" And strReceiptCategory = "LW") Then
                mstrState = "Mandatory"
            ElseIf objStringFunction.Inside(strItemType, "L,T,C,V") Or strReleaseCategory = "BW" Or strReceiptCategory = "BW" Or strReleaseCategory.Trim = "LW" Or strReceiptCategory.Trim = "LW" Then
                mstrState = "Optional"
            Else
                mstrState = "Disable"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousLotNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStatePreviousLotNumberRule", objException)

        End Try

    End Sub

    Public Sub ChangeStatePreviousLotNumberRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strReceiptCategory As String, ByVal strHSType As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction
        Try

            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    ' With an LW receipt category and an L, T, C or V type, only BKT makes the
                    ' number mandatory. Otherwise a BW receipt category alone makes it mandatory.
                    If objStringFunction.Inside(strHSType, "L,T,C,V") And strReceiptCategory = "LW" Then
                        If strDeclarationType = "BKT" Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        If strReceiptCategory = "BW" Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    End If
                Case Else
                    mstrState = "Optional"
            End Select

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousLotNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStatePreviousLotNumberRule01", objException)

        End Try

    End Sub

    ''' <summary>
    ''' The whole message type must equal "OUT", not just its first three characters. A longer OUT
    ''' message type gives Optional.
    ''' </summary>
    Public Sub ChangeStatePreviousLotNumberRule01(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strReceiptCategory As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try
            If bolIsCLTV And strMessageType = "OUT" And strReceiptCategory = "LW" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousLotNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStatePreviousLotNumberRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStatePreviousLotNumberRule02(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strReleaseCategory As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    ' Only the release category is checked here. The receipt category is handled
                    ' by the overload above.
                    If bolIsCLTV And strReleaseCategory = "LW" Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case Else
                    mstrState = "Optional"
            End Select

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousLotNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStatePreviousLotNumberRule02", objException)

        End Try

    End Sub

    Public Sub ChangeStatePrevPermitNoRule(ByVal strReleaseCategory As String, ByVal strMessageType As String, ByVal strDeclarationType As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try
            ' The category is trimmed, so "BWCY " counts. This method ORs together the conditions
            ' of PrevPermitNoRule01 to 05, so changing one of those leaves this combined form out
            ' of step until both are edited.
            Dim bolRule1 As Boolean = (strReleaseCategory.Trim = "BWCY")
            ' These are full-string comparisons, unlike the three-character prefix used by the
            ' other rules.
            Dim bolRule2 As Boolean = (strMessageType = "INP") Or (strMessageType = "OUT")

            If bolRule1 Or (bolRule2 And objStringFunction.Inside(Trim(strDeclarationType), "TCS,TCR,TCE,TCO,TCI")) Or ((strMessageType = "INP") And (strDeclarationType = "SHO")) Or ((strMessageType = "TNP") And (strDeclarationType = "REM")) Or ((strMessageType = "TNP") And (strDeclarationType = "IGM")) Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousPermitNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            ' The error text names Rule01, the same as the next method, so a log entry alone does
            ' not tell the two apart.
            Throw New Exception("Unable to validate rule : ChangeStatePrevPermitNoRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStatePrevPermitNoRule01(ByVal strReleaseCategory As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try

            If strReleaseCategory.Trim = "BWCY" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousPermitNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStatePrevPermitNoRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStatePrevPermitNoRule02(ByVal strMessageType As String, ByVal strDeclarationType As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction
        Try

            Dim bolRule1 As Boolean = (strMessageType = "INP") Or (strMessageType = "OUT")
            ' The declaration type is trimmed before the list check, but the message type must
            ' match exactly.
            If bolRule1 And (objStringFunction.Inside(Trim(strDeclarationType), "TCS,TCR,TCE,TCO,TCI")) Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("PreviousPermitNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStatePrevPermitNoRule02", objException)

        End Try

    End Sub

    Public Sub ChangeStatePrevPermitNoRule03(ByVal strMessageType As String, ByVal strDeclarationType As String)

        Try
            ' Neither value is trimmed, so "SHO " gives Optional.
            If strMessageType = "INP" And strDeclarationType = "SHO" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("PreviousPermitNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStatePrevPermitNoRule03", objException)

        End Try

    End Sub

    Public Sub ChangeStatePrevPermitNoRule04(ByVal strMessageType As String, ByVal strDeclarationType As String)

        Try
            If (strMessageType = "TNP") And (strDeclarationType = "REM") Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("PreviousPermitNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStatePrevPermitNoRule04", objException)

        End Try

    End Sub

    Public Sub ChangeStatePrevPermitNoRule05(ByVal strMessageType As String, ByVal strDeclarationType As String)

        Try
            If (strMessageType = "TNP") And (strDeclarationType = "IGM") Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("PreviousPermitNumber=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStatePrevPermitNoRule05", objException)

        End Try

    End Sub

    Public Sub ChangeStateRefundItemRule01(ByVal strUpdateIndicatorCode As String)

        Try
            ' Only PRS enables the refund item panel. Any other value, including an empty string,
            ' disables it.
            Select Case strUpdateIndicatorCode
                Case "PRS"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("RefundItemPanel=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateRefundItemRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateRefundReasonCodeRule01(ByVal strRefundIndicatorCode As String)

        Try
            Select Case strRefundIndicatorCode
                ' These four refund indicators require a reason code. Anything else, including
                ' empty, leaves it optional.
                Case "AMR", "FRF", "PRG", "PRS"
                    mstrState = "Mandatory"

                Case Else
                    mstrState = "Optional"
            End Select

            RaiseEvent StateChange("RefundReasonCode=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateRefundReasonCodeRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateRefundReasonDescriptionRule01(ByVal strRefundReasonCode As String)

        Try
            ' Only RF35 needs a free-text description. The comparison is exact and untrimmed.
            If strRefundReasonCode = "RF35" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("RefundReasonDescription=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateRefundReasonDescriptionRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateReceiptLocationCodeRule00(ByVal strMessageType As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction
        Try

            ' Left takes the first three characters, with the same effect as Mid(x, 1, 3) in the
            ' other rules.
            Select Case Left(strMessageType, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Mandatory"

                Case Else
                    mstrState = "Optional"
            End Select

            objStringFunction.Dispose()
            RaiseEvent StateChange("ReceiptLocationCode=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateReceiptLocationCodeRule00", objException)

        End Try

    End Sub

    Public Sub ChangeStateReceiptLocationNameRule01(ByVal strLocationCode As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction
        Try
            ' The code is trimmed before the list check. O, SY and SC need a written name, and
            ' every other code leaves it optional.
            If objStringFunction.Inside(Trim(strLocationCode), "O,SY,SC") Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("ReceiptLocationName=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateReceiptLocationNameRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateReleaseLocationCodeRule00(ByVal strMessageType As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction

        Try

            Select Case Left(strMessageType, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Mandatory"

                Case Else
                    mstrState = "Optional"
            End Select

            objStringFunction.Dispose()
            RaiseEvent StateChange("ReleaseLocationCode=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateReleaseLocationCodeRule00", objException)

        End Try

    End Sub

    Public Sub ChangeStateReleaseLocationNameRule01(ByVal strLocationCode As String)
        Dim objStringFunction As New QuareVel.Business.Rules.Utilities.StringFunction
        Try
            If objStringFunction.Inside(Trim(strLocationCode), "O,SY,SC") Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("ReleaseLocationName=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateReleaseLocationNameRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateRemovalStartDateRule01(ByVal strMessageType As String, ByVal strDeclarationType As String)

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "TNP"

                    Select Case strDeclarationType
                        ' Outside TNP the removal start date is disabled rather than left
                        ' optional.
                        Case "REM", "BRE"
                            mstrState = "Mandatory"
                        Case Else
                            mstrState = "Optional"
                    End Select

                Case Else
                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("RemovalStartDate=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateRemovalStartDateRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateSaveItem(ByVal bolDeclarationIndicator As Boolean)

        Try

            If bolDeclarationIndicator = True Then
                mstrState = "Enable"
            Else
                mstrState = "Disable"
            End If

            RaiseEvent StateChange("SaveItem=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateSaveItem", objException)

        End Try

    End Sub

    Public Sub ChangeStateSeastoreGoodsIndicatorRule01(ByVal strMessageType As String)

        Try
            Select Case Mid(strMessageType, 1, 3)
                ' IPT is absent here, although the location rules accept it.
                Case "INP", "TNP", "OUT"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("SeastoreGoodsIndicator=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateSeastoreGoodsIndicatorRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateStrategicGoodsIndicatorRule01(ByVal strMessageType As String)

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "TNP", "OUT"
                    mstrState = "Enable"

                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("StrategicGoodsIndicator=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateStrategicGoodsIndicatorRule01", objException)

        End Try

    End Sub

    Public Sub ChangeStateStrategicGoodsIndicatorRule02(ByVal strMessageType As String, ByVal bolStrategicGoodsIndicator As Boolean)

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "TNP", "OUT"
                    mstrState = "Enable"

                Case Else
                    mstrState = "Disable"
                    ' Outside TNP and OUT a set indicator turns Disable into Mandatory. Inside TNP
                    ' and OUT the indicator is ignored and the field is always Enable.
                    If bolStrategicGoodsIndicator Then mstrState = "Mandatory"

            End Select

            RaiseEvent StateChange("StrategicGoodsIndicator=" & mstrState, EventArgs.Empty)

        Catch objException As Exception

            mstrState = ""
            ' The error text names Rule01, so a failure here reads the same as one from
            ' ChangeStateStrategicGoodsIndicatorRule01.
            Throw New Exception("Unable to validate rule : ChangeStateStrategicGoodsIndicatorRule01", objException)

        End Try

    End Sub

#End Region

End Class
