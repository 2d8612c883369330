Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities

Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

#Region " Local Functions "

    Private Sub SummaryInitialize(ByRef objSummary As UC.Summary, ByRef objHeader As UC.Header, ByRef objHeaderRemarks As UC.HeaderRemarksS, ByVal objItems As UC.Items, ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo)
        Try
            ' mobjHeader is read later by tabItem_SelectedIndexChanged for StrategicGoodsIndicator
            ' and WithCOIndicator. It must be set before the user switches item tabs.
            mobjHeader = objHeader
            mobjHeaderRemarks = objHeaderRemarks

            'Bind TNE KGM UnitOfMeasurement

            If mastrUnitOfMeasurement Is Nothing Then
                ' The array is created once and reused by later calls.
                mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}
            End If
            mobjUnitOfMeasurementTNEKGM = New TradEConnectDC.UnitOfMeasurementDC
            ' The records are loaded on every call. The table handed to the summary is the one
            ' from the first call, because the assignment below runs only while the field is
            ' Nothing.
            mdsUnitOfMeasurementTNEKGM = mobjUnitOfMeasurementTNEKGM.LoadRecords("TNE", "KGM")
            ' The data component is released once its records are loaded.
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
            Summary011.PermitCargo = objCargo
            Summary011.PermitHeader = objHeader

            Summary011.DeclarationField = mobjDeclarationField
            Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement

            Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM
            Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurementTNEKGM

            Summary011.TotalNetWeightTNEInfo = mdblTotalItemNetWeightTNE
            Summary011.TotalNetWeightKGMInfo = mdblTotalItemNetWeightKGM

            Summary011.Bind_Controls()

            Remarks011.PermitHeader = objHeader
            Remarks011.PermitHeaderRemarks = objHeaderRemarks
            Remarks011.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The item is complete only when none of the six tab pages shows image 0. ImageIndex -1 means
    ''' no warning image. tabItem must have at least six pages.
    ''' </summary>
    Private Sub Check_Item_CompleteIndicator()
        If tabItem.TabPages(0).ImageIndex = -1 And _
           tabItem.TabPages(1).ImageIndex = -1 And _
           tabItem.TabPages(2).ImageIndex = -1 And _
           tabItem.TabPages(3).ImageIndex = -1 And _
           tabItem.TabPages(4).ImageIndex = -1 And _
           tabItem.TabPages(5).ImageIndex = -1 Then

            If Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.CompleteIndicator = True
                ' EndEdit commits the flag to the bound item before the list redraws its
                ' indicators.
                mbsItems.EndEdit()
            End If
            ' The list is refreshed even when there is no current item.
            ItemList1.Refresh_CompleteIndicator()
        Else
            If Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.CompleteIndicator = False
                mbsItems.EndEdit()
            End If
            ItemList1.Refresh_CompleteIndicator()
        End If
    End Sub

#Region " Validation "

    ''' <summary>
    ''' This overload stops at the first mandatory control found empty. Besides PaneCaption
    ''' children, it looks one level into GroupBox and Panel controls. The result is also left in
    ''' mbolRequiredMandatory.
    ''' </summary>
    Private Function RequiredMandatory(ByVal tabpageControl As System.Windows.Forms.TabPage) As Boolean
        mbolRequiredMandatory = False
        With tabpageControl
            ' Every direct child of the tab page must be a PaneCaption. The typed For Each
            ' converts each control, so any other control type throws InvalidCastException.
            For Each c As PaneCaption In .Controls
                ' Exit For leaves only the innermost loop. These flag checks carry the stop out to
                ' the outer loops.
                If mbolRequiredMandatory Then
                    Exit For
                End If

                For Each ctl As Control In c.Controls
                    If mbolRequiredMandatory Then
                        Exit For
                    End If

                    If TypeOf (ctl) Is CalnoRixCheckBox Or _
                       TypeOf (ctl) Is CalnoRixComboBox Or _
                       TypeOf (ctl) Is CalnoRixNullableDateTimePicker Or _
                       TypeOf (ctl) Is CalnoRixMaskedTextBox Or _
                       TypeOf (ctl) Is CalnoRixNumericTextBox Or _
                       TypeOf (ctl) Is CalnoRixTextBox Or _
                       TypeOf (ctl) Is GroupBox Or _
                       TypeOf (ctl) Is Panel Then

                        If TypeOf (ctl) Is CalnoRixCheckBox Then
                            If DirectCast(ctl, CalnoRixCheckBox).Mandatory Then
                            End If
                        End If

                        If TypeOf (ctl) Is CalnoRixComboBox Then
                            If DirectCast(ctl, CalnoRixComboBox).Mandatory Then
                                If ctl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If

                        If TypeOf (ctl) Is CalnoRixNullableDateTimePicker Then
                            If DirectCast(ctl, CalnoRixNullableDateTimePicker).Mandatory Then
                                ' Either sentinel counts as no date: CalnoRixConstant.MinDate or
                                ' 1/1/0001, which is DateTime.MinValue.
                                If CDate(DirectCast(ctl, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or CDate(DirectCast(ctl, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If

                        If TypeOf (ctl) Is CalnoRixMaskedTextBox Then
                            If DirectCast(ctl, CalnoRixMaskedTextBox).Mandatory Then
                                If ctl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If

                        If TypeOf (ctl) Is CalnoRixNumericTextBox Then
                            If DirectCast(ctl, CalnoRixNumericTextBox).Mandatory Then
                                ' Val reads only a leading number, so zero, blank and non-numeric
                                ' text all count as missing. A mandatory numeric field cannot hold
                                ' 0.
                                If Val(ctl.Text) = 0 Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If

                        If TypeOf (ctl) Is CalnoRixTextBox Then
                            If DirectCast(ctl, CalnoRixTextBox).Mandatory Then
                                If ctl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If

                        If TypeOf (ctl) Is GroupBox Then
                            For Each c1 As Control In ctl.Controls
                                If TypeOf (c1) Is CalnoRixCheckBox Or _
                                   TypeOf (c1) Is CalnoRixComboBox Or _
                                   TypeOf (c1) Is CalnoRixNullableDateTimePicker Or _
                                   TypeOf (c1) Is CalnoRixMaskedTextBox Or _
                                   TypeOf (c1) Is CalnoRixNumericTextBox Or _
                                   TypeOf (c1) Is CalnoRixTextBox Then

                                    If TypeOf (c1) Is CalnoRixCheckBox Then
                                        If DirectCast(c1, CalnoRixCheckBox).Mandatory Then
                                            If c1.Text = "" Then
                                                mbolRequiredMandatory = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    If TypeOf (c1) Is CalnoRixComboBox Then
                                        If DirectCast(c1, CalnoRixComboBox).Mandatory Then
                                            If c1.Text = "" Then
                                                mbolRequiredMandatory = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    If TypeOf (c1) Is CalnoRixNullableDateTimePicker Then
                                        If DirectCast(c1, CalnoRixNullableDateTimePicker).Mandatory Then
                                            If CDate(DirectCast(c1, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or CDate(DirectCast(c1, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                                mbolRequiredMandatory = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    If TypeOf (c1) Is CalnoRixMaskedTextBox Then
                                        If DirectCast(c1, CalnoRixMaskedTextBox).Mandatory Then
                                            If c1.Text = "" Then
                                                mbolRequiredMandatory = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    If TypeOf (c1) Is CalnoRixNumericTextBox Then
                                        If DirectCast(c1, CalnoRixNumericTextBox).Mandatory Then
                                            If Val(c1.Text) = 0 Then
                                                mbolRequiredMandatory = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                    If TypeOf (c1) Is CalnoRixTextBox Then
                                        If DirectCast(c1, CalnoRixTextBox).Mandatory Then
                                            If c1.Text = "" Then
                                                mbolRequiredMandatory = True
                                                Exit For
                                            End If
                                        End If
                                    End If

                                End If
                            Next
                        End If

                        ' Inside a Panel only combo boxes are checked. Other mandatory controls
                        ' there are not looked at.
                        If TypeOf (ctl) Is Panel Then
                            For Each c1 As Control In ctl.Controls
                                If TypeOf (c1) Is CalnoRixComboBox Then
                                    If DirectCast(c1, CalnoRixComboBox).Mandatory Then
                                        If c1.Text = "" Then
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
        End With

        Return mbolRequiredMandatory
    End Function
    Private Function RequiredMandatory(ByVal objCertificate As UC.Certificate) As Boolean
        mbolRequiredMandatory = False
        Try


            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As UC.CargoTransportEquipments) As Boolean
        mbolRequiredMandatory = False
        Try
            ' The collection applies its own mandatory rules. This overload only passes its result
            ' through.
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function RequiredMandatory(ByVal objSupportingDocRef As UC.SupportingDocRefs) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objSupportingDocRef.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function RequiredMandatory(ByVal objCASCProductref As UC.ItemCASCProducts) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCASCProductref.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#End Region

#Region " List Events (tabItem) "

    Private Sub tabItem_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabItem.SelectedIndexChanged
        ' Static locals keep their values between calls and are initialized only on the first
        ' call, to the tab shown then. They hold the tab being left, so validation always runs on
        ' the previous page, not the one just entered.
        Static intItemLastTabIndex As Integer = tabItem.SelectedIndex 'ItemLastTabIndex
        Static strItemLastTabPageName As String = tabItem.SelectedTab.Name 'ItemLastTabPageName

        Dim bsTemp As BindingSource

        Try
            mstrHSShortCodeValue = Item01B1.HSShortCodeValue

            ' On the first call the static index equals the current index, so the Else branch runs
            ' and validates tab 0 instead of a left page.
            If tabItem.SelectedIndex <> intItemLastTabIndex Then
                ' Pages are matched by Name, not index. A renamed tab page falls through every
                ' Case and is never validated.
                Select Case strItemLastTabPageName
                    Case "tpgItemTab1"
                        bsTemp = Item01B1.ItemsBindingSource

                        mstrHSShortCodeValue = Item01B1.HSShortCodeValue

                        If Not bsTemp Is Nothing Then
                            ' Count is converted to Boolean, so an empty binding source skips
                            ' validation and leaves the tab image unchanged.
                            If bsTemp.Count Then
                                mobjCurrentItem = Item01B1.PermitCurrentItem

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intItemLastTabIndex))

                                If Not mobjCurrentItem Is Nothing Then
                                    ' An item with no description rows is incomplete even when
                                    ' every mandatory control on the page is filled.
                                    If mobjCurrentItem.ItemDescriptions.Count = 0 Then
                                        mbolRequiredMandatory = True
                                    Else
                                        If mobjCurrentItem.ItemDescriptions.Count = 1 Then
                                            ' The five parts are joined only when there is exactly
                                            ' one description row. For example, "STEEL " and
                                            ' "BARS" with empty parts 3 to 5 give "STEEL BARS".
                                            mobjCurrentItem.ItemGDSDescriptions = mobjCurrentItem.ItemDescriptions(0).Description1 & mobjCurrentItem.ItemDescriptions(0).Description2 & mobjCurrentItem.ItemDescriptions(0).Description3 & mobjCurrentItem.ItemDescriptions(0).Description4 & mobjCurrentItem.ItemDescriptions(0).Description5
                                            If mobjCurrentItem.ItemDescriptions(0).Description1 Is Nothing OrElse mobjCurrentItem.ItemDescriptions(0).Description1.Length = 0 Then
                                                mbolRequiredMandatory = True
                                            End If
                                        End If
                                    End If
                                End If

                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                    ' The current item is taken from the page's own control before
                                    ' the flag is cleared. Check_Item_CompleteIndicator then
                                    ' recomputes it from all six tab images, so a flag left on
                                    ' another tab keeps the item incomplete.
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()
                                ' mbolRequiredMandatory is shared by all RequiredMandatory
                                ' overloads. It is cleared so the next page starts unflagged.
                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgItemTab2"
                        If mobjHeader.StrategicGoodsIndicator Then
                            bsTemp = Item04A1.ItemsBindingSource

                            If Not bsTemp Is Nothing Then
                                If bsTemp.Count Then
                                    ' SequenceNumber is used as a Boolean, so 0 skips the check.
                                    ' Otherwise it is 1-based: sequence 3 reads Outward.Items(2).
                                    If Not mobjCurrentItem Is Nothing AndAlso mobjCurrentItem.SequenceNumber Then
                                        ' For strategic goods the CASC products are checked in the
                                        ' declaration data, not in the tab controls.
                                        mbolRequiredMandatory = RequiredMandatory(mobjOutwardUpdate.Outward.Items(mobjCurrentItem.SequenceNumber - 1).ItemCASCProducts)
                                    End If

                                    ' The control's own check can also flag the tab, even when the
                                    ' data check passed.
                                    If Item04A1.Check_CASCProduct Then
                                        mbolRequiredMandatory = True
                                    End If

                                    If mbolRequiredMandatory Then
                                        tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                        mobjCurrentItem.CompleteIndicator = False
                                    Else
                                        tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                    End If

                                    'Check DataGridView (CASC Product Additional)
                                    If Not mobjCurrentItem Is Nothing AndAlso mobjCurrentItem.SequenceNumber Then
                                        ' Only the first CASC product's additionals are checked.
                                        ' Its result replaces the CASC product result, and the tab
                                        ' image and current item are set again from it.
                                        If mobjOutwardUpdate.Outward.Items(mobjCurrentItem.SequenceNumber - 1).ItemCASCProducts.Count Then
                                            mbolRequiredMandatory = RequiredMandatory(mobjOutwardUpdate.Outward.Items(mobjCurrentItem.SequenceNumber - 1).ItemCASCProducts(0).ItemCASCProductAdditionals)
                                        End If

                                        If Item04A1.Check_dgvCASCProductAdditional Then
                                            mbolRequiredMandatory = True
                                        End If

                                        If mbolRequiredMandatory Then
                                            tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                            mobjCurrentItem = Item04A1.PermitCurrentItem
                                            mobjCurrentItem.CompleteIndicator = False
                                        Else
                                            tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                            mobjCurrentItem = Item04A1.PermitCurrentItem
                                        End If
                                    End If

                                    Check_Item_CompleteIndicator()
                                    mbolRequiredMandatory = False

                                End If
                            End If
                        Else
                            bsTemp = Item04A1.ItemsBindingSource

                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intItemLastTabIndex))

                            If mbolRequiredMandatory Then
                                tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                mobjCurrentItem = Item04A1.PermitCurrentItem
                                mobjCurrentItem.CompleteIndicator = False
                            Else
                                tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                mobjCurrentItem = Item04A1.PermitCurrentItem
                            End If

                            Check_Item_CompleteIndicator()
                            mbolRequiredMandatory = False
                        End If

                    Case "tpgItemTab3"
                        bsTemp = Item071.ItemsBindingSource

                        If Not bsTemp Is Nothing Then
                            If bsTemp.Count Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intItemLastTabIndex))

                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                            End If
                        End If

                    Case "tpgItemTab4"
                        bsTemp = Item051.ItemsBindingSource

                        If Not bsTemp Is Nothing Then
                            If bsTemp.Count Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intItemLastTabIndex))

                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                            End If
                        End If

                    Case "tpgItemTab5"
                        bsTemp = Item06C1.ItemsBindingSource

                        If Not bsTemp Is Nothing Then
                            If bsTemp.Count Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intItemLastTabIndex))

                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item06C1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item06C1.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgItemTab6"
                        bsTemp = Item101.ItemsBindingSource

                        If Not bsTemp Is Nothing Then
                            If bsTemp.Count Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intItemLastTabIndex))

                                ' When the header's WithCOIndicator is set, the item certificate
                                ' needs at least one description, and its Description1 must be
                                ' non-empty.
                                If Not mobjCurrentItem Is Nothing AndAlso mobjHeader.WithCOIndicator Then
                                    If mobjCurrentItem.ItemCertificate.ItemDescriptions.Count = 0 Then
                                        mobjCurrentItem.CompleteIndicator = False
                                        mbolRequiredMandatory = True
                                    Else
                                        ' OrElse stops before Length is read on a Nothing
                                        ' Description1.
                                        If mobjCurrentItem.ItemCertificate.ItemDescriptions(0).Description1 Is Nothing OrElse mobjCurrentItem.ItemCertificate.ItemDescriptions(0).Description1.Length = 0 Then
                                            mobjCurrentItem.CompleteIndicator = False
                                            mbolRequiredMandatory = True
                                        End If
                                    End If
                                End If

                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item101.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intItemLastTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item101.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                            End If
                        End If

                End Select
            Else
                ' With no tab change, only tab 0 is validated, and only when the item list is not
                ' empty.
                bsTemp = Item01B1.ItemsBindingSource

                If Not bsTemp Is Nothing AndAlso bsTemp.Count Then

                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))

                    If mbolRequiredMandatory Then
                        tabItem.TabPages(0).ImageIndex = 0
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                        mobjCurrentItem.CompleteIndicator = False
                    Else
                        tabItem.TabPages(0).ImageIndex = -1
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                    End If

                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False

                End If
            End If

            ' Tab 0 is not passed to DoItemTab here. The item binding handlers call DoItemTab(0,
            ' ...) themselves.
            If tabItem.SelectedIndex <> 0 Then
                DoItemTab(tabItem.SelectedIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
            End If

            ' The statics are updated only after validation, so the next change validates the page
            ' now shown.
            intItemLastTabIndex = tabItem.SelectedIndex
            strItemLastTabPageName = tabItem.SelectedTab.Name

        Catch ex As Exception
            ' The message is always shown and the exception is always written to the error
            ' database. The local log is written only for administrators.
            MessageBox.Show("TradEConnect Error:tabItem_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region " List Events (mbsItems + (OnValidating / OnAddNew / OnPositionChanged)) "

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intTabIndex As Integer = 0

        Try
            ' Nothing is done until Item01B1 has a permit header.
            If Not Item01B1.PermitHeader Is Nothing Then

                ' DirectCast throws if Current is not a UC.Item. A Nothing current passes through
                ' and is skipped below.
                mobjCurrentItem = DirectCast(mbsItems.Current, UC.Item)
                If Not mobjCurrentItem Is Nothing Then
                    ' A blank or Nothing HSCode gives length 0, so the tab walk is skipped and
                    ' only tab 0 is shown.
                    If Len(Trim(mobjCurrentItem.HSCode)) Then

                        ' SelectTab raises SelectedIndexChanged whenever the index changes.
                        ' Walking all six tabs makes tabItem_SelectedIndexChanged validate each
                        ' page for the new item and set its image before tab 0 is shown again.
                        For intTabIndex = 0 To 5
                            If intTabIndex = 0 Then
                                tabItem.SelectTab(0)
                                DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)

                            ElseIf intTabIndex = 1 Then
                                tabItem.SelectTab(1)
                                DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)

                            ElseIf intTabIndex = 2 Then
                                tabItem.SelectTab(2)
                                DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)

                            ElseIf intTabIndex = 3 Then
                                tabItem.SelectTab(3)
                                DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)

                            ElseIf intTabIndex = 4 Then
                                tabItem.SelectTab(4)
                                DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)

                            ElseIf intTabIndex = 5 Then
                                tabItem.SelectTab(5)
                                DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
                            End If
                        Next

                        ' Sequence numbers are renumbered before tab 0 is reloaded, so DoItemTab
                        ' works with the current numbering.
                        ItemList1.UpdateSequenceNumber()
                        ' Ending on tab 0 makes the last step of the walk validate tab 5 as the
                        ' page being left.
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
                        Check_Item_CompleteIndicator()

                    Else
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
                        Check_Item_CompleteIndicator()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_CurrentChanged " & ex.Message & ". Error has been logged", "Outward - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike CurrentChanged, this handler does not walk the tabs. It shows tab 0 and recomputes
    ''' the indicator from the images already set.
    ''' </summary>
    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intTabIndex As Integer = 0

        Try
            If Not Item01B1.PermitHeader Is Nothing Then

                mobjCurrentItem = DirectCast(mbsItems.Current, UC.Item)

                If Not mobjCurrentItem Is Nothing Then
                    If Len(Trim(mobjCurrentItem.HSCode)) Then

                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
                        Check_Item_CompleteIndicator()

                    Else
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
                        Check_Item_CompleteIndicator()

                    End If
                Else
                    ' With no current item, tab 0 is still shown and the list indicators are
                    ' refreshed.
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjCertificate)
                    Check_Item_CompleteIndicator()
                End If


            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_PositionChanged " & ex.Message & ". Error has been logged", "Outward - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

End Class
