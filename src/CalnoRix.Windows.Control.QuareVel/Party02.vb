' Declares the designer-generated half of a caption pane that edits four shipment parties: out
' carrier, exporter, consignee and ultimate consignee. Each party has its own group of combo
' boxes, text boxes and an add button. Fields beside these controls hold business objects and
' party lookup data for the class's other part to use. Dispose releases the designer's component
' container before the base pane cleans up.
Option Explicit On
Imports QuareVel.UC
Imports QuareVel.Business.Rules

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Party02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods in this class attach to these controls through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    ''' <summary>
    ''' Every party group has a short-code combo, an add button and a first-name combo. Only the out
    ''' carrier and exporter groups add a CR-number combo. Only the two consignee groups add address
    ''' text boxes.
    ''' </summary>
    Friend WithEvents cmbOutCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbOutCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOutCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOutCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOutCarrierName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbExporterShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbExporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbExporterName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtExporterName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode1 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents cmbConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUltimateConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd4 As System.Windows.Forms.Button
    Friend WithEvents cmbUltimateConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtUltimateConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    ''' <summary>
    ''' These nested caption panes are separate from the PaneCaption this class inherits from.
    ''' </summary>
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption5 As CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' References to the business objects this pane works with; each starts as Nothing until it is
    ''' assigned.
    ''' </summary>
    Private mobjHeader As Header
    Private mobjParties As Parties
    Private mobjTransports As Transports
    Private mobjCargo As Cargo
    ''' <summary>
    ''' One Party object for each of the four party groups, named to match its controls.
    ''' </summary>
    Private mobjPartyOutCarrier As Party
    Private mobjPartyExporter As Party
    Private mobjPartyConsignee As Party
    Private mobjPartyUltimateConsignee As Party


    ''' <summary>
    ''' Party lookup data: a table plus three parallel string arrays for short code, CR number and
    ''' name. Each array stays Nothing until it is sized.
    ''' </summary>
    Private mtblParty As DataTable
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String
    ''' <summary>
    ''' Starts as False, like any Boolean field.
    ''' </summary>
    Private mbolListLoaded As Boolean

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only during an explicit Dispose. When disposing is False, the
        ' call comes from finalization, and managed objects must not be touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so PaneCaption can release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
