Imports QuareVel.Business
Imports QuareVel.Business.Rules
Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Invoice04
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtOtherTaxableCommissionChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents cbxEnterCommissionEtc As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cmbTotalOtherTaxableCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOtherTaxableOthersChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableOthers As System.Windows.Forms.Label
    Friend WithEvents lblSeparator1 As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableDiscountChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableDiscount As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableCommissionChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableCommision As System.Windows.Forms.Label
    Friend WithEvents lblOtherTaxable As System.Windows.Forms.Label
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents rbtnMinusDiscount As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnPlusDiscount As System.Windows.Forms.RadioButton

    Private mstrXMLPath As String
    ''' <summary>
    ''' The Global prefix is needed because this class sits in a namespace ending in QuareVel, so
    ''' an unqualified QuareVel.UC would be looked up under CalnoRix.Windows.Control.QuareVel
    ''' first.
    ''' </summary>
    Private mobjCurrentInvoice As Global.QuareVel.UC.Invoice
    Private mbsInvoices As System.Windows.Forms.BindingSource

    ''' <summary>
    ''' Because this field is WithEvents, assigning a new DeclarationField moves any Handles-based
    ''' handlers from the old instance to the new one, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String
    Private mtblCurrencyCode As DataTable
    Private mastrCurrencyCode() As String

    Private mbolListLoaded As Boolean

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, because on the finalizer path
        ' they may already have been finalized. The Nothing check covers a container that was
        ' never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run whether or not disposing is true, so PaneCaption can release its
        ' own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
