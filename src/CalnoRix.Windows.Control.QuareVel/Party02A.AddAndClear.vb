' Keeps the three party groups on this pane (outward carrier, exporter, consignee) in step with
' the party-trader table and with state messages raised by the declaration field. Any of the three
' add buttons reloads that table into mtblParty and rebinds every party combo to it, while keeping
' what the user had typed. State messages of the form "Event=Code" pick a group and pass
' "Mandatory", "Optional" or "Disable" to its inputs. When a group is disabled, both its inputs
' and its bound party object are cleared. Two public helpers let callers check the consignee
' address rule and empty the combo item lists.
Imports System.Windows.Forms

Imports CalnoRix.Windows.Control.Base 'Basic controls
Imports CalnoRix.Windows.Control.Base.Others 'Basic custom controls
Imports CalnoRix.Utilities.Modules 'Utility modules
Imports CalnoRix.Utilities.Converter
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports TradEConnectUC

Imports CalnoRix.Utilities
Imports QuareVel.UC

Partial Public Class Party02A
    Inherits PaneCaption

#Region " Class level variables"

#Region " User Control Definitions "

#End Region

#End Region

#Region " Controls "
#End Region

#Region " Event Procedures "
    ''' <summary>
    ''' One handler serves btnAdd1, btnAdd2 and btnAdd3, so pressing any of them refreshes all eight
    ''' party combos, not only the group beside the button. Add_PartyTraders is called first, and
    ''' the party-trader proxy is loaded only after it returns.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1.Click, btnAdd2.Click, btnAdd3.Click
        Dim objParty As IPartyTrader
        Dim ds As DataSet

        'retain values
        Dim mstrOutPartyShortCode As String = ""
        Dim mstrOutPartyCRN As String = ""
        Dim mstrOutPartyName1 As String = ""
        Dim mstrOutPartyName2 As String = ""

        Dim mstrExporShortCode As String = ""
        Dim mstrExporCRN As String = ""
        Dim mstrExporName1 As String = ""
        Dim mstrExporName2 As String = ""

        Dim mstrConsnShortCode As String = ""
        Dim mstrConsnName1 As String = ""
        Dim mstrConsnName2 As String = ""
        Dim mstrConsnAddress1 As String = ""
        Dim mstrConsnAddress2 As String = ""

        ' Any failure in this block goes to the Catch below. This includes a null DataSet or one
        ' with no tables, where Tables(0) throws.
        Try
            LoadCodeMaintenance.Add_PartyTraders()
            objParty = New PartyTraderDC
            ds = objParty.LoadProxy()
            ' mtblParty is a class field, so the table stays available to the rest of the class
            ' after this handler ends. The IsNot Nothing checks below leave a combo's
            ' SourceDataTable unchanged when no table came back.
            mtblParty = ds.Tables(0)

            'retain values
            mstrOutPartyShortCode = cmbOutCarrierShortCode.Text
            mstrOutPartyCRN = cmbOutCarrierCRNumber.Text
            mstrOutPartyName1 = cmbOutCarrierName1.Text
            mstrOutPartyName2 = txtOutCarrierName2.Text

            ' Texts are saved first so that the reset below (SelectedIndex -1, Items cleared)
            ' cannot lose what the user typed. They are written back only after all of the group's
            ' combos are rebound.
            cmbOutCarrierShortCode.SelectedIndex = -1
            cmbOutCarrierShortCode.Items.Clear()
            ' Each combo is rebuilt the same way: LoadingType Manuale, a source string in
            ' SourceDataString (mastrPartyShortCode, mastrPartyCRNumber or mastrPartyName), the
            ' shared mtblParty, then Invalidate to repaint. All three groups use the same sources,
            ' so combos of one kind list the same entries in every group.
            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbOutCarrierShortCode.SourceDataTable = mtblParty
            cmbOutCarrierShortCode.Invalidate()

            cmbOutCarrierCRNumber.SelectedIndex = -1
            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbOutCarrierCRNumber.SourceDataTable = mtblParty
            cmbOutCarrierCRNumber.Invalidate()

            cmbOutCarrierName1.SelectedIndex = -1
            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbOutCarrierName1.SourceDataTable = mtblParty
            cmbOutCarrierName1.Invalidate()

            ' Restoring comes after all three combos of the group are rebound, so no later reset
            ' in this group clears it again. txtOutCarrierName2 is a plain text box and is only
            ' saved and put back.
            cmbOutCarrierShortCode.Text = mstrOutPartyShortCode
            cmbOutCarrierCRNumber.Text = mstrOutPartyCRN
            cmbOutCarrierName1.Text = mstrOutPartyName1
            txtOutCarrierName2.Text = mstrOutPartyName2

            ' The exporter group repeats the same save, rebind and restore steps with its own
            ' combos.
            mstrExporShortCode = cmbExporterShortCode.Text
            mstrExporCRN = cmbExporterCRNumber.Text
            mstrExporName1 = cmbExporterName1.Text
            mstrExporName2 = txtExporterName2.Text

            cmbExporterShortCode.SelectedIndex = -1
            cmbExporterShortCode.Items.Clear()
            cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbExporterShortCode.SourceDataTable = mtblParty
            cmbExporterShortCode.Invalidate()

            cmbExporterCRNumber.SelectedIndex = -1
            cmbExporterCRNumber.Items.Clear()
            cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbExporterCRNumber.SourceDataTable = mtblParty
            cmbExporterCRNumber.Invalidate()

            cmbExporterName1.SelectedIndex = -1
            cmbExporterName1.Items.Clear()
            cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbExporterName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbExporterName1.SourceDataTable = mtblParty
            cmbExporterName1.Invalidate()

            cmbExporterShortCode.Text = mstrExporShortCode
            cmbExporterCRNumber.Text = mstrExporCRN
            cmbExporterName1.Text = mstrExporName1
            txtExporterName2.Text = mstrExporName2

            ' The consignee group has no CR number combo, so only its short code and name combos
            ' are rebound. Its second name and both address lines are text boxes that are saved
            ' and restored around them.
            mstrConsnShortCode = cmbConsigneeShortCode.Text
            mstrConsnName1 = cmbConsigneeName1.Text
            mstrConsnName2 = txtConsigneeName2.Text
            mstrConsnAddress1 = txtConsigneeAddress1.Text
            mstrConsnAddress2 = txtConsigneeAddress2.Text

            cmbConsigneeShortCode.SelectedIndex = -1
            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbConsigneeShortCode.SourceDataTable = mtblParty
            cmbConsigneeShortCode.Invalidate()

            cmbConsigneeName1.SelectedIndex = -1
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbConsigneeName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbConsigneeName1.SourceDataTable = mtblParty
            cmbConsigneeName1.Invalidate()

            cmbConsigneeShortCode.Text = mstrConsnShortCode
            cmbConsigneeName1.Text = mstrConsnName1
            txtConsigneeName2.Text = mstrConsnName2
            txtConsigneeAddress1.Text = mstrConsnAddress1
            txtConsigneeAddress2.Text = mstrConsnAddress2

        Catch ex As Exception
            ' The error is shown to the user and always written through
            ' ErrorDatabase.LogException. It is also written to the exception log, but only for
            ' users in the Administrator role.
            MessageBox.Show("TradEConnect Error at Party01-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        Finally
            ' Every local is set to Nothing whether or not an error occurred; mtblParty is a field
            ' and keeps the loaded table.
            objParty = Nothing
            ds = Nothing

            'retain values
            mstrOutPartyShortCode = Nothing
            mstrOutPartyCRN = Nothing
            mstrOutPartyName1 = Nothing
            mstrOutPartyName2 = Nothing

            mstrExporShortCode = Nothing
            mstrExporCRN = Nothing
            mstrExporName1 = Nothing
            mstrExporName2 = Nothing

            mstrConsnShortCode = Nothing
            mstrConsnName1 = Nothing
            mstrConsnName2 = Nothing
            mstrConsnAddress1 = Nothing
            mstrConsnAddress2 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The sender carries the message as a string of the form "Event=Code", not a control. CStr
    ''' turns it into text, and the part before the first "=" picks the party group.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim mstrEvent As String
        Dim mStatus As String
        Dim mstrCode As String

        Try
            mStatus = CStr(sender)
            mstrEvent = ""
            mstrCode = ""

            ' A blank message leaves both parts empty, so no Case matches and nothing changes.
            If Len(Trim(mStatus)) > 0 Then
                ' InStr is 1-based, so for "ExporterParty=Disable" it returns 14: Substring(14)
                ' gives "Disable" and Substring(0, 13) gives "ExporterParty". Without an "=",
                ' InStr returns 0, the second Substring gets a length of -1 and throws, and the
                ' Catch reports it.
                mstrCode = mStatus.Substring(InStr(1, mStatus, "="))
                mstrEvent = mStatus.Substring(0, InStr(1, mStatus, "=") - 1)
            End If

            ' Event names other than the three below are ignored.
            Select Case mstrEvent
                Case "OutwardCarrierParty"
                    ' Disable clears the group's values and its bound party object before
                    ' disabling the short code. Every other code leaves the short code "Optional"
                    ' and passes the code itself only to the CR number and name combos. For
                    ' example, "OutwardCarrierParty=Mandatory" makes CR number and name Mandatory
                    ' while the short code stays Optional.
                    If mstrCode = "Disable" Then
                        Clear_Values_OutCarrierParty()
                        Call ChangeState(cmbOutCarrierShortCode, mstrCode)
                        txtOutCarrierName2.Enabled = False
                        Me.btnAdd1.Enabled = False
                    Else
                        Call ChangeState(cmbOutCarrierShortCode, "Optional")
                        txtOutCarrierName2.Enabled = True
                        Me.btnAdd1.Enabled = True
                    End If
                    Call ChangeState(cmbOutCarrierCRNumber, mstrCode)
                    Call ChangeState(cmbOutCarrierName1, mstrCode)

                    If mstrCode = "Mandatory" Then
                        txtOutCarrierName2.Enabled = True
                        Me.btnAdd1.Enabled = True
                    End If
                ' The exporter follows the same rule as the outward carrier, but its second-name
                ' box and btnAdd2 are not touched here.
                Case "ExporterParty"
                    If mstrCode = "Disable" Then
                        Clear_Values_ExporterParty()
                        Call ChangeState(cmbExporterShortCode, mstrCode)
                    Else
                        Call ChangeState(cmbExporterShortCode, "Optional")
                    End If
                    Call ChangeState(cmbExporterCRNumber, mstrCode)
                    Call ChangeState(cmbExporterName1, mstrCode)
                ' For the consignee, the code goes to the name, the first address line and the
                ' country code. The short code follows the same Disable/Optional rule as the other
                ' groups.
                Case "ConsigneeParty"
                    If mstrCode = "Disable" Then
                        Clear_Values_ConsigneeParty()
                        Call ChangeState(cmbConsigneeShortCode, mstrCode)
                    Else
                        Call ChangeState(cmbConsigneeShortCode, "Optional")
                    End If
                    Call ChangeState(cmbConsigneeName1, mstrCode)
                    Call ChangeState(txtConsigneeAddress1, mstrCode)
                    Call ChangeState(cmbConsigneeCountryCode, mstrCode)

                    ' Country code becomes Mandatory whenever a consignee name or short code is
                    ' present, overriding the code just applied; for example,
                    ' "ConsigneeParty=Optional" with a name typed still makes it Mandatory. After
                    ' Disable both texts were just cleared, so this test finds them empty.
                    If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
                        Call ChangeState(cmbConsigneeCountryCode, "Mandatory")
                    End If

                    ' lblINPDECRex is shown only when the header's message type starts with "INP"
                    ' and its declaration type is "REX". With no header object, the label keeps
                    ' its current visibility.
                    If Not mobjHeader Is Nothing Then
                        If Mid(mobjHeader.MessageType, 1, 3) = "INP" Then
                            If mobjHeader.DeclarationType = "REX" Then
                                lblINPDECRex.Visible = True
                            Else : lblINPDECRex.Visible = False
                            End If
                        Else : lblINPDECRex.Visible = False
                        End If
                    End If
            End Select

            mstrCode = Nothing
            mstrEvent = Nothing

        Catch ex As Exception
            ' Errors are handled the same way as in the add-button handler.
            MessageBox.Show("TradEConnect Error at Party02A-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the outward carrier's inputs and, when a bound party object exists, its fields too.
    ''' PartyName3 is cleared on the object, although no input for it is cleared here.
    ''' </summary>
    Private Sub Clear_Values_OutCarrierParty()
        cmbOutCarrierShortCode.Text = ""
        cmbOutCarrierCRNumber.Text = ""
        cmbOutCarrierName1.Text = ""
        txtOutCarrierName2.Text = ""


        If Not mobjPartyOutCarrier Is Nothing Then
            mobjPartyOutCarrier.ShortCode = ""
            mobjPartyOutCarrier.PartyCRNumber = ""
            mobjPartyOutCarrier.PartyName1 = ""
            mobjPartyOutCarrier.PartyName2 = ""
            mobjPartyOutCarrier.PartyName3 = ""

        End If
    End Sub

    ''' <summary>
    ''' Clears the exporter's inputs and bound object in the same way; PartyName3 is not cleared on
    ''' this object.
    ''' </summary>
    Private Sub Clear_Values_ExporterParty()
        cmbExporterShortCode.Text = ""
        cmbExporterCRNumber.Text = ""
        cmbExporterName1.Text = ""
        txtExporterName2.Text = ""


        If Not mobjPartyExporter Is Nothing Then
            mobjPartyExporter.ShortCode = ""
            mobjPartyExporter.PartyCRNumber = ""
            mobjPartyExporter.PartyName1 = ""
            mobjPartyExporter.PartyName2 = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears every consignee input, including city, subentity and postal zone, whose state
    ''' State_Change never changes. It also resets the matching fields of the bound consignee object
    ''' when one exists.
    ''' </summary>
    Private Sub Clear_Values_ConsigneeParty()
        cmbConsigneeShortCode.Text = ""
        cmbConsigneeName1.Text = ""
        txtConsigneeName2.Text = ""
        txtConsigneeAddress1.Text = ""
        txtConsigneeAddress2.Text = ""
        txtConsigneeCityName.Text = ""
        txtConsigneeSubentityCode.Text = ""
        txtConsigneeSubentity.Text = ""
        txtConsigneePostalZone.Text = ""
        cmbConsigneeCountryCode.Text = ""


        If Not mobjPartyConsignee Is Nothing Then
            mobjPartyConsignee.ShortCode = ""
            mobjPartyConsignee.PartyName1 = ""
            mobjPartyConsignee.PartyName2 = ""
            mobjPartyConsignee.PartyName3 = ""
            mobjPartyConsignee.PartyAddress1 = ""
            mobjPartyConsignee.PartyAddress2 = ""
            mobjPartyConsignee.PartyAddress3 = ""
            mobjPartyConsignee.CityName = ""
            mobjPartyConsignee.CountrySubentityCode = ""
            mobjPartyConsignee.CountrySubentity = ""
            mobjPartyConsignee.PostalZone = ""
            mobjPartyConsignee.CountryCode = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a consignee name is entered and the first address line is empty, so
    ''' True means the address is missing. Any non-empty name also marks the address Mandatory; an
    ''' empty name returns False and changes nothing.
    ''' </summary>
    Public Function CheckConsigeeAddress() As Boolean
        CheckConsigeeAddress = False
        ' The length test is not trimmed, so a name of spaces counts as entered, unlike the
        ' trimmed tests in State_Change.
        If cmbConsigneeName1.Text.Length > 0 Then
            Call ChangeState(txtConsigneeAddress1, "Mandatory")
            If txtConsigneeAddress1.Text = "" Then
                CheckConsigeeAddress = True
            Else
                CheckConsigeeAddress = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Empties the item lists of the eight party combos that the add buttons rebuild;
    ''' cmbConsigneeCountryCode is not among them. The Count checks skip combos that are already
    ''' empty.
    ''' </summary>
    Public Sub CheckAndClear_Party02AList()
        If cmbOutCarrierShortCode.Items.Count <> 0 Then
            cmbOutCarrierShortCode.Items.Clear()
        End If

        If cmbOutCarrierCRNumber.Items.Count <> 0 Then
            cmbOutCarrierCRNumber.Items.Clear()
        End If

        If cmbOutCarrierName1.Items.Count <> 0 Then
            cmbOutCarrierName1.Items.Clear()
        End If

        If cmbExporterShortCode.Items.Count <> 0 Then
            cmbExporterShortCode.Items.Clear()
        End If

        If cmbExporterCRNumber.Items.Count <> 0 Then
            cmbExporterCRNumber.Items.Clear()
        End If

        If cmbExporterName1.Items.Count <> 0 Then
            cmbExporterName1.Items.Clear()
        End If
        If cmbConsigneeShortCode.Items.Count <> 0 Then
            cmbConsigneeShortCode.Items.Clear()
        End If

        If cmbConsigneeName1.Items.Count <> 0 Then
            cmbConsigneeName1.Items.Clear()
        End If

    End Sub
#End Region


End Class
