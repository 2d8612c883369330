Imports QuareVel.Business.Rules.Utilities
Imports System.Exception


Partial Public Class DeclarationField

#Region "ChangeStateInPackUOMRule"
    ''' <summary>
    ''' The five pack rules share one condition and differ only in the field name they raise.
    ''' Optional when the item is dutiable, the duty rate type is S or P, or either category is BW.
    ''' </summary>
    Public Sub ChangeStateInPackUOMRule _
        (ByVal bolIsDutiable As Boolean, _
        ByVal strDutyRateType As String, _
        ByVal strReleaseCategory As String, _
        ByVal strReceiptCategory As String, _
        ByVal strItemType As String)

        Try
            ' Or does not short-circuit, so both Trim calls run even when bolIsDutiable is True. A
            ' Nothing category throws and surfaces as the wrapped exception below.
            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" Or _
                strReleaseCategory.Trim = "BW" Or strReceiptCategory.Trim = "BW" Then _
                mstrState = "Optional" _
            Else mstrState = "Disable"

            ' The payload is "field=state", for example "InPackUOM=Optional". The part before "="
            ' names the screen field.
            RaiseEvent StateChange("InPackUOM=" + mstrState, EventArgs.Empty) 'Windows form
        Catch ex As Exception
            ' Cleared before rethrowing so a failed rule leaves no stale state. The caller sees
            ' the rule name and keeps the cause as InnerException.
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInPackUOMRule", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateInnerPackRule"
    Public Sub ChangeStateInnerPackRule _
        (ByVal bolIsDutiable As Boolean, _
        ByVal strDutyRateType As String, _
        ByVal strReleaseCategory As String, _
        ByVal strReceiptCategory As String, _
        ByVal strItemType As String)
        Try
            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" Or _
                strReleaseCategory.Trim = "BW" Or strReceiptCategory.Trim = "BW" Then _
                mstrState = "Optional" _
            Else mstrState = "Disable"
            RaiseEvent StateChange("InnerPack=" + mstrState, EventArgs.Empty) 'Windows form
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInnerPackRule", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateInnerPackUOMRule"
    Public Sub ChangeStateInnerPackUOMRule _
            (ByVal bolIsDutiable As Boolean, _
            ByVal strDutyRateType As String, _
            ByVal strReleaseCategory As String, _
            ByVal strReceiptCategory As String, _
            ByVal strItemType As String)

        Try
            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" Or _
                strReleaseCategory.Trim = "BW" Or strReceiptCategory.Trim = "BW" Then _
                mstrState = "Optional" _
            Else mstrState = "Disable"

            RaiseEvent StateChange("InnerPackUOM=" + mstrState, EventArgs.Empty) 'Windows form
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInnerPackUOMRule", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateInmostPackRule"
    Public Sub ChangeStateInmostPackRule _
            (ByVal bolIsDutiable As Boolean, _
            ByVal strDutyRateType As String, _
            ByVal strReleaseCategory As String, _
            ByVal strReceiptCategory As String, _
            ByVal strItemType As String)
        Try

            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" Or _
                strReleaseCategory.Trim = "BW" Or strReceiptCategory.Trim = "BW" Then _
                mstrState = "Optional" _
            Else mstrState = "Disable"

            RaiseEvent StateChange("InmostPack=" + mstrState, EventArgs.Empty) 'Windows form
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInmostPackRule", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateInmostPackUOMRule"
    Public Sub ChangeStateInmostPackUOMRule _
             (ByVal bolIsDutiable As Boolean, _
             ByVal strDutyRateType As String, _
             ByVal strReleaseCategory As String, _
             ByVal strReceiptCategory As String, _
             ByVal strItemType As String)
        Try


            ' As in the other four pack rules, the categories are trimmed before comparison, so
            ' "BW " yields Optional and a Nothing category throws.
            If bolIsDutiable Or strDutyRateType = "S" Or strDutyRateType = "P" Or _
                strReleaseCategory.Trim = "BW" Or strReceiptCategory.Trim = "BW" Then _
                mstrState = "Optional" _
            Else mstrState = "Disable"

            RaiseEvent StateChange("InmostPackUOM=" + mstrState, EventArgs.Empty) 'Windows form

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInmostPackUOMRule", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateIMDGRule"

    Public Sub ChangeStateIMDGRule _
            (ByVal strMessageType As String, _
            ByVal strDeclarationType As String)
        Try

            ' Mandatory only for INP or TNP message types with declaration type TTI or TTF. Every
            ' other combination is Disable, including OUT with DRT. A message type shorter than
            ' three characters matches nothing.
            If Not (Left(strMessageType, 3) = "OUT" And strDeclarationType = "DRT") And _
                (Left(strMessageType, 3) = "INP" Or Left(strMessageType, 3) = "TNP") And _
                ((strDeclarationType = "TTI") Or (strDeclarationType = "TTF")) Then _
                mstrState = "Mandatory" _
            Else mstrState = "Disable"

            'Windows form
            RaiseEvent StateChange("IMDG=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateIMDGRule", ex)
        End Try

    End Sub

#End Region

#Region "ChangeStateInTransportRule"

    Public Sub ChangeStateInTransportRule _
        (ByVal strMessageType As String, _
        ByVal strDeclarationType As String, _
        ByVal strPlaceOfRelease As String, _
        ByVal strReleaseCategory As String, _
        ByVal strPlaceOfReceipt As String, _
        ByVal strReceiptCategory As String)
        Dim objStringFunction As New StringFunction

        Try
            ' Only the first three characters choose the branch, so message types are grouped by
            ' prefix. A prefix not listed disables.
            Select Case Left(strMessageType, 3)
                Case "IPT"
                    Select Case strDeclarationType
                        Case "BKT"
                            mstrState = "Disable"
                        Case Else
                            'If IN TRANSIT = (ERP16=EM) and PLACE OF RECEIPT = ERP10 = SPSTK,SPNOSTK,RCNOSTK,AISSLOC, SPIGDS, SPGST) Then
                            '   then Disable
                            If strPlaceOfRelease = "EM" Or strPlaceOfRelease = "EXEMPT" _
                                Or strPlaceOfReceipt = "SPSTK" Or strPlaceOfReceipt = "SPNOSTK" _
                                Or strPlaceOfReceipt = "RCNOSTK" Then
                                mstrState = "Disable"
                            ElseIf strPlaceOfReceipt = "AISSLOC" Then
                                mstrState = "Disable"
                            ElseIf strPlaceOfReceipt = "SPIGDS" Then
                                mstrState = "Disable"
                            ElseIf strPlaceOfReceipt = "SPGST" Then
                                mstrState = "Disable"
                            ElseIf strReleaseCategory = "LW" Or strReleaseCategory = "BW" Or strReleaseCategory = "BWCY" Then
                                mstrState = "Disable"
                            Else
                                mstrState = "Enable"
                            End If
                    End Select
                Case "INP"
                    ' INP checks the release category before any place or declaration type. LW, BW
                    ' or BWCY disables whatever else is set.
                    Select Case strReleaseCategory
                        Case "LW", "BW", "BWCY"
                            mstrState = "Disable"
                        Case Else
                            If strPlaceOfReceipt = "AISSLOC" Then
                                mstrState = "Disable"
                            Else
                                Select Case strDeclarationType
                                    Case "SHO", "BKT"
                                        mstrState = "Disable"
                                    Case Else
                                        If strPlaceOfReceipt = "SPIGDS" Then
                                            mstrState = "Disable"
                                        Else
                                            mstrState = "Enable"
                                        End If
                                End Select
                            End If
                    End Select
                Case "OUT"
                    ' simply disabling the field will lead to BtnGate and BtnIMDG functionality disabled
                    ' each and every time user press BtnGate or BtnIMDG in a DRT
                    If strDeclarationType = "DRT" Then
                        ' With DRT, Optional is set when the places differ, or when they are equal
                        ' and both non-blank. When both are equal and blank, for example "" and
                        ' "", the state is empty, so the screen leaves the field as it is. " "
                        ' against "" counts as different and gives Optional.
                        If strPlaceOfRelease <> strPlaceOfReceipt Then
                            mstrState = "Optional"
                        ElseIf Len(Trim(strPlaceOfRelease)) <> 0 And Len(Trim(strPlaceOfReceipt)) <> 0 Then
                            mstrState = "Optional"
                        Else
                            mstrState = ""
                        End If
                    Else
                        mstrState = "Disable"
                    End If
                Case "TNP"
                    Select Case strDeclarationType
                        Case "REM", "BRE"
                            mstrState = "Disable"
                        Case Else
                            ' BW and LW disable whether they arrive as a place or a category. CP
                            ' counts only as a category.
                            If strPlaceOfRelease = "BW" Or strPlaceOfRelease = "LW" _
                                Or strReleaseCategory = "BW" Or strReleaseCategory = "LW" _
                                Or strReleaseCategory = "CP" _
                                Or strPlaceOfReceipt = "BW" Or strPlaceOfReceipt = "LW" _
                                Or strReceiptCategory = "BW" Or strReceiptCategory = "LW" _
                                Or strReceiptCategory = "CP" Then
                                mstrState = "Disable"
                            Else
                                mstrState = "Enable"
                            End If
                    End Select
                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("InTransport=" + mstrState, EventArgs.Empty) 'WinForm
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInTransportRule", ex)
        Finally
            objStringFunction = Nothing
        End Try

    End Sub

#End Region

#Region "ChangeStateInTransportMeansInfo"

    Public Sub ChangeStateInTransportMeansInfo(ByVal strTransportMode As String)
        Try
            ' Exact match without Trim, so " 1" or "1 " falls to Disable.
            Select Case strTransportMode
                Case "1", "4"
                    mstrState = "Mandatory"
                Case "3"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("InTransportMeansInfo=" + mstrState, EventArgs.Empty) 'WinForm

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInTransportMeansInfo", ex)
        End Try
    End Sub

#End Region

#Region "ChangeStateInvoiceDateRule"

    Public Sub ChangeStateInvoiceDateRule _
        (ByVal strMessageType As String, _
        ByVal strDeclarationType As String, _
        Optional ByVal strPlaceofRelease As String = "", _
        Optional ByVal strPlaceOfReceipt As String = "")

        Try
            ' Only IPT and INP assign a state. OUT, TNP and any other prefix raise the state left
            ' by the previous rule. The place parameters default to "", so an IPT call without
            ' them ends up Mandatory.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"
                    Select Case strDeclarationType
                        Case "BKT"
                            mstrState = "Optional"
                        Case Else
                            'If IN TRANSIT = (ERP16=EM) and PLACE OF RECEIPT = ERP10 = SPSTK,SPNOSTK,SPIGDS,SPGST,RCNOSTK) Then
                            '   then Disable 
                            If strPlaceOfReceipt = "SPSTK" Or strPlaceOfReceipt = "SPNOSTK" _
                                Or strPlaceOfReceipt = "SPIGDS" Or strPlaceOfReceipt = "SPGST" _
                                Or strPlaceOfReceipt = "RCNOSTK" Or strPlaceofRelease = "EM" _
                                Or strPlaceofRelease = "EXEMPT" _
                                Or strPlaceOfReceipt = "AISSLOC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select

                Case "INP" 'NOT DEFINED IN THE OPTIONAL FIELD SO ENABLE ANYWAY

                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("InvoiceDate=" + mstrState, EventArgs.Empty) 'WinForm

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInvoiceDateRule", ex)
        End Try

    End Sub

#End Region

#Region "ChangeStateInvoiceNumberRule"
    Public Sub ChangeStateInvoiceNumberRule _
            (ByVal strMessageType As String, _
            ByVal strDeclarationType As String, _
            Optional ByVal strPlaceofRelease As String = "", _
            Optional ByVal strPlaceOfReceipt As String = "")

        Try
            ' As in the invoice date rule, only IPT and INP assign a state. Other prefixes raise
            ' the previous rule's state.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"
                    Select Case strDeclarationType
                        Case "BKT"
                            mstrState = "Optional"
                        Case Else
                            If strPlaceOfReceipt = "SPSTK" Or strPlaceOfReceipt = "SPNOSTK" _
                                Or strPlaceOfReceipt = "SPIGDS" Or strPlaceOfReceipt = "SPGST" _
                                Or strPlaceOfReceipt = "RCNOSTK" Or strPlaceofRelease = "EM" _
                                Or strPlaceofRelease = "EXEMPT" _
                                Or strPlaceOfReceipt = "AISSLOC" Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select
                Case "INP" ' part 4 , fieldy info content and cost, should enable with condition.
                    mstrState = "Optional"
            End Select

            RaiseEvent StateChange("InvoiceNumber=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInvoiceNumberRule", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateInvoiceRule"

    ''' <summary>
    ''' Optional only for GST with no ad valorem indicator. GST with the indicator set gives
    ''' Mandatory, and BKT without it also gives Mandatory.
    ''' </summary>
    Public Sub ChangeStateInvoiceRule _
        (ByVal strDeclarationType As String, _
         ByVal bolAdValoremIndicator As Boolean)

        Try
            If strDeclarationType <> "GST" Or bolAdValoremIndicator Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("InvoiceInfo=" + mstrState, EventArgs.Empty) 'WinForm

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInvoiceRule", ex)
        End Try


    End Sub

#End Region

#Region "ChangeStateInvoiceRule01"


    Public Sub ChangeStateInvoiceRule01 _
        (ByVal strDeclarationType As String)

        Try
            If strDeclarationType <> "GST" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            ' This rule and ChangeStateInvoiceRule02 raise the same InvoiceInfo key as
            ' ChangeStateInvoiceRule. Each judges one input alone, so the last one called decides
            ' the screen state.
            RaiseEvent StateChange("InvoiceInfo=" + mstrState, EventArgs.Empty) 'WinForm

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInvoiceRule01", ex)
        End Try

    End Sub

#End Region

#Region "ChangeStateInvoiceRule02"
    Public Sub ChangeStateInvoiceRule02 _
        (ByVal bolAdValoremIndicator As Boolean)

        Try
            If bolAdValoremIndicator Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("InvoiceInfo=" + mstrState, EventArgs.Empty) 'WinForm

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInvoiceRule02", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateInwardCarrierPartyRule01"

    Public Sub ChangeStateInwardCarrierPartyRule01 _
        (ByVal strMessageType As String, _
        ByVal bolInTransAirSea As Boolean, _
        ByVal strDeclarationType As String, _
        ByVal strInTransportMode As String, _
        Optional ByVal strPlaceofRelease As String = "", _
        Optional ByVal strPlaceOfReceipt As String = "")

        Dim objStringFunction As New StringFunction

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP"
                    ' The transport mode is trimmed before the check.
                    ' ChangeStateInwardCarrierPartyRule02 compares it untrimmed.
                    If objStringFunction.Inside(Trim(strInTransportMode), "1,4") Then
                        If strDeclarationType = "BKT" Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Mandatory"
                        End If
                    Else
                        mstrState = "Optional"
                    End If
                Case "OUT"
                    ' make it mandatory whenever arrival agents is filled when declaration type = DRT
                    ' only disable it when declaration type other than that
                    If strDeclarationType = "DRT" Then
                        ' For OUT, only DRT declarations reach this check. Any other declaration
                        ' type disables the carrier party.
                        If objStringFunction.Inside(Trim(strInTransportMode), "1,4") Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        mstrState = "Disable"
                    End If
                Case "TNP"
                    ' TNP with REM or BRE disables, as ChangeStateInTransportRule does for the
                    ' same types.
                    If strDeclarationType = "REM" Or strDeclarationType = "BRE" Then
                        mstrState = "Disable"
                    Else
                        If objStringFunction.Inside(Trim(strInTransportMode), "1,4") Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    End If
                Case Else ' AR002
                    mstrState = "Optional"
            End Select

            ' Uses the same InCarrierParty key as ChangeStateInwardCarrierPartyRule02, so the last
            ' call decides.
            RaiseEvent StateChange("InCarrierParty=" + mstrState, EventArgs.Empty) 'WinForm

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInwardCarrierPartyRule01", ex)
        End Try

    End Sub
#End Region


#Region "ChangeStateInwardCarrierPartyRule02"
    Public Sub ChangeStateInwardCarrierPartyRule02 _
    (ByVal strInTransMode As String)
        Try

            ' Exact match without Trim, so " 1" gives Optional here.
            If strInTransMode = "1" Or strInTransMode = "4" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("InCarrierParty=" + mstrState, EventArgs.Empty) 'WinForm
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInwardCarrierPartyRule02", ex)
        End Try
    End Sub
#End Region

#Region "ChangeStateItemDescription1Rule00"
    Public Sub ChangeStateItemDescription1Rule00 _
        (ByVal strMessageType As String)

        Dim objStringFunction As New StringFunction

        Try
            ' Only the four listed prefixes assign a state. Any other message type raises the
            ' previous rule's state.
            If objStringFunction.Inside(Mid(strMessageType, 1, 3), "IPT,INP,OUT,TNP") Then
                mstrState = "Mandatory"
            End If
            ' Dispose is called on both paths because there is no Finally. An exception from a
            ' StateChange handler also lands in the Catch, which then calls Dispose a second time.
            objStringFunction.Dispose()

            'WindowsForm
            RaiseEvent StateChange("ItemDescription1=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateItemDescription1Rule00", ex)
        End Try

    End Sub

#End Region

#Region "ChangeStateItemGoodsDescriptionRule01"
    Public Sub ChangeStateItemGoodsDescriptionRule01 _
        (ByVal strMessageType As String)

        Try
            ' COO disables. Any prefix not listed leaves mstrState as the previous rule set it.
            Select Case Left(strMessageType, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Enable"
                Case "COO"
                    mstrState = "Disable"
            End Select

            RaiseEvent StateChange("ItemGoodsDescription=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemDescriptionRule01", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateItemQuantityRule00"

    Public Sub ChangeStateItemQuantityRule00 _
        (ByVal strMessageType As String)

        Try
            ' COO is Mandatory here, while ChangeStateItemGoodsDescriptionRule01 disables it for
            ' COO.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP", "COO"
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Optional"
            End Select

            RaiseEvent StateChange("ItemQuantity=" + mstrState, EventArgs.Empty)


        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemQuantityRule00", ex)
        End Try

    End Sub

#End Region

#Region "ChangeStateLastSellingPriceRule01"
    Public Sub ChangeStateLastSellingPriceRule01 _
        (ByVal strMessageType As String, _
        ByVal bolSupplyIndicator As Boolean)

        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"
                    ' Only IPT depends on the supply indicator. INP and unlisted prefixes are
                    ' always Optional, while OUT and TNP are always Disable.
                    If bolSupplyIndicator Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case "INP"
                    mstrState = "Optional"
                Case "OUT", "TNP"
                    mstrState = "Disable"
                Case Else
                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("LastSellingPrice=" + mstrState, EventArgs.Empty)


        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateLastSellingPriceRule01", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateLastSellingPriceRule02"
    Public Sub ChangeStateLastSellingPriceRule02 _
     (ByVal strMessageType As String, _
     Optional ByVal strDeclarationType As String = "", _
     Optional ByVal strDGIndicator As String = "", _
     Optional ByVal strHSCode As String = "", _
     Optional ByVal strReceiptCategory As String = "")
        ' AR002
        Try
            ' Every message type yields Optional. The key raised is LastSellingPriceValue2, not
            ' LastSellingPrice.
            Select Case Mid(strMessageType, 1, 3)
                Case "INP"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Optional"
            End Select

            RaiseEvent StateChange("LastSellingPriceValue2=" + mstrState, EventArgs.Empty)


        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateLastSellingPriceRule01", ex)
        End Try

    End Sub
#End Region

#Region "ChangeStateLoadingPortRule00"

    Public Sub ChangeStateLoadingPortRule00 _
        (ByVal strMessageType As String, _
        ByVal strTransportMode As String)

        Try
            ' Trim throws on a Nothing mode, which is reported as the wrapped exception. A blank
            ' mode disables the port for every message type.
            If Len(strTransportMode.Trim) <> 0 Then
                Select Case Mid(strMessageType, 1, 3)
                    Case "IPT", "INP", "OUT", "TNP"
                        mstrState = "Mandatory"
                    Case Else
                        mstrState = "Disable"
                End Select
            Else
                mstrState = "Disable"
            End If

            RaiseEvent StateChange("LoadingPort=" + mstrState, EventArgs.Empty)


        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateLoadingPortRule00", ex)
        End Try

    End Sub

#End Region

End Class
