Imports TradEConnectUC.DateFunction
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixGeneral
Imports CalnoRix.Utilities.CalnoRixTypeConversion
Imports CalnoRix.Windows.Control.Base.Others

Partial Public Class frmInPaymentUpdate
    Inherits System.Windows.Forms.Form

    Friend WithEvents Summary011 As CalnoRix.Windows.Control.QuareVel.Summary01
    Friend WithEvents Remarks011 As CalnoRix.Windows.Control.QuareVel.Remarks01
    Friend WithEvents ItemList1 As CalnoRix.Windows.Control.QuareVel.ItemList
    ''' <summary>
    ''' The tab control has five pages, indexed 0 to 4, and the completeness checks index all five.
    ''' </summary>
    Friend WithEvents tabItem As System.Windows.Forms.TabControl
    Friend WithEvents tpgItemTab1 As System.Windows.Forms.TabPage
    Friend WithEvents tpgItemTab2 As System.Windows.Forms.TabPage
    Friend WithEvents Item04A1 As CalnoRix.Windows.Control.QuareVel.Item04A
    Friend WithEvents tpgItemTab4 As System.Windows.Forms.TabPage
    Friend WithEvents Item051 As CalnoRix.Windows.Control.QuareVel.Item05
    Friend WithEvents tpgItemTab5 As System.Windows.Forms.TabPage
    Friend WithEvents tpgItemTab3 As System.Windows.Forms.TabPage
    Friend WithEvents Item071 As CalnoRix.Windows.Control.QuareVel.Item07
    Friend WithEvents Item01B1 As CalnoRix.Windows.Control.QuareVel.Item01B
    Friend WithEvents Item061 As CalnoRix.Windows.Control.QuareVel.Item06
    Friend WithEvents Summary021 As CalnoRix.Windows.Control.QuareVel.Summary02

    Private WithEvents mobjDeclarationField As QuareVel.Business.Rules.DeclarationField
    Private WithEvents mbsItems As System.Windows.Forms.BindingSource

    'TradEXML Merge 430
    Private mobjDeclarationFieldChanged As QuareVel.Business.Rules.DeclarationFieldChanged
    ''' <summary>
    ''' These are the column names for the unit of measure lookup passed to Summary011.
    ''' </summary>
    Private mastrUnitOfMeasurement() As String
    'User Case 4.3.0
    Private mobjUnitOfMeasurementTNEKGM As TradEConnectShared.Interfaces.IUnitOfMeasurement
    Private mdsUnitOfMeasurementTNEKGM As DataSet
    Private mtblUnitOfMeasurementTNEKGM As DataTable
    Private mastrUnitOfMeasurementTNEKGM() As String
    ''' <summary>
    ''' This holds the result of the last mandatory check. Every RequiredMandatory overload and the
    ''' tab handler write it.
    ''' </summary>
    Private mbolRequiredMandatory As Boolean
    ' TNE KGM Rework 20130429
    Private mdblTotalItemNetWeightTNE As Double
    Private mdblTotalItemNetWeightKGM As Double
    'TradEXML Merge 430
    Private mstrHSShortCodeValue As String
    Private mobjHeader As QuareVel.UC.Header
    Private mobjHeaderRemarks As QuareVel.UC.HeaderRemarksS

    Private mobjCargo As QuareVel.UC.Cargo
    Private mobjTransports As QuareVel.UC.Transports
    Private mobjParties As QuareVel.UC.Parties
    Private mobjInvoices As QuareVel.UC.Invoices
    Private mobjCurrentItem As QuareVel.UC.Item

    ''' <summary>
    ''' This is only ever set to "TestTab5", when tpgItemTab5 is left with items present.
    ''' </summary>
    Private mstrTestTab As String
#Region "EventHandler"
    Private Sub tabItem_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles tabItem.SelectedIndexChanged
        ' Static locals are initialised only on the first call, from the selection already in
        ' place. On that first call the index matches, so the Else branch checks tab 0; after that
        ' they hold the tab that was left.
        Static intPreviousTabIndex As Integer = tabItem.SelectedIndex
        Static strPreviousTabName As String = tabItem.SelectedTab.Name

        Dim objCurrentTab As Windows.Forms.BindingSource

        Try
            ' This is captured on every tab change before any check, so it follows Item01B1 even
            ' when another tab was left.
            mstrHSShortCodeValue = Item01B1.HSShortCodeValue
            ' The tab checked here is the one just left, not the one just entered, so a tab's icon
            ' shows its state when the user moved away from it.
            If tabItem.SelectedIndex <> intPreviousTabIndex Then
                ' Case labels must match the designer names of the tab pages. Pages are matched by
                ' name, not position: tpgItemTab2 holds Item04A1, tpgItemTab3 Item071, tpgItemTab4
                ' Item051 and tpgItemTab5 Item061.
                Select Case strPreviousTabName
                    Case "tpgItemTab1"
                        'TradEXML Merge 430
                        objCurrentTab = Item01B1.ItemsBindingSource
                        mstrHSShortCodeValue = Item01B1.HSShortCodeValue

                        ' The checks run only when the tab's binding source has rows. With no
                        ' items the tab's icon is left as it was.
                        If objCurrentTab IsNot Nothing AndAlso objCurrentTab.Count <> 0 Then
                            'TradEXML Merge 430
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages.Item(intPreviousTabIndex))
                            If mobjCurrentItem IsNot Nothing Then
                                ' An item with no description lines is incomplete whatever the tab
                                ' check found. With exactly one line, its five parts are joined
                                ' into ItemGDSDescriptions; for example "AB", "C", "", "", ""
                                ' gives "ABC". With two or more lines the tab check alone decides.
                                If CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Count() = 0 Then
                                    mbolRequiredMandatory = True
                                ElseIf CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Count() = 1 Then
                                    mobjCurrentItem.ItemGDSDescriptions = _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description1 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description2 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description3 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description4 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description5
                                    If (CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Item(0).Description1 Is Nothing) OrElse (CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Item(0).Description1.Length = 0) Then
                                        mbolRequiredMandatory = True
                                    End If
                                End If
                            End If
                            ' ImageIndex 0 marks the tab incomplete and -1 clears the image.
                            ' Check_Item_CompleteIndicator reads these marks across all five tabs.
                            If mbolRequiredMandatory = True Then
                                Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                'TradEXML Merge 430
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                mobjCurrentItem.CompleteIndicator = False
                            Else
                                Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                'TradEXML Merge 430
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                            End If
                            Check_Item_CompleteIndicator()
                            ' The shared flag is cleared so the next check starts from False.
                            mbolRequiredMandatory = False
                        End If
                    Case "tpgItemTab2"
                        'TradEXML Merge 430
                        objCurrentTab = Item04A1.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab3"
                        'TradEXML Merge 430
                        objCurrentTab = Item071.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab4"
                        'TradEXML Merge 430
                        objCurrentTab = Item051.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab5"
                        'TradEXML Merge 430
                        objCurrentTab = Item061.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                'TradEXML Merge 430
                                mstrTestTab = "TestTab5"

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    'TradEXML Merge 430
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                End Select
            Else
                'TradEXML Merge 430
                objCurrentTab = Item01B1.ItemsBindingSource
                ' This runs on the first call and whenever the index did not change. Tab 0 is
                ' checked whichever tab is selected.
                If objCurrentTab IsNot Nothing AndAlso objCurrentTab.Count <> 0 Then
                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                    If mbolRequiredMandatory = True Then
                        Me.tabItem.TabPages.Item(0).ImageIndex = 0
                        'TradEXML Merge 430
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                        mobjCurrentItem.CompleteIndicator = False
                    Else
                        Me.tabItem.TabPages.Item(0).ImageIndex = -1
                        'TradEXML Merge 430
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                    End If

                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                End If
            End If

            ' Tab 0 is loaded by the item list handlers, so this only loads the other tabs when
            ' they are entered.
            If tabItem.SelectedIndex <> 0 Then
                DoItemTab(tabItem.SelectedIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
            End If
            ' These are updated only after the checks succeed. If an exception is thrown earlier
            ' they stay on the older tab, and the next change checks that tab again.
            intPreviousTabIndex = tabItem.SelectedIndex
            strPreviousTabName = tabItem.SelectedTab.Name
        Catch ex As Exception
            ' Every error is shown and written to the error database. The local log is added only
            ' when the user runs as an administrator.
            MessageBox.Show("TradEConnect Error:tabItem_SelectedIndexChanged " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ' Item complete requirement
    Private Sub Check_Item_CompleteIndicator()
        Dim bolDutiableIndicator As Boolean = False
        ' This needs at least five tab pages. The item is complete only when all five show no
        ' image (-1); ImageIndex 0 is the incomplete mark set by the tab handler. And evaluates
        ' every operand.
        If tabItem.TabPages.Item(0).ImageIndex = -1 And tabItem.TabPages.Item(1).ImageIndex = -1 And tabItem.TabPages.Item(2).ImageIndex = -1 And tabItem.TabPages.Item(3).ImageIndex = -1 And tabItem.TabPages.Item(4).ImageIndex = -1 Then
            'Get the item current dutiable indicator
            If mobjCurrentItem IsNot Nothing Then

                ' The dutiable indicator is saved here and written back after the list refresh, so
                ' the refresh leaves the item's value as it was before.
                bolDutiableIndicator = mobjCurrentItem.DutiableIndicator
                'Update the complete indicator and force to update the data 
                mobjCurrentItem.CompleteIndicator = True
                ' EndEdit commits the change to the bound item before ItemList1 rereads the
                ' complete indicators.
                mbsItems.EndEdit()
            End If
            'TradEXML Merge 430
            ItemList1.Refresh_CompleteIndicator()
            'Set back the dutiable indicator
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.DutiableIndicator = bolDutiableIndicator
                mbsItems.EndEdit()
            End If
        Else
            'Get the item current dutiable indicator
            If mobjCurrentItem IsNot Nothing Then
                bolDutiableIndicator = mobjCurrentItem.DutiableIndicator
                'Update the complete indicator and force to update the data 
                mobjCurrentItem.CompleteIndicator = False
                mbsItems.EndEdit()
            End If
            'TradEXML Merge 430
            ItemList1.Refresh_CompleteIndicator()
            'Set back the dutiable indicator
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.DutiableIndicator = bolDutiableIndicator
                mbsItems.EndEdit()
            End If
        End If

    End Sub
    ' Item complete requirement ENDS
    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        Dim i As Integer = 0
        Try
            'TradEXML Merge 430
            If Item01B1.PermitHeader IsNot Nothing Then
                'TradEXML Merge 430
                mobjCurrentItem = CType(mbsItems.Current, QuareVel.UC.Item)

                If mobjCurrentItem IsNot Nothing Then
                    'TradEXML Merge 430  
                    If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
                        ' Each of the five tabs is selected and loaded in turn, then tab 0 is
                        ' selected again. All tabs then hold the new item's data before the
                        ' complete marks are worked out.
                        For i = 0 To 4 Step +1
                            If i = 0 Then
                                tabItem.SelectTab(0)
                                DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf i = 1 Then
                                tabItem.SelectTab(1)
                                DoItemTab(1, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf i = 2 Then
                                tabItem.SelectTab(2)
                                DoItemTab(2, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf i = 3 Then
                                tabItem.SelectTab(3)
                                DoItemTab(3, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf i = 4 Then
                                tabItem.SelectTab(4)
                                DoItemTab(4, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            End If
                        Next
                        ' The sequence numbers are updated after all tabs are loaded and before
                        ' the return to tab 0.
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        'Item complete requirement
                        Check_Item_CompleteIndicator()
                    Else
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        'Item complete requirement
                        Check_Item_CompleteIndicator()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_CurrentChanged " + ex.Message + ". Error has been logged", "InPaymentUpdate - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.PositionChanged
        Dim i As Integer = 0
        Try
            'TradEXML Merge 430
            If Item01B1.PermitHeader IsNot Nothing Then
                'TradEXML Merge 430
                mobjCurrentItem = CType(mbsItems.Current, QuareVel.UC.Item)
                'TradEXML Merge 430
                If mobjCurrentItem IsNot Nothing Then
                    If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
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
                    ' With no current item, tab 0 is still selected and loaded. The complete check
                    ' then runs with mobjCurrentItem as Nothing, so only the list is refreshed.
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                    Check_Item_CompleteIndicator()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_PositionChanged " + ex.Message + ". Error has been logged", "InPaymentUpdate - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Methods"
    'TradEXML Merge 430
    Private Sub SummaryInitialize(ByRef objSummary As UC.Summary, ByRef objHeader As UC.Header, ByRef objHeaderRemarks As UC.HeaderRemarksS, ByVal objItems As UC.Items, ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo, ByVal objInvoice As UC.Invoices)
        Try
            'TradEXML Merge 430
            mobjHeader = objHeader
            mobjHeaderRemarks = objHeaderRemarks

            'User Case 4.3.0
            If mastrUnitOfMeasurement Is Nothing Then
                ' The column name array is built once and reused on later calls.
                mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}
            End If

            'User Case 4.3.0
            mobjUnitOfMeasurementTNEKGM = New TradEConnectDC.UnitOfMeasurementDC
            ' The TNE and KGM unit records are reloaded on every call, but only the first call's
            ' table is kept in mtblUnitOfMeasurementTNEKGM. Tables(0) requires the returned
            ' DataSet to hold at least one table.
            mdsUnitOfMeasurementTNEKGM = CType(mobjUnitOfMeasurementTNEKGM.LoadRecords("TNE", "KGM"), DataSet)
            mobjUnitOfMeasurementTNEKGM = Nothing
            If mtblUnitOfMeasurementTNEKGM Is Nothing Then
                mtblUnitOfMeasurementTNEKGM = mdsUnitOfMeasurementTNEKGM.Tables(0)
            End If
            If mastrUnitOfMeasurementTNEKGM Is Nothing Then
                mastrUnitOfMeasurementTNEKGM = New String() {"UOM_Code", "UOM_Description"}
            End If

            ' Every input is set before Bind_Controls, which binds from them. Summary021 and
            ' Remarks011 follow the same order.
            Summary011.PermitSummary = objSummary
            Summary011.PermitTransports = objTransports
            Summary011.PermitItems = objItems
            Summary011.PermitHeader = objHeader
            'TradEXML Merge 430
            Summary011.PermitCargo = objCargo
            Summary011.PermitInvoice = objInvoice
            Summary011.DeclarationField = mobjDeclarationField
            Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged

            'User Case 4.3.0
            Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM
            Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurementTNEKGM

            Summary011.TotalNetWeightTNEInfo = mdblTotalItemNetWeightTNE
            Summary011.TotalNetWeightKGMInfo = mdblTotalItemNetWeightKGM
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
            ' Errors go to the caller, and this method shows nothing itself.
            Throw ex
        End Try
    End Sub

    'TradEXML Merge 430 
    Private Function RequiredMandatory(ByVal tabpageControl As System.Windows.Forms.TabPage) As Boolean
        Dim objControl As Control
        ' The result is also left in mbolRequiredMandatory, and it is reset here so an earlier
        ' result never carries over.
        mbolRequiredMandatory = False
        ' Every direct child of the tab page must be a PaneCaption, because the typed loop
        ' variable makes any other child throw InvalidCastException.
        For Each c As CalnoRix.Windows.Control.Base.PaneCaption In tabpageControl.Controls
            ' The flag checks at the top of both loops carry an inner Exit For outward, so the
            ' scan stops at the first empty mandatory field.
            If mbolRequiredMandatory = True Then
                Exit For
            End If
            For Each objControl In c.Controls
                If mbolRequiredMandatory = True Then
                    Exit For
                End If
                ' Only controls directly under a pane are checked, plus those directly inside a
                ' GroupBox or Panel. Deeper nesting is not scanned.
                If TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox _
                    Or TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Or TypeOf (objControl) Is CalnoRixNullableDateTimePicker _
                    Or TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Or TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox _
                    Or TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Or TypeOf (objControl) Is GroupBox Or TypeOf (objControl) Is Panel Then
                    If TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox Then
                        If (CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixCheckBox).Mandatory = True) Then
                            ' Among top-level mandatory check boxes only cbxSupplyIndicator is
                            ' checked, and it counts as empty when unchecked. Other mandatory
                            ' check boxes at this level never mark the tab.
                            If objControl.Name = "cbxSupplyIndicator" Then ' Unchecked Supply CheckBox should not break Update Unit Requirement
                                If Not (CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixCheckBox).Checked = True) Then
                                    mbolRequiredMandatory = True
                                End If
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixComboBox).Mandatory = True Then
                            ' Both name branches apply the same rule: a mandatory combo box with
                            ' empty text, cmbSupplierManufacturerName1 included, marks the tab.
                            If objControl.Name <> "cmbSupplierManufacturerName1" Then
                                If objControl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                            If objControl.Name = "cmbSupplierManufacturerName1" Then ' Allow Validation in Manufacturer Name 1 in Item 4
                                If objControl.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRixNullableDateTimePicker Then
                        If CType(objControl, CalnoRixNullableDateTimePicker).Mandatory = True Then
                            ' A mandatory date counts as empty when it equals MinDate() or 1
                            ' January 0001.
                            If CDate(CType(objControl, CalnoRixNullableDateTimePicker).Value) = MinDate() Or CDate(CType(objControl, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox).Mandatory = True Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox).Mandatory = True Then
                            ' Val reads only leading digits, so "", "0", "0.00" and "abc" all give
                            ' 0 and count as empty, while "12abc" gives 12 and passes.
                            If Val(objControl.Text) = 0 Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Then
                        If CType(objControl, CalnoRix.Windows.Control.Base.CalnoRixTextBox).Mandatory = True Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is GroupBox Then
                        'Start to catch Pane with GroupBoxes
                        For Each objGroupCtrl As Control In objControl.Controls
                            If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox _
                                Or TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Or TypeOf (objGroupCtrl) Is CalnoRixNullableDateTimePicker _
                                Or TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Or TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox _
                                Or TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Then
                                If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixCheckBox Then
                                    If CType(objGroupCtrl, CalnoRix.Windows.Control.Base.CalnoRixCheckBox).Mandatory = True Then
                                        If objGroupCtrl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Then
                                    If CType(objGroupCtrl, CalnoRix.Windows.Control.Base.CalnoRixComboBox).Mandatory = True Then
                                        If objGroupCtrl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGroupCtrl) Is CalnoRixNullableDateTimePicker Then
                                    If CType(objGroupCtrl, CalnoRixNullableDateTimePicker).Mandatory = True Then
                                        If CDate(CType(objGroupCtrl, CalnoRixNullableDateTimePicker).Value) = MinDate() Or CDate(CType(objGroupCtrl, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox Then
                                    If CType(objGroupCtrl, CalnoRix.Windows.Control.Base.CalnoRixMaskedTextBox).Mandatory = True Then
                                        If objGroupCtrl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox Then
                                    If CType(objGroupCtrl, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox).Mandatory = True Then
                                        If Val(objGroupCtrl.Text) = 0 Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixTextBox Then
                                    If CType(objGroupCtrl, CalnoRix.Windows.Control.Base.CalnoRixTextBox).Mandatory = True Then
                                        If objGroupCtrl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    If TypeOf (objControl) Is Panel Then
                        'Start to catch Pane with Panel within
                        For Each objGroupCtrl As Control In objControl.Controls
                            ' Inside a Panel only combo boxes are checked.
                            If TypeOf (objGroupCtrl) Is CalnoRix.Windows.Control.Base.CalnoRixComboBox Then
                                If CType(objGroupCtrl, CalnoRix.Windows.Control.Base.CalnoRixComboBox).Mandatory = True Then
                                    If objGroupCtrl.Text = "" Then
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
        Return mbolRequiredMandatory
    End Function

    ''' <summary>
    ''' This delegates to the object's own check and also stores the result in
    ''' mbolRequiredMandatory. A Nothing argument throws to the caller.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As QuareVel.UC.CargoTransportEquipments) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This follows the same rule as the other overloads: delegate, store the result in the shared
    ''' flag, and rethrow any error.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objSupportingDocRefs As QuareVel.UC.SupportingDocRefs) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objSupportingDocRefs.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This follows the same rule as the other overloads: delegate, store the result in the shared
    ''' flag, and rethrow any error.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objHeaderCustomsProcedureCodes As QuareVel.UC.HeaderCustomsProcedureCodes) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objHeaderCustomsProcedureCodes.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    Private Sub mnuInPaymentUpdate_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
    End Sub
End Class
