' Provides the data-entry pane for four parties of a permit: out carrier, exporter, consignee and
' ultimate consignee. Callers hand in the header, transports, cargo, party lookup sources and a
' declaration-field rule object through the properties. They read the edited parties back through
' the read-only Party properties. Load_List_Choices fills the ten party combo boxes from those
' sources on its first successful run, and later runs only clear the selections.
' Check_State_Fields passes header, transport and cargo values to the rule object, so header,
' transports and cargo must all be assigned before it runs with a rule object present.
Imports System.Data.SqlClient
Imports QuareVel.UC

Partial Public Class Party02C
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Private Declarations"

    ''' <summary>
    ''' Stays False until Load_List_Choices finishes a full load; after that, later calls only reset
    ''' the selections.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' When this is Nothing, Check_State_Fields skips every rule call, so the pane works without
    ''' rule-driven field states.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
#End Region

#Region "Friend WithEvents Declarations"

#End Region

#Region "Public Constructor"
    ''' <summary>
    ''' Leaves header and parties unassigned, so callers must set PermitHeader and PermitParties
    ''' before anything reads them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Both fields are stored before GetParty runs, so GetParty already sees the header and
    ''' parties.
    ''' </summary>
    Public Sub New(ByVal objHeader As Header, ByRef objParties As Parties)
        InitializeComponent()
        mobjHeader = objHeader
        mobjParties = objParties
        GetParty(mobjParties)
    End Sub

#End Region

#Region "Public Properties"

    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Check_State_Fields reads the outward and inward transport modes from this object.
    ''' </summary>
    Public WriteOnly Property PermitTransports() As Transports
        Set(ByVal Value As Transports)
            mobjTransports = Value
        End Set
    End Property

    ''' <summary>
    ''' Check_State_Fields reads the storage, release and receipt location codes from this object.
    ''' </summary>
    Public WriteOnly Property PermitCargo() As Cargo
        Set(ByVal Value As Cargo)
            mobjCargo = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the stored party object as a reference, so a caller reads whatever the pane
    ''' currently holds.
    ''' </summary>
    Public ReadOnly Property PermitPartyOutCarrier() As Party
        Get
            Return mobjPartyOutCarrier
        End Get
    End Property

    Public ReadOnly Property PermitPartyExporter() As Party
        Get
            Return mobjPartyExporter
        End Get
    End Property

    Public ReadOnly Property PermitPartyConsignee() As Party
        Get
            Return mobjPartyConsignee
        End Get
    End Property

    Public ReadOnly Property PermitPartyUltimateConsignee() As Party
        Get
            Return mobjPartyUltimateConsignee
        End Get
    End Property


    Public Property PermitParties() As Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Parties)
            mobjParties = Value
        End Set
    End Property


    ''' <summary>
    ''' Only reaches the combos if it is set before the first full load, because Load_List_Choices
    ''' fills the combos just once; a Nothing table is skipped there.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblParty = Value
        End Set
    End Property

    ''' <summary>
    ''' The short code, CR number and name arrays become the SourceDataString of the matching combos
    ''' for every party that has that column.
    ''' </summary>
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal Value As String())
            mastrPartyShortCode = Value
        End Set
    End Property
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal Value As String())
            mastrPartyCRNumber = Value
        End Set
    End Property
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal Value As String())
            mastrPartyName = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing switches off the rule evaluation in Check_State_Fields.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value

        End Set
    End Property
#End Region

#Region "Private Events"

    ''' <summary>
    ''' The handler is empty, so loading the control neither fills the lists nor evaluates field
    ''' states.
    ''' </summary>
    Private Sub Party02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' First call: each combo has its selection and items cleared, is set to automatic loading, and
    ''' receives the string array plus the party table when one exists. Later calls only set
    ''' SelectedIndex to -1. For example, a second call after the user picked exporter entries just
    ''' blanks all ten combos.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                'Load Out Carrier Part
                cmbOutCarrierShortCode.SelectedIndex = -1
                ' The old items are dropped before the new sources are set, so a full load never
                ' stacks entries onto previous ones.
                cmbOutCarrierShortCode.Items.Clear()
                ' The loading type is set before the sources, and each combo gets the same
                ' setting.
                cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierShortCode.SourceDataTable = mtblParty
                End If
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierCRNumber.Items.Clear()
                cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierCRNumber.SourceDataTable = mtblParty
                End If
                cmbOutCarrierName1.SelectedIndex = -1
                cmbOutCarrierName1.Items.Clear()
                cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbOutCarrierName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierName1.SourceDataTable = mtblParty
                End If

                'Load Exporter Part
                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterShortCode.Items.Clear()
                cmbExporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbExporterShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbExporterShortCode.SourceDataTable = mtblParty
                End If
                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterCRNumber.Items.Clear()
                cmbExporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbExporterCRNumber.SourceDataTable = mtblParty
                End If
                cmbExporterName1.SelectedIndex = -1
                cmbExporterName1.Items.Clear()
                cmbExporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbExporterName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbExporterName1.SourceDataTable = mtblParty
                End If
                'Load Consignee Part
                cmbConsigneeShortCode.SelectedIndex = -1
                ' Consignee and ultimate consignee have only short code and name combos and no CR
                ' number combo, giving 3+3+2+2 = 10 combos in total.
                cmbConsigneeShortCode.Items.Clear()
                cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbConsigneeShortCode.SourceDataTable = mtblParty
                End If
                cmbConsigneeName1.SelectedIndex = -1
                cmbConsigneeName1.Items.Clear()
                cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbConsigneeName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbConsigneeName1.SourceDataTable = mtblParty
                End If

                'Load Ultimate Consignee Part
                cmbUltimateConsigneeShortCode.SelectedIndex = -1
                cmbUltimateConsigneeShortCode.Items.Clear()
                cmbUltimateConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbUltimateConsigneeShortCode.SourceDataTable = mtblParty
                End If
                cmbUltimateConsigneeName1.SelectedIndex = -1
                cmbUltimateConsigneeName1.Items.Clear()
                cmbUltimateConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbUltimateConsigneeName1.SourceDataTable = mtblParty
                End If

                ' Set only after all ten combos are configured, so an exception part-way leaves
                ' the flag False and the next call repeats the full load.
                mbolListLoaded = True
            Else
                ' The reset-only branch touches exactly the ten combos filled above, leaving their
                ' item lists intact.
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierName1.SelectedIndex = -1
                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterName1.SelectedIndex = -1
                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeName1.SelectedIndex = -1
                cmbUltimateConsigneeShortCode.SelectedIndex = -1
                cmbUltimateConsigneeName1.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Delegates entirely to Check_State_Fields.
    ''' </summary>
    Private Sub Init_State()
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Public so callers can re-run the rules after changing the header, transports or cargo
    ''' values.
    ''' </summary>
    Public Sub Check_State_Fields()
        If Not mobjDeclarationField Is Nothing Then
            ' Each call passes current header, transport and cargo values; with a rule object set,
            ' a Nothing header, transports or cargo fails on this first call.
            mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.OutTransportMode, mobjCargo.StorageLocationCode, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
            mobjDeclarationField.ChangeStateExporterPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType)
            mobjDeclarationField.ChangeStateConsigneePartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode, mobjCargo.StorageLocationCode, mobjTransports.OutTransportMode, mobjHeader.WithCOIndicator, mobjHeader.StrategicGoodsIndicator, mobjHeader.SeastoreGoodsIndicator)
            mobjDeclarationField.ChangeStateEndUserPartyRule02(mobjHeader.MessageType, mobjHeader.StrategicGoodsIndicator)
            ' Unlike the first consignee rule, this one takes the inward transport mode rather
            ' than the outward one.
            mobjDeclarationField.ChangeStateConsigneePartyRule02(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.InTransportMode)
        End If
    End Sub

#End Region
End Class
