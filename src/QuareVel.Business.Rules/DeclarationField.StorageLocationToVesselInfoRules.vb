' Decides, one declaration field at a time, whether that field is "Mandatory", "Optional" or
' "Disable", using the message type, declaration type, location codes, categories and flags that
' the caller passes in. Every public method writes the shared field mstrState and then raises
' StateChange. The first argument of that event is the text "FieldName=State", and the event
' arguments are EventArgs.Empty, so a handler learns the outcome only from that string. The
' methods do not call one another. Each call overwrites mstrState, so it always holds the result
' of the last rule run. Several fields have two or three rule variants that raise the same field
' name, and the caller chooses which to run. On any exception mstrState is cleared to "" and an
' Exception naming the rule wraps the original.
Partial Public Class DeclarationField

#Region " ChangeState Method "

#Region " Storage Location Code Method "
    ''' <summary>
    ''' Only the out-transport flag decides this rule: True makes StorageLocationCode Optional and
    ''' False makes it Mandatory. Location codes play no part here; Rule02 is the variant that also
    ''' consults FreeTradeZone.
    ''' </summary>
    Public Sub ChangeStateStorageLocationCodeRule01(ByVal bolThereIsOutTransport As Boolean)

        Dim objStringFunction As New Utilities.StringFunction

        'Rule sheet No.CODECL 03
        Try
            If bolThereIsOutTransport = True Then ' INP= 820//60

                'Message The StorageLocationCode is mark as not mandatory due to FTZ Declaration
                mstrState = "Optional"

            Else

                'Message The StorageLocationCode is mark as mandatory
                mstrState = "Mandatory"

            End If

            ' The helper is disposed before the event is raised, so it is already released by the
            ' time any StateChange handler runs.
            objStringFunction.Dispose()

            ' The field name and state are joined with "=" into the first event argument, for
            ' example "StorageLocationCode=Optional". EventArgs.Empty carries nothing more.
            RaiseEvent StateChange("StorageLocationCode=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            ' This Catch is also reached when a StateChange handler throws, because RaiseEvent
            ' sits inside the Try. In that case the state was already announced and is then
            ' cleared to "" before the wrapped exception propagates.
            mstrState = ""
            objStringFunction.Dispose()
            ' The original exception becomes InnerException, so the caller sees the rule name in
            ' Message and the cause underneath it.
            Throw New Exception("Unable to validate rule : ChangeStateStorageLocationCodeRule01", oException)
        End Try

    End Sub

    ''' <summary>
    ''' The result is Mandatory only when FreeTradeZone is True for either code and there is no out
    ''' transport; every other combination gives Optional. Example: the release code passes
    ''' FreeTradeZone, the receipt code does not, and there is no out transport, so the result is
    ''' Mandatory. The same codes with out transport give Optional.
    ''' </summary>
    Public Sub ChangeStateStorageLocationCodeRule02(ByVal strReleaseLocationCode As String, _
                                                    ByVal strReceiptLocationCode As String, _
                                                    ByVal bolThereIsOutTransport As Boolean)

        Dim objStringFunction As New Utilities.StringFunction
        Dim bolFTZCode As Boolean

        'Rule sheet No.CODECL 
        Try
            ' Both codes are trimmed before the check. VB's Or does not short-circuit, so both
            ' FreeTradeZone calls run even when the first one already returns True.
            bolFTZCode = objStringFunction.FreeTradeZone(Trim(strReleaseLocationCode)) _
                      Or objStringFunction.FreeTradeZone(Trim(strReceiptLocationCode))
            If bolFTZCode = True And bolThereIsOutTransport = False Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            objStringFunction.Dispose()

            RaiseEvent StateChange("StorageLocationCode=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateStorageLocationCodeRule02", oException)
        End Try

    End Sub

#End Region

#Region " SupplierManufacturerPartyCode/Name Method "

    ''' <summary>
    ''' The result is Mandatory only for an IPT message where both the ad valorem flag and the
    ''' imported-by-agent flag are True. An IPT message with either flag False, or any other message
    ''' type, gives Optional.
    ''' </summary>
    Public Sub ChangeStateSupplierManufacturerPartyCodeRule01(ByVal strMessageType As String, _
                                                              ByVal bolAdValoremIndicator As Boolean, _
                                                              ByVal bolImportedByAgent As Boolean)

        'Rule sheet No.CODECL 10
        Try

            ' Mid takes the first three characters, so the message type is matched by prefix:
            ' "IPT" followed by any suffix still lands in the IPT case. The text is not trimmed
            ' here, so a leading space shifts the prefix and the call falls to Case Else.
            Select Case Mid(strMessageType, 1, 3)
                ' MessageType.IPT.ToString yields the member name "IPT", so the comparison is
                ' plain text against that name.
                Case MessageType.IPT.ToString
                    If bolAdValoremIndicator And bolImportedByAgent Then ' INP=800//1190, 1200, 1203, 1210, 1230, 1235, 1250, 1260, 2000, 1280, 1290, 1410, 1420, 1000

                        mstrState = "Mandatory"

                    Else

                        mstrState = "Optional"

                    End If

                Case Else

                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("SupplierManufacturerPartyCode=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            ' No helper object exists in this rule, so the Catch only clears the state and wraps
            ' the exception.
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateSupplierManufacturerPartyCodeRule", oException)
        End Try

    End Sub

    ''' <summary>
    ''' IPT depends on the declaration type and the receipt and release places, INP depends only on
    ''' bolWithPRF, and every other message type gives Disable.
    ''' </summary>
    Public Sub ChangeStateSupplierManufacturerPartyNameRule01(ByVal strMessageType As String, _
                                                              ByVal strDeclarationType As String, _
                                                              ByVal strPlaceOfRelease As String, _
                                                              ByVal strReleaseCategory As String, _
                                                              ByVal strPlaceOfReceipt As String, _
                                                              ByVal bolWithPRF As Boolean)

        Dim objStringFunction As New Utilities.StringFunction

        'Rule sheet No.CODECL 14
        Try
            ' Unlike the rules that use Mid, this one trims the message type first, so " IPT"
            ' still matches IPT here. A Nothing message type throws at Trim, and the Catch wraps
            ' that exception.
            Select Case Left(strMessageType.Trim, 3)

                Case MessageType.IPT.ToString

                    ' The declaration type is compared as a whole string, not by prefix.
                    Select Case strDeclarationType
                        Case DeclarationType.BKT.ToString ' INP=700//530

                            mstrState = "Optional"

                        Case Else

                            ' The release place is checked only against "EM" and "EXEMPT", and the
                            ' receipt place only against the six other codes; a match on any one
                            ' makes the field Optional. Example: receipt "SPGST" with release
                            ' "XYZ" gives Optional. Receipt "XYZ" with release "SPGST" gives
                            ' Mandatory, because "SPGST" is only looked for on the receipt side.
                            If strPlaceOfReceipt = "SPSTK" Or _
                                strPlaceOfReceipt = "SPNOSTK" Or _
                                strPlaceOfReceipt = "RCNOSTK" Or _
                                strPlaceOfRelease = "EM" Or _
                                strPlaceOfRelease = "EXEMPT" Or _
                                strPlaceOfReceipt = "AISSLOC" Or _
                                strPlaceOfReceipt = "SPIGDS" Or _
                                strPlaceOfReceipt = "SPGST" Then 'INP=820//10, 11, 12, 20, 21, 50, 60, 63, 64, 65, 66, 67, 68

                                mstrState = "Optional"

                            Else

                                mstrState = "Mandatory"

                            End If

                    End Select

                Case MessageType.INP.ToString

                    ' For INP the places and the declaration type are ignored; only the PRF flag
                    ' decides.
                    If bolWithPRF Then   ' INP=800//1230, 1250, 1270, 1280, 1290, 1410, 1420, 1000
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If

                ' OUT and TNP reach the same Disable as Case Else, so every message type other
                ' than IPT and INP ends up Disable.
                Case MessageType.OUT.ToString, MessageType.TNP.ToString   ' INP=800//1110, 1240, 1270, 1290, 1410, 1420, 1000 , TNP 1303

                    mstrState = "Disable"

                Case Else

                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("SupplierManufacturerPartyName=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateSupplierManufacturerPartyNameRule01", oException)
        Finally
            objStringFunction = Nothing
        End Try

    End Sub

#End Region

#Region " TotalGrossWeight "

    ''' <summary>
    ''' IPT, INP, OUT and TNP, matched by three-character prefix, give Mandatory. Any other type,
    ''' such as COO, gives Optional.
    ''' </summary>
    Public Sub ChangeStateTotalGrossWeightRule00(ByVal strMessageType As String)

        'Rule sheet No.CODE-0
        Try
            ' This rule uses Mid without Trim, unlike the party name rule, so leading spaces are
            ' not removed before the prefix is taken.
            Select Case Mid(strMessageType, 1, 3)
                Case MessageType.IPT.ToString, MessageType.INP.ToString, MessageType.OUT.ToString, MessageType.TNP.ToString
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Optional"
            End Select

            RaiseEvent StateChange("TotalGrossWeight=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalGrossWeightRule00", oException)
        End Try

    End Sub

#End Region

#Region " Supply Indicator "

    ''' <summary>
    ''' The result is Mandatory only when the release category is exactly "LW" and the origin flag
    ''' is True. A category of "LWX", or a False flag, gives Optional.
    ''' </summary>
    Public Sub ChangeStateSupplyIndicatorRule01(ByVal strReleaseCategory As String, _
                                                ByVal bolIsSGCountryOrigin As Boolean)
        Dim objStringFunction As New Utilities.StringFunction

        'Rule sheet No.CODECL 15
        Try

            ' VB's And evaluates both operands, and both must be True.
            If strReleaseCategory = "LW" And bolIsSGCountryOrigin = True Then  ' INP=810//12

                'To indicate whether the supply of the product(s) to be imported has been pre-arranged.
                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            objStringFunction.Dispose()

            RaiseEvent StateChange("SupplyIndicator=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            objStringFunction.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateSupplyIndicatorRule01", oException)
        End Try

    End Sub

    ''' <summary>
    ''' This variant adds declaration type GTR to the "LW" and all-origin test. All three
    ''' SupplyIndicator rules raise the same field name, so whichever one runs last sets the final
    ''' mstrState.
    ''' </summary>
    Public Sub ChangeStateSupplyIndicatorRule02(ByVal strDeclarationType As String, ByVal strReleaseCategory As String, ByVal bolIsAllSGCountryOrigin As Boolean)
        'Rule sheet No.CODECL
        Try

            If strDeclarationType = DeclarationType.GTR.ToString And _
              strReleaseCategory = "LW" And _
              bolIsAllSGCountryOrigin = True Then  ' INP=810//19 

                'To indicate whether the supply of the product(s) to be imported has been pre-arranged.
                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            RaiseEvent StateChange("SupplyIndicator=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateSupplyIndicatorRule02", oException)
        End Try
    End Sub

    ''' <summary>
    ''' This variant adds the dutiable flag to Rule01's test: the "LW" category, the dutiable flag
    ''' and the origin flag must all hold for Mandatory.
    ''' </summary>
    Public Sub ChangeStateSupplyIndicatorRule03(ByVal strReleaseCategory As String, ByVal bolDutiableIndicator As Boolean, ByVal bolIsSGCountryOrigin As Boolean)
        'Rule sheet No.CODECL 
        Try

            If strReleaseCategory = "LW" And bolDutiableIndicator = True And bolIsSGCountryOrigin = True Then  ' INP=810//12
                'To indicate whether the supply of the product(s) to be imported has been pre-arranged.
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("SupplyIndicator=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateSupplyIndicatorRule03", oException)
        End Try

    End Sub

#End Region

#Region " TextileCategoryCode Method "
    ''' <summary>
    ''' For OUT, the WithCOIndicator flag is checked first; for COO it is never consulted. In both
    ''' cases product type "TX" is required, the certificate list then chooses between Mandatory and
    ''' Optional, and any other product type gives Disable.
    ''' </summary>
    Public Sub ChangeStateTextileCategoryCodeRule01(ByVal strMessageType As String, _
                                                     ByVal strProductType As String, _
                                                     ByVal strCertTypes As String, _
                                                     ByVal bolWithCOIndicator As Boolean)

        'Rule sheet No --- COOCL14 and OUTCL15
        ' Added strCertTypes: as more than one certificate can be selected. (COO - more than one certificate of origin can be entered)

        Try
            Select Case Left(strMessageType, 3)

                Case MessageType.OUT.ToString
                    ' A False WithCOIndicator disables the field for OUT before the product type
                    ' or the certificates are looked at.
                    If bolWithCOIndicator = True Then
                        If strProductType = "TX" Then
                            ' The list must contain "9" with a comma on each side. ",1,9,"
                            ' matches, but "9", "1,9" and ",19," do not, so the first and last
                            ' entries only match when the list has leading and trailing commas. A
                            ' Nothing list throws here and is wrapped by the Catch.
                            If strCertTypes.Contains("," + "9" + ",") Then
                                mstrState = "Mandatory"
                            Else
                                mstrState = "Optional"
                            End If
                        Else 'cp product gives null
                            mstrState = "Disable"
                        End If
                    Else
                        mstrState = "Disable"
                    End If

                Case MessageType.COO.ToString
                    If strProductType = "TX" Then
                        If strCertTypes.Contains("," + "9" + ",") Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else 'cp product gives null
                        mstrState = "Disable"
                    End If

                ' Any message type other than OUT and COO disables the field, including IPT and
                ' INP.
                Case Else
                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("TextileCategoryCode=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTextileCategoryCodeRule01", oException)
        End Try

    End Sub

#End Region


#Region " TextileQuotaQuantity Method "
    ''' <summary>
    ''' This rule applies the same decision table as ChangeStateTextileCategoryCodeRule01, including
    ''' the ",9," test; only the field name in the event differs.
    ''' </summary>
    Public Sub ChangeStateTextileQuotaQuantityRule01(ByVal strMessageType As String, _
                                                     ByVal strProductType As String, _
                                                     ByVal strCertTypes As String, _
                                                     ByVal bolWithCOIndicator As Boolean)

        'Rule sheet No --- COOCL14 and OUTCL15
        ' Added strCertTypes: as more than one certificate can be selected. (COO - more than one certificate of origin can be entered)

        Try
            Select Case Left(strMessageType, 3)

                Case MessageType.OUT.ToString
                    If bolWithCOIndicator = True Then
                        If strProductType = "TX" Then
                            ' The certificate list is read only for TX products, so a Nothing list
                            ' causes an exception only on that path.
                            If strCertTypes.Contains("," + "9" + ",") Then
                                mstrState = "Mandatory"
                            Else
                                mstrState = "Optional"
                            End If
                        Else 'cp product gives null
                            mstrState = "Disable"
                        End If
                    Else
                        mstrState = "Disable"
                    End If

                Case MessageType.COO.ToString
                    If strProductType = "TX" Then
                        If strCertTypes.Contains("," + "9" + ",") Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else 'cp product gives null
                        mstrState = "Disable"
                    End If


                Case Else
                    mstrState = "Disable"

            End Select

            RaiseEvent StateChange("TextileQuotaQuantity=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTextileQuotaQuantityRule01", oException)
        End Try

    End Sub

#End Region

#Region " TotalOuterPack "

    ''' <summary>
    ''' This is the same four-type Mandatory rule as TotalGrossWeight, also matched by prefix with
    ''' Mid.
    ''' </summary>
    Public Sub ChangeStateTotalOuterPackRule00(ByVal strMessageType As String)

        'Rule sheet No.CODE-0

        Try
            Select Case Mid(strMessageType, 1, 3)

                Case MessageType.IPT.ToString, MessageType.INP.ToString, MessageType.OUT.ToString, MessageType.TNP.ToString

                    mstrState = "Mandatory"

                Case Else

                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("TotalOuterPack=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalOuterPackRule00", oException)
        End Try

    End Sub

#End Region

#Region " Total CIF FOB  Value "

    ''' <summary>
    ''' For IPT, INP, OUT and the listed TNP declaration types, the value is Optional when either
    ''' location code starts with "FP" or either category is exactly "TFC", and Mandatory otherwise.
    ''' The four optional strings default to "", and "".IndexOf("FP") is -1, so leaving them out
    ''' never triggers the Optional branch.
    ''' </summary>
    Public Sub ChangeStateTotalCIFFOBValueRule01(ByVal strMessageType As String, _
                                                 ByVal strDeclarationType As String, _
                                                 ByVal bolDGIndicator As Boolean, _
                                                 Optional ByVal strReceiptLocationCode As String = "", _
                                                 Optional ByVal strReleaseLocationCode As String = "", _
                                                 Optional ByVal strReceiptCategory As String = "", _
                                                 Optional ByVal strReleaseCategory As String = "")

     
        'Rule sheet No.CODECL 27A


        'Changes for Vehicle Message.
        Try
            Select Case Left(strMessageType, 3)

                Case MessageType.IPT.ToString

                    ' IndexOf returning 0 means the code starts with "FP": "FPABC" gives 0 and
                    ' Optional, while "AFP" gives 1 and Mandatory. Passing Nothing explicitly for
                    ' either code throws at IndexOf.
                    If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                        strReleaseLocationCode.IndexOf("FP") = 0 Or _
                        strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then 'INP = 8100//TCTF and 8200//ZON/FP
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If

                Case MessageType.INP.ToString

                    Select Case strDeclarationType

                        ' For APS the DG flag is checked first, and True gives Optional whatever
                        ' the locations and categories are.
                        Case DeclarationType.APS.ToString

                            ' added as Line 1 is mandatory -- if Line 1 blank at APS then FP release category value comes INP=800//41 
                            If bolDGIndicator Then
                                mstrState = "Optional"

                            ElseIf (strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                    strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                    strReceiptCategory = "TFC" Or _
                                    strReleaseCategory = "TFC") Then 'INP = 8100//TCTF and 8200//ZON/FP
                                mstrState = "Optional"

                            Else
                                mstrState = "Mandatory"

                            End If

                        Case Else

                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or strReleaseCategory = "TFC" Then ' INP = 8100//TCTF and 8200//ZON/FP

                                mstrState = "Optional"

                            Else

                                mstrState = "Mandatory"

                            End If

                    End Select

                Case MessageType.OUT.ToString ' OUT CL27A

                    ' Both branches apply the identical FP/TFC test, so for OUT the declaration
                    ' type never changes the outcome.
                    Select Case strDeclarationType
                        Case DeclarationType.APS.ToString
                            If (strReceiptLocationCode.IndexOf("FP") = 0 Or _
                            strReleaseLocationCode.IndexOf("FP") = 0 Or _
                            strReceiptCategory = "TFC" Or _
                            strReleaseCategory = "TFC") Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If

                        Case Else
                            If (strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or _
                                strReleaseCategory = "TFC") Then
                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select

                Case MessageType.TNP.ToString

                    Select Case strDeclarationType
                        ' REM is bracketed because it is a VB keyword. Only these three
                        ' declaration types run the FP/TFC test; every other TNP declaration type
                        ' gives Optional.
                        Case DeclarationType.[REM].ToString, DeclarationType.BRE.ToString, DeclarationType.IGM.ToString
                            If strReceiptLocationCode.IndexOf("FP") = 0 Or _
                                strReleaseLocationCode.IndexOf("FP") = 0 Or _
                                strReceiptCategory = "TFC" Or _
                                strReleaseCategory = "TFC" Then

                                mstrState = "Optional"
                            Else
                                mstrState = "Mandatory"
                            End If
                        Case Else
                            mstrState = "Optional"
                    End Select

                ' COO, and any message type not listed above, gives Optional.
                Case Else

                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("TotalCIFFOBValue=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalCIFFOBValueRule00", oException)
        End Try

    End Sub

#End Region

#Region " TotalDutiableQuantity "

    ''' <summary>
    ''' A True bolDutiableHS always gives Mandatory. Otherwise, a receipt or release category of
    ''' "BW" still gives Mandatory for IPT, OUT, TNP and INP with declaration type APS, but not for
    ''' other INP declarations.
    ''' </summary>
    Public Sub ChangeStateTotalDutiableQuantityRule01(ByVal bolDutiableHS As Boolean, _
                                                      ByVal strMessageType As String, _
                                                      ByVal strDeclarationType As String, _
                                                      ByVal strReceiptCategory As String, _
                                                      ByVal strReleaseCategory As String)

        'Rule sheet No.CODECL 31 - IPT

        Try
            Select Case Left(strMessageType, 3)
                Case MessageType.IPT.ToString, MessageType.OUT.ToString, MessageType.TNP.ToString
                    If bolDutiableHS = True Then 'do not depend on the HS Code
                        mstrState = "Mandatory"
                    Else
                        ' Add Category Motor Spirit and Diesel code which in the input categ BW and Output category MS
                        If strReceiptCategory = "BW" Or strReleaseCategory = "BW" Then ' will be changed as per input category also
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If

                    End If


                Case MessageType.INP.ToString
                    If strDeclarationType = DeclarationType.APS.ToString Then
                        If bolDutiableHS = True Then  'do not depend on the HS Code
                            mstrState = "Mandatory"
                        Else
                            If strReceiptCategory = "BW" Or strReleaseCategory = "BW" Then
                                mstrState = "Mandatory"
                            Else
                                mstrState = "Optional"
                            End If
                        End If
                    Else
                        If bolDutiableHS = True Then  'do not depend on the HS Code
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    End If

                Case Else
                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("TotalDutiableQuantity=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalDutiableQuantityRule01", oException)
        End Try

    End Sub

    ''' <summary>
    ''' This rule matches Rule01 except for INP declarations that are not APS, which are always
    ''' Optional here. Example: INP with a non-APS declaration type and bolDutiableHS True gives
    ''' Mandatory in Rule01 but Optional in this rule.
    ''' </summary>
    Public Sub ChangeStateTotalDutiableQuantityRule02(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal bolDutiableHS As Boolean, _
                                                      ByVal strReceiptCategory As String, ByVal strReleaseCategory As String)

        'Rule sheet No.
        Try

            Select Case Mid(strMessageType, 1, 3)

                Case MessageType.IPT.ToString, MessageType.TNP.ToString

                    ' The condition is True when bolDutiableHS is True or either category is
                    ' exactly "BW".
                    If bolDutiableHS = True Or (strReceiptCategory = "BW" Or strReleaseCategory = "BW") Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If

                Case MessageType.INP.ToString

                    If strDeclarationType = DeclarationType.APS.ToString Then
                        If bolDutiableHS = True Or (strReceiptCategory = "BW" Or strReleaseCategory = "BW") Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        mstrState = "Optional"
                    End If

                Case MessageType.OUT.ToString

                    If bolDutiableHS = True Or (strReceiptCategory = "BW" Or strReleaseCategory = "BW") Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If

                Case Else
                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("TotalDutiableQuantity=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalDutiableQuantityRule02", oException)
        End Try
    End Sub

#End Region

#Region " Unit Price Term Type "

    ''' <summary>
    ''' Only the ad valorem flag decides. ChangeStateUnitPriceTermTypeRule01 drives the same field
    ''' from the invoice flag instead, and whichever rule is called last leaves its value in
    ''' mstrState.
    ''' </summary>
    Public Sub ChangeStateUnitPriceTermTypeRule(ByVal bolAdValoremIndicator As Boolean)

        'Rule sheet No.CODECL 33

        Try
            If bolAdValoremIndicator = True Then

                mstrState = "Mandatory"

            Else

                'To specify the basis on which the ad valorem rate of 1/2% of the total value of the declaration is computed. This should be 'ICE' for INP and 'FOB' for OUT
                mstrState = "Optional"

            End If

            RaiseEvent StateChange("UnitPriceTermType=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateUnitPriceTermTypeRule", oException)
        End Try

    End Sub

#Region " Permit Extension Reason "
    ' COP enhancement in INP
    Public Sub ChangeStatePermitExtensionReasonRule(ByVal mbolPermitValidityExtensionIndicator As Boolean)


        Try
            ' The parameter value passed in decides: True makes PermitExtensionReason Mandatory
            ' and False makes it Optional.
            If mbolPermitValidityExtensionIndicator = True Then

                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            RaiseEvent StateChange("PermitExtensionReason=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStatePermitExtensionReasonRule", oException)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' This rule sets the same field as ChangeStateUnitPriceTermTypeRule, but keys it on whether an
    ''' invoice is used rather than on the ad valorem flag.
    ''' </summary>
    Public Sub ChangeStateUnitPriceTermTypeRule01(ByVal bolUseInvoice As Boolean)

        'Rule sheet No.CODECL 33

        Try
            If bolUseInvoice = True Then

                mstrState = "Mandatory"

            Else

                'To specify the basis on which the ad valorem rate of 1/2% of the total value of the declaration is computed. This should be 'ICE' for INP and 'FOB' for OUT
                mstrState = "Optional"

            End If

            RaiseEvent StateChange("UnitPriceTermType=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateUnitPriceTermTypeRule", oException)
        End Try

    End Sub

#End Region

#Region " State Change Total Invoice Value "

    ''' <summary>
    ''' The ad valorem flag decides TotalInvoiceValue. ChangeStateTotalInvoiceValueRule below is the
    ''' invoice-flag variant of the same field, which mirrors the pair of UnitPriceTermType rules.
    ''' </summary>
    Public Sub ChangeStateTotalInvoiceValueRule01(ByVal bolAdValoremIndicator As Boolean)

        'Rule sheet No.CODECL 34A
        Try

            If bolAdValoremIndicator = True Then

                mstrState = "Mandatory"

            Else

                'To specify the value used to compute the ad valorem rate of 1/2% of the total value of the declaration.
                mstrState = "Optional"

            End If

            RaiseEvent StateChange("TotalInvoiceValue=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalInvoiceValueRule", oException)
        End Try

    End Sub

    Public Sub ChangeStateTotalInvoiceValueRule(ByVal bolUseInvoice As Boolean)

        Try
            ' When called with the same flag value as ChangeStateUnitPriceTermTypeRule01, this
            ' rule gives the same state for TotalInvoiceValue.
            If bolUseInvoice = True Then

                mstrState = "Mandatory"

            Else

                'To specify the value used to compute the ad valorem rate of 1/2% of the total value of the declaration.
                mstrState = "Optional"

            End If

            RaiseEvent StateChange("TotalInvoiceValue=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalInvoiceValueRule", oException)
        End Try

    End Sub

#End Region

#Region " Total Customs Duty Rate "

    ''' <summary>
    ''' Only the dutiable flag decides, and the event names the field TotalCustomsDutyRate.
    ''' </summary>
    Public Sub ChangeStateTotalCustomsDutyRule01(ByVal bolDutiableIndicator As Boolean)

        'Rule sheet No.CODECL 36A
        ' Duty calculation based on DGZ SCI4654

        Try
            If bolDutiableIndicator = True Then

                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            RaiseEvent StateChange("TotalCustomsDutyRate=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalCustomsDutyRule01", oException)
        End Try

    End Sub

#End Region

#Region " Total Excise Duty Rate "

    ''' <summary>
    ''' This has the same shape as the customs duty rule but raises TotalExciseDutyRate. Given the
    ''' same flag value, both fields receive the same state.
    ''' </summary>
    Public Sub ChangeStateTotalExciseDutyRule01(ByVal bolDutiableIndicator As Boolean)

        'Rule sheet No.CODECL 36B

        Try
            If bolDutiableIndicator = True Then

                mstrState = "Mandatory"

            Else

                mstrState = "Optional"

            End If

            RaiseEvent StateChange("TotalExciseDutyRate=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateTotalExciseDutyRule01", oException)
        End Try

    End Sub

#End Region

#Region " Vehicle Registration Number "

    ''' <summary>
    ''' Only the used-vehicle flag decides; the message type and declaration type do not change the
    ''' result.
    ''' </summary>
    Public Sub ChangeStateVehicleRegistrationNumberRule(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal bolIsUsedVehicle As Boolean)
        'Rule sheet no. CODECL 40
        Try
            If bolIsUsedVehicle = True Then 'Mandatory
                mstrState = "Mandatory"
            Else 'Optional
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("VehicleRegistrationNumber=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateVehicleRegistrationNumberRule", oException)
        End Try
    End Sub
#End Region

#Region " Unit Price Value "

    ''' <summary>
    ''' For INP the field is Mandatory unless all four conditions hold together: declaration type
    ''' APS, DG indicator "Y", HS code "99999999" and receipt category "BWCY". Example: APS, "Y",
    ''' "99999999" and "BW" gives Mandatory. Every other message type gives Optional.
    ''' </summary>
    Public Sub ChangeStateUnitPriceValueRule01(ByVal strMessageType As String, _
                                               Optional ByVal strDeclarationType As String = "", _
                                               Optional ByVal strDGIndicator As String = "", _
                                               Optional ByVal strHSCode As String = "", _
                                               Optional ByVal strReceiptCategory As String = "")

        'Rule sheet No.CODECL 42

        Try

            Select Case Mid(strMessageType, 1, 3)
                Case MessageType.INP.ToString

                    ' The optional parameters default to "", so an INP caller that passes only the
                    ' message type always gets Mandatory. The DG indicator here is a string
                    ' compared with "Y", unlike the Boolean DG flag in the CIF/FOB rule.
                    If strDeclarationType = DeclarationType.APS.ToString And _
                       strDGIndicator = "Y" And _
                       strHSCode = "99999999" And _
                       strReceiptCategory = "BWCY" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Mandatory"
                    End If
                Case Else

                    mstrState = "Optional"

            End Select

            RaiseEvent StateChange("UnitPriceValue=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateUnitPriceValueRule01", oException)
        End Try

    End Sub

#End Region

#Region " State Change Vessel Type "


    ''' <summary>
    ''' The transport mode must be exactly "1" for Mandatory; "01" or " 1" gives Optional.
    ''' </summary>
    Public Sub ChangeStateVesselTypeRule01(ByVal strTransportMode As String)

        'Rule sheet No.CODE
        Try

            If strTransportMode = "1" Then  'VESSEL - "1"

                mstrState = "Mandatory"  ' To indicate the type of vessel
            Else
                mstrState = "Optional"  ' To indicate the type of vessel

            End If

            RaiseEvent StateChange("VesselType=" + mstrState, EventArgs.Empty)


        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateVesselType01", oException)

        End Try

    End Sub

#End Region

#Region " State Change Vessel Info "

    ''' <summary>
    ''' This applies the same test as the VesselType rule to VesselInfo, so given the same mode both
    ''' fields receive the same state.
    ''' </summary>
    Public Sub ChangeStateVesselInfoRule01(ByVal strTransportMode As String)

        'Rule sheet No.CODE
        Try
            If strTransportMode = "1" Then  'VESSEL - "1"


                mstrState = "Mandatory"  ' To specify the name of the vessel
            Else
                mstrState = "Optional"  ' To specify the name of the vessel

            End If

            RaiseEvent StateChange("VesselInfo=" + mstrState, EventArgs.Empty)

        Catch oException As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateVesselInfoRule01", oException)

        End Try

    End Sub

#End Region

#End Region

End Class
