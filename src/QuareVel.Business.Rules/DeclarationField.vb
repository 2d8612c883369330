Option Strict Off
Option Explicit On

Imports Business.Rules.Base
Imports QuareVel.Business.Rules.Utilities

Partial Public Class DeclarationField


    ''' <summary>
    ''' Holds the state computed by the most recent rule call on this instance. Every rule
    ''' writes it before raising the event, and the Catch blocks reset it to "" when a rule
    ''' fails.
    ''' </summary>
    Private mstrState As String = ""
    ''' <summary>
    ''' Handlers are stored under the key "StateChangeEvent". AddHandler, RemoveHandler and
    ''' RaiseEvent must all use that same key, or subscribers are never reached.
    ''' </summary>
    Private Events As New System.ComponentModel.EventHandlerList() 'Create Event Handlers container

    ''' <summary>
    ''' Listeners receive the field and its new state in the sender argument, as a string of the
    ''' form "FieldKey=State", together with EventArgs.Empty. They must split the string on "="
    ''' rather than cast the sender to this class.
    ''' </summary>
    Public Custom Event StateChange As EventHandler
        AddHandler(ByVal value As EventHandler)
            Events.AddHandler("StateChangeEvent", value)
        End AddHandler

        RemoveHandler(ByVal value As EventHandler)
            Events.RemoveHandler("StateChangeEvent", value)
        End RemoveHandler

        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
            ' With no handler attached, the list lookup returns Nothing and Invoke throws. So
            ' each rule needs at least one StateChange subscriber before it is called, and the
            ' failure surfaces as that rule's wrapped "Unable to validate rule" exception.
            CType(Events("StateChangeEvent"), EventHandler).Invoke(sender, e)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' For OUT the field depends on the CO indicator, for COO it is always Mandatory, and every
    ''' other message type disables it.
    ''' </summary>
    Public Sub ChangeStateApplicationProductTypeRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of ApplicationProductType for APE
        '---------------------------------------------------------------------

        Try
            ' Only the first three characters of the message type are compared, so any value
            ' starting with OUT matches. A shorter or blank value falls through to Case Else.
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Disable"
                    End If

                Case "COO"
                    mstrState = "Mandatory"

                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("ApplicationProductType=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            ' A failed rule clears the shared state to "" before rethrowing, so the next rule
            ' call on this instance starts from an empty value. The original exception is kept
            ' as the inner exception.
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateApplicationProductTypeRule01", ex)
        End Try

    End Sub

    ''' <summary>
    ''' This rule raises its event under the key "AdditionalRefNoRule", which keeps the "Rule"
    ''' suffix that other field keys do not have.
    ''' </summary>
    Public Sub ChangeStateAdditionalRefNoRule(ByVal bolICInExceptionType As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Additional Ref No
        '---------------------------------------------------------------------

        Try
            If bolICInExceptionType = True Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("AdditionalRefNoRule=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateAdditionalRefNoRule", ex)
        End Try

    End Sub

    Public Sub ChangeStateAircraftRule01(ByVal strTransportMode As String)
        '---------------------------------------------------------------------
        'Changes the state of Aircraft Info for APE
        '---------------------------------------------------------------------

        Try
            ' Only transport mode "4" makes aircraft info Mandatory, and every other value,
            ' including blank, gives Optional. The Bill rule accepts "1" as well as "4".
            If strTransportMode = "4" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("AircraftInfo=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateAircraftRule01", ex)
        End Try

    End Sub

    Public Sub ChangeStateAlcoholPercentRule01(ByVal strMessageType As String, ByVal strHSType As String, _
                                                   ByVal strDutyRateType As String)
        '------------------------------------------------------------------
        'Check Duty Rate Type if = Percent , Alcohol Percent is Mandatory
        ' Else Alcohol Percent is Optional
        '------------------------------------------------------------------

        Try
            ' HS type "L" is tested before the duty rate type. A "P" duty rate with any other
            ' HS type still disables the field, and with "L" any rate other than "P" gives
            ' Optional.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    If strHSType = "L" Then
                        If strDutyRateType = "P" Then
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

            'Fire the State Changed
            RaiseEvent StateChange("AlcoholPercent=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateAlcoholPercentRule01", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three-character prefix selects the branch. IPT and INP then check declaration type
    ''' and the release and receipt codes, while OUT and TNP depend only on the inbound
    ''' transport mode.
    ''' </summary>
    Public Sub ChangeStateArrivalDateRule01(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strInTransportMode As String, _
                                            Optional ByVal strPlaceOfRelease As String = "", _
                                            Optional ByVal strReleaseCategory As String = "", _
                                            Optional ByVal strPlaceOfReceipt As String = "", _
                                            Optional ByVal strReceiptCategory As String = "")
        '---------------------------------------------------------------------
        'Changes the state of Arrival Date for APE
        '---------------------------------------------------------------------

        Try

            Select Case Mid(strMessageType, 1, 3)

                Case "IPT"

                    Select Case strDeclarationType
                        Case "BKT"
                            mstrState = "Optional"
                        Case Else
                            ' A single matching release or receipt code is enough to disable
                            ' the date. The optional parameters default to "", which matches
                            ' none of these codes, so a caller that omits them gets Mandatory
                            ' for every non-BKT IPT declaration.
                            If (strPlaceOfRelease = "EM" Or strPlaceOfRelease = "EXEMPT") Or _
                               (strPlaceOfReceipt = "SPSTK" Or strPlaceOfReceipt = "SPNOSTK" Or strPlaceOfReceipt = "RCNOSTK" Or strPlaceOfReceipt = "AISSLOC" Or strPlaceOfReceipt = "SPIGDS" Or strPlaceOfReceipt = "SPGST") Or _
                               (strReleaseCategory = "LW" Or strReleaseCategory = "BW" Or strReleaseCategory = "BWCY" Or strReleaseCategory = "CP") Or _
                               (strReceiptCategory = "CP") Then
                                mstrState = "Disable"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select


                Case "INP"
                    Select Case strDeclarationType
                        ' SHO and BKT disable the date before any place or category code is
                        ' examined.
                        Case "SHO", "BKT"
                            mstrState = "Disable"
                        Case Else
                            ' This list is narrower than the IPT one. EM, EXEMPT, SPSTK,
                            ' SPNOSTK, RCNOSTK and SPGST do not disable the date for INP, and
                            ' place of release is not checked at all.
                            If strPlaceOfReceipt = "AISSLOC" Or strPlaceOfReceipt = "SPIGDS" Or _
                                strReleaseCategory = "LW" Or strReleaseCategory = "BW" Or strReleaseCategory = "BWCY" Or strReleaseCategory = "CP" Or _
                                strReceiptCategory = "CP" Then
                                mstrState = "Disable"
                            Else
                                mstrState = "Mandatory"
                            End If
                    End Select

                Case "OUT", "TNP"
                    ' Trim is called on the argument itself, so a Nothing inbound transport
                    ' mode throws and is reported as this rule's failure. Any non-blank value
                    ' gives a nonzero length, which converts to True and makes the date
                    ' Mandatory.
                    If Len(strInTransportMode.Trim) Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Disable"
                    End If

                Case Else
                    mstrState = "Optional"
            End Select


            'Fire the State Changed
            RaiseEvent StateChange("ArrivalDate=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateArrivalDateRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateDeclarationTypeRule00(ByVal strMessageType As String, ByVal strUpdateType As String)
        '---------------------------------------------------------------------
        'Changes the state of DeclarationType for APE
        '---------------------------------------------------------------------
        'Using utility functions and variables
        Dim stfFunctions As New StringFunction
        Try
            ' Equals is called on the argument, so strUpdateType must not be Nothing. The
            ' comparison is exact and case-sensitive, and a cancellation disables the field
            ' whatever the message type.
            If strUpdateType.Equals("Cancellation") = True Then
                mstrState = "Disable"
            Else
                ' The three-character prefix is checked against the comma-separated list
                ' "IPT,INP,OUT,TNP". The helper object is released before the event is raised.
                If stfFunctions.Inside(Mid(strMessageType, 1, 3), "IPT,INP,OUT,TNP") = True Then
                    mstrState = "Mandatory"
                Else
                    mstrState = "Optional"
                End If
            End If

            ''Release Object
            stfFunctions.Dispose()

            'Fire the State Changed
            RaiseEvent StateChange("DeclarationType=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            ''Release Object
            stfFunctions.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateDeclarationTypeRule00", ex)
        End Try
    End Sub

    Public Sub ChangeStateCustomsProcedureCodeRule01(ByVal strCustomsProcedureCode As String)
        '---------------------------------------------------------------------
        'Changes the state of Customs Procedure Code for APE
        '---------------------------------------------------------------------
        Try
            ' The Visual Basic Trim and Len functions treat Nothing as an empty string, so a
            ' missing code gives Optional. Any non-blank code gives a nonzero length, which
            ' Option Strict Off lets the If treat as True.
            If Len(Trim(strCustomsProcedureCode)) Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            ' The key is "CustomsProcedureInfo", not "CustomsProcedureCode", so listeners must
            ' match this exact string.
            RaiseEvent StateChange("CustomsProcedureInfo=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCustomsProcedureCodeRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateBillRule01(ByVal strTransportMode As String)
        '---------------------------------------------------------------------
        'Changes the state of MAWB/BOL for CASC
        '---------------------------------------------------------------------
        Try
            ' Either "1" or "4" requires the bill number, and any other transport mode leaves
            ' it Optional.
            If strTransportMode = "1" Or strTransportMode = "4" Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            ' The event key is "MAWBOUCROBLN" rather than a name derived from the method.
            ' Listeners must match these exact key strings, so changing one here changes which
            ' field they see.
            RaiseEvent StateChange("MAWBOUCROBLN=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateBillRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateBrandNameRule00(ByVal strMessageType As String)
        '---------------------------------------------------------------------
        'Changes the state of Brand Name for APE
        '---------------------------------------------------------------------
        Try
            ' IPT and INP require the brand name, OUT and TNP leave it Optional, and every
            ' other message type disables it.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", "INP"
                    mstrState = "Mandatory"
                Case "OUT", "TNP"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select

            'Fire the State Changed
            RaiseEvent StateChange("BrandName=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateBrandNameRule00", ex)
        End Try
    End Sub

    Public Sub ChangeStateCargoPackingTypeRule00(ByVal strMessageType As String)
        '---------------------------------------------------------------------
        'Changes the state of Cargo Packing Type for APE
        '---------------------------------------------------------------------
        ''Using utility functions and variables
        Dim stfFunctions As New StringFunction
        Try

            Select Case Left(strMessageType, 3)
                ' These four message types require the packing type. Any other message type
                ' leaves it Optional rather than Disable.
                Case "IPT", "INP", "OUT", "TNP"
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Optional"
            End Select

            ''Release Object
            stfFunctions.Dispose()

            'Fire the State Changed
            RaiseEvent StateChange("CargoPackingType=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            ''Release Object
            stfFunctions.Dispose()
            Throw New Exception("Unable to validate rule : ChangeStateCargoPackingTypeRule00", ex)
        End Try
    End Sub

    Public Sub ChangeStateCASCProductRule01(ByVal strCASCProductCode As String)
        '---------------------------------------------------------------------
        'Changes the state of CASC Product for APE
        '---------------------------------------------------------------------
        Try
            ' Uses the same test as the Customs Procedure Code rule: a blank or Nothing
            ' product code gives Optional, and any non-blank code gives Mandatory.
            If Len(Trim(strCASCProductCode)) Then
                mstrState = "Mandatory"
            Else
                mstrState = "Optional"
            End If

            RaiseEvent StateChange("CASCProductInfo=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCASCProductRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateCertificateRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Code for APE
        '---------------------------------------------------------------------

        Try
            ' This field uses Enable and Disable rather than Mandatory and Optional, so
            ' listeners must accept "Enable" as a state value.
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Enable"
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("Certificate=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateCertificateCurrencyCodeRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Currency for APE
        '---------------------------------------------------------------------

        Try

            ' For OUT the currency depends on the CO indicator, while for COO it is always
            ' Optional.
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select

            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("CertificateCurrencyCode=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateCurrencyCodeRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateCertificateTypeFor1Rule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean, _
                                                        ByVal intSequenceNumber As Integer)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Type For 1 for APE
        '---------------------------------------------------------------------

        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        ' Only the first certificate, sequence number 1, requires the type;
                        ' later sequence numbers are Optional. For OUT this applies only when
                        ' the CO indicator is set, while COO applies it always.
                        If intSequenceNumber = 1 Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Optional"
                        End If
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    If intSequenceNumber = 1 Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("CertificateTypeFor1=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateTypeFor1Rule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateCertificateTypeRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Type for APE
        '---------------------------------------------------------------------

        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("CertificateType=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateTypeRule01", ex)
        End Try
    End Sub
    Public Sub ChangeStateCertificateCopiesRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Copies for APE
        '---------------------------------------------------------------------

        Try
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    mstrState = "Optional"
                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("CertificateCopies=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateCopiesRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateCertificateAdditionalInformationRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Additional Information for APE
        '---------------------------------------------------------------------

        Try
            ' Follows the Certificate rule: it reports Enable or Disable for OUT according to
            ' the CO indicator.
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Enable"
                    Else
                        mstrState = "Disable"
                    End If
                Case "COO"
                    mstrState = "Enable"
                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("CertificateAdditionalInformation=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateAdditionalInformationRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateCertificateDetailRule01(ByVal strMessageType As String, ByVal bolWithCOIndicator As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Certificate Detail for APE
        '---------------------------------------------------------------------

        Try
            ' For OUT without the CO indicator the detail stays Optional rather than Disable,
            ' unlike the other certificate fields.
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If bolWithCOIndicator = True Then
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Optional"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            ''Always at the end of your ChangeState
            ''Fire the State Changed
            RaiseEvent StateChange("CertificateDetail=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCertificateDetailRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateChargesInfoRule(ByVal bolAdValoremIndicator As Boolean, ByVal bolUseInvoice As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Charges for APE
        '---------------------------------------------------------------------
        Try
            ' The three branches reduce to an Or: the section is enabled when either flag is
            ' set. For example, (True, False), (False, True) and (True, True) all give
            ' "Enable-VehicleInvoice", and only (False, False) gives "Disable-VehicleInvoice".
            If bolAdValoremIndicator And bolUseInvoice Then
                ' Unlike the other rules, these states carry a "-VehicleInvoice" suffix, so
                ' listeners must compare the full value after "=".
                mstrState = "Enable-VehicleInvoice"
            Else
                If bolAdValoremIndicator Then
                    mstrState = "Enable-VehicleInvoice"
                Else
                    If bolUseInvoice Then
                        mstrState = "Enable-VehicleInvoice"
                    Else
                        mstrState = "Disable-VehicleInvoice"
                    End If
                End If
            End If

            'Fire the State Changed
            RaiseEvent StateChange("ChargesInfo=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateChargesInfoRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateCIFRule(ByVal strMessageType As String, ByVal strDeclarationType As String)
        '---------------------------------------------------------------------
        'Changes the state of CIF for APE
        '---------------------------------------------------------------------
        Try
            ' Only a TNP message with declaration type IGM relaxes CIF to Optional. "TNP" with
            ' any other declaration type, or "IPT" with "IGM", gives Mandatory.
            If Left(strMessageType, 3) = "TNP" And strDeclarationType = "IGM" Then
                mstrState = "Optional"
            Else
                mstrState = "Mandatory"
            End If

            'Fire the State Changed
            RaiseEvent StateChange("CIF=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCIFRule", ex)
        End Try
    End Sub

    Public Sub ChangeStateClaimantPartyRule01(ByVal strMessageType As String, ByVal strDeclarationType As String)
        '---------------------------------------------------------------------
        'Changes the state of Claimant Party for APE
        '---------------------------------------------------------------------


        'Type of message is IPT or INP
        Try
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT"

                    ' For IPT only GST and BKT declarations expose the claimant, as Optional.
                    ' All other IPT declaration types disable it.
                    If strDeclarationType = "GST" Or strDeclarationType = "BKT" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If

                Case "INP"
                    ' GTR is the only combination that makes the claimant Mandatory. BKT is
                    ' Optional here as it is under IPT.
                    If strDeclarationType = "GTR" Then
                        mstrState = "Mandatory"
                    ElseIf strDeclarationType = "BKT" Then
                        mstrState = "Optional"
                    Else
                        mstrState = "Disable"
                    End If


                Case Else
                    mstrState = "Disable"
            End Select

            'Fire the State Changed
            RaiseEvent StateChange("ClaimantParty=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateClaimantPartyRule01", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only cargo packing type "9" reaches the message-type checks. The remaining parameters
    ''' take no part in the decision apart from strMessageType.
    ''' </summary>
    Public Sub ChangeStateContainerRule01(ByVal strCargoPackingType As String, _
                                            ByVal strMessageType As String, _
                                            ByVal strDeclarationType As String, _
                                            ByVal strPlaceOfRelease As String, _
                                            ByVal strPlaceOfReceipt As String, _
                                            ByVal bolIsStrategicGoods As Boolean)
        '---------------------------------------------------------------------
        'Changes the state of Container for APE
        '---------------------------------------------------------------------

        'If Cargo Packing type is 9-Container, then Mandatory
        'if not then Optional

        Dim stfFunctions As New StringFunction
        Try
            If strCargoPackingType = "9" Then
                Select Case Left(strMessageType, 3)
                    Case "IPT"
                        mstrState = "Mandatory"

                    Case "INP"
                        mstrState = "Mandatory"

                    Case "OUT"
                        If bolIsStrategicGoods = True Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Mandatory"
                        End If

                    Case "TNP"
                        If bolIsStrategicGoods = True Then
                            mstrState = "Mandatory"
                        Else
                            mstrState = "Mandatory"
                        End If
                    Case Else
                        mstrState = "Mandatory"
                End Select
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("ContainerInfo=" & mstrState, EventArgs.Empty)

        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateContainerRule01", ex)
        End Try
    End Sub


    Public Sub ChangeStateCountryOriginRule00(ByVal strMessageType As String)
        '---------------------------------------------------------------------
        'Changes the state of Country Origin for TPIN,TPSC,GVIL,TNOT
        '---------------------------------------------------------------------

        Try
            Select Case Left(strMessageType, 3)

                ' COO also requires country of origin here, although the cargo packing rule
                ' treats COO as Optional.
                Case "IPT", "INP", "OUT", "TNP", "COO"
                    mstrState = "Mandatory"
                Case Else
                    mstrState = "Optional"
            End Select

            'Fire the State Changed
            RaiseEvent StateChange("CountryOrigin=" & mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateCountryOriginRule00", ex)
        End Try
    End Sub

End Class
