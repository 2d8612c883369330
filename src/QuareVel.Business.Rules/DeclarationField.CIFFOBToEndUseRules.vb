Imports QuareVel.Business.Rules.Utilities

Partial Public Class DeclarationField

    '---- CIF/FOB Value ----
    Public Sub ChangeStateCIFFOBValueRule01(ByVal strMessageType As String, _
     Optional ByVal strDeclarationType As String = "", _
     Optional ByVal strDGIndicator As String = "", _
     Optional ByVal strHSCode As String = "", _
     Optional ByVal strReceiptCategory As String = "", _
     Optional ByVal strReleaseCategory As String = "", _
     Optional ByVal strReleaseLocationCode As String = "", _
     Optional ByVal strReceiptLocationCode As String = "")
        Try
            ' Only the first three characters pick the branch, so a message type such as "INPX"
            ' follows the "INP" rules.
            Select Case Mid(strMessageType, 1, 3)
                Case ("IPT")
                    ' IndexOf("FP") = 0 tests that the code starts with "FP", so "FPX01" matches
                    ' but "XFP01" does not. Or evaluates every operand, so a Nothing location code
                    ' throws even when a category test already matched. The optional defaults of
                    ' "" give IndexOf -1, so omitted codes never count.
                    If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                            strReleaseLocationCode.IndexOf("FP") = 0 Or _
                            strReceiptCategory = "TFC" Or _
                            strReleaseCategory = "TFC" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                Case ("INP")
                    Select Case strDeclarationType
                        Case ("APS")
                            ' Under INP with APS, the field is Optional for dangerous goods with
                            ' HS code "99999999" and receipt category "BWCY". Under INP, a release
                            ' category of "BWCY" alone is also enough, but not under IPT, OUT or
                            ' COO.
                            If strDGIndicator = "Y" And strHSCode = "99999999" And strReceiptCategory = "BWCY" Then
                                mstrState = "Optional"
                            ElseIf strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or _
                                strReleaseCategory = "TFC" Or _
                                strReleaseCategory = "BWCY" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        Case Else
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                            strReleaseLocationCode.IndexOf("FP") = 0 Or _
                            strReceiptCategory = "TFC" Or _
                            strReleaseCategory = "TFC" Or _
                            strReleaseCategory = "BWCY" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select
                Case ("OUT"), ("COO")
                    Select Case strDeclarationType
                        Case ("APS")
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or _
                                strReleaseCategory = "TFC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        Case Else
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or _
                                strReleaseCategory = "TFC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select
                Case ("TNP")
                    Select Case strDeclarationType
                        Case ("REM"), ("BRE"), ("IGM")
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or _
                                strReleaseCategory = "TFC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        Case Else
                            ' TNP declarations other than REM, BRE and IGM never require the
                            ' value.
                            mstrState = "Optional"
                    End Select
                Case Else
                    mstrState = "Optional"
            End Select

            ' The event argument is the field name and the state joined by "=", for example
            ' "CIFFOBValue=Mandatory".
            RaiseEvent StateChange("CIFFOBValue=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            ' On any failure the state is cleared, no event is raised, and the original exception
            ' is kept as the inner exception.
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCIFFOBValueRule00", vException)
        End Try
    End Sub

    '---- Current Lot Number ----
    Public Sub ChangeStateCurrentLotNumberRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, _
    ByVal strReceiptCategory As String, ByVal strHSType As String)
        Dim objStringFunction As New StringFunction
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("IPT"), ("INP"), ("OUT"), ("TNP")
                    If objStringFunction.Inside(strHSType, "L,T,C,V") Then
                        ' When the receipt category is not BW, LW or CP, this branch assigns
                        ' nothing and the event carries the shared field unchanged.
                        If strReceiptCategory = "BW" Or _
                            strReceiptCategory = "LW" Or _
                            strReceiptCategory = "CP" Then
                            If strDeclarationType = "BKT" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        End If
                    Else
                        If strReceiptCategory = "BW" Or _
                            strReceiptCategory = "LW" Or _
                            strReceiptCategory = "CP" Then
                            If strDeclarationType <> "BKT" Then
                                mstrState = "Mandatory"
                            Else
                                mstrState = "Optional"
                            End If
                        End If
                    End If
                Case Else
                    mstrState = "Optional"
            End Select

            ' The helper is disposed on both the success and the failure path, before the event is
            ' raised.
            objStringFunction.Dispose()
            RaiseEvent StateChange("CurrentLotNumber=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateCurrentLotNumberRule01", vException)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the four-argument overload, this one compares the whole message type, so only exactly
    ''' "OUT" can make the field Mandatory and "OUTX" gives Optional.
    ''' </summary>
    Public Sub ChangeStateCurrentLotNumberRule01(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strReceiptCategory As String)
        Dim objStringFunction As New StringFunction
        Try
            If bolIsCLTV And strMessageType = "OUT" And strReceiptCategory = "LW" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("CurrentLotNumber=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateCurrentLotNumberRule01", vException)
        End Try
    End Sub
    Public Sub ChangeStateCurrentLotNumberRule02(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strReleaseCategory As String)
        Dim objStringFunction As New StringFunction
        Try
            ' Compares the whole message type with "IPT" and looks at the release category, where
            ' the previous overload uses "OUT" and the receipt category.
            If bolIsCLTV And strMessageType = "IPT" And strReleaseCategory = "LW" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()
            RaiseEvent StateChange("CurrentLotNumber=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateCurrentLotNumberRule02", vException)
        End Try
    End Sub

    '---- Customs Duty Amount ----
    Public Sub ChangeStateCustomsDutyAmountRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, _
     ByVal bolDutiableIndicator As Boolean, _
     ByVal strReceiptCategory As String, _
     ByVal strDGIndicator As String, _
     Optional ByVal strPlaceOfRelease As String = "", _
     Optional ByVal strPlaceOfReceipt As String = "")
        Dim objStringFunction As New StringFunction
        Try
            ' There is no Case Else, so a message type other than IPT, INP, OUT or TNP leaves the
            ' shared state as it was.
            Select Case Left(strMessageType, 3)
                Case ("IPT")
                    ' For IPT, INP and TNP the dutiable indicator alone decides between Optional
                    ' and Disable, while OUT is always disabled.
                    If bolDutiableIndicator Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                Case ("INP")
                    If bolDutiableIndicator Then
                        If (strDeclarationType = "APS" And strDGIndicator = "Y") Or _
                        (strDeclarationType = "SHO" And strReceiptCategory = "MES") Or _
                        (strReceiptCategory = "BW") Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        mstrState = "Disable"
                    End If
                Case ("OUT")
                    mstrState = "Disable"
                Case ("TNP")
                    If bolDutiableIndicator Then
                        If objStringFunction.BondedWarehouse(strPlaceOfRelease) Or objStringFunction.BondedWarehouse(strPlaceOfReceipt) Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        mstrState = "Disable"
                    End If
            End Select
            objStringFunction = Nothing
            RaiseEvent StateChange("CustomsDutyAmount=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCustomsDutyAmountRule01", vException)
        End Try
    End Sub

    '---- Consignee Party ----
    Public Sub ChangeStateConsigneePartyRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, _
     ByVal strReleaseLocationCode As String, _
     ByVal strReceiptLocationCode As String, _
     ByVal strStorageLocationCode As String, _
     ByVal strOutTransportMode As String, _
     Optional ByVal bolWithCOIndicator As Boolean = False, _
     Optional ByVal bolIsStrategicGoods As Boolean = False, _
     Optional ByVal bolIsSeaStore As Boolean = False)
        Dim objStringFunction As New StringFunction
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("INP")
                    Select Case strDeclarationType
                        Case ("SFZ")
                            mstrState = "Optional"
                        Case Else
                            mstrState = "Optional"
                    End Select
                Case ("OUT")
                    ' Either a CO indicator or strategic goods makes the consignee Mandatory for
                    ' OUT.
                    If bolWithCOIndicator Then
                        mstrState = "Mandatory"
                    ElseIf bolIsStrategicGoods Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case ("TNP")
                    Select Case strDeclarationType
                        ' For IGM these checks run in sequence and the later ones win. A sea-store
                        ' flag or a non-blank storage location code makes the field Optional even
                        ' for strategic goods, so reordering these blocks changes the result.
                        Case ("IGM")
                            mstrState = "Mandatory"
                            If bolIsStrategicGoods Then
                                mstrState = "Mandatory"
                            End If
                            If bolIsSeaStore Then
                                mstrState = "Optional"
                            End If
                            ' Trim is called on the storage location code, so Nothing here throws
                            ' and surfaces as the wrapped rule exception.
                            If Len(strStorageLocationCode.Trim) > 0 Then
                                mstrState = "Optional"
                            End If
                        Case ("TIF"), ("TTI")
                            If bolIsStrategicGoods Then
                                mstrState = "Mandatory"
                            Else
                                mstrState = "Optional"
                            End If
                        Case Else
                            If bolIsStrategicGoods Then
                                mstrState = "Mandatory"
                            Else
                                mstrState = "Optional"
                            End If
                    End Select
                Case ("COO")
                    mstrState = "Mandatory"
                Case Else
                    ' Message types outside INP, OUT, TNP and COO, including IPT, disable the
                    ' consignee party.
                    mstrState = "Disable"
            End Select
            objStringFunction.Dispose()
            RaiseEvent StateChange("ConsigneeParty=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateConsigneePartyRule01", vException)
        End Try
    End Sub
    Public Sub ChangeStateConsigneePartyRule02(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strInTransportMode As String)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("OUT")
                    Select Case strDeclarationType
                        Case ("DRT")
                            ' Len of Nothing is 0, so a missing in-transport mode counts as empty.
                            ' A non-empty mode under DRT assigns nothing.
                            If Len(strInTransportMode) = 0 Then
                                mstrState = "Mandatory"
                            End If
                        Case Else
                            mstrState = "Optional"
                    End Select
                Case Else
                    mstrState = "Optional"
            End Select
            RaiseEvent StateChange("ConsigneeParty=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateConsigneePartyRule02", vException)
        End Try
    End Sub

    '---- Declarant Party ----
    Public Sub ChangeStateDeclarantPartyRule00(ByVal strMessageType As String)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("IPT"), ("INP"), ("OUT"), ("TNP")
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Mandatory"
            End Select
            RaiseEvent StateChange("DeclarantParty=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDeclarantPartyRule00", vException)
        End Try
    End Sub

    '---- Declaring Agent ----
    Public Sub ChangeStateDeclaringAgentRule00(ByVal strMessageType As String, ByVal bolIsDeclaringAgent As Boolean, _
    Optional ByVal strExporterCRNumber As String = "", _
    Optional ByVal strImporterCRNumber As String = "")
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("IPT"), ("INP"), ("OUT"), ("TNP")
                    ' Within the four listed message types only the declaring-agent flag decides
                    ' the state.
                    If bolIsDeclaringAgent Then mstrState = "Mandatory" Else mstrState = "Optional"
                Case Else
                    mstrState = "Optional"
            End Select

            RaiseEvent StateChange("DeclaringAgent=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDeclaringAgentRule00", vException)
        End Try
    End Sub

    '---- Departure Date ----
    Public Sub ChangeStateDepartureDateRule01(ByVal strOutTransportMode As String)
        Try
            ' Len of the trimmed mode is used as a Boolean, so any non-blank mode is True, while "
            ' " gives 0 and disables the field. A Nothing mode throws on Trim.
            If Len(strOutTransportMode.Trim) Then
                mstrState = "Mandatory"
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("DepartureDate=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDepartureDateRule01", vException)
        End Try
    End Sub

    '---- Declaration Type ----
    Public Sub ChangeStateDeclarationTypeRule00(ByVal strMessageType As String)
        Dim objStringFunction As New StringFunction
        Try
            ' The three-character prefix is checked against the list "IPT,INP,OUT,TNP", and
            ' anything else makes the declaration type Optional.
            If objStringFunction.Inside(Mid(strMessageType, 1, 3), "IPT,INP,OUT,TNP") Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            objStringFunction.Dispose()
            RaiseEvent StateChange("DeclarationType=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateDeclarationTypeRule00", vException)
        End Try
    End Sub
    '---- Discharge Port ----
    Public Sub ChangeStateDischargePortRule01(ByVal strMessageType As String, ByVal bolIsSeaStore As Boolean, ByVal strOutTransportMode As String)
        Dim objStringFunction As New StringFunction
        Try
            ' A non-blank mode with a message type outside INP, OUT, TNP and COO assigns nothing.
            If Len(strOutTransportMode.Trim) Then
                If objStringFunction.Inside(Mid(strMessageType, 1, 3), "INP,OUT,TNP,COO") Then
                    If bolIsSeaStore Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                End If
            Else
                mstrState = "Disable"
            End If
            objStringFunction.Dispose()
            RaiseEvent StateChange("DischargePort=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateDischargePortRule01", vException)
        End Try
    End Sub
    '---- Dutiable Quantity ----
    Public Sub ChangeStateDutiableQuantityRule01(ByVal strMessageType As String, ByVal bolDutiableHS As Boolean, ByVal strDutyType As String)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("IPT"), ("INP"), ("OUT"), ("TNP")
                    ' Only duty type "S" or "P" on a dutiable HS code makes the quantity
                    ' Mandatory. Other message types reach the event with the shared state
                    ' unchanged.
                    If bolDutiableHS And (strDutyType = "S" Or strDutyType = "P") Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Disable"
                    End If
            End Select
            RaiseEvent StateChange("DutiableQuantity=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutiableQuantityRule01", vException)
        End Try
    End Sub

    '---- Duty 1 ----
    Public Sub ChangeStateDutyRate1Rule01(ByVal bolDutiable As Boolean, ByVal strHSCode As String, ByVal intFullRate As String)
        Try
            If bolDutiable Then
                ' The HS codes are compared as exact strings, so a code with separators or extra
                ' digits takes the other branch.
                If Not (strHSCode = "721420000" Or strHSCode = "721499200") Then
                    ' Val reads the leading numeric characters and yields 0 for blank or
                    ' non-numeric text. Val("") = 0 and Val("0.00") = 0 disable the field, while
                    ' Val("5%") = 5 leaves the state untouched.
                    If Val(intFullRate) = 0 Then
                        mstrState = "Disable"
                    End If
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("DutyRate1=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyRate1Rule01", vException)
        End Try
    End Sub
    Public Sub ChangeStateDutyRate1UOMRule01(ByVal bolDutiable As Boolean, ByVal strHSCode As String, ByVal intFullRate As String)
        Try
            If bolDutiable Then
                If Not (strHSCode = "721420000" Or strHSCode = "721499200") Then
                    If Val(intFullRate) = 0 Then
                        mstrState = "Disable"
                    End If
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("DutyRate1UOM=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyRate1UOMRule01", vException)
        End Try
    End Sub
    '---- Duty 2 ----
    Public Sub ChangeStateDutyRate2Rule01(ByVal bolDutiable As Boolean, ByVal strHSCode As String, ByVal intDutyRate2 As String)
        Try
            If bolDutiable Then
                If Not (strHSCode = "721420000" Or strHSCode = "721499200") Then
                    If Val(intDutyRate2) = 0 Then
                        mstrState = "Disable"
                    End If
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("DutyRate2=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyRate2Rule01", vException)
        End Try
    End Sub
    Public Sub ChangeStateDutyRate2UOMRule01(ByVal bolDutiable As Boolean, ByVal strHSCode As String, ByVal intDutyRate2 As String)
        Try
            If bolDutiable Then
                If Not (strHSCode = "721420000" Or strHSCode = "721499200") Then
                    If Val(intDutyRate2) = 0 Then
                        mstrState = "Disable"
                    End If
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("DutyRate2UOM=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyRate2Rule01", vException)
        End Try
    End Sub
    '---- Duty 3 ----
    Public Sub ChangeStateDutyRate3Rule01(ByVal bolDutiable As Boolean, ByVal strMessageType As String)
        Try
            ' A message type not starting with "IPT" leaves the state unchanged before the event.
            If Left(strMessageType, 3) = "IPT" Then
                If bolDutiable Then
                    mstrState = "Optional"
                Else
                    mstrState = "Disable"
                End If
            End If
            RaiseEvent StateChange("DutyRate3=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyRate3Rule01", vException)
        End Try
    End Sub
    Public Sub ChangeStateDutyRate3UOMRule01(ByVal bolDutiable As Boolean, ByVal strMessageType As String)
        Try
            If bolDutiable Then
                If Left(strMessageType, 3) = "IPT" Then
                    If bolDutiable Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                End If
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("DutyRate3UOM=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyRate3UOMRule01", vException)
        End Try
    End Sub

    '---- Duty Exemption Indicator ----
    Public Sub ChangeStateDutyExemptionIndicatorRule01(ByVal strMessageType As String, ByVal bolDutyExemptionIndicator As Boolean)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("INP")
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("DutyExemptionIndicator=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateDutyExemptionIndicatorRule01", vException)
        End Try
    End Sub
    '---- End Use Description ----
    Public Sub ChangeStateEndUseDescriptionRule01(ByVal strMessageType As String, ByVal bolIsStrategicGoods As Boolean)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case ("TNP")
                    ' End-use description is required only for strategic goods under TNP, and
                    ' every other case disables it.
                    If bolIsStrategicGoods Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Disable"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("EndUseDescription=" & mstrState, System.EventArgs.Empty)
        Catch vException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateEndUseDescriptionRule01", vException)
        End Try
    End Sub

End Class
