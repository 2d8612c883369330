' Declares a pane-style user control that collects country, postal zone, subentity and city
' details for three roles: exporter, consignee and end user. Each role gets a country combo box
' plus text boxes and labels, all exposed as WithEvents fields so handlers can bind to their
' events. Private fields hold business objects, four Party references and lookup tables with
' string arrays. Dispose releases the designer component container before the base class cleans
' up.
Imports QuareVel.Business.Rules
Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Party02C
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Runs only on an explicit Dispose, never from the finalizer path; components stays
        ' Nothing when no container-owned component was created, so the check avoids a null
        ' reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called whether disposing is True or False, so the base control always releases its own
        ' handle and children.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Exporter group: subentity code, city and postal zone text boxes plus the country combo, with
    ''' no subentity text box unlike the other two groups.
    ''' </summary>
    Friend WithEvents txtExporterSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtExporterCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtExporterPostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbExporterCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblExCityName As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' Consignee group holds five inputs, a subentity text box beside the subentity code, and the
    ''' end-user group below mirrors it.
    ''' </summary>
    Friend WithEvents cmbConsigneeCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtConsigneePostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbEndUserCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtEndUserPostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblExCityInfo As System.Windows.Forms.Label
    Friend WithEvents lblCongCityInfo As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label

#Region " Variable Declaration "

    ''' <summary>
    ''' Business-rule objects start as Nothing; members reading them need them assigned first.
    ''' </summary>
    Private mobjHeader As Header
    Private mobjParties As Parties
    Private mobjTransports As Transports
    Private mobjCargo As Cargo

    ''' <summary>
    ''' One Party reference per role: out carrier, exporter, consignee and ultimate consignee.
    ''' </summary>
    Private mobjPartyOutCarrier As Party
    Private mobjPartyExporter As Party
    Private mobjPartyConsignee As Party
    Private mobjPartyUltimateConsignee As Party

    ''' <summary>
    ''' Arrays are declared without bounds, so each is Nothing until assigned or ReDim'd.
    ''' </summary>
    Private mtblParty As DataTable
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String

    Private mtblCountry As DataTable
    Private mastrCountry() As String

#End Region

End Class
