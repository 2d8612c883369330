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

    Dim objIPreviousPermitNumber As IHeaderViewPermit
    Dim mdsPreviousPermitNumber As DataSet
    Dim mtblPreviousPermitNumber As DataTable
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

End Class
