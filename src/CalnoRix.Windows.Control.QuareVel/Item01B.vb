' Edits one goods item of a permit: its sequence number, in-house short code, HS code, item and
' duty types and country of origin, plus two grids holding its description lines and its
' marks-and-numbers lines. The host passes in the header, cargo, declaration-field rules and list
' arrays through the write properties, then calls Bind_Controls with the items BindingSource.
' Bind_Controls loads the code lists the first time, binds the boxes to the current item and
' builds new child BindingSources for both grids. Validating a short code looks up its HS record
' and copies that record's values into the current item. Declaration-field state events then
' enable or restrict each group of boxes and grids.
Imports QuareVel.Business.Rules
Imports TradEConnectUC.UIHelper
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Helper
Imports CalnoRix.Windows.Control.Base.UIHelper
Imports TradEConnectShared.ListItem
Imports TradEConnectDC.Permit.Enumerations
Imports TradEConnectUC.UC
Imports TradEConnectUC
Imports TradEConnectDC.Permit.Enumerations.Item
Imports TradEConnectShared.GroupMark
Imports TradEConnectShared.SharedModule
Imports System.Data.SqlClient
Imports TradEConnectShared.CommonUtilities
Imports System.Transactions
Imports TradEConnectDC.Permit
Imports TradEConnectDC

Imports TradEConnectShared.CommonProperties
Imports CalnoRix.Utilities


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Item01B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit dispose, but the base class dispose always
        ' runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblItemNumber As System.Windows.Forms.Label
    Friend WithEvents txtItemSequenceNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents cmbHSShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblHSCode As System.Windows.Forms.Label
    Friend WithEvents cmbHSCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblControlled As System.Windows.Forms.Label
    Friend WithEvents lblDutiable As System.Windows.Forms.Label
    Friend WithEvents lblItemType As System.Windows.Forms.Label
    Friend WithEvents txtItemTypeCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtItemTypeDescription As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblDutyType As System.Windows.Forms.Label
    Friend WithEvents txtDutyTypeCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDutyTypeDescription As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    ''' <summary>
    ''' Each BindingNavigator drives one grid, and its Add button is the only way to add lines,
    ''' because Bind_Controls turns off the grids' own new row.
    ''' </summary>
    Friend WithEvents bnItemDescriptions As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bnItemMarksAndNumbers As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvItemDescriptions As System.Windows.Forms.DataGridView
    Friend WithEvents dgvItemMarksAndNumbers As System.Windows.Forms.DataGridView
    Friend WithEvents pnlCountry As System.Windows.Forms.Panel
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents lblCountryOfOrigin As System.Windows.Forms.Label
    Friend WithEvents cmbCountryOfOrigin As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblMarksAndNos As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsiDescriptionAction As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ClearDescriptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseOriginalDescriptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlItem1 As System.Windows.Forms.Panel
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents BindingNavigatorDeleteAllItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblWithCASC As System.Windows.Forms.Label
    Friend WithEvents BindingNavigatorDeleteAllItemMarks As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblHSControlIndicator As System.Windows.Forms.Label
    Friend WithEvents lblImportIndicator As System.Windows.Forms.Label
    Friend WithEvents lblExportIndicator As System.Windows.Forms.Label
    Friend WithEvents lblTransIndicator As System.Windows.Forms.Label
    Friend WithEvents tpImportCD As System.Windows.Forms.ToolTip
    Friend WithEvents tpExportCD As System.Windows.Forms.ToolTip
    Friend WithEvents tpTranshipmentCD As System.Windows.Forms.ToolTip

#Region "Class level variables"
    Dim mstrXMLPath As String
    ''' <summary>
    ''' The item that all edits act on. Bind_Controls resets it from mbsItems.Current, and it is
    ''' Nothing when the list is empty. Every handler that changes item data exits or skips while it
    ''' is Nothing.
    ''' </summary>
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private mobjItemGridDescriptions As Global.QuareVel.UC.ItemGridDescriptions
    Private mobjItemMarksAndNumbersS As Global.QuareVel.UC.ItemMarksAndNumbers
	''' <summary>
	''' Supplied by the host through ItemsBindingSource or Bind_Controls. All six boxes bind to it,
	''' so moving between items moves them together.
	''' </summary>
	Private WithEvents mbsItems As BindingSource
	''' <summary>
	''' Declared WithEvents so its AddingNew handler follows each new instance Bind_Controls
	''' assigns. The marks-and-numbers source is not WithEvents, so its handler is attached with
	''' AddHandler instead.
	''' </summary>
	Private WithEvents mbsItemGridDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjHeader As Global.QuareVel.UC.Header

	''' <summary>
	''' StateChange from this object is handled by State_Change, and Check_State_Fields asks it to
	''' apply its rules. The changed-value object below is only told of a new short code, and only
	''' when it is set.
	''' </summary>
	Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
	Private WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

	'list box
    Private mtblCountry As DataTable
    ''' <summary>
    ''' These arrays go to Load_List with their tables on the first Bind_Controls and again after
    ''' each add button click. A value set later takes effect only at the next of those loads.
    ''' </summary>
    Private mastrCountry() As String

    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    'flags 
	Private mbolListLoaded As Boolean
    Private mbolIsDutiable As Boolean
    ''' <summary>
    ''' Bind_Controls seeds it from the bound item, and a validated short code replaces it with the
    ''' trimmed text.
    ''' </summary>
    Private mstrHSShortCodeValue As String

    Private mbolItemCompleted As Boolean
	Private mobjCurrentItemDescription As Global.QuareVel.UC.ItemDescription
    Private mobjCurrentItemGridDescription As Global.QuareVel.UC.ItemGridDescription
    Private mobjCurrentItemMarksAndNumbers As Global.QuareVel.UC.ItemMarksAndNumbers
	Private WithEvents mobjHarmoniseSystemCode As Global.TradEConnectUC.HarmoniseSystemCode

    Private mstrInhouseShortCode As String
    Private mbolItemListLoaded As Boolean
    Private mbolHSCodeClicked As Boolean

    Private dgvItemDescEditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl
    Private dgvItemMarksAndNumbersEditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl
    Private mstrImportCtlDescription As String
    Private mstrExportCtlDescription As String
    Private mstrTranshipmentCtlDescription As String


    Private mbolClearItem As Boolean
#End Region


    ''' <summary>
    ''' The controls exist only after InitializeComponent, so it runs first. The XML directory is
    ''' read once per instance through CalnoRixRegReader.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        mstrXMLPath = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()
    End Sub

    ''' <summary>
    ''' Check_State_Fields needs this header as well as the declaration field, and uses its
    ''' MessageType to pick field states.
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

    Public Property PermitCurrentItem() As Global.QuareVel.UC.Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal value As Global.QuareVel.UC.Item)
            mobjCurrentItem = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the source here does not move the bindings. They follow the new source only after
    ''' the next Bind_Controls.
    ''' </summary>
    Public Property ItemsBindingSource() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    ''' <summary>
    ''' Because the field is WithEvents, assigning here hooks State_Change to the new object and
    ''' unhooks it from the old one.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public WriteOnly Property HSShortCodeDataString() As String()
        Set(ByVal value As String())
            mastrHSShortCode = value
        End Set
    End Property

    Public WriteOnly Property HSCodeDataString() As String()
        Set(ByVal value As String())
            mastrHSCode = value
        End Set
    End Property

    Public WriteOnly Property CountryDataString() As String()
        Set(ByVal value As String())
            mastrCountry = value
        End Set
    End Property

    ''' <summary>
    ''' The in-house short code last chosen for the current item.
    ''' </summary>
    Public ReadOnly Property HSShortCodeValue() As String
        Get
            Return mstrHSShortCodeValue
        End Get
    End Property

    ''' <summary>
    ''' The HS code and country lists, read from the code tables.
    ''' </summary>
    Private Sub Load_List_Choices()
        ' One HS code table feeds both code combo boxes, each with its own array. The tables are
        ' fetched again on every call.
        mtblHSCode = CType(New TradEConnectDC.HarmoniseSystemCodeDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy.Tables(0)
        Load_List(cmbHSShortCode, mastrHSShortCode, mtblHSCode)
        Load_List(cmbHSCode, mastrHSCode, mtblHSCode)
        mtblCountry = CType(New TradEConnectDC.CountryDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy.Tables(0)
        Load_List(cmbCountryOfOrigin, mastrCountry, mtblCountry)
        ' Set only after all three lists load. If a load throws, the next Bind_Controls tries
        ' again.
        mbolListLoaded = True
    End Sub

    ''' <summary>
    ''' Binds the boxes to the current item, and the two grids to its descriptions and its marks
    ''' and numbers, so they follow the item the form moves to.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        ' Without an argument the previous mbsItems is kept, so a source must have been given here
        ' or through ItemsBindingSource before the first call.
        If Not mbolListLoaded Then Load_List_Choices()
        If bsItems IsNot Nothing Then mbsItems = bsItems
        ' Cleared first, so an empty list leaves no current item rather than the previous item's
        ' object.
        mobjCurrentItem = Nothing
        If mbsItems.Count <> 0 Then mobjCurrentItem = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)

        ' cmbHSShortCode_Validated later reads DataBindings(0) of cmbHSCode, txtItemTypeCode and
        ' txtDutyTypeCode, so those boxes must hold the bindings made here.
        Bind_Text(txtItemSequenceNumber, mbsItems, "SequenceNumber")
        Bind_Text(cmbHSShortCode, mbsItems, "ShortCode")
        Bind_Text(cmbHSCode, mbsItems, "HSCode")
        Bind_Text(txtItemTypeCode, mbsItems, "HSType")
        Bind_Text(txtDutyTypeCode, mbsItems, "DutyRateType")
        Bind_Text(cmbCountryOfOrigin, mbsItems, "CountryOrigin")

        ' Made anew on each call: a BindingSource on a member of mbsItems holds the list of the item
        ' current when it is made. New lines come from the navigators' Add, as the grids' own new row
        ' adds a second line and then throws under Mono.
        mbsItemGridDescriptions = New BindingSource(mbsItems, "ItemDescriptions")
        ' Turning off generated columns and clearing the grid before adding stops repeated calls
        ' from stacking columns. The grid shows one Fill column for Description1 only, capped at
        ' 70 typed characters.
        dgvItemDescriptions.AutoGenerateColumns = False
        dgvItemDescriptions.AllowUserToAddRows = False
        dgvItemDescriptions.Columns.Clear()
        dgvItemDescriptions.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Description1", .HeaderText = "Description", .Name = "Description1", .MaxInputLength = 70, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        ' The DataSource is set after the column exists, so the grid maps it by DataPropertyName.
        dgvItemDescriptions.DataSource = mbsItemGridDescriptions
        bnItemDescriptions.BindingSource = mbsItemGridDescriptions

        mbsItemMarksAndNumbers = New BindingSource(mbsItems, "ItemMarksAndNumbers")
        ' The handler goes on each new instance. Earlier instances keep theirs, but no grid or
        ' navigator is bound to them any more.
        AddHandler mbsItemMarksAndNumbers.AddingNew, AddressOf mbsItemMarksAndNumbers_AddingNew
        dgvItemMarksAndNumbers.AutoGenerateColumns = False
        dgvItemMarksAndNumbers.AllowUserToAddRows = False
        dgvItemMarksAndNumbers.Columns.Clear()
        dgvItemMarksAndNumbers.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "MarksAndNumbers", .HeaderText = "Marks And Numbers", .Name = "MarksAndNumbers", .MaxInputLength = 70, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        dgvItemMarksAndNumbers.DataSource = mbsItemMarksAndNumbers
        bnItemMarksAndNumbers.BindingSource = mbsItemMarksAndNumbers
        ' Makes HSShortCodeValue follow the bound item before any validation. When there is no
        ' current item, the previous value stays.
        If mobjCurrentItem IsNot Nothing Then mstrHSShortCodeValue = mobjCurrentItem.ShortCode
        ' Runs last so the rules' field states apply to freshly bound controls.
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Does nothing until both the declaration field and the header are set, so the host can set
    ''' them in either order and call again.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField Is Nothing OrElse mobjHeader Is Nothing Then Exit Sub
        mobjDeclarationField.ChangeStateHSCodeRule00(mobjHeader.MessageType)
        mobjDeclarationField.ChangeStateCountryOriginRule00(mobjHeader.MessageType)
    End Sub

    ''' <summary>
    ''' Choosing an in-house short code takes the HS code, item type, duty type and the
    ''' controlled and dutiable marks of that code; an item with no description yet takes the
    ''' code's description.
    ''' </summary>
    Private Sub cmbHSShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHSShortCode.Validated
        Try
            ' With no item, the typed code is written nowhere; the user only gets a reminder to
            ' add an item first.
            If mobjCurrentItem Is Nothing Then
                If Len(Trim(cmbHSShortCode.Text)) <> 0 Then Remind_Add("Item", "HS Short Code")
                Exit Sub
            End If
            ' Blank text leaves the item's HS, type and duty values as they were.
            If Len(Trim(cmbHSShortCode.Text)) = 0 Then Exit Sub
            Dim objHSCodeDC As TradEConnectShared.Interfaces.IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC
            ' The lookup uses the trimmed code. If the returned record has no HSCode, only
            ' ShortCode changes and the item keeps its other values.
            Dim objHSCode As TradEConnectShared.Structures.structHarmoniseSystemCode = objHSCodeDC.LoadRecordByShCd(Trim(cmbHSShortCode.Text))
            mstrHSShortCodeValue = Trim(cmbHSShortCode.Text)
            With mobjCurrentItem
                .ShortCode = mstrHSShortCodeValue
                If Len(objHSCode.HSCode) <> 0 Then
                    .HSCode = objHSCode.HSCode
                    .HSType = objHSCode.HSType
                    .DutyRateType = objHSCode.DutyRateType
                    .ControlledIndicator = objHSCode.ControlledIndicator
                    ' Dutiable when either rate is above zero: a full rate of 0 and an excise rate
                    ' of 0.5 give True, and both at 0 give False.
                    .DutiableIndicator = objHSCode.DutyRate1Full > 0 OrElse objHSCode.DutyRate2Excise > 0
                    ' Only an existing, empty description list is filled, so typed descriptions
                    ' are never overwritten here. UseOriginalDescription clears the list first to
                    ' force this path.
                    If .ItemDescriptions IsNot Nothing AndAlso .ItemDescriptions.Count = 0 Then
                        ' New_Description numbers the line from the count, so this first line is
                        ' number 1.
                        Dim objDescription As Global.QuareVel.UC.ItemDescription = New_Description()
                        objDescription.Description1 = objHSCode.Description1
                        objDescription.Description2 = objHSCode.Description2
                        objDescription.Description3 = objHSCode.Description3
                        objDescription.Description4 = objHSCode.Description4
                        objDescription.Description5 = objHSCode.Description5
                        .ItemDescriptions.Add(objDescription)
                        ' The line was added to the item's collection, not through the
                        ' BindingSource, so the grid is told to re-read its list.
                        mbsItemGridDescriptions.ResetBindings(False)
                    End If
                End If
            End With
            ' The duty description box is not bound, so it is set from the lookup. The two labels
            ' follow the item's indicators, which keep their earlier values when the lookup found
            ' nothing.
            txtDutyTypeDescription.Text = objHSCode.DutyRateDescription
            lblControlled.Visible = mobjCurrentItem.ControlledIndicator
            lblDutiable.Visible = mobjCurrentItem.DutiableIndicator
            ' Pushes the changed item values out to every box bound to mbsItems.
            mbsItems.ResetCurrentItem()
            ' Mono's ResetCurrentItem leaves the boxes as they were: they read the code's values
            ' themselves, or leaving the blank HS code box would clear the item's HS code.
            For Each ctlBox As System.Windows.Forms.Control In New System.Windows.Forms.Control() {cmbHSCode, txtItemTypeCode, txtDutyTypeCode}
                ctlBox.DataBindings(0).ReadValue()
            Next
            ' Listeners are told only after the item and the boxes hold the new values.
            If mobjDeclarationFieldChanged IsNot Nothing Then mobjDeclarationFieldChanged.ChangedValueHSShortCode(mstrHSShortCodeValue)
        Catch ex As Exception
            ' Errors are reported and not rethrown, so leaving the box never fails.
            Report_Error("HS Short Code", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A code box left blank for another item keeps its list selection under Mono, and choosing
    ''' that same row again would change nothing: the selection goes as the list opens.
    ''' </summary>
    Private Sub Code_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHSShortCode.DropDown, cmbHSCode.DropDown, cmbCountryOfOrigin.DropDown
        ' The cast needs each of the three combo boxes to derive from the Windows Forms ComboBox.
        Dim cmbCode As System.Windows.Forms.ComboBox = CType(sender, System.Windows.Forms.ComboBox)
        If Len(cmbCode.Text) = 0 Then cmbCode.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' A goods description (GDS) line of the current item, keyed to it as the save requires.
    ''' </summary>
    Private Function New_Description() As Global.QuareVel.UC.ItemDescription
        Return New Global.QuareVel.UC.ItemDescription With {.JobNumber = mobjCurrentItem.JobNumber, .CRNumber = mobjCurrentItem.CRNumber, .UserID = mobjCurrentItem.UserID, .ItemNumber = mobjCurrentItem.SequenceNumber, .DescriptionType = "GDS", .SequenceNumber = mobjCurrentItem.ItemDescriptions.Count + 1}
    End Function

    ''' <summary>
    ''' A line added through the description grid's "+".
    ''' </summary>
    Private Sub mbsItemGridDescriptions_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles mbsItemGridDescriptions.AddingNew
        ' With no current item NewObject stays Nothing, and the BindingSource creates the line its
        ' own default way.
        If mobjCurrentItem IsNot Nothing Then e.NewObject = New_Description()
    End Sub

    ''' <summary>
    ''' A marks and numbers line added through its grid's "+", keyed to the current item.
    ''' </summary>
    Private Sub mbsItemMarksAndNumbers_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs)
        ' Numbered the same way as description lines, from the count plus one, with no description
        ' type.
        If mobjCurrentItem IsNot Nothing Then e.NewObject = New Global.QuareVel.UC.ItemMarksAndNumbers With {.JobNumber = mobjCurrentItem.JobNumber, .CRNumber = mobjCurrentItem.CRNumber, .UserID = mobjCurrentItem.UserID, .ItemNumber = mobjCurrentItem.SequenceNumber, .SequenceNumber = mobjCurrentItem.ItemMarksAndNumbers.Count + 1}
    End Sub

    ''' <summary>
    ''' Adds a code through its maintenance screen, then reloads the lists with it.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click, btnAdd1.Click
        Try
            ' The three texts are saved before the reload and put back afterwards, so the user's
            ' entries survive the lists being refilled.
            Dim strShortCode As String = cmbHSShortCode.Text, strHSCode As String = cmbHSCode.Text, strCountry As String = cmbCountryOfOrigin.Text
            ' btnAdd opens HS code maintenance; any other sender, which can only be btnAdd1 on the
            ' country panel, adds a country.
            If sender Is btnAdd Then LoadCodeMaintenance.Add_HSCode() Else LoadCodeMaintenance.Add_Country()
            ' Reloads whether or not anything was added, and sets no loaded flag.
            Load_List_Choices()
            cmbHSShortCode.Text = strShortCode
            cmbHSCode.Text = strHSCode
            cmbCountryOfOrigin.Text = strCountry
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item01B-btnAdd_Click", ex)
        End Try
    End Sub

    Private Sub ClearDescriptionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearDescriptionToolStripMenuItem.Click
        Try
            If mobjCurrentItem Is Nothing Then Exit Sub
            ' The item's collection is cleared directly, so the grid must re-read it to show the
            ' empty list.
            mobjCurrentItem.ItemDescriptions.Clear()
            mbsItemGridDescriptions.ResetBindings(False)
        Catch ex As Exception
            Report_Error("Clear Description", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the item's description with the one of its HS code.
    ''' </summary>
    Private Sub UseOriginalDescriptionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseOriginalDescriptionToolStripMenuItem.Click
        Try
            If mobjCurrentItem Is Nothing Then Exit Sub
            ' With the list now empty, running the validation again adds one line from the HS
            ' record. If the short code box is blank or the lookup has no HSCode, the item is left
            ' with no description.
            mobjCurrentItem.ItemDescriptions.Clear()
            cmbHSShortCode_Validated(cmbHSShortCode, EventArgs.Empty)
        Catch ex As Exception
            Report_Error("Use Original Description", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The field name returned by Split_State picks the controls to change. One HSCode state covers
    ''' both code boxes, two description field names share the description grid, and other names are
    ''' ignored.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            Select Case Split_State(sender, strState)
                Case "HSCode"
                    Field.ChangeState(cmbHSShortCode, strState)
                    Field.ChangeState(cmbHSCode, strState)
                Case "CountryOrigin"
                    Field.ChangeState(cmbCountryOfOrigin, strState)
                Case "ItemDescription1", "ItemGoodsDescription"
                    Field.ChangeState(dgvItemDescriptions, strState)
            End Select
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item01B-StateChange", ex)
        End Try
    End Sub

End Class
