Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base

Imports CalnoRix

Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Invoice03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl1 overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer adds no component that needs disposal, so the
        ' null check is required. This runs only on an explicit Dispose and never on the finalizer
        ' path, where other managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths and after the components are released, so the base class always
        ' gets to do its own cleanup.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtOtherTaxableOthersChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOtherTaxableChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCandFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCIFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblOptionalItemCharge As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharge1 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUnitPriceTermType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbOptionalItemChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOptionalItemChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFOBAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents rbtnPlusDiscount As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnMinusDiscount As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' This field starts as Nothing, so reading members through it before it is assigned throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim mobjCurrentInvoice As Global.QuareVel.UC.Invoice

    Dim mbsInvoices As BindingSource

    Dim mtblUnitPriceTermType As DataTable
    Dim mastrUnitPriceTermType() As String

    Dim mtblCurrencyCode As DataTable
    Dim mastrCurrencyCode() As String

End Class
