' Decides how individual declaration fields should behave, based on transport mode, message type
' and related values. Each decision is published by raising StateChange with a "FieldName=State"
' text. Every rule first writes its result into the shared mstrState field and then raises the
' event, so mstrState holds the last decision made on this instance. State rules choose Mandatory,
' Optional, Enable, Disable, Invisible or Conditional, while the Change methods pass a typed value
' straight through. On any exception a rule clears mstrState and rethrows it wrapped with the
' rule's name; this includes exceptions thrown by StateChange handlers, which run inside the Try.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base
Imports QuareVel.Business.Rules.Base
Imports System.Diagnostics

Partial Public Class DeclarationField

#Region "Manifest Supporting Document Rules Declaration"

    ''' <summary>
    ''' Only transport mode "1" can make Vessel Nationality required, and then only when the goods
    ''' are both sea store and liquor/tobacco. For example, mode "1" with sea store True and liquor
    ''' False publishes "VesselNationality=Optional", and any mode other than "1" publishes Disable
    ''' whatever the flags.
    ''' </summary>
    Public Sub ChangeStateVesselNationalityRule(ByVal strTransportMode As String, ByVal bolIsSeaStore As Boolean, ByVal bolIsLiquorAndTobacco As Boolean)
        Try
            If strTransportMode = "1" Then
                If bolIsSeaStore And bolIsLiquorAndTobacco Then
                    mstrState = "Mandatory"
                Else
                    mstrState = "Optional"
                End If
            Else
                mstrState = "Disable"
            End If
            RaiseEvent StateChange("VesselNationality=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateVesselNationalityRule", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The location code is trimmed before matching, so " SY " counts as SY. A transport mode other
    ''' than "1" yields Optional here, not Disable as in the nationality rule.
    ''' </summary>
    Public Sub ChangeStateVesselLocationNameRule01(ByVal strLocationCode As String, ByVal strTransportMode As String)
        Try
            If strTransportMode = "1" Then
                Select Case Trim(strLocationCode)
                    Case "O", "SY", "SC"
                        mstrState = "Mandatory"
                    Case Else
                        mstrState = "Optional"
                End Select
            Else
                mstrState = "Optional"
            End If
            RaiseEvent StateChange("VesselLocationName=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateVesselLocationNameRule01", ex)
        End Try
    End Sub

    ' Manifest Rules
    Public Sub ChangeStateVesselLocationRule01(ByVal strMessageType As String, ByVal strInTransportMode As String)
        Try
            ' Only the first three characters of the message type are compared, so "IPT01" matches
            ' IPT. A shorter value such as "IN" matches no case and falls to Disable.
            Select Case Mid(strMessageType, 1, 3)
                Case "IPT", _
                    "INP", _
                    "OUT", _
                    "TNP"
                    If strInTransportMode = "1" Then
                        ' for ship only
                        mstrState = "Mandatory"
                    Else
                        mstrState = "Disable"
                    End If
                Case Else
                    mstrState = "Disable"
            End Select
            RaiseEvent StateChange("VesselLocation=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateVesselLocationRule01", ex)
        End Try
    End Sub

    Public Sub ChangeStateWithCOIndicatorRule01(ByVal strMessageType As String, ByVal strDeclarationType As String)
        Try
            ' Left takes the first three characters, so any OUT-prefixed message type enters the
            ' first case. There, declaration type BKT disables the indicator and every other type
            ' enables it; all non-OUT messages make it Invisible.
            Select Case Left(strMessageType, 3)
                Case "OUT"
                    If strDeclarationType = "BKT" Then
                        mstrState = "Disable"
                    Else
                        mstrState = "Enable"
                    End If
                Case Else
                    mstrState = "Invisible"
            End Select
            RaiseEvent StateChange("WithCOIndicator=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeStateWithCOIndicatorRule01", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Whitespace-only input publishes an empty value; anything else is published untrimmed, so "
    ''' 12.50 " goes out as "TotalInvoiceAmount= 12.50 ". A Nothing argument makes .Trim throw,
    ''' which the Catch clears and wraps.
    ''' </summary>
    Public Sub ChangeTotalInvoiceAmount(ByVal strTotalInvoiceAmount As String)
        Try
            If Len(strTotalInvoiceAmount.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strTotalInvoiceAmount
            End If
            RaiseEvent StateChange("TotalInvoiceAmount=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeTotalInvoiceAmount", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same blank-or-pass-through handling as ChangeTotalInvoiceAmount, published under the
    ''' TotalFreightChargeAmount key.
    ''' </summary>
    Public Sub ChangeTotalFreightChargeAmount(ByVal strTotalFreightChargeAmount As String)
        Try
            If Len(strTotalFreightChargeAmount.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strTotalFreightChargeAmount
            End If
            RaiseEvent StateChange("TotalFreightChargeAmount=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeTotalFreightChargeAmount", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same handling again; the text is not parsed as a number, so whatever the caller typed is
    ''' what gets published.
    ''' </summary>
    Public Sub ChangeTotalInsuranceChargeAmount(ByVal strTotalInsuranceChargeAmount As String)
        Try
            If Len(strTotalInsuranceChargeAmount.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strTotalInsuranceChargeAmount
            End If
            RaiseEvent StateChange("TotalInsuranceChargeAmount=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeTotalInsuranceChargeAmount", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blank input publishes "TotalOtherTaxableChargeAmount=" with nothing after the equals sign.
    ''' </summary>
    Public Sub ChangeTotalOtherTaxableChargeAmount(ByVal strTotalOtherTaxableChargeAmount As String)
        Try
            If Len(strTotalOtherTaxableChargeAmount.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strTotalOtherTaxableChargeAmount
            End If
            RaiseEvent StateChange("TotalOtherTaxableChargeAmount=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeTotalOtherTaxableChargeAmount", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the value through unchanged after the blank check, under the TotalCustomValue key.
    ''' </summary>
    Public Sub ChangeTotalCustomValue(ByVal strTotalCustomValue As String)
        Try
            If Len(strTotalCustomValue.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strTotalCustomValue
            End If
            RaiseEvent StateChange("TotalCustomValue=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeTotalCustomValue", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blank input publishes "CIFFOB="; any other text is forwarded exactly as given.
    ''' </summary>
    Public Sub ChangeCIFFOB(ByVal strCIFFOB As String)
        Try
            If Len(strCIFFOB.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strCIFFOB
            End If
            RaiseEvent StateChange("CIFFOB=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeCIFFOB", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Item-level counterpart of the total methods above, using the same blank-to-empty rule.
    ''' </summary>
    Public Sub ChangeItemHSQuantity(ByVal strItemHSQuantity As String)
        Try
            If Len(strItemHSQuantity.Trim) = 0 Then
                mstrState = ""
            Else
                mstrState = strItemHSQuantity
            End If
            RaiseEvent StateChange("ItemHSQuantity=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            Throw New Exception("Unable to validate rule : ChangeItemHSQuantity", ex)
        End Try
    End Sub
#End Region

#Region "Import Declaration Field Rules Definition"
    ''' <summary>
    ''' Marking becomes Conditional only when a lot number remains after trimming and the item is
    ''' dutiable. For example, "  " with dutiable True gives Disable, and "L1" with dutiable False
    ''' also gives Disable.
    ''' </summary>
    Public Sub ConditionalMarkingRule01(ByVal strCurrentLotNumber As String, ByVal bolDutiableIndicator As Boolean)
        Dim objStringFunc As New StringFunction
        Try
            If Len(Trim(strCurrentLotNumber)) <> 0 And bolDutiableIndicator = True Then
                mstrState = "Conditional"
            Else
                mstrState = "Disable"
            End If
            ' The helper is disposed on the success path and again in the Catch, so it is released
            ' whether or not the rule fails.
            objStringFunc.Dispose()
            RaiseEvent StateChange("Marking=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFunc.Dispose()
            Throw New Exception("Unable to validate rule : ConditionalMarkingRule01", ex)
        End Try
    End Sub

    ' Declaration Rules
    Public Sub ConditionalCurrentLotNumberRule(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strPlaceReleaseCode As String, ByVal strPlaceReceiptCode As String)
        Dim objStringFunc As New StringFunction
        Try
            ' Combines the checks of Rule01 and Rule02. A CLTV declaration qualifies either as OUT
            ' with a receipt place code starting "LW", or as IPT with a release place code
            ' starting "LW". The message type must match exactly here, so "OUT01" does not
            ' qualify, unlike the prefix match in the vessel location rule.
            If (bolIsCLTV And strMessageType = "OUT" And Left(strPlaceReceiptCode, 2) = "LW") _
                Or (bolIsCLTV And strMessageType = "IPT" And Left(strPlaceReleaseCode, 2) = "LW") Then
                mstrState = "Conditional"
            Else
                mstrState = "Disable"
            End If
            objStringFunc.Dispose()
            ' All three CurrentLotNumber rules publish under the same key, so if more than one
            ' runs, the last call decides the published state.
            RaiseEvent StateChange("CurrentLotNumber=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFunc.Dispose()
            Throw New Exception("Unable to validate rule : ConditionalCurrentLotNumberRule", ex)
        End Try
    End Sub

    Public Sub ConditionalCurrentLotNumberRule01(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strPlaceReleaseCode As String, ByVal strPlaceReceiptCode As String)
        Dim objStringFunc As New StringFunction
        Try
            ' Only the OUT branch of ConditionalCurrentLotNumberRule. Left on a one-character code
            ' returns it whole, so "L" never equals "LW".
            If bolIsCLTV And strMessageType = "OUT" And Left(strPlaceReceiptCode, 2) = "LW" Then
                mstrState = "Conditional"
            Else
                mstrState = "Disable"
            End If
            objStringFunc.Dispose()
            RaiseEvent StateChange("CurrentLotNumber=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFunc.Dispose()
            Throw New Exception("Unable to validate rule : ConditionalCurrentLotNumberRule01", ex)
        End Try
    End Sub

    Public Sub ConditionalCurrentLotNumberRule02(ByVal strMessageType As String, ByVal bolIsCLTV As Boolean, ByVal strPlaceReleaseCode As String, ByVal strPlaceReceiptCode As String)
        Dim objStringFunc As New StringFunction
        Try
            ' Only the IPT branch, keyed on the release place code rather than the receipt code.
            If bolIsCLTV And strMessageType = "IPT" And Left(strPlaceReleaseCode, 2) = "LW" Then
                mstrState = "Conditional"
            Else
                mstrState = "Disable"
            End If
            objStringFunc.Dispose()
            RaiseEvent StateChange("CurrentLotNumber=" + mstrState, EventArgs.Empty)
        Catch ex As Exception
            mstrState = ""
            objStringFunc.Dispose()
            Throw New Exception("Unable to validate rule : ConditionalCurrentLotNumberRule02", ex)
        End Try
    End Sub

#End Region

End Class
