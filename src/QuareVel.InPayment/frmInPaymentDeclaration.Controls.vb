Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.QuareVel
Imports System.IO
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC


Partial Public Class frmInPaymentDeclaration
    Inherits System.Windows.Forms.Form

#Region "Control BindingSource"

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        Dim lngIndex As Integer

        Try
            ' Nothing runs until Item01B1 has a PermitHeader, so binding changes made before that
            ' are ignored.
            If Not Item01B1.PermitHeader Is Nothing Then
                mobjCurrentItem = DirectCast(mbsItems.Current, Item)
                If Not mobjCurrentItem Is Nothing Then
                    ' Len of a trimmed string used as a Boolean: a non-zero length is True. A
                    ' Nothing or blank HSCode gives 0 and takes the shorter path that only
                    ' refreshes tab 0.
                    If Len(Trim(mobjCurrentItem.HSCode)) Then
                        ' Each of tabs 0 to 4 is selected before DoItemTab runs for it. The code
                        ' then returns to tab 0 and runs DoItemTab(0) again, so the item always
                        ' ends on the first tab.
                        For lngIndex = 0 To 4
                            If lngIndex = 0 Then
                                tabItem.SelectTab(0)
                                DoItemTab(lngIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf lngIndex = 1 Then
                                tabItem.SelectTab(1)
                                DoItemTab(lngIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf lngIndex = 2 Then
                                tabItem.SelectTab(2)
                                DoItemTab(lngIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf lngIndex = 3 Then
                                tabItem.SelectTab(3)
                                DoItemTab(lngIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf lngIndex = 4 Then
                                tabItem.SelectTab(4)
                                DoItemTab(lngIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            End If
                        Next lngIndex

                        ItemList1.UpdateSequenceNumber()

                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    Else
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_CurrentChanged " & ex.Message & ". " & "Error has been logged", "InPayment - Item")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike CurrentChanged, only tab 0 is refreshed here, and it is also refreshed when there is
    ''' no current item. The sequence number is updated only for a non-blank HSCode.
    ''' </summary>
    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.PositionChanged

        Try
            If Not Item01B1.PermitHeader Is Nothing Then
                mobjCurrentItem = DirectCast(mbsItems.Current, Item)
                If Not mobjCurrentItem Is Nothing Then
                    If Len(Trim(mobjCurrentItem.HSCode)) Then

                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    Else
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    End If
                Else
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                    Check_Item_CompleteIndicator()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_PositionChanged " & ex.Message & ". " & "Error has been logged", "InPayment - Item")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Control Initialization and Binding"

    ''' <summary>
    ''' The header and remarks are kept in fields for later use by the form. The unit lists are
    ''' created only when still Nothing.
    ''' </summary>
    Private Sub SummaryInitialize(ByRef objSummary As [UC].Summary, ByRef objHeader As [UC].Header, ByRef objHeaderRemarks As [UC].HeaderRemarksS, _
                                  ByVal objItems As [UC].Items, ByVal objTransports As [UC].Transports, ByVal objCargo As [UC].Cargo, ByVal objInvoice As [UC].Invoices)
        Try
            mobjHeader = objHeader
            mobjHeaderRemarks = objHeaderRemarks

            If mastrUnitOfMeasurement Is Nothing Then
                mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}
            End If

            ' Load UOM Info.
            '----------------------
            mobjUnitOfMeasurementTNEKGM = New TradEConnectDC.UnitOfMeasurementDC
            mdsUnitOfMeasurementTNEKGM = mobjUnitOfMeasurementTNEKGM.LoadRecords("TNE", "KGM")
            ' The data-access object is used for this one load only.
            mobjUnitOfMeasurementTNEKGM = Nothing

            If mtblUnitOfMeasurementTNEKGM Is Nothing Then
                mtblUnitOfMeasurementTNEKGM = mdsUnitOfMeasurementTNEKGM.Tables(0)
            End If

            If mastrUnitOfMeasurementTNEKGM Is Nothing Then
                mastrUnitOfMeasurementTNEKGM = New String() {"UOM_Code", "UOM_Description"}
            End If

            Summary011.PermitSummary = objSummary
            Summary011.PermitTransports = objTransports
            Summary011.PermitItems = objItems
            Summary011.PermitHeader = objHeader
            Summary011.PermitCargo = objCargo
            Summary011.PermitInvoice = objInvoice
            Summary011.DeclarationField = mobjDeclarationField
            Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM
            Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurementTNEKGM
            ' Net Weight in Metric Tonnes = Sum of Item Net Weight in Metric Tonnes
            Summary011.TotalNetWeightTNEInfo = mdblTotalItemNetWeightTNE
            ' Net Weight in Kilograms = Sum of Item Net Weight in Kilograms
            Summary011.TotalNetWeightKGMInfo = mdblTotalItemNetWeightKGM
            ' The totals passed above are copies of the Double fields at this moment. Later
            ' changes to those fields do not reach Summary011 until this method runs again. All
            ' properties are assigned before Bind_Controls.
            Summary011.Bind_Controls()

            Summary021.PermitHeader = objHeader
            Summary021.PermitSummary = objSummary
            Summary021.PermitItems = objItems
            Summary021.PermitCargo = objCargo
            Summary021.Bind_Controls()

            Remarks011.PermitHeader = objHeader
            Remarks011.PermitHeaderRemarks = objHeaderRemarks
            Remarks011.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function RequiredMandatory(ByVal tabpageControl As System.Windows.Forms.TabPage) As Boolean
        Dim pncrpControl As PaneCaption
        Dim frmControl As System.Windows.Forms.Control

        mbolRequiredMandatory = False

        ' Every direct child of the tab page must be a PaneCaption, or the typed For Each cast
        ' throws. The scan goes pane, then control, then one level into a GroupBox or Panel, and
        ' no deeper.
        For Each pncrpControl In tabpageControl.Controls
            ' A hit sets the shared flag; Exit For leaves only the innermost loop, so these checks
            ' at the top of each loop end the outer scans.
            If mbolRequiredMandatory Then
                Exit For
            End If

            For Each frmControl In pncrpControl.Controls
                If mbolRequiredMandatory Then
                    Exit For
                End If

                If TypeOf frmControl Is CalnoRixCheckBox Or TypeOf frmControl Is CalnoRixComboBox Or TypeOf frmControl Is CalnoRixNullableDateTimePicker Or TypeOf frmControl Is CalnoRixMaskedTextBox Or TypeOf frmControl Is CalnoRixNumericTextBox Or TypeOf frmControl Is CalnoRixTextBox Or TypeOf frmControl Is GroupBox Or TypeOf frmControl Is Panel Then

                    If TypeOf frmControl Is CalnoRixCheckBox Then
                        If DirectCast(frmControl, CalnoRixCheckBox).Mandatory Then
                            ' Only these two named check boxes are tested, and they count as
                            ' missing when unchecked. Other mandatory check boxes directly on a
                            ' pane are not checked.
                            If frmControl.Name = "cbxSupplyIndicator" Or frmControl.Name = "cbxAutoUnbranded" Then
                                If Not DirectCast(frmControl, CheckBox).Checked Then
                                    mbolRequiredMandatory = True
                                End If
                            End If
                        End If
                    End If

                    If TypeOf frmControl Is CalnoRixComboBox Then
                        If DirectCast(frmControl, CalnoRixComboBox).Mandatory Then
                            ' cmbSupplierManufacturerName1 is held to the same empty-text rule as
                            ' the other combo boxes.
                            If frmControl.Name <> "cmbSupplierManufacturerName1" Then
                                If frmControl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            Else
                                If frmControl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If

                    End If

                    If TypeOf frmControl Is CalnoRixNullableDateTimePicker Then
                        If DirectCast(frmControl, CalnoRixNullableDateTimePicker).Mandatory Then
                            ' Empty when the value equals CalnoRixConstant.MinDate or 1/1/0001,
                            ' the Date default. CDate of a Nothing value also gives 1/1/0001, so
                            ' an unset picker counts as missing.
                            If CDate(DirectCast(frmControl, CalnoRixNullableDateTimePicker).Value) = CalnoRix.Utilities.CalnoRixConstant.MinDate Or CDate(DirectCast(frmControl, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If

                    End If
                    If TypeOf frmControl Is CalnoRixMaskedTextBox Then
                        If DirectCast(frmControl, CalnoRixMaskedTextBox).Mandatory Then
                            If frmControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf frmControl Is CalnoRixNumericTextBox Then
                        If DirectCast(frmControl, CalnoRixNumericTextBox).Mandatory Then
                            ' Val turns blank, non-numeric and zero text into 0, so "", "abc" and
                            ' "0.00" all count as missing, while "12abc" gives 12 and passes. A
                            ' mandatory numeric field cannot hold a real zero.
                            If Val(frmControl.Text) = 0 Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If

                    End If
                    If TypeOf frmControl Is CalnoRixTextBox Then
                        If DirectCast(frmControl, CalnoRixTextBox).Mandatory Then
                            If frmControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If

                    End If

                    If TypeOf frmControl Is GroupBox Then
                        Dim frmSubControl As System.Windows.Forms.Control

                        For Each frmSubControl In frmControl.Controls

                            If TypeOf frmSubControl Is CalnoRixCheckBox Or TypeOf frmSubControl Is CalnoRixComboBox Or TypeOf frmSubControl Is CalnoRixNullableDateTimePicker Or TypeOf frmSubControl Is CalnoRixMaskedTextBox Or TypeOf frmSubControl Is CalnoRixNumericTextBox Or TypeOf frmSubControl Is CalnoRixTextBox Then
                                If TypeOf frmSubControl Is CalnoRixCheckBox Then
                                    If DirectCast(frmSubControl, CalnoRixCheckBox).Mandatory Then
                                        ' Inside a group box, a mandatory check box counts as
                                        ' missing only when its caption text is empty, not by its
                                        ' checked state.
                                        If frmSubControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If

                                End If

                                If TypeOf frmSubControl Is CalnoRixComboBox Then
                                    If DirectCast(frmSubControl, CalnoRixComboBox).Mandatory Then
                                        If frmSubControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If

                                End If
                                If TypeOf frmSubControl Is CalnoRixNullableDateTimePicker Then
                                    If DirectCast(frmSubControl, CalnoRixNullableDateTimePicker).Mandatory Then
                                        If CDate(DirectCast(frmSubControl, CalnoRixNullableDateTimePicker).Value) = CalnoRix.Utilities.CalnoRixConstant.MinDate Or CDate(DirectCast(frmSubControl, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If

                                End If
                                If TypeOf frmSubControl Is CalnoRixMaskedTextBox Then
                                    If DirectCast(frmSubControl, CalnoRixMaskedTextBox).Mandatory Then
                                        If frmSubControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If

                                    End If
                                End If
                                If TypeOf frmSubControl Is CalnoRixNumericTextBox Then
                                    If DirectCast(frmSubControl, CalnoRixNumericTextBox).Mandatory Then
                                        If Val(frmSubControl.Text) = 0 Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If

                                End If
                                If TypeOf frmSubControl Is CalnoRixTextBox Then
                                    If DirectCast(frmSubControl, CalnoRixTextBox).Mandatory Then
                                        If frmSubControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If

                                End If
                            End If
                        Next
                    End If

                    If TypeOf frmControl Is Panel Then
                        Dim frmSubControl As System.Windows.Forms.Control

                        ' Only combo boxes are tested inside a panel; other mandatory controls
                        ' placed in a panel are not checked.
                        For Each frmSubControl In frmControl.Controls

                            If TypeOf frmSubControl Is CalnoRixComboBox Then
                                If DirectCast(frmSubControl, CalnoRixComboBox).Mandatory Then
                                    If frmSubControl.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If

                            End If

                        Next
                    End If

                End If
            Next
        Next

        ' The result is also kept in mbolRequiredMandatory, which every overload resets to False
        ' first. The last call made decides the value the field holds.
        Return mbolRequiredMandatory
    End Function

    ''' <summary>
    ''' The check is delegated to the collection with an empty string argument. The other overloads
    ''' likewise delegate without an argument.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As CargoTransportEquipments) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory("")
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objSupportingDocRefs As SupportingDocRefs) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objSupportingDocRefs.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objHeaderCustomsProcedureCodes.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    Private Sub mnuInPayment_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuInPayment.ItemClicked

    End Sub

#Region "Form Event Handler"

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Check_InPayment_CompleteIndicator()


        ' With DeclarationIndicator False, the status is forced to "I" (partial) whatever
        ' Check_InPayment_CompleteIndicator set. Otherwise the status it set is kept.
        If Not mobjInPayment.Header.DeclarationIndicator Then
            mobjInPayment.TradeNetMessage.MessageStatus = "I"
        End If

        ' "New" inserts and "Edit" updates. Any other record type saves nothing and only shows the
        ' failure message.
        Select Case mstrRecordType
            Case "New"
                mobjInPayment.Save()
                ' A status other than "I" or "C" after saving shows no message.
                Select Case mobjInPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial " & "Saved Successful.", "In Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful.", "In Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            Case "Edit"
                mobjInPayment.Update()
                Select Case mobjInPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial " & "Saved Successful.", "In Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful.", "In Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case Else
                MessageBox.Show("Saved Un-successful.", "In Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' These steps run after every branch, the unsuccessful one included, so mbolSaved is True
        ' and the form closes whenever Save is clicked.
        Me.Cursor = System.Windows.Forms.Cursors.Default

        'CLEAR Temp File Created to enable basecontrol binding to work
        DeleteTempFile()
        mbolSaved = True
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Me.Close()
    End Sub

    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        Dim MenuItem As ToolStripMenuItem
        Dim SubMenuitem As ToolStripMenuItem

        ' Every top-level item and every drop-down entry must be a ToolStripMenuItem. A separator
        ' or button here makes the typed loop throw.
        For Each MenuItem In mnuInPayment.Items
            For Each SubMenuitem In MenuItem.DropDownItems
                ' The match is on the exact, case-sensitive menu text, and every matching entry is
                ' changed.
                If SubMenuitem.Text = strMenuItem Then
                    SubMenuitem.Enabled = bolEnabled
                End If
            Next
            ' The Save button is only ever enabled here. Passing False leaves it as it was.
            If bolEnabled Then
                tsbtnSave.Enabled = True
            End If
        Next
    End Sub


#End Region

End Class
