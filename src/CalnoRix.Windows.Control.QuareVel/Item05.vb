' Edits the quantity, packing, lot, brand, marking and indicator fields of a permit's current
' item, as a pane that a host form fills before use. The host passes in the header, the item
' BindingSource, the rule objects and the lookup tables and column lists through properties, most
' of them write-only. Bind_Controls then loads the dropdown lists once, takes the current item
' from the BindingSource, binds every field and runs the state rules. Rule events come back
' through State_Change, which passes a state to the matching controls, and through Value_Changed,
' which writes computed totals into the total quantity boxes. The previous permit list is queried
' again each time its dropdown opens.
Imports TradEConnectShared.Interfaces
Imports QuareVel.Business.Rules
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Item05
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in the other partial file attach through Handles clauses. Assigning
    ''' a new instance to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents gbxQuantityAndPacking As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotalDutiableQuantity1 As System.Windows.Forms.Label
    Friend WithEvents lblDutiableQuantity1 As System.Windows.Forms.Label
    Friend WithEvents lblItemQuantity As System.Windows.Forms.Label
    Friend WithEvents gbxItem As System.Windows.Forms.GroupBox
    Friend WithEvents lblOuterPackQuantity As System.Windows.Forms.Label
    Friend WithEvents lblInPackQuantity As System.Windows.Forms.Label
    Friend WithEvents lblInmostPackQuantity As System.Windows.Forms.Label
    Friend WithEvents lblInnerPackQuantity As System.Windows.Forms.Label
    Friend WithEvents cmbItemQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbUnitWeightVolume As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbTotalQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOuterPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInnerPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInmostPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtCurrentLotNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    ''' <summary>
    ''' Bound to the same PreviousLotNumber property as cmbPreviousPermitNumber, so the two always
    ''' carry one value.
    ''' </summary>
    Friend WithEvents txtPreviousLotNumberorg As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblBrandName As System.Windows.Forms.Label
    Friend WithEvents txtBrandName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblModelName As System.Windows.Forms.Label
    Friend WithEvents txtModelName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblAlcoholPercent As System.Windows.Forms.Label
    Friend WithEvents lblMarking2 As System.Windows.Forms.Label
    Friend WithEvents cmbMarking As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbDGIndicator As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblDGIndicator As System.Windows.Forms.Label
    Friend WithEvents cmbAlcoholPercent As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblDutiableQuantity2 As System.Windows.Forms.Label
    Friend WithEvents lblTotalDutiableQuantity2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Its click handler fills the brand name only when the box becomes ticked.
    ''' </summary>
    Friend WithEvents cbxAutoUnbranded As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents lblPreferentialIndicator As System.Windows.Forms.Label
    Friend WithEvents cmbPreferentialIndicator As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblWarehouseFactoryCurrentLotNumber2 As System.Windows.Forms.Label
    Friend WithEvents lblWarehouseFactoryPreviousLotNumber2 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtOuterPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInnerPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInmostPackQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtUnitWeightVolume As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtItemQuantity As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtAlcoholPercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPreferentialIndHelp As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbPreviousPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    ''' <summary>
    ''' Read by the previous permit dropdown handler to choose between this account's permits and
    ''' every permit.
    ''' </summary>
    Friend WithEvents cbxLoadAllPermitNos As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Dim at class level makes these fields Private. They are still reachable from every partial
    ''' file of Item05, but not from outside the class.
    ''' </summary>
    Dim mobjHeader As Global.QuareVel.UC.Header
    Dim mobjCurrentItem As Global.QuareVel.UC.Item
    Dim mbsItems As BindingSource
    Dim mobjCargo As Global.QuareVel.UC.Cargo
    Dim mobjItemList As ItemList
    ''' <summary>
    ''' Declared WithEvents so rule events can be handled with Handles. Replacing the object
    ''' detaches the old one's handlers automatically.
    ''' </summary>
    Friend WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Friend WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

    ''' <summary>
    ''' Each lookup comes as a pair: a table of rows and a string array passed to Load_List with it.
    ''' Both must be set before the first Bind_Controls, because the lists are loaded only once.
    ''' </summary>
    Dim mtblUnitOfMeasurement As DataTable
    Dim mastrUnitOfMeasurement() As String
    Dim mtblMarking As DataTable
    Dim mastrMarking() As String
    Dim mtblDGIndicator As DataTable
    Dim mastrDGIndicator() As String
    Dim mtblPreferentialIndicator As DataTable
    Dim mastrPreferentialIndicator() As String

    ''' <summary>
    ''' Both flags start as False until code sets them.
    ''' </summary>
    Dim mbolListLoaded As Boolean
    Dim mbolItemCompleted As Boolean

    ''' <summary>
    ''' Created each time the dropdown opens and released right after the query. The last result set
    ''' and its first table stay in the next two fields.
    ''' </summary>
    Dim objIPreviousPermitNumber As IHeaderViewPermit
    Dim mdsPreviousPermitNumber As DataSet
    Dim mtblPreviousPermitNumber As DataTable
    ''' <summary>
    ''' Column list for the previous permit dropdown. The first time it is found empty it is set to
    ''' Permit_Number, and it keeps that value afterwards.
    ''' </summary>
    Dim mastrPreviousPermitNumber As String()

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when called from a finalizer, where other managed objects must not be
        ' touched. components stays Nothing when no component was added to the container, hence
        ' the null check.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposes every component registered in the container along with it.
            components.Dispose()
        End If
        ' Must run on both paths so the base pane caption still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Builds the designer controls. It must stay the first call so the control fields exist before
    ''' any handler or binding uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Its MessageType, CRNumber and SeastoreGoodsIndicator feed the state rules and the permit
    ''' query. While it is Nothing, Check_State_Fields does nothing and the permit dropdown loads
    ''' every permit.
    ''' </summary>
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    ''' <summary>
    ''' Bind_Controls sets this from the BindingSource's current row. It is Nothing when the list is
    ''' empty, which blocks the item-level rules and the unbranded shortcut.
    ''' </summary>
    Public Property PermitCurrentItem() As Global.QuareVel.UC.Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal value As Global.QuareVel.UC.Item)
            mobjCurrentItem = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set, here or through Bind_Controls, before Bind_Controls runs, because that method
    ''' reads Count and Current from it.
    ''' </summary>
    Public Property ItemsBindingSource() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public WriteOnly Property DeclarationFieldChanged() As Global.QuareVel.Business.Rules.DeclarationFieldChanged
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationFieldChanged)
            mobjDeclarationFieldChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Optional. If it is left Nothing while the unit column list is set, Load_List_Choices reads
    ''' the table from the unit-of-measurement proxy.
    ''' </summary>
    Public WriteOnly Property UnitOfMeasurementDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblUnitOfMeasurement = value
        End Set
    End Property

    ''' <summary>
    ''' Controls the unit lists: while this is Nothing, none of the seven unit dropdowns is loaded.
    ''' </summary>
    Public WriteOnly Property UnitOfMeasurementDataString() As String()
        Set(ByVal value As String())
            mastrUnitOfMeasurement = value
        End Set
    End Property

    Public WriteOnly Property MarkingDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblMarking = value
        End Set
    End Property

    Public WriteOnly Property MarkingDataString() As String()
        Set(ByVal value As String())
            mastrMarking = value
        End Set
    End Property

    Public WriteOnly Property DGIndicatorDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblDGIndicator = value
        End Set
    End Property

    Public WriteOnly Property DGIndicatorDataString() As String()
        Set(ByVal value As String())
            mastrDGIndicator = value
        End Set
    End Property

    Public WriteOnly Property PreferentialIndicatorDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblPreferentialIndicator = value
        End Set
    End Property

    Public WriteOnly Property PreferentialIndicatorDataString() As String()
        Set(ByVal value As String())
            mastrPreferentialIndicator = value
        End Set
    End Property

    ''' <summary>
    ''' The unit lists share one table; where the form hands in none, it is read here.
    ''' </summary>
    Private Sub Load_List_Choices()
        ' All seven unit dropdowns share one array and one table, so a table fetched here is read
        ' once and reused for each dropdown.
        If mastrUnitOfMeasurement IsNot Nothing Then
            ' Only the first table of the loaded set is used.
            If mtblUnitOfMeasurement Is Nothing Then mtblUnitOfMeasurement = CType(New TradEConnectDC.UnitOfMeasurementDC, IUnitOfMeasurement).LoadProxy.Tables(0)
            For Each cmbUnit As CalnoRix.Windows.Control.Base.CalnoRixComboBox In New CalnoRix.Windows.Control.Base.CalnoRixComboBox() {cmbItemQuantity, cmbUnitWeightVolume, cmbTotalQuantity, cmbOuterPackQuantity, cmbInPackQuantity, cmbInnerPackQuantity, cmbInmostPackQuantity}
                Load_List(cmbUnit, mastrUnitOfMeasurement, mtblUnitOfMeasurement)
            Next
        End If
        ' These three calls run whether or not their array or table was set, because the unit
        ' check above does not cover them.
        Load_List(cmbMarking, mastrMarking, mtblMarking)
        Load_List(cmbDGIndicator, mastrDGIndicator, mtblDGIndicator)
        Load_List(cmbPreferentialIndicator, mastrPreferentialIndicator, mtblPreferentialIndicator)
        ' Later Bind_Controls calls skip the reload, so lookups set after this point are not
        ' picked up.
        mbolListLoaded = True
    End Sub

    ''' <summary>
    ''' The parameter is ByRef and optional. Passing a BindingSource replaces the stored one;
    ''' otherwise the one set through ItemsBindingSource is reused.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        If Not mbolListLoaded Then Load_List_Choices()
        If bsItems IsNot Nothing Then mbsItems = bsItems
        ' Cleared first so that an empty list leaves no item from an earlier binding. With three
        ' rows and Current on the second, the second row becomes the current item.
        mobjCurrentItem = Nothing
        If mbsItems.Count <> 0 Then mobjCurrentItem = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)

        ' The pattern strings differ by field. The three quantities pass four places after the
        ' point, the alcohol percent two, and the four pack counts "0". Lot, brand, model and code
        ' fields pass no pattern.
        Bind_Text(txtItemQuantity, mbsItems, "ItemQuantity", "##########.####")
        Bind_Text(cmbItemQuantity, mbsItems, "ItemUOM")
        Bind_Text(txtUnitWeightVolume, mbsItems, "DutiableQuantity", "##########.####")
        Bind_Text(cmbUnitWeightVolume, mbsItems, "DutiableUOM")
        Bind_Text(txtTotalQuantity, mbsItems, "TotalDutiableQuantity", "##########.####")
        Bind_Text(cmbTotalQuantity, mbsItems, "TotalDutiableUOM")
        Bind_Text(txtOuterPackQuantity, mbsItems, "OuterPackQuantity", "0")
        Bind_Text(cmbOuterPackQuantity, mbsItems, "OuterPackUOM")
        Bind_Text(txtInPackQuantity, mbsItems, "InPackQuantity", "0")
        Bind_Text(cmbInPackQuantity, mbsItems, "InPackUOM")
        Bind_Text(txtInnerPackQuantity, mbsItems, "InnerPackQuantity", "0")
        Bind_Text(cmbInnerPackQuantity, mbsItems, "InnerPackUOM")
        Bind_Text(txtInmostPackQuantity, mbsItems, "InmostPackQuantity", "0")
        Bind_Text(cmbInmostPackQuantity, mbsItems, "InmostPackUOM")
        Bind_Text(txtCurrentLotNumber, mbsItems, "CurrentLotNumber")
        ' PreviousLotNumber is bound twice, to the permit dropdown and to the text box below.
        Bind_Text(cmbPreviousPermitNumber, mbsItems, "PreviousLotNumber")
        Bind_Text(txtPreviousLotNumberorg, mbsItems, "PreviousLotNumber")
        Bind_Text(txtBrandName, mbsItems, "BrandName")
        Bind_Text(txtModelName, mbsItems, "ModelDescription")
        Bind_Text(txtAlcoholPercent, mbsItems, "AlcoholPercentQuantity", "###.##")
        Bind_Text(cmbMarking, mbsItems, "Marking")
        Bind_Text(cmbDGIndicator, mbsItems, "DangerousGoodsIndicator")
        Bind_Text(cmbPreferentialIndicator, mbsItems, "PreferentialCode")
        ' Called last so the item-level rules see the item just taken from the BindingSource.
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' The rules run in two stages. The brand and model rules need only the rule object and the
    ''' header; the other three also need a current item. With a header but an empty item list, only
    ''' the brand and model rules run.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField Is Nothing OrElse mobjHeader Is Nothing Then Exit Sub
        mobjDeclarationField.ChangeStateBrandNameRule00(mobjHeader.MessageType)
        mobjDeclarationField.ChangeStateModelRule01(mobjHeader.MessageType)
        If mobjCurrentItem Is Nothing Then Exit Sub
        ' The message type comes from the header; the HS type, dutiable indicator and duty rate
        ' type come from the item. The outer pack rule also takes the header's seastore goods
        ' indicator.
        mobjDeclarationField.ChangeStateAlcoholPercentRule01(mobjHeader.MessageType, mobjCurrentItem.HSType, mobjCurrentItem.DutyRateType)
        mobjDeclarationField.ChangeStateDutiableQuantityRule01(mobjHeader.MessageType, mobjCurrentItem.DutiableIndicator, mobjCurrentItem.DutyRateType)
        mobjDeclarationField.ChangeStateOuterPackRule01(mobjHeader.MessageType, mobjCurrentItem.HSType, mobjHeader.SeastoreGoodsIndicator)
    End Sub

    ''' <summary>
    ''' Unbranded goods carry the brand name UNBRANDED.
    ''' </summary>
    Private Sub cbxAutoUnbranded_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxAutoUnbranded.Click
        Try
            ' With no item to write to, the user is reminded to add one instead.
            If mobjCurrentItem Is Nothing Then
                Remind_Add("Item", "Brand Name")
            ElseIf cbxAutoUnbranded.Checked Then
                ' Only ticking the box acts on it; unticking leaves the brand name as it is.
                txtBrandName.Text = "UNBRANDED"
                ' The item property is written directly as well as the bound text box.
                mobjCurrentItem.BrandName = txtBrandName.Text
            End If
        Catch ex As Exception
            ' Any failure is reported under the field name instead of being passed to the click
            ' event's caller.
            Report_Error("Brand Name", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The previous permits of this account, or of all accounts when "load all" is ticked.
    ''' </summary>
    Private Sub cmbPreviousPermitNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPreviousPermitNumber.DropDown
        ' Runs on every dropdown opening, so the list shows the permits on record at that moment.
        Try
            objIPreviousPermitNumber = New TradEConnectDC.HeaderViewPermitDC
            ' Without a header there is no CR number to filter on, so the load-all overload is
            ' used just as if the box were ticked.
            If cbxLoadAllPermitNos.Checked OrElse mobjHeader Is Nothing Then
                mdsPreviousPermitNumber = objIPreviousPermitNumber.LoadByPreviousPermitNumber(String.Empty)
            Else
                ' Filtered by the header's CRNumber, with the second argument passed empty.
                mdsPreviousPermitNumber = objIPreviousPermitNumber.LoadByPreviousPermitNumber(mobjHeader.CRNumber, String.Empty)
            End If
            objIPreviousPermitNumber = Nothing
            ' Only the first table of the returned set feeds the list.
            mtblPreviousPermitNumber = mdsPreviousPermitNumber.Tables(0)
            If mastrPreviousPermitNumber Is Nothing Then mastrPreviousPermitNumber = New String() {"Permit_Number"}
            Load_List(cmbPreviousPermitNumber, mastrPreviousPermitNumber, mtblPreviousPermitNumber)
        Catch ex As Exception
            Report_Error("Previous Permit Number", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Split_State returns the field key and fills strState, which starts empty, with the state
    ''' through its ByRef argument. A key with no matching case changes no control.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            Select Case Split_State(sender, strState)
                ' Quantity keys change the number box and its unit dropdown together. Pack keys
                ' instead split the count and the unit into separate keys, for example OutPack for
                ' the box and OutPackUOM for its dropdown.
                Case "ItemQuantity", "ItemHSQuantity"
                    Field.ChangeState(txtItemQuantity, strState)
                    Field.ChangeState(cmbItemQuantity, strState)
                Case "DutiableQuantity"
                    Field.ChangeState(txtUnitWeightVolume, strState)
                    Field.ChangeState(cmbUnitWeightVolume, strState)
                Case "TotalDutiableQuantity"
                    Field.ChangeState(txtTotalQuantity, strState)
                    Field.ChangeState(cmbTotalQuantity, strState)
                ' OuterPackQuantity and OutPack both go to the outer pack count box.
                Case "OuterPackQuantity", "OutPack"
                    Field.ChangeState(txtOuterPackQuantity, strState)
                Case "OutPackUOM"
                    Field.ChangeState(cmbOuterPackQuantity, strState)
                Case "InPack"
                    Field.ChangeState(txtInPackQuantity, strState)
                Case "InPackUOM"
                    Field.ChangeState(cmbInPackQuantity, strState)
                Case "InnerPack"
                    Field.ChangeState(txtInnerPackQuantity, strState)
                Case "InnerPackUOM"
                    Field.ChangeState(cmbInnerPackQuantity, strState)
                Case "InmostPack"
                    Field.ChangeState(txtInmostPackQuantity, strState)
                Case "InmostPackUOM"
                    Field.ChangeState(cmbInmostPackQuantity, strState)
                Case "CurrentLotNumber"
                    Field.ChangeState(txtCurrentLotNumber, strState)
                Case "PreviousLotNumber"
                    ' This rule targets only the dropdown, not the text box bound to the same
                    ' property.
                    Field.ChangeState(cmbPreviousPermitNumber, strState)
                Case "BrandName"
                    Field.ChangeState(txtBrandName, strState)
                Case "Model"
                    Field.ChangeState(txtModelName, strState)
                Case "AlcoholPercent"
                    Field.ChangeState(txtAlcoholPercent, strState)
                ' Marking and ESDNP both drive the marking dropdown.
                Case "Marking", "ESDNP"
                    Field.ChangeState(cmbMarking, strState)
                Case "IMDG"
                    Field.ChangeState(cmbDGIndicator, strState)
            End Select
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item05-StateChange", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the two total dutiable keys are handled. The value from Split_State is written to the
    ''' control's Text, and any other key changes nothing.
    ''' </summary>
    Private Sub Value_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
        Try
            Dim strValue As String = ""
            Select Case Split_State(sender, strValue)
                Case "TotalDutiableQuantity"
                    txtTotalQuantity.Text = strValue
                Case "TotalDutiableQuantityUOM"
                    cmbTotalQuantity.Text = strValue
            End Select
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item05-Value_Changed", ex)
        End Try
    End Sub

End Class
