Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports TradEConnectShared
Imports TradEConnectUC


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Item06
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' The Win32 HideCaret call hides the caret of the window whose handle is passed.
    ''' </summary>
    Public Declare Auto Function HideCaret Lib "user32" (ByVal hwnd As Long) As Long

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjInvoices As Global.QuareVel.UC.Invoices
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private mbsItems As BindingSource
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class hook these objects.
    ''' Assigning a new instance moves the handlers from the old object to the new one, and
    ''' assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Friend WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

    ''' <summary>
    ''' The same rule applies here: calculator events reach this pane only from the instance
    ''' currently held in this field.
    ''' </summary>
    Friend WithEvents mobjCalculator As Calculator

    Private mtblInvoice As DataTable
    Private mastrInvoice As String()
    Private mtblCurrency As DataTable
    Private mastrCurrency As String()
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement As String()
    Private mdblCustomValue As Double
    Private mstrGSTRate As String
    Private mbolListLoaded As Boolean
    Private mbolItemCompleted As Boolean
    Private mobjAccount As Global.TradEConnectUC.Account
    Private mstrCIFFOBValue As Double
    Private mstrChangedValue As Double

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call disposes the designer container. On a finalizer pass
        ' (disposing False), the objects it holds may already have been finalized. components
        ' stays Nothing when the designer placed no component in it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths, so the base pane always releases its own resources, even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Designer control fields. WithEvents is required for Handles clauses, so renaming a field or
    ''' changing its type breaks the handlers bound to it.
    ''' </summary>
    Friend WithEvents gbxCharges As System.Windows.Forms.GroupBox
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents cmbUnitPriceCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label
    Friend WithEvents lblLSPValue As System.Windows.Forms.Label
    Friend WithEvents lblCIFFOBValue As System.Windows.Forms.Label
    Friend WithEvents btnLSPCalculator As System.Windows.Forms.Button
    Friend WithEvents btnCIFFOBCalculator As System.Windows.Forms.Button
    Friend WithEvents gbxTariffCharge As System.Windows.Forms.GroupBox
    Friend WithEvents lblOptionalItemCharge2 As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharge1 As System.Windows.Forms.Label
    Friend WithEvents cmbOptionalItemChargeCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblGSTAmount As System.Windows.Forms.Label
    Friend WithEvents lblExciseDutyRate As System.Windows.Forms.Label
    Friend WithEvents cmbExciseDutyRateCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblExciseDutyAmount As System.Windows.Forms.Label
    Friend WithEvents lblCustomsDutyRate As System.Windows.Forms.Label
    Friend WithEvents cmbCustomsDutyRateCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblCustomsDutyAmount As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharges1 As System.Windows.Forms.Label
    Friend WithEvents cmbInvoiceNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtUnitPriceAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtUnitPriceExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCIFFOB As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtLSPValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtExciseDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtExciseDutyRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtGSTAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCustomsDutyRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCustomsDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblOR As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGSTRateModified As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblGSTRateModified As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTradeFacilitation As System.Windows.Forms.Label
    Friend WithEvents txtOtherTaxAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtOtherTaxRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxRateCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
