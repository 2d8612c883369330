Imports QuareVel.Business.Rules.Utilities

Partial Public Class DeclarationField

#Region "GST Rules"
    Public Sub ChangeStateGSTRateRule02(ByVal strMessageType As String, ByVal strReceiptCategory As String)
        Try
            ' Left returns an empty string for Nothing or a short value, so those fall to Case
            ' Else. Only the first three characters count, so "IPTXX" matches "IPT".
            Select Case Left(strMessageType, 3)
                Case "IPT" 'Header Start
                    If strReceiptCategory = "SPSTK" Or strReceiptCategory = "SPNOSTK" Or strReceiptCategory = "RCNOSTK" Or strReceiptCategory = "SPGST" Then
                        mstrState = "Enable"
                    Else
                        mstrState = "Disable"
                    End If
                Case "INP"
                    mstrState = "Disable"
                Case "OUT"
                    mstrState = "Disable"
                Case "TNP"
                    mstrState = "Disable"
                Case Else
                    mstrState = "Disable"
            End Select
            ' The field name and its state travel together in the sender argument as one
            ' "Field=State" string, for example "GSTRate1=Disable". The event args are always
            ' empty.
            RaiseEvent StateChange("GSTRate1=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateGSTRateRule02", ex)
        End Try
    End Sub
#End Region

#Region "Handling Agent Party Rule"
    Public Sub ChangeStateHandlingAgentPartyRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal bolIsStrategicGoods As Boolean, ByVal strInTransportMode As String, ByVal strOutTransportMode As String, ByVal strPlaceOfRelease As String, ByVal strPlaceOfReceipt As String, ByVal strInVesselLocation As String, ByVal strOutVesselLocation As String)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "TNP"
                    ' Only the TNP message type can make the handling agent anything but
                    ' Disable. Within TNP, TTF is always Optional whatever the transport
                    ' modes.
                    Select Case strDeclarationType
                        Case "TTF"
                            mstrState = "Optional"
                        Case "TTI"
                            ' For TTI the inbound mode is checked first: an inbound "4" gives
                            ' Mandatory even when the outbound mode is also "4". An outbound
                            ' "4" alone gives only Optional.
                            Select Case strInTransportMode
                                Case "4"
                                    mstrState = "Mandatory"
                                Case Else
                                    Select Case strOutTransportMode
                                        Case "4"
                                            mstrState = "Optional"
                                        Case Else
                                            mstrState = "Disable"
                                    End Select
                            End Select
                        Case Else
                            mstrState = "Disable"
                    End Select
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("HandlingAgentParty=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateHandlingAgentPartyRule01", ex)
        End Try
    End Sub
#End Region

#Region "Health Warning Rules"
    Public Sub ChangeStateHealthWarningRule(ByVal strESDNP As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strHSType As String, ByVal strHSCode As String)
        Try
            ' An ESDNP value of "HW" makes the warning Mandatory before the HS type or code is
            ' looked at.
            If strESDNP = "HW" Then
                mstrState = "Mandatory"
            Else
                If strHSType = "T" Or strHSType = "C" Then
                    ' These are exact string matches, so a code with padding, spaces or
                    ' different length does not match. Any other code under HS type T or C
                    ' gives Conditional, and other HS types give Disable.
                    If strHSCode = "24022010" Or strHSCode = "240310100" Or strHSCode = "24020000" Or strHSCode = "240220900" Or strHSCode = "240290100" Or strHSCode = "240290900" Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Conditional"
                    End If
                Else
                    mstrState = "Disable"
                End If
            End If
            RaiseEvent StateChange("HealthWarning=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateHealthWarningRule", ex)
        End Try
    End Sub
#End Region

#Region "HS Code Rules"
    Public Sub ChangeStateHSCodeRule00(ByVal strMessageType As String)
        Try
            ' The five listed message types make the HS code Mandatory. Anything else,
            ' including an empty or Nothing message type, leaves it Optional rather than
            ' disabled.
            Select Case Left(strMessageType, 3)
                Case "IPT" 'Header Start
                    mstrState = "Mandatory"
                Case "INP"
                    mstrState = "Mandatory"
                Case "OUT"
                    mstrState = "Mandatory"
                Case "TNP"
                    mstrState = "Mandatory"
                Case "COO"
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Optional"
            End Select
            RaiseEvent StateChange("HSCode=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateHSCodeRule00", ex)
        End Try
    End Sub
#End Region

#Region "Importer Party Rule"
    ''' <summary>
    ''' When the optional place arguments are omitted, both default to "", so they compare equal
    ''' and an OUT/DRT declaration gets Optional.
    ''' </summary>
    Public Sub ChangeStateImporterPartyRule00(ByVal strMessageType As String, ByVal strDeclarationType As String, Optional ByVal bolInTransAirSea As Boolean = False, Optional ByVal strPlaceOfRelease As String = "", Optional ByVal strPlaceOfReceipt As String = "")
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"
                    mstrState = "Mandatory"
                Case "INP"
                    mstrState = "Mandatory"
                Case "OUT"
                    ' For OUT, only the DRT declaration type enables the importer party. It is
                    ' Mandatory only when the places differ and inbound transport is sea or
                    ' air.
                    Select Case strDeclarationType
                        Case "DRT"
                            'If place of receipt is diffrent with place of release then
                            '   if transport is sea/air, set status to mandatory, otherwise, optional
                            If strPlaceOfRelease <> strPlaceOfReceipt Then
                                If bolInTransAirSea = True Then
                                    mstrState = "Mandatory"
                                Else
                                    mstrState = "Optional"
                                End If
                            Else
                                mstrState = "Optional"
                            End If
                        Case Else
                            mstrState = "Disable"
                    End Select
                Case "TNP"
                    Select Case strDeclarationType
                        ' For TNP, only these three declaration types make the importer party
                        ' Mandatory; every other TNP type disables it.
                        Case "REM", "BRE", "IGM"
                            mstrState = "Mandatory"
                        Case Else
                            mstrState = "Disable"
                    End Select
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ImporterParty=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateImporterPartyRule00", ex)
        End Try
    End Sub
#End Region

#Region "Insurance Charge Rule"
    Public Sub ChangeStateInsuranceChargeRule(ByVal strUnitPriceTermType As String)
        Try
            ' Only CIF and CNI disable the insurance charge. FOB and any other value,
            ' including an empty one, enable it.
            Select Case strUnitPriceTermType
                Case "CIF", "CNI"
                    mstrState = "Disable"
                Case "FOB"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Enable"
            End Select
            RaiseEvent StateChange("InsuranceCharge=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInsuranceChargeRule", ex)
        End Try
    End Sub
#End Region

#Region "Item Certificate Description Rules"
    Public Sub ChangeStateItemCertificateDescriptionRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator Then mstrState = "Enable" Else mstrState = "Disable"
                Case "COO"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemCertificateDescription=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemCertificateDescriptionRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Certificate HS Code Rules"
    Public Sub ChangeStateItemCertificateHSCodeRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    ' Under OUT the CO indicator decides between Optional and Disable. Under
                    ' COO the field is Optional regardless of the indicator.
                    If bolWithCOIndicator Then mstrState = "Optional" Else mstrState = "Disable"
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemCertificateHSCode=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemCertificateHSCodeRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Certificate Invoice Number Rule 01"
    Public Sub ChangeStateItemCertificateInvoiceNumberRule01(ByVal strMessageType As String, ByVal strCertTypes As String, ByVal bolWithCOIndicator As Boolean)
        Try
            ' Only the message type decides this state; the certificate types and CO indicator
            ' passed in do not change it.
            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"
                    mstrState = "Optional"
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemCertificateInvoiceNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemCertificateInvoiceNumberRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Certificate Invoice Date Rule 01"
    Public Sub ChangeStateItemCertificateInvoiceDateRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"
                    mstrState = "Optional"
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemCertificateInvoiceDate=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemCertificateInvoiceDateRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Certificate Percent Content Rules"
    Public Sub ChangeStateItemCertificatePercentContentRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator Then mstrState = "Optional" Else mstrState = "Disable"
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemCertificatePercentContent=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemCertificatePercentContentRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Certificate Quantity Rules"
    Public Sub ChangeStateItemCertificateQuantityRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        Try
            ' Like the description, HS code and percent content rules, this rule has a Case
            ' Else, so unknown message types get Disable.
            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"
                    If bolWithCOIndicator Then mstrState = "Optional" Else mstrState = "Disable"
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemCertificateQuantity=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemCertificateQuantityRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Value Rule 01"
    Public Sub ChangeStateItemValueRule01(ByVal strMessageType As String, ByVal strCertTypes As String, ByVal bolWithCOIndicator As Boolean)
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "OUT"
                    If bolWithCOIndicator Then
                        ' Each code is matched with commas on both sides, so strCertTypes must
                        ' start and end with a comma. For example, ",9,16," matches ",9," but
                        ' "9,16" does not. A Nothing value throws and is rethrown wrapped.
                        If strCertTypes.Contains(",9,") Or strCertTypes.Contains(",16,") Or strCertTypes.Contains(",17,") Or strCertTypes.Contains(",19,") Or strCertTypes.Contains(",20,") Or strCertTypes.Contains(",21,") Or strCertTypes.Contains(",22,") Or strCertTypes.Contains(",23,") Or strCertTypes.Contains(",24,") Or strCertTypes.Contains(",25,") Or strCertTypes.Contains(",26,") Or strCertTypes.Contains(",27,") Or strCertTypes.Contains(",28,") Or strCertTypes.Contains(",29,") Or strCertTypes.Contains(",30,") Or strCertTypes.Contains(",31,") Or strCertTypes.Contains(",32,") Or strCertTypes.Contains(",33,") Or strCertTypes.Contains(",34,") Then
                            mstrState = "Optional"
                        Else
                            mstrState = "Disable"
                        End If
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    ' COO applies the same certificate type list as OUT but without requiring
                    ' the CO indicator.
                    If strCertTypes.Contains(",9,") Or strCertTypes.Contains(",16,") Or strCertTypes.Contains(",17,") Or strCertTypes.Contains(",19,") Or strCertTypes.Contains(",20,") Or strCertTypes.Contains(",21,") Or strCertTypes.Contains(",22,") Or strCertTypes.Contains(",23,") Or strCertTypes.Contains(",24,") Or strCertTypes.Contains(",25,") Or strCertTypes.Contains(",26,") Or strCertTypes.Contains(",27,") Or strCertTypes.Contains(",28,") Or strCertTypes.Contains(",29,") Or strCertTypes.Contains(",30,") Or strCertTypes.Contains(",31,") Or strCertTypes.Contains(",32,") Or strCertTypes.Contains(",33,") Or strCertTypes.Contains(",34,") Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemValue=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemValueRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Invoice Number Rule"
    Public Sub ChangeStateItemInvoiceNumberRule01(ByVal strMessageType As String, ByVal strHSType As String, ByVal strReleaseCategory As String, ByVal bolUsedVehicle As Boolean, ByVal intInvoiceCount As Integer)
        Dim objStringFx As New StringFunction
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"
                    ' Fewer than two invoices, so zero or one, leaves the item invoice number
                    ' Optional. With two or more invoices it becomes Mandatory unless the
                    ' vehicle is used.
                    If bolUsedVehicle = True Or intInvoiceCount < 2 Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                Case "INP"
                    ' Any one of these conditions is enough for Optional: the HS type checked
                    ' by Inside against "C,L,T,V", a used vehicle, release category "BW", or
                    ' fewer than two invoices.
                    If objStringFx.Inside(strHSType, "C,L,T,V") = True Or bolUsedVehicle = True Or strReleaseCategory = "BW" Or intInvoiceCount < 2 Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                Case "OUT", "TNP"
                    mstrState = "Disable"
                Case Else
                    mstrState = "Optional"
            End Select
            RaiseEvent StateChange("ItemInvoiceNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemInvoiceNumberRule01", ex)
        End Try
    End Sub

    ''' <summary>
    ''' This overload raises the same field name as the message-type overload, so whichever runs
    ''' later sets the form's state. For example, 2 invoices and 3 items give Mandatory, while 3
    ''' and 3 give Optional.
    ''' </summary>
    Public Sub ChangeStateItemInvoiceNumberRule01(ByVal intTotalInvoice As Integer, ByVal intTotalItems As Integer)
        Try
            If intTotalInvoice < intTotalItems Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("ItemInvoiceNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemInvoiceNumberRule02", ex)
        End Try
    End Sub
#End Region

#Region "Item In MAWB/OU-CROB/LNumber Rules"
    Public Sub ChangeStateItemInMAWBOUCROBLNumberRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strInTransportMode As String)
        Try
            ' Trim is called before Mid, so a Nothing message type throws here instead of
            ' falling to Case Else. The error reaches the caller wrapped.
            Select Case Mid(strMessageType.Trim, 1, 3)
                Case "IPT"
                    mstrState = "Disable" 'Make them disabled
                Case "INP"
                    mstrState = "Disable"
                Case "OUT"
                    mstrState = "Disable"
                Case "TNP"
                    ' Only TNP with TTI or TTF can make the inbound number Mandatory. Message
                    ' types outside the four listed give Optional, not Disable.
                    Select Case strDeclarationType
                        Case "TTI", "TTF"
                            Select Case strInTransportMode
                                ' Transport modes are compared as exact strings, so "1" and
                                ' "4" match but " 4" or "01" do not.
                                Case "1", "4"
                                    mstrState = "Mandatory"
                                Case Else
                                    mstrState = "Disable"
                            End Select
                        Case Else
                            mstrState = "Disable"
                    End Select
                Case Else
                    mstrState = "Optional"
            End Select
            RaiseEvent StateChange("ItemInMAWBOUCROBLNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemInMAWBOUCROBLNumberRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Ou MAWB/OU-CROB/LNumber Rules"
    Public Sub ChangeStateItemOuMAWBOUCROBLNumberRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strOutTransportMode As String)
        Dim objStringFx As New StringFunction
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"
                    mstrState = "Disable" 'Make them disabled
                Case "INP"
                    mstrState = "Disable"
                Case "OUT"
                    mstrState = "Disable"
                Case "TNP"
                    Select Case strDeclarationType
                        Case "TTI", "TTF"
                            ' This mirrors the inbound rule but uses the outbound transport
                            ' mode.
                            Select Case strOutTransportMode
                                Case "1", "4"
                                    mstrState = "Mandatory"
                                Case Else
                                    mstrState = "Disable"
                            End Select
                        Case Else
                            mstrState = "Disable"
                    End Select
                Case Else
                    mstrState = "Optional"
            End Select
            RaiseEvent StateChange("ItemOuMAWBOUCROBLNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFx.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateItemOuMAWBOUCROBLNumberRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item In HAWB/HUCR/HBL Rules"
    Public Sub ChangeStateItemInHAWBHUCRHBLNumberRule01(ByVal strMessageType As String, ByVal bolIsInTransSeaAir As Boolean, ByVal bolPartiesWithFreightForwarder As Boolean, ByVal intItemSequenceNumber As Integer)
        Try
            Select Case Mid(strMessageType.Trim, 1, 3)
                Case "IPT", "INP", "TNP", "OUT"
                    ' All three conditions must hold, and only the item with sequence number 1
                    ' can be Mandatory. Later items with the same transport and parties stay
                    ' Optional.
                    If bolIsInTransSeaAir = True And bolPartiesWithFreightForwarder = True And intItemSequenceNumber = 1 Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemInHAWBHUCRHBLNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemInHAWBHUCRHBLNumberRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Ou HAWB/HUCR/HBL Rules"
    Public Sub ChangeStateItemOuHAWBHUCRHBLNumberRule01(ByVal strMessageType As String, ByVal bolOutTransAirSea As Boolean, ByVal bolPartiesWithFreightForwarder As Boolean, ByVal intItemSequenceNumber As Integer)
        Try
            Select Case Mid(strMessageType.Trim, 1, 3)
                Case "IPT", "INP", "TNP", "OUT"
                    ' Same condition as the inbound rule, using outbound sea or air transport.
                    If bolOutTransAirSea = True And bolPartiesWithFreightForwarder = True And intItemSequenceNumber = 1 Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("ItemOuHAWBHUCRHBLNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemOuMAWBHUCRHBLNumberRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item In HAWB/HUCR/HBL Number Rule"
    ''' <summary>
    ''' This rule raises "ItemInHAWBHUCRHBLNumber", the same field as
    ''' ChangeStateItemInHAWBHUCRHBLNumberRule01, but it does not check the item sequence number
    ''' or message type. The state from whichever rule runs last is what the form receives.
    ''' </summary>
    Public Sub ChangeStateItemInHAWBHUCRHBLRule01(ByVal bolInTransAirSea As Boolean, ByVal bolIsWithFreightForwarder As Boolean)
        Dim objStringFx As New StringFunction
        Try
            'If Transport mode is air or sea, and if the transport mode and the parties has freight forwarder
            ' HAWB/HUCR/HBL number is mandatory
            If bolInTransAirSea = True And bolIsWithFreightForwarder = True Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            objStringFx.Dispose()
            RaiseEvent StateChange("ItemInHAWBHUCRHBLNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFx.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateItemInHAWBHUCRHBLRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Out HAWB/HUCR/HBL Rule"
    ''' <summary>
    ''' This rule raises "ItemOuHAWBHUCRHBLNumber", the same field as
    ''' ChangeStateItemOuHAWBHUCRHBLNumberRule01, without the sequence number check. The later
    ''' call decides the state.
    ''' </summary>
    Public Sub ChangeStateItemOutHAWBHUCRHBLRule01(ByVal bolOutTransAirSea As Boolean, ByVal bolIsWithFreightForwarder As Boolean)
        Dim objStringFx As New StringFunction
        Try
            'If Transport mode is air or sea, and if the transport mode and the parties has freight forwarder
            ' HAWB/HUCR/HBL number is mandatory
            If bolOutTransAirSea = True And bolIsWithFreightForwarder = True Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            objStringFx.Dispose()
            RaiseEvent StateChange("ItemOuHAWBHUCRHBLNumber=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFx.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateItemOutHAWBHUCRHBLRule01", ex)
        End Try
    End Sub
#End Region

#Region "Item Quantity Rule"
    Public Sub ChangeStateItemQuantityRule01(ByVal strItemUOM As String)
        Try
            ' Only a unit of measure of exactly "-" makes quantity Mandatory; an empty or
            ' Nothing value gives Optional.
            If strItemUOM = "-" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("ItemQuantity=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateItemQuantityRule01", ex)
        End Try
    End Sub
#End Region

#Region "InPack Rule"
    Public Sub ChangeStateInPackRule(ByVal bolIsDutiable As Boolean, ByVal strDutyRateType As String, ByVal strReleaseCategory As String, ByVal strReceiptCategory As String, ByVal strItemType As String)
        Try
            ' Any single condition is enough for Optional: the item is dutiable, the duty rate
            ' type is "S" or "P", or either the release or receipt category is "BW".
            If bolIsDutiable = True Or (strDutyRateType = "S" Or strDutyRateType = "P") Or strReleaseCategory = "BW" Or strReceiptCategory = "BW" Then
                mstrState = "Optional"
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("InPack=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateInPackRule", ex)
        End Try
    End Sub
#End Region

End Class
