Imports CalnoRix.Utilities

Partial Public Class frmCertificateOfOriginDeclaration
    Inherits System.Windows.Forms.Form
#Region " Variable Declaration "

#End Region

    Private Sub tabItem_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabItem.SelectedIndexChanged
        ' Static locals are initialised only on the first call and then keep the previously
        ' selected tab's index and name between calls. Each change of tab therefore validates the
        ' tab being left, not the one being entered.
        Static intSelectedIndex As Integer = tabItem.SelectedIndex
        Static strName As System.String = tabItem.SelectedTab.Name
        Try
            ' On the first call the static index equals the current index, so the Else branch runs
            ' and validates the first tab.
            If tabItem.SelectedIndex <> intSelectedIndex Then
                ' This selects on strName, the name of the tab just left, so the Case labels must
                ' match the TabPage names exactly.
                Select Case strName
                    Case Is = "tpgItemTab1"
                        If Item01B1.ItemsBindingSource Is Nothing Then
                        Else
                            If Item01B1.ItemsBindingSource.Count = 0 Then
                            Else
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                ' RequiredMandatory also writes mbolRequiredMandatory. The
                                ' description checks below can only turn the result to True, never
                                ' back to False.
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intSelectedIndex))
                                If Not mobjCurrentItem Is Nothing Then
                                    ' An item with no description lines counts as incomplete
                                    ' whatever the controls hold.
                                    If mobjCurrentItem.ItemDescriptions.Count = 0 Then
                                        mbolRequiredMandatory = True
                                    ElseIf mobjCurrentItem.ItemDescriptions.Count = 1 Then
                                        ' This is rebuilt only when there is exactly one
                                        ' description line. The five parts are joined with no
                                        ' separator, for example "ABC" & "DEF" & "" & "" & ""
                                        ' gives "ABCDEF". With two or more lines,
                                        ' ItemGDSDescriptions is left as it was.
                                        mobjCurrentItem.ItemGDSDescriptions = mobjCurrentItem.ItemDescriptions.Item(0).Description1 _
                                                    & mobjCurrentItem.ItemDescriptions.Item(0).Description2 _
                                                    & mobjCurrentItem.ItemDescriptions.Item(0).Description3 _
                                                    & mobjCurrentItem.ItemDescriptions.Item(0).Description4 _
                                                    & mobjCurrentItem.ItemDescriptions.Item(0).Description5
                                        ' A single description line with a Nothing or empty
                                        ' Description1 still leaves the item incomplete.
                                        If (mobjCurrentItem.ItemDescriptions.Item(0).Description1 Is Nothing) = True OrElse CInt(mobjCurrentItem.ItemDescriptions.Item(0).Description1.Length()) = 0 Then
                                            mbolRequiredMandatory = True
                                        End If
                                    End If
                                End If
                                If mbolRequiredMandatory = True Then
                                    ' ImageIndex 0 marks the tab as incomplete and -1 removes the
                                    ' image. Check_Item_CompleteIndicator reads these values to
                                    ' decide the item's state, so the two must stay in step.
                                    tabItem.TabPages(intSelectedIndex).ImageIndex = 0
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intSelectedIndex).ImageIndex = -1
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                ' The field is shared by every RequiredMandatory overload and by
                                ' later calls, so it is cleared once the result has been used.
                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case Is = "tpgItemTab2"
                        If Item021.ItemsBindingSource Is Nothing Then
                        Else
                            If Item021.ItemsBindingSource.Count = 0 Then
                            Else
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intSelectedIndex))
                                If mbolRequiredMandatory = True Then
                                    tabItem.TabPages(intSelectedIndex).ImageIndex = 0
                                    mobjCurrentItem = Item021.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intSelectedIndex).ImageIndex = -1
                                    mobjCurrentItem = Item021.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case Is = "tpgItemTab3"
                        If Item101.ItemsBindingSource Is Nothing Then
                        Else
                            If Item101.ItemsBindingSource.Count = 0 Then
                            Else
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intSelectedIndex))
                                ' mobjCurrentItem is still the item set by an earlier handler at
                                ' this point. It is only reassigned from Item101 below.
                                If Not mobjCurrentItem Is Nothing Then
                                    If mobjCurrentItem.ItemCertificate.ItemDescriptions.Count = 0 Then
                                        mbolRequiredMandatory = True
                                    ElseIf mobjCurrentItem.ItemCertificate.ItemDescriptions.Count = 1 Then
                                        If (mobjCurrentItem.ItemCertificate.ItemDescriptions.Item(0).Description1 Is Nothing) = True OrElse CInt(mobjCurrentItem.ItemCertificate.ItemDescriptions.Item(0).Description1.Length()) = 0 Then
                                            mbolRequiredMandatory = True
                                        End If
                                    End If
                                End If
                                If mbolRequiredMandatory = True Then
                                    tabItem.TabPages(intSelectedIndex).ImageIndex = 0
                                    mobjCurrentItem = Item101.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intSelectedIndex).ImageIndex = -1
                                    mobjCurrentItem = Item101.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If

                End Select
            Else
                ' This runs when the same index is reported again, including the very first call.
                ' In that case only the first tab is validated.
                If Item01B1.ItemsBindingSource Is Nothing Then
                Else
                    If Item01B1.ItemsBindingSource.Count = 0 Then
                    Else
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                        If mbolRequiredMandatory = True Then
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
            End If

            ' DoItemTab is called here only for tabs other than the first.
            If tabItem.SelectedIndex <> 0 Then
                DoItemTab(tabItem.SelectedIndex, mobjHeader, mobjTransports, mobjCertificate)
            End If
            ' These are updated only after validation succeeds. If an exception is thrown above,
            ' the next change validates the same old tab again.
            intSelectedIndex = tabItem.SelectedIndex
            strName = tabItem.SelectedTab.Name
        Catch ex As Exception
            ' The message is shown to every user, the local log is written only for
            ' administrators, and the error database log is always written.
            MessageBox.Show("TradEConnect Error:" & "tabItem_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the current item's CompleteIndicator to True only when all three item tabs carry
    ''' ImageIndex -1. The tab control must therefore have at least three pages.
    ''' </summary>
    Private Sub Check_Item_CompleteIndicator()
        ' DutiableIndicator is captured before ItemList1.Refresh_CompleteIndicator runs and
        ' written back afterwards. Anything the refresh does to it on the current item is undone.
        Dim bolDutiableIndicator As Boolean = False
        If tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And tabItem.TabPages(2).ImageIndex = -1 Then
            If Not mobjCurrentItem Is Nothing Then
                bolDutiableIndicator = mobjCurrentItem.DutiableIndicator
                mobjCurrentItem.CompleteIndicator = True
                ' EndEdit commits the changed indicator to the binding source before the item list
                ' is refreshed.
                mbsItems.EndEdit()
            End If
            ItemList1.Refresh_CompleteIndicator()
            If Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.DutiableIndicator = bolDutiableIndicator
                ' The second EndEdit commits the restored DutiableIndicator.
                mbsItems.EndEdit()
            End If

        Else

            If Not mobjCurrentItem Is Nothing Then
                bolDutiableIndicator = mobjCurrentItem.DutiableIndicator
                mobjCurrentItem.CompleteIndicator = False
                mbsItems.EndEdit()
            End If
            ItemList1.Refresh_CompleteIndicator()
            If Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.DutiableIndicator = bolDutiableIndicator
                mbsItems.EndEdit()
            End If
        End If
    End Sub
    ''' <summary>
    ''' There is no Handles clause, so this runs only when attached with AddHandler.
    ''' </summary>
    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer = 0
        Try
            ' Nothing is done until the item control has a header, because DoItemTab and the tab
            ' checks work against it.
            If Item01B1.PermitHeader Is Nothing Then
                Exit Sub
            End If
            ' Current is assigned to a UC.Item field, so the binding source's current object must
            ' be a UC.Item or Nothing.
            mobjCurrentItem = mbsItems.Current
            If Not mobjCurrentItem Is Nothing Then
                ' Trim of Nothing gives an empty string, so a missing or blank HSCode takes the
                ' shorter path.
                If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
                    ' Each SelectTab that changes the index raises tabItem_SelectedIndexChanged.
                    ' Stepping through tabs 0, 1 and 2 in turn therefore validates every tab as it
                    ' is left, and their images are refreshed before the final check.
                    For i = 0 To 2
                        If i = 0 Then
                            tabItem.SelectTab(0)
                            DoItemTab(i, mobjHeader, mobjTransports, mobjCertificate)
                        ElseIf i = 1 Then
                            tabItem.SelectTab(1)
                            DoItemTab(i, mobjHeader, mobjTransports, mobjCertificate)
                        ElseIf i = 2 Then
                            tabItem.SelectTab(2)
                            DoItemTab(i, mobjHeader, mobjTransports, mobjCertificate)
                        End If
                    Next
                    ItemList1.UpdateSequenceNumber()
                    ' The loop ends on tab 2, so returning to tab 0 also validates tab 2.
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjTransports, mobjCertificate)
                    Check_Item_CompleteIndicator()
                Else
                    ItemList1.UpdateSequenceNumber()
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjTransports, mobjCertificate)
                    Check_Item_CompleteIndicator()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:" & "mbsItems_CurrentChanged " & ex.Message & ". Error has been logged", "CertificateOfOrigin - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This has no Handles clause either. Unlike CurrentChanged, it runs even when Current is
    ''' Nothing, always landing on the first tab.
    ''' </summary>
    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Item01B1.PermitHeader Is Nothing Then
                Exit Sub
            End If
            mobjCurrentItem = mbsItems.Current
            If Not mobjCurrentItem Is Nothing Then
                If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
                    ItemList1.UpdateSequenceNumber()
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjTransports, mobjCertificate)
                    Check_Item_CompleteIndicator()
                Else
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjTransports, mobjCertificate)
                    Check_Item_CompleteIndicator()
                End If
            Else
                tabItem.SelectTab(0)
                DoItemTab(0, mobjHeader, mobjTransports, mobjCertificate)
                Check_Item_CompleteIndicator()
            End If

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:" & "mbsItems_PositionChanged " & ex.Message & ". Error has been logged", "CertificateOfOrigin - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The header and remarks are stored in fields so that later DoItemTab calls and tab handlers
    ''' use the same objects bound here.
    ''' </summary>
    Private Sub SummaryInitialize(ByRef objSummary As UC.Summary, ByRef objHeader As UC.Header, ByRef objCertificate As UC.Certificate, ByRef objHeaderRemarks As UC.HeaderRemarksS, ByVal objItems As UC.Items)
        Try
            mobjHeader = objHeader
            mobjHeaderRemarks = objHeaderRemarks

            ' All properties of the summary control are assigned before its Bind_Controls call,
            ' and likewise for the remarks control.
            Me.Summary01A1.PermitSummary = objSummary
            Me.Summary01A1.PermitItems = objItems
            Me.Summary01A1.PermitHeader = objHeader
            Me.Summary01A1.DeclarationField = mobjDeclarationField
            Me.Summary01A1.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Me.Summary01A1.Bind_Controls()

            Me.Remarks011.PermitHeader = objHeader
            Me.Remarks011.PermitHeaderRemarks = objHeaderRemarks
            Me.Remarks011.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at the first mandatory control found empty. Only direct children of the tab
    ''' page are scanned, and each one must be a PaneCaption, otherwise the typed For Each throws
    ''' InvalidCastException.
    ''' </summary>
    Private Function RequiredMandatory(ByVal tabpageControl As TabPage) As Boolean

        ' The result is also kept in mbolRequiredMandatory. That is what the checks at the top of
        ' the loops read to stop scanning once an inner Exit For has left a nested loop.
        mbolRequiredMandatory = False
        For Each objPaneCaption As CalnoRix.Windows.Control.Base.PaneCaption In tabpageControl.Controls
            If mbolRequiredMandatory = True Then
                Exit For
            End If
            For Each objControl As Control In objPaneCaption.Controls
                If mbolRequiredMandatory = True Then
                    Exit For
                End If
                If TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox Or
                    TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Or
                    TypeOf objControl Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Or
                    TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Or
                    TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox Or
                    TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Or
                    TypeOf objControl Is GroupBox Or
                    TypeOf objControl Is Panel Then

                    If TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixCheckBox).Mandatory = True Then

                        End If
                    End If
                    If TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixComboBox).Mandatory = True Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf objControl Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Mandatory = True Then
                            ' A nullable picker counts as empty when its value equals
                            ' CalnoRixConstant.MinDate or DateTime.MinValue.
                            If CDate(CType(objControl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or CDate(CType(objControl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Value) = "1/1/0001" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox).Mandatory = True Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox).Mandatory = True Then
                            ' Val reads leading digits and returns 0 for empty or non-numeric
                            ' text. Empty text, "abc" and "0.00" all count as missing, while
                            ' "12kg" gives 12 and passes.
                            If Val(objControl.Text) = 0 Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf objControl Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixTextBox).Mandatory = True Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    ' Controls inside a GroupBox are checked one level deeper. An Exit For there
                    ' leaves only the child loop, and the flag then stops the outer loops.
                    If TypeOf objControl Is GroupBox Then
                        For Each objChildControl As Control In objControl.Controls
                            If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox Or
                                TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Or
                                TypeOf objChildControl Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Or
                                TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Or
                                TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox Or
                                TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Then
                                If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox Then
                                    If CType(objChildControl, CalnoRix.Windows.Control.Base.CalnoRixCheckBox).Mandatory = True Then
                                        ' Inside a GroupBox, a mandatory check box counts as empty
                                        ' only when its Text is empty.
                                        If objChildControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Then
                                    If CType(objChildControl, CalnoRix.Windows.Control.Base.CalnoRixComboBox).Mandatory = True Then
                                        If objChildControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Then
                                    If CType(objChildControl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Mandatory = True Then
                                        If CDate(CType(objChildControl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or CDate(CType(objChildControl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Value) = "1/1/0001" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Then
                                    If CType(objChildControl, CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox).Mandatory = True Then
                                        If objChildControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox Then
                                    If CType(objChildControl, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox).Mandatory = True Then
                                        If Val(objChildControl.Text) = 0 Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Then
                                    If CType(objChildControl, CalnoRix.Windows.Control.Base.CalnoRixTextBox).Mandatory = True Then
                                        If objChildControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Inside a Panel, only combo boxes are checked.
                    If TypeOf objControl Is Panel Then
                        For Each objChildControl As Control In objControl.Controls
                            If TypeOf objChildControl Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Then
                                If CType(objChildControl, CalnoRix.Windows.Control.Base.CalnoRixComboBox).Mandatory = True Then
                                    If objChildControl.Text = "" Then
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
        Return (mbolRequiredMandatory)
    End Function

    ''' <summary>
    ''' The certificate overload always returns False, so the certificate never marks anything
    ''' incomplete.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCertificate As UC.Certificate) As Boolean
        mbolRequiredMandatory = False
        Try
            Return (mbolRequiredMandatory)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the equipments collection's own RequiredMandatory and also stores the result in
    ''' the shared field.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As UC.CargoTransportEquipments) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory
            Return (mbolRequiredMandatory)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Delegates to the supporting documents collection and also stores the result in the shared
    ''' field.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objSupportingDocRef As UC.SupportingDocRefs) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objSupportingDocRef.RequiredMandatory
            Return (mbolRequiredMandatory)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub ItemTestData()
        'TEST CODE
        Dim objThisItems As UC.Items = New UC.Items("20060806001", "11080890000N", "V10T001", True)
        Dim objThisItemDescriptions As UC.ItemDescriptions
        Dim objThisItemDescription As UC.ItemDescription

        'Item Description
        objThisItemDescriptions = New UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 1, "GDS", True)
        objThisItemDescription = New UC.ItemDescription
        objThisItemDescription.JobNumber = "20060806001"
        objThisItemDescription.CRNumber = "11080890000N"
        objThisItemDescription.UserID = "V10T001"
        objThisItemDescription.ItemNumber = 1
        objThisItemDescription.DescriptionType = "GDS"
        objThisItemDescription.SequenceNumber = 1
        objThisItemDescription.Description1 = "PRISON VANS OVER 2500 TO 3000 CC DI"
        objThisItemDescription.Description2 = "ESEL DRIVEN (NMB)"
        objThisItemDescriptions.Add(objThisItemDescription)
        'Test to Item Collection
        Dim objNewItem As New UC.Item
        With objNewItem
            .JobNumber = "20060806001"
            .CRNumber = "11080890000N"
            .UserID = "V10T001"
            .SequenceNumber = 1
            .HSCode = "87033314"
            .ItemQuantity = 12
            .ItemUOM = "NMB"
            .CountryOrigin = "PH"
            .ItemDescriptions = objThisItemDescriptions
            .ItemInvoiceNumber = "INV000"
            .CIFFOBAmount = 1000
        End With
        objThisItems.Add(objNewItem)
        objThisItemDescription = Nothing
        objThisItemDescriptions = Nothing
        objNewItem = Nothing
        'Item Description
        objThisItemDescriptions = New UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 2, "GDS", True)
        objThisItemDescription = New UC.ItemDescription
        objThisItemDescription.JobNumber = "20060806001"
        objThisItemDescription.CRNumber = "11080890000N"
        objThisItemDescription.UserID = "V10T001"
        objThisItemDescription.ItemNumber = 2
        objThisItemDescription.DescriptionType = "GDS"
        objThisItemDescription.SequenceNumber = 1
        objThisItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objThisItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objThisItemDescription.Description3 = " DRIVEN IN CKD (NMB)"
        objThisItemDescriptions.Add(objThisItemDescription)
        'Test to Item Collection
        objNewItem = New UC.Item
        With objNewItem
            .JobNumber = "20060806001"
            .CRNumber = "11080890000N"
            .UserID = "V10T001"
            .SequenceNumber = 2
            .HSCode = "87033326"
            .ItemQuantity = 23
            .ItemUOM = "NMB"
            .CountryOrigin = "AU"
            .ItemDescriptions = objThisItemDescriptions
            .ItemInvoiceNumber = "INV001"
            .CIFFOBAmount = 2000
        End With
        objThisItems.Add(objNewItem)
        objThisItemDescription = Nothing
        objThisItemDescriptions = Nothing
        objNewItem = Nothing
        'Item Description
        objThisItemDescriptions = New UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 3, "GDS", True)
        objThisItemDescription = New UC.ItemDescription
        objThisItemDescription.JobNumber = "20060806001"
        objThisItemDescription.CRNumber = "11080890000N"
        objThisItemDescription.UserID = "V10T001"
        objThisItemDescription.ItemNumber = 3
        objThisItemDescription.DescriptionType = "GDS"
        objThisItemDescription.SequenceNumber = 1
        objThisItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objThisItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objThisItemDescription.Description3 = " DRIVEN IN CKD (NMB)"
        objThisItemDescriptions.Add(objThisItemDescription)
        'Test to Item Collection
        objNewItem = New UC.Item
        With objNewItem
            .JobNumber = "20060806001"
            .CRNumber = "11080890000N"
            .UserID = "V10T001"
            .SequenceNumber = 3
            .HSCode = "87033326"
            .ItemQuantity = 24
            .ItemUOM = "NMB"
            .CountryOrigin = "SG"
            .ItemDescriptions = objThisItemDescriptions
            .ItemInvoiceNumber = "INV001"
            .CIFFOBAmount = 3000
        End With
        objThisItems.Add(objNewItem)
        objThisItemDescription = Nothing
        objThisItemDescriptions = Nothing
        objNewItem = Nothing
    End Sub

    Private Sub mnuCertificateOfOrigin_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuCertificateOfOrigin.ItemClicked
    End Sub
    ''' <summary>
    ''' There is no Try block, so an exception from Save or Update propagates, and the form stays
    ''' open without deleting the temp file.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Check_CertificateOfOrigin_CompleteIndicator()
        '[Status]
        '[I] = Incomplete
        '[C] = Complete
        If Me.mobjCertificateOfOrigin.Header.DeclarationIndicator = False Then
            Me.mobjCertificateOfOrigin.TradeNetMessage.MessageStatus = "I"
        End If

        ' mstrRecordType must be exactly "New" or "Edit" to persist anything. "New" calls Save and
        ' "Edit" calls Update.
        Select Case mstrRecordType
            Case Is = "New"
                Me.mobjCertificateOfOrigin.Save()
                ' A status other than "I" or "C" shows no message.
                Select Case Me.mobjCertificateOfOrigin.TradeNetMessage.MessageStatus
                    Case Is = "I"
                        MessageBox.Show("Partial Saved Successful.", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case Is = "C"
                        MessageBox.Show("Saved Successful.", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case Is = "Edit"
                Me.mobjCertificateOfOrigin.Update()
                Select Case Me.mobjCertificateOfOrigin.TradeNetMessage.MessageStatus
                    Case Is = "I"
                        MessageBox.Show("Partial Saved Successful.", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case Is = "C"
                        MessageBox.Show("Saved Successful.", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case Else
                MessageBox.Show("Saved Un-successful.", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
        ' This runs for every record type, including the unsuccessful case.
        DeleteTempFile()
        Me.Cursor = Cursors.Default
        ' mbolSaved is set before Close so that it is already True while the form is closing.
        mbolSaved = True
        Me.Close()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Me.Close()
    End Sub
End Class
