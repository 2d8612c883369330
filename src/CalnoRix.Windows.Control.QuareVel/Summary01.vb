' Shows the summary pane of a declaration: totals for the CIFFOB value, the LSP value, outer
' packs, gross weight and item count, plus the confirm-declaration and mark-complete check boxes.
' The host passes in the shared header, transports, items, summary, invoice and cargo objects, the
' unit lists, the net-weight totals and two rule objects through properties, and then calls
' Bind_Controls. Bind_Controls fills the unit lists, copies totals from the items into the
' summary, fills the controls and applies the field rules. Later edits are written straight back
' into the shared summary and header objects by the Validated, Click and DropDown handlers. The
' rule objects send field states and forced values as "Name=Value" strings, which State_Change and
' Value_Changed apply to the controls.
Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel

Public Class Summary01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Local Variables "
    ''' <summary>
    ''' Shared declaration objects owned by the host. The handlers read them and write into them in
    ''' place, so changes made here are seen by every other pane that holds the same instances.
    ''' Bind_Controls and Init_State expect header, items, cargo and transports to be set before
    ''' they run.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjTransports As Global.QuareVel.UC.Transports
    Private mobjItems As Global.QuareVel.UC.Items
    Private mobjSummary As Global.QuareVel.UC.Summary
    Private mobjInvoices As Global.QuareVel.UC.Invoices
    Private mobjCargo As Global.QuareVel.UC.Cargo

    ''' <summary>
    ''' Unit sources for the outer-pack list: a string array plus an optional table, both pushed in
    ''' by the host through write-only properties before Bind_Controls.
    ''' </summary>
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement() As String

    ''' <summary>
    ''' Unit sources for the gross-weight list, kept apart from the general list so that this combo
    ''' can offer a narrower set (the weight checks only act on "TNE" and "KGM").
    ''' </summary>
    Private mtblUnitOfMeasurementTNEKGM As DataTable
    Private mastrUnitOfMeasurementTNEKGM() As String

    ''' <summary>
    ''' Rule objects held WithEvents so that their StateChange and ValueChanged events reach
    ''' State_Change and Value_Changed at the end of this class. Either one may stay Nothing, and
    ''' then its rules are simply skipped.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

    ''' <summary>
    ''' Set once Load_List_Choices has filled both combos, so repeated Bind_Controls calls do not
    ''' clear and reload them again.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Mark-complete result read by the host. The Click handlers change it only while both confirm
    ''' boxes are ticked, while the Validated handler copies the check box whatever the other boxes
    ''' show.
    ''' </summary>
    Private mbolMarkCompleteIndicator As Boolean = False

    ''' <summary>
    ''' Net-weight totals split by unit, supplied by the host. The gross-weight checks combine them
    ''' by converting with a factor of 1000 between "TNE" and "KGM".
    ''' </summary>
    Private mdblTotalNetWeightTNE As Double = 0
    Private mdblTotalNetWeightKGM As Double = 0

    ''' <summary>
    ''' True when the rules mark the supplier/manufacturer party name as mandatory. While it is
    ''' False, confirming the declaration warns if any invoice still carries a supplier name.
    ''' </summary>
    Private mbolSupplierManufacterNameState As Boolean = False
#End Region


    ''' <summary>
    ''' Parameterless constructor for the designer. The shared objects must then be set through the
    ''' Permit properties before Bind_Controls is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the references to the caller's summary and header. The objects themselves are shared
    ''' and later edited in place; the remaining shared objects still have to be set through
    ''' properties.
    ''' </summary>
    Public Sub New(ByRef objSummary As Global.QuareVel.UC.Summary, ByRef objHeader As Global.QuareVel.UC.Header)
        InitializeComponent()
        mobjSummary = objSummary
        mobjHeader = objHeader
    End Sub

#Region " Public Properties "
    ''' <summary>
    ''' Shared header; its MessageType, DeclarationType, WithCOIndicator and DeclarationIndicator
    ''' drive the check-box layout and the rule calls.
    ''' </summary>
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared transports object; only its in and out transport modes are read, to pick the forced
    ''' gross-weight unit in Init_State.
    ''' </summary>
    Public Property PermitTransports() As Global.QuareVel.UC.Transports
        Get
            Return mobjTransports
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Transports)
            mobjTransports = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared items object; it supplies the CIFFOB and LSP totals, the item count and the flags
    ''' passed to the rules.
    ''' </summary>
    Public Property PermitItems() As Global.QuareVel.UC.Items
        Get
            Return mobjItems
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared summary object that receives every total and unit the user edits in this pane.
    ''' </summary>
    Public Property PermitSummary() As Global.QuareVel.UC.Summary
        Get
            Return mobjSummary
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Summary)
            mobjSummary = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared invoice collection, scanned for supplier names when the declaration is confirmed.
    ''' </summary>
    Public Property PermitInvoice() As Global.QuareVel.UC.Invoices
        Get
            Return mobjInvoices
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Invoices)
            mobjInvoices = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared cargo object; its release and receipt location codes and categories feed the rule
    ''' calls.
    ''' </summary>
    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Table source for the outer-pack combo. Load_List_Choices applies it only when it is not
    ''' Nothing, and the outer-pack DropDown handler replaces it with freshly loaded data.
    ''' </summary>
    Public WriteOnly Property UnitOfMeasurementDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblUnitOfMeasurement = Value
        End Set
    End Property

    Public WriteOnly Property UnitOfMeasurementDataString() As String()
        Set(ByVal Value As String())
            mastrUnitOfMeasurement = Value
        End Set
    End Property

    Public WriteOnly Property UnitOfMeasurementDataTableTNEKGM() As DataTable
        Set(ByVal Value As DataTable)
            mtblUnitOfMeasurementTNEKGM = Value
        End Set
    End Property

    ''' <summary>
    ''' Gross-weight unit strings; Load_List_Choices and the gross-weight DropDown handler both
    ''' rebuild the combo from this array.
    ''' </summary>
    Public WriteOnly Property UnitOfMeasurementDataStringTNEKGM() As String()
        Set(ByVal Value As String())
            mastrUnitOfMeasurementTNEKGM = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationFieldChanged() As Global.QuareVel.Business.Rules.DeclarationFieldChanged
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationFieldChanged)
            mobjDeclarationFieldChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only for callers; only the mark-complete and second confirm check-box handlers change
    ''' it.
    ''' </summary>
    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            Return mbolMarkCompleteIndicator
        End Get
    End Property

    ''' <summary>
    ''' Net weight already expressed in "TNE". The gross-weight checks add it directly to a "TNE"
    ''' total or multiply it by 1000 for a "KGM" total.
    ''' </summary>
    Public Property TotalNetWeightTNEInfo() As Double
        Get
            Return mdblTotalNetWeightTNE
        End Get
        Set(ByVal Value As Double)
            mdblTotalNetWeightTNE = Value
        End Set
    End Property

    Public Property TotalNetWeightKGMInfo() As Double
        Get
            Return mdblTotalNetWeightKGM
        End Get
        Set(ByVal Value As Double)
            mdblTotalNetWeightKGM = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the mandatory flag so the host can seed or read it. State_Change also sets it when
    ''' the SupplierManufacturerPartyName rule reports a state.
    ''' </summary>
    Public Property SupplierManufacterNameStateInfo() As Boolean
        Get
            Return mbolSupplierManufacterNameState
        End Get
        Set(ByVal Value As Boolean)
            mbolSupplierManufacterNameState = Value
        End Set
    End Property

#End Region

#Region " Private Functions "
    Private Sub Summary01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fills both unit combos in string mode from the arrays, adding the table source only when one
    ''' was supplied. The guard flag makes later calls do nothing, so sources changed afterwards
    ''' reach the combos only through the DropDown handlers.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then
                '*****************************************************************************
                'Total Outer Pack UOM
                '*****************************************************************************
                Me.cmbTotalOuterPack.SelectedIndex = -1
                Me.cmbTotalOuterPack.Items.Clear()

                Me.cmbTotalOuterPack.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.String
                Me.cmbTotalOuterPack.SourceDataString = mastrUnitOfMeasurement

                If Not mtblUnitOfMeasurement Is Nothing Then
                    Me.cmbTotalOuterPack.SourceDataTable = mtblUnitOfMeasurement
                End If

                '*****************************************************************************
                'Total Gross Weight UOM
                '*****************************************************************************
                Me.cmbTotalGrossWeight.SelectedIndex = -1
                Me.cmbTotalGrossWeight.Items.Clear()

                Me.cmbTotalGrossWeight.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.String
                Me.cmbTotalGrossWeight.SourceDataString = mastrUnitOfMeasurementTNEKGM

                If Not mtblUnitOfMeasurementTNEKGM Is Nothing Then
                    Me.cmbTotalGrossWeight.SourceDataTable = mtblUnitOfMeasurementTNEKGM
                End If

                mbolListLoaded = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Asks the rule objects to recompute field states from the current header, items, cargo and
    ''' transports. Results return only through the State_Change and Value_Changed handlers, so this
    ''' runs after the controls are filled and the handlers can overwrite them.
    ''' </summary>
    Private Sub Init_State()
        If Not mobjDeclarationField Is Nothing Then
            ' Needs mobjHeader, mobjItems and mobjCargo set; a missing one throws and is passed on
            ' to the caller of Bind_Controls.
            mobjDeclarationField.ChangeStateNumberOfItemsRule(mobjHeader.MessageType)
            mobjDeclarationField.ChangeStateTotalCIFFOBValueRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjItems.IsDangerousGoods, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
            mobjDeclarationField.ChangeStateTotalOuterPackRule00(mobjHeader.MessageType)
            mobjDeclarationField.ChangeStateTotalGrossWeightRule00(mobjHeader.MessageType)
        End If

        If Not mobjDeclarationFieldChanged Is Nothing Then

            ' Message types starting with "OUT" take the outbound transport mode; anything else,
            ' including a shorter or different prefix, takes the inbound mode. For example
            ' "OUTxxx" selects OutTransportMode.
            Select Case Mid(mobjHeader.MessageType, 1, 3)
                Case "OUT"
                    mobjDeclarationFieldChanged.ChangedValueTotalGrossWeightUOM(mobjTransports.OutTransportMode)
                Case Else
                    mobjDeclarationFieldChanged.ChangedValueTotalGrossWeightUOM(mobjTransports.InTransportMode)
            End Select

            ' Lets the rule object send back the caption of the confirm check box through
            ' Value_Changed.
            mobjDeclarationFieldChanged.ChangedValueDeclarationIndicatorText(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
        End If

    End Sub
#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Entry point the host calls once its properties are set. It fills the lists first, so the
    ''' combo Text values can match loaded items, then pushes totals into the controls, applies the
    ''' rules and finally lays out the confirm boxes from the header.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            ' The summary takes its CIFFOB total from the items each time the pane is bound, so a
            ' value stored earlier in the summary is replaced by the current item total.
            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalCIFFOBAmount = mobjItems.TotalCIFFOB
            End If
            ' The "#" digits drop a leading zero, so 1234.5 shows as "1234.50" and 0.5 shows as
            ' ".50".
            txtTotalCIFFOBValue.Text = Format(mobjSummary.TotalCIFFOBAmount, "#############.00")
            txtTotalLSPValue.Text = Format(mobjItems.TotalLSP, "#############.00")
            txtTotalOuterPack.Text = mobjSummary.TotalOuterPackValue.ToString
            cmbTotalOuterPack.Text = mobjSummary.TotalOuterPackUOM
            ' Gross weight shows three decimals, for example 12.3 shows as "12.300".
            txtTotalGrossWeight.Text = Format(CType(mobjSummary.TotalGrossWeightValue, Double), "###########.000")
            cmbTotalGrossWeight.Text = mobjSummary.TotalGrossWeightUOM
            ' The item count is likewise copied from the items into the summary before being
            ' shown.
            mobjSummary.NumberOfItems = mobjItems.TotalItemCount
            txtTotalNumberOfItems.Text = mobjSummary.NumberOfItems.ToString

            ' Rules run after the values are written, so any forced unit or read-only state they
            ' send back wins over the values just set.
            Init_State()

            If Not mobjHeader Is Nothing Then
                ' Only outbound declarations with WithCOIndicator show the second confirm box. In
                ' every other case that box is hidden and unchecked, and the first box is
                ' unchecked whenever the header's declaration indicator is False.
                Select Case Mid(mobjHeader.MessageType, 1, 3)
                    Case "OUT"
                        If mobjHeader.WithCOIndicator = True Then
                            If mobjHeader.DeclarationIndicator = True Then
                                cbxConfirmDeclaration1.Visible = True
                            Else
                                cbxConfirmDeclaration1.Visible = True
                                cbxConfirmDeclaration1.Checked = False
                                cbxConfirmDeclaration.Checked = False
                            End If

                        Else
                            If mobjHeader.DeclarationIndicator = True Then
                            Else
                                cbxConfirmDeclaration.Checked = False
                            End If

                            cbxConfirmDeclaration1.Checked = False
                            cbxConfirmDeclaration1.Visible = False
                        End If

                    Case Else
                        cbxConfirmDeclaration1.Checked = False
                        cbxConfirmDeclaration1.Visible = False
                        If mobjHeader.DeclarationIndicator = True Then
                        Else
                            cbxConfirmDeclaration.Checked = False
                        End If
                End Select

                If Not mobjDeclarationField Is Nothing Then
                    ' Save-item state follows the header indicator as bound, before any user click
                    ' changes it.
                    mobjDeclarationField.ChangeStateSaveItem(mobjHeader.DeclarationIndicator)
                End If
            End If
        Catch ex As Exception
            ' Unlike the event handlers, failures here are passed on to the caller instead of
            ' being shown and logged.
            Throw ex
        End Try
    End Sub
#End Region

#Region " Event Function "
    ''' <summary>
    ''' Enter moves focus from the outer-pack count to its unit combo.
    ''' </summary>
    Private Sub txtTotalOuterPack_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTotalOuterPack.KeyDown
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txt = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If e.KeyCode = Keys.Enter Then
                Me.cmbTotalOuterPack.Focus()
            End If
        Catch ex As Exception
            ' Same error pattern in every handler: the message is shown to the user, written to
            ' the local log only for administrators, and always written to the error database. The
            ' handler then returns without rethrowing.
            MessageBox.Show("Total Outer Pack: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty entry becomes "0" before being stored, so the summary never receives blank text.
    ''' The raw text is stored before the display is normalised through Double, so "007" is stored
    ''' as typed and then shown as "7".
    ''' </summary>
    Private Sub txtTotalOuterPack_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalOuterPack.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txt = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Len(txt.Text.Trim()) = 0 Then
                txtTotalOuterPack.Text = "0"
                txt.Text = "0"
            End If

            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalOuterPackValue = txt.Text
            End If

            If Len(txt.Text.Trim()) <> 0 Then
                ' Text that cannot be converted to Double throws here and ends in the catch below,
                ' after the summary has already been updated.
                txtTotalOuterPack.Text = CType(txt.Text, Double)
            End If
        Catch ex As Exception
            MessageBox.Show("Total Outer Pack: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves any typed unit into the summary, then rebuilds the outer-pack list each time it opens.
    ''' It uses the string array plus the first table of a freshly loaded unit data set, which
    ''' replaces the table given by the host.
    ''' </summary>
    Private Sub cmbTotalOuterPack_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTotalOuterPack.DropDown
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objDS As DataSet
        Dim objUnitOfMeasurementDC As TradEConnectShared.Interfaces.IUnitOfMeasurement
        Dim tblUnitOfMeasurementTypeCode As DataTable = Nothing

        cmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjSummary Is Nothing Then
                ' Blank text is not copied, so opening the list with an empty combo keeps the unit
                ' already held in the summary.
                If Len(cmb.Text.Trim()) <> 0 Then
                    mobjSummary.TotalOuterPackUOM = cmb.Text
                End If

                objUnitOfMeasurementDC = New TradEConnectDC.UnitOfMeasurementDC

                objDS = objUnitOfMeasurementDC.LoadProxy()

                objUnitOfMeasurementDC = Nothing

                If tblUnitOfMeasurementTypeCode Is Nothing Then
                    ' Only the first table of the loaded data set is used; a data set with no
                    ' tables throws here and is logged below.
                    tblUnitOfMeasurementTypeCode = objDS.Tables(0)
                End If

                Me.cmbTotalOuterPack.Items.Clear()
                Me.cmbTotalOuterPack.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.String
                Me.cmbTotalOuterPack.SourceDataString = mastrUnitOfMeasurement
                Me.cmbTotalOuterPack.SourceDataTable = tblUnitOfMeasurementTypeCode
                Me.cmbTotalOuterPack.Invalidate()
            End If
        Catch ex As Exception
            MessageBox.Show("Total Outer Pack UOM: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Commits whatever text the combo holds, blank included, as the outer-pack unit.
    ''' </summary>
    Private Sub cmbTotalOuterPack_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTotalOuterPack.Validated
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalOuterPackUOM = cmb.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Total Outer Pack UOM: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the gross weight (blank becomes "0"), shows it with three decimals, and for a
    ''' non-zero weight compares it with the net-weight total in the summary's unit. If the net
    ''' total exceeds the gross weight, a modal dialog is shown and disposed; the value is kept
    ''' either way.
    ''' </summary>
    Private Sub txtTotalGrossWeight_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalGrossWeight.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        txt = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Len(txt.Text.Trim()) = 0 Then
                Me.txtTotalGrossWeight.Text = "0"
                txt.Text = "0"
            End If

            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalGrossWeightValue = txt.Text
            End If

            If Len(txt.Text.Trim()) <> 0 Then
                Me.txtTotalGrossWeight.Text = Format(CType(txt.Text, Double), "###########.000")
            End If

            If CType(txt.Text, Double) <> 0 Then
                ' Only "TNE" and "KGM" (after trimming) are checked; any other unit skips the
                ' comparison. For example, with 2 TNE and 500 KGM of net weight the "TNE" limit is
                ' 2 + 500/1000 = 2.5, so a gross weight of 2.4 shows the dialog.
                Select Case Trim(mobjSummary.TotalGrossWeightUOM)
                    Case "TNE"
                        Dim dblTotalAllowTNETotalGW As Double = 0
                        dblTotalAllowTNETotalGW = mdblTotalNetWeightTNE + (mdblTotalNetWeightKGM / 1000)

                        If dblTotalAllowTNETotalGW > mobjSummary.TotalGrossWeightValue Then
                            Dim dlgInvoice As DialogInvoive
                            dlgInvoice = New DialogInvoive
                            dlgInvoice.ShowDialog()
                            dlgInvoice.Dispose()
                        End If

                    Case "KGM"
                        Dim dblTotalAllowKGMTotalGW As Double = 0
                        ' Same limit in kilograms: 2 TNE and 500 KGM give 2 * 1000 + 500 = 2500,
                        ' so 2400 "KGM" of gross weight shows the dialog.
                        dblTotalAllowKGMTotalGW = (mdblTotalNetWeightTNE * 1000) + mdblTotalNetWeightKGM

                        If dblTotalAllowKGMTotalGW > mobjSummary.TotalGrossWeightValue Then
                            Dim dlgInvoice As DialogInvoive
                            dlgInvoice = New DialogInvoive
                            dlgInvoice.ShowDialog()
                            dlgInvoice.Dispose()
                        End If
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show("Total Gross Weight: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves any typed unit and rebuilds the gross-weight list each time it opens.
    ''' </summary>
    Private Sub cmbTotalGrossWeight_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTotalGrossWeight.DropDown
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objDS As DataSet
        Dim objUnitOfMeasurementDC As TradEConnectShared.Interfaces.IUnitOfMeasurement
        Dim tblUnitOfMeasurementTypeCode As DataTable = Nothing

        cmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjSummary Is Nothing Then

                If Len(cmb.Text.Trim()) <> 0 Then
                    mobjSummary.TotalGrossWeightUOM = cmb.Text
                End If

                objUnitOfMeasurementDC = New TradEConnectDC.UnitOfMeasurementDC

                objDS = objUnitOfMeasurementDC.LoadProxy()

                objUnitOfMeasurementDC = Nothing

                If tblUnitOfMeasurementTypeCode Is Nothing Then
                    tblUnitOfMeasurementTypeCode = objDS.Tables(0)
                End If

                ' The list is rebuilt from the gross-weight sources the host provided.
                Me.cmbTotalGrossWeight.Items.Clear()
                Me.cmbTotalGrossWeight.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.String
                Me.cmbTotalGrossWeight.SourceDataString = mastrUnitOfMeasurementTNEKGM
                Me.cmbTotalGrossWeight.SourceDataTable = mtblUnitOfMeasurementTNEKGM
                Me.cmbTotalGrossWeight.Invalidate()

            End If
        Catch ex As Exception
            MessageBox.Show("Total Gross Weight UOM: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picking a new unit reruns the net-versus-gross check against the current weight, so
    ''' switching from "KGM" to "TNE" on an unchanged number can raise the dialog.
    ''' </summary>
    Private Sub cmbTotalGrossWeight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTotalGrossWeight.SelectedIndexChanged
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalGrossWeightUOM = cmb.Text
            End If

            ' The check is skipped while the weight box reads zero.
            If Not mobjSummary Is Nothing _
                AndAlso CType(txtTotalGrossWeight.Text, Double) <> 0 Then
                Select Case Trim(mobjSummary.TotalGrossWeightUOM)
                    Case "TNE"
                        Dim dblTotalAllowTNETotalGW As Double = 0
                        dblTotalAllowTNETotalGW = mdblTotalNetWeightTNE + (mdblTotalNetWeightKGM / 1000)

                        If dblTotalAllowTNETotalGW > mobjSummary.TotalGrossWeightValue Then
                            Dim dlgInvoice As DialogInvoive
                            dlgInvoice = New DialogInvoive
                            dlgInvoice.ShowDialog()
                            dlgInvoice.Dispose()
                        End If

                    Case "KGM"
                        Dim dblTotalAllowKGMTotalGW As Double = 0
                        dblTotalAllowKGMTotalGW = (mdblTotalNetWeightTNE * 1000) + mdblTotalNetWeightKGM

                        If dblTotalAllowKGMTotalGW > mobjSummary.TotalGrossWeightValue Then
                            Dim dlgInvoice As DialogInvoive
                            dlgInvoice = New DialogInvoive
                            dlgInvoice.ShowDialog()
                            dlgInvoice.Dispose()
                        End If
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show("Total Gross Weight: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Commits the combo text as the gross-weight unit when focus leaves it.
    ''' </summary>
    Private Sub cmbTotalGrossWeight_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTotalGrossWeight.Validated
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalGrossWeightUOM = cmb.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Total Gross Weight: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the tick into the header and the save-item rule at once. Ticking also reruns the
    ''' net-versus-gross weight check and, when invoices exist, the supplier/manufacturer name rule;
    ''' unticking does only the first two steps.
    ''' </summary>
    Private Sub cbxConfirmDeclaration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Click
        Dim chk As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        chk = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjHeader.DeclarationIndicator = chk.Checked

            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(chk.Checked)
            End If

            If chk.Checked = True Then
                ' Same limits as in txtTotalGrossWeight_Validated, but with no zero-weight guard,
                ' so a zero gross weight with any net weight shows the dialog.
                Select Case Trim(mobjSummary.TotalGrossWeightUOM)
                    Case "TNE"
                        Dim dblTotalAllowTNETotalGW As Double = 0
                        dblTotalAllowTNETotalGW = mdblTotalNetWeightTNE + (mdblTotalNetWeightKGM / 1000)

                        If dblTotalAllowTNETotalGW > mobjSummary.TotalGrossWeightValue Then
                            Dim dlgInvoice As DialogInvoive
                            dlgInvoice = New DialogInvoive
                            dlgInvoice.ShowDialog()
                            dlgInvoice.Dispose()
                        End If

                    Case "KGM"
                        Dim dblTotalAllowKGMTotalGW As Double = 0
                        dblTotalAllowKGMTotalGW = (mdblTotalNetWeightTNE * 1000) + mdblTotalNetWeightKGM

                        If dblTotalAllowKGMTotalGW > mobjSummary.TotalGrossWeightValue Then
                            Dim dlgInvoice As DialogInvoive
                            dlgInvoice = New DialogInvoive
                            dlgInvoice.ShowDialog()
                            dlgInvoice.Dispose()
                        End If
                End Select

                If Not mobjInvoices Is Nothing Then
                    If mobjInvoices.Count > 0 Then
                        If Not mobjHeader Is Nothing AndAlso Not mobjCargo Is Nothing AndAlso Not mobjItems Is Nothing Then
                            ' Runs only when header, cargo and items are all set. The rule may
                            ' report through State_Change, which updates
                            ' mbolSupplierManufacterNameState before the check below reads it.
                            mobjDeclarationField.ChangeStateSupplierManufacturerPartyNameRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReleaseLocationCategory, mobjCargo.ReceiptLocationCode, mobjItems.IsWithPRF)
                        End If

                        ' When the name is not mandatory, one warning is shown for the first
                        ' invoice that has a non-empty SupplierManufacturerName1, and the loop
                        ' stops there, so several such invoices still give a single message.
                        If mbolSupplierManufacterNameState = False Then
                            Dim intCount As Integer
                            For intCount = 0 To mobjInvoices.Count - 1
                                If mobjInvoices(intCount).SupplierManufacturerName1.Length > 0 Then
                                    MessageBox.Show("Supplier/ Manufacturer Name value has be to clear" & vbNewLine & "for [Short/ Recovery /Exempted Payment Type or Declaration Type: BKT].", "Note: ", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the header indicator again when focus leaves the box. The save-item rule is updated
    ''' only when both confirm boxes are ticked, and then always with True; unticking reaches that
    ''' rule only through the Click handler.
    ''' </summary>
    Private Sub cbxConfirmDeclaration_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Validated
        Dim chk As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        chk = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjHeader.DeclarationIndicator = chk.Checked

            If Not mobjDeclarationField Is Nothing Then
                If cbxConfirmDeclaration.Checked = True And cbxConfirmDeclaration1.Checked = True Then
                    mobjDeclarationField.ChangeStateSaveItem(chk.Checked)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The mark-complete tick is recorded only while both confirm boxes are ticked; otherwise the
    ''' flag keeps its previous value.
    ''' </summary>
    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Click
        Dim chk As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        chk = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            If cbxConfirmDeclaration.Checked = True And cbxConfirmDeclaration1.Checked = True Then
                mbolMarkCompleteIndicator = chk.Checked
            End If
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the box the flag follows it unconditionally, so a tick made while the confirm
    ''' boxes were clear is still recorded once focus moves on.
    ''' </summary>
    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Validated
        Dim chk As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        chk = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mbolMarkCompleteIndicator = chk.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for the second confirm box. Because the flag is set only while both boxes are ticked,
    ''' and chk is that ticked box, this path can only set the mark-complete flag to True.
    ''' </summary>
    Private Sub cbxConfirmDeclaration1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration1.Click
        Dim chk As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        chk = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            If cbxConfirmDeclaration.Checked = True And cbxConfirmDeclaration1.Checked = True Then
                mbolMarkCompleteIndicator = chk.Checked
            End If
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the first box's Validated handler, this writes the second box's state into the
    ''' header's DeclarationIndicator, so whichever box loses focus last decides the header value.
    ''' </summary>
    Private Sub cbxConfirmDeclaration1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration1.Validated
        Dim chk As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        chk = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjHeader.DeclarationIndicator = chk.Checked

            If Not mobjDeclarationField Is Nothing Then
                If cbxConfirmDeclaration.Checked = True And cbxConfirmDeclaration1.Checked = True Then
                    mobjDeclarationField.ChangeStateSaveItem(chk.Checked)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The CIFFOB total and item count are display-only, so focus that lands on either box is sent
    ''' on to the confirm box.
    ''' </summary>
    Private Sub txtTotalCIFFOBValue_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalCIFFOBValue.GotFocus
        cbxConfirmDeclaration.Focus()
    End Sub

    Private Sub txtTotalNumberOfItems_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTotalNumberOfItems.GotFocus
        cbxConfirmDeclaration.Focus()
    End Sub

#Region " Transaction Events "
    ''' <summary>
    ''' The rule object passes a string sender shaped "FieldName=State". For
    ''' "TotalOuterPack=Mandatory", InStr finds "=" at 1-based position 15, so Substring(15) yields
    ''' "Mandatory" and Substring(0, 14) yields "TotalOuterPack". An empty string matches no case; a
    ''' string without "=" makes the length -1, which throws and is logged below.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strFieldName As String
        Dim strStateValue As String
        Dim strEventValue As String

        Try
            strEventValue = sender
            strFieldName = ""
            strStateValue = ""
            If Len(Trim(strEventValue)) > 0 Then
                strStateValue = strEventValue.Substring(InStr(1, strEventValue, "="))
                strFieldName = strEventValue.Substring(0, InStr(1, strEventValue, "=") - 1)
            End If

            Select Case strFieldName
                Case "NumberOfItems"
                    ' Totals derived from the items stay read-only whatever state the rule sends.
                    Field.ChangeState(txtTotalNumberOfItems, strStateValue)
                    txtTotalNumberOfItems.ReadOnly = True

                Case "TotalCIFFOBValue"
                    Field.ChangeState(txtTotalCIFFOBValue, strStateValue)
                    txtTotalCIFFOBValue.ReadOnly = True

                ' The value box and its unit combo always share one state.
                Case "TotalOuterPack"
                    Field.ChangeState(txtTotalOuterPack, strStateValue)
                    Field.ChangeState(cmbTotalOuterPack, strStateValue)

                Case "TotalGrossWeight"
                    Field.ChangeState(txtTotalGrossWeight, strStateValue)
                    Field.ChangeState(cmbTotalGrossWeight, strStateValue)

                Case "SupplierManufacturerPartyName"
                    ' Only "Mandatory" and "Optional" change the flag; any other state leaves it
                    ' as it was.
                    If strStateValue = "Mandatory" Then
                        mbolSupplierManufacterNameState = True
                    ElseIf strStateValue = "Optional" Then
                        mbolSupplierManufacterNameState = False
                    End If

            End Select

            strStateValue = Nothing
            strFieldName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same "FieldName=Value" parsing as State_Change, but the value is put into the control
    ''' itself. A non-empty forced unit fills and locks the gross-weight combo and writes it into
    ''' the summary; an empty value clears the combo and unlocks it for the user.
    ''' </summary>
    Private Sub Value_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
        Dim strFieldName As String
        Dim strStateValue As String
        Dim strEventValue As String

        Try
            strEventValue = sender
            strFieldName = ""
            strStateValue = ""
            If Len(Trim(strEventValue)) > 0 Then
                strStateValue = strEventValue.Substring(InStr(1, strEventValue, "="))
                strFieldName = strEventValue.Substring(0, InStr(1, strEventValue, "=") - 1)
            End If

            Select Case strFieldName
                Case "TotalGrossWeightUOM"
                    cmbTotalGrossWeight.Text = strStateValue
                    ' The summary is read back from the combo, so it holds exactly what the combo
                    ' shows after the assignment.
                    mobjSummary.TotalGrossWeightUOM = cmbTotalGrossWeight.Text
                    If Len(Trim(strStateValue)) <> 0 Then
                        cmbTotalGrossWeight.Enabled = False
                    Else
                        cmbTotalGrossWeight.Enabled = True
                    End If

                Case "DeclarationIndicatorText"
                    ' The rule text becomes the confirm box caption.
                    cbxConfirmDeclaration.Text = strStateValue

            End Select

            strStateValue = Nothing
            strFieldName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item06-Value_Changed: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#End Region

End Class
