' Declares the designer-side half of a caption-pane user control that gathers three parties: an
' out carrier, an exporter and a consignee. Each party gets combo boxes for short code, CR number
' and first name, an add button, and free-text boxes for extra name lines, with the consignee also
' carrying address, city, subentity, postal and country fields. Alongside the controls it keeps
' references to business objects, a party table and three string arrays. Dispose releases the
' designer's component container before handing off to the base pane.
Imports QuareVel.Business.Rules
Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Party02A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Caption labels shared by the combo-box columns of the party sections.
    ''' </summary>
    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    ''' <summary>
    ''' Out-carrier inputs: three combo boxes for lookup, an add button, and two text boxes for
    ''' further name lines.
    ''' </summary>
    Friend WithEvents cmbOutCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbOutCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOutCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOutCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOutCarrierName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    ''' <summary>
    ''' Exporter inputs, with the same layout as the out carrier but only one extra name line.
    ''' </summary>
    Friend WithEvents cmbExporterShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbExporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbExporterName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtExporterName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode1 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    ''' <summary>
    ''' Consignee inputs; unlike the other two parties, it has no CR-number combo box and has two
    ''' address lines.
    ''' </summary>
    Friend WithEvents cmbConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents cmbConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    ''' <summary>
    ''' Nested caption panes that head the three party sections.
    ''' </summary>
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Structured consignee address fields, paired with the numbered labels above.
    ''' </summary>
    Friend WithEvents cmbConsigneeCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtConsigneePostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblINPDECRex As System.Windows.Forms.Label

    ''' <summary>
    ''' References to the business objects, one each for the header, transports, cargo, parties and
    ''' items.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjTransports As Global.QuareVel.UC.Transports
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjParties As Global.QuareVel.UC.Parties
    Private mobjItems As Global.QuareVel.UC.Items
    ''' <summary>
    ''' One Party object per section of the control.
    ''' </summary>
    Private mobjPartyOutCarrier As Global.QuareVel.UC.Party
    Private mobjPartyExporter As Global.QuareVel.UC.Party
    Private mobjPartyConsignee As Global.QuareVel.UC.Party

    Private mtblParty As DataTable

    ''' <summary>
    ''' Three separate arrays, one each for party short codes, CR numbers and names.
    ''' </summary>
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String

    'Field

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit dispose call frees the container; a finalizer call skips it because
        ' those managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both paths so the base pane always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
