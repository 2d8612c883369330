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
        ' components is Nothing when no designer component needs the container, so the check
        ' guards the call; managed parts are released only when disposing is True, never from the
        ' finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, even when components is Nothing, so PaneCaption still
        ' releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses attach to these controls; assigning a new instance to
    ''' one of these fields moves those handlers to the new control.
    ''' </summary>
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
    ''' The navigator's add, delete and move buttons act on whatever BindingSource is assigned to
    ''' it, not on the grid directly.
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
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch these controls
    ''' without marshalling.
    ''' </summary>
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
    ''' <summary>
    ''' Dim at class level declares a Private field.
    ''' </summary>
    Dim mstrXMLPath As String
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private mobjItemGridDescriptions As Global.QuareVel.UC.ItemGridDescriptions
    Private mobjItemMarksAndNumbersS As Global.QuareVel.UC.ItemMarksAndNumbers
	''' <summary>
	''' WithEvents lets Handles clauses on this class receive events from this BindingSource;
	''' reassigning the field moves those handlers to the new instance.
	''' </summary>
	Private WithEvents mbsItems As BindingSource
	Private WithEvents mbsItemGridDescriptions As BindingSource
    ''' <summary>
    ''' Unlike the two binding sources above, this one is not WithEvents, so no Handles clause can
    ''' name it; any event handler on it has to be attached with AddHandler.
    ''' </summary>
    Private mbsItemMarksAndNumbers As BindingSource

    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjHeader As Global.QuareVel.UC.Header

	''' <summary>
	''' WithEvents here means handlers declared with Handles follow whichever DeclarationField
	''' instance is currently assigned to this field.
	''' </summary>
	Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
	Private WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

	'list box
    Private mtblCountry As DataTable
    Private mastrCountry() As String

    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    'flags 
	Private mbolListLoaded As Boolean
    Private mbolIsDutiable As Boolean
    Private mstrHSShortCodeValue As String

    Private mbolItemCompleted As Boolean
	Private mobjCurrentItemDescription As Global.QuareVel.UC.ItemDescription
    Private mobjCurrentItemGridDescription As Global.QuareVel.UC.ItemGridDescription
    Private mobjCurrentItemMarksAndNumbers As Global.QuareVel.UC.ItemMarksAndNumbers
	Private WithEvents mobjHarmoniseSystemCode As Global.TradEConnectUC.HarmoniseSystemCode

    Private mstrInhouseShortCode As String
    Private mbolItemListLoaded As Boolean
    Private mbolHSCodeClicked As Boolean

    ''' <summary>
    ''' The DataGridView can reuse the same editing control for later edits of text cells, so a
    ''' reference held here may outlive the edit of one cell.
    ''' </summary>
    Private dgvItemDescEditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl
    Private dgvItemMarksAndNumbersEditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl
    Private mstrImportCtlDescription As String
    Private mstrExportCtlDescription As String
    Private mstrTranshipmentCtlDescription As String


    Private mbolClearItem As Boolean
#End Region


End Class
