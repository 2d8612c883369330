Option Strict Off
Option Explicit On

Imports CalnoRix.Utilities
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports QuareVel

Imports TradEConnectUC.Consignment

Partial Public Class Party02B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Friend WithEvents txtEndUserSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtEndUserCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

#Region " Declaration"

    'Local variable(s) to hold property value(s)
    Private mobjHeader As UC.Header 'local copy
    Private mobjCargo As UC.Cargo 'local copy
    Private mobjParties As UC.Parties 'local copy
    Private mobjTransports As UC.Transports 'local copy
    Private mobjItems As UC.Items 'local copy
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''Local declaration(s) of parties on item field(s)
    Private mobjPartyOutCarrier As UC.Party 'local copy
    Private mobjPartyConsignee As UC.Party 'local copy
    Private mobjPartyUltimateConsignee As UC.Party 'local copy

    Private mtblParty As DataTable 'local copy
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String
    ''' <summary>
    ''' Protected so a derived panel can reset it and force the lists to be rebuilt.
    ''' </summary>
    Protected mbolListLoaded As Boolean = False

#End Region

#Region " Constructor"

    ''' <summary>
    ''' Used by the designer. GetParty is not called here, so the party objects stay Nothing until
    ''' it is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The header must be stored before GetParty runs, because every party key is built from the
    ''' header's JobNumber, CRNumber and UserID.
    ''' </summary>
    Public Sub New(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties)
        InitializeComponent()
        Me.mobjHeader = objHeader
        Me.mobjParties = objParties
        Me.GetParty(Me.mobjParties)

    End Sub

#End Region

#Region " Set Property"

    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            Me.mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As UC.Cargo
        Set(ByVal Value As UC.Cargo)
            Me.mobjCargo = Value
        End Set
    End Property

    Public WriteOnly Property PermitTransports() As UC.Transports
        Set(ByVal Value As UC.Transports)
            Me.mobjTransports = Value
        End Set
    End Property

    Public WriteOnly Property PermitParties() As UC.Parties
        Set(ByVal Value As UC.Parties)
            Me.mobjParties = Value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As UC.Items
        Set(ByVal Value As UC.Items)
            Me.mobjItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until GetParty has run, either through the two-argument constructor or a
    ''' direct call.
    ''' </summary>
    Public ReadOnly Property PermitPartyOutCarrier() As UC.Party
        Get
            Return Me.mobjPartyOutCarrier
        End Get
    End Property

    Public ReadOnly Property PermitPartyConsignee() As UC.Party
        Get
            Return Me.mobjPartyConsignee
        End Get
    End Property

    Public ReadOnly Property PermitPartyUltimateConsignee() As UC.Party
        Get
            Return Me.mobjPartyUltimateConsignee
        End Get
    End Property

    ''' <summary>
    ''' The table and the three arrays must be set before the panel loads or Bind_Controls runs.
    ''' Once the lists are built, later values are not picked up unless the lists are rebuilt.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblParty = Value
        End Set
    End Property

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

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

#End Region

    Private Sub Party02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '----- Load list boxes choices
            Me.Load_List_Choices()
        Catch ex As Exception
            ' Errors in this handler are shown and logged here rather than passed on. Every user's
            ' error goes to the error database, and only administrators also get the extra
            ' LogNoPrompt entry.
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub Load_List_Choices()
        Try
            ' The pick lists are built only once per panel. Later calls just clear the selection
            ' so Bind_Controls can set fresh text. Setting mbolListLoaded back to False forces a
            ' rebuild.
            If mbolListLoaded = False Then

                'Out Carrier Short Code
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierShortCode.Items.Clear()
                cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                ' The same short code array feeds the carrier, consignee and end-user short code
                ' lists. The CR number array feeds only the carrier.
                cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
                ' When no table has been supplied, the combo's source table is left as it was. The
                ' string array is still assigned.
                If mtblParty IsNot Nothing Then
                    cmbOutCarrierShortCode.SourceDataTable = mtblParty
                End If

                'Out Carrier CR Number
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierCRNumber.Items.Clear()
                cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then
                    cmbOutCarrierCRNumber.SourceDataTable = mtblParty
                End If

                'Out Carrier Name 1
                cmbOutCarrierName1.SelectedIndex = -1
                cmbOutCarrierName1.Items.Clear()
                cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                cmbOutCarrierName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then
                    cmbOutCarrierName1.SourceDataTable = mtblParty
                End If

                'Consignee Short Code Code
                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeShortCode.Items.Clear()
                cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then
                    cmbConsigneeShortCode.SourceDataTable = mtblParty
                End If

                'Consignee Name 1
                cmbConsigneeName1.SelectedIndex = -1
                cmbConsigneeName1.Items.Clear()
                cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                cmbConsigneeName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then
                    cmbConsigneeName1.SourceDataTable = mtblParty
                End If

                'Ultimate Consignee Short Code
                cmbUltimateConsigneeShortCode.SelectedIndex = -1
                cmbUltimateConsigneeShortCode.Items.Clear()
                cmbUltimateConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then
                    cmbUltimateConsigneeShortCode.SourceDataTable = mtblParty
                End If

                'Ultimate Consignee Name 1
                cmbUltimateConsigneeName1.SelectedIndex = -1
                cmbUltimateConsigneeName1.Items.Clear()
                cmbUltimateConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
                cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then
                    cmbUltimateConsigneeName1.SourceDataTable = mtblParty
                End If

                mbolListLoaded = True
            Else
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierName1.SelectedIndex = -1

                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeName1.SelectedIndex = -1

                cmbUltimateConsigneeShortCode.SelectedIndex = -1
                cmbUltimateConsigneeName1.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Field states are set before the party values are bound, so values are written into controls
    ''' already enabled or disabled by the rules.
    ''' </summary>
    Private Sub Init_State()

        Me.Check_State_Fields()
        Me.CheckConsigeeAddress()
        Me.CheckEndUserAddress()

    End Sub

    ''' <summary>
    ''' Rules are applied in this order: outward carrier, then end user, then consignee.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            ' Without business rules, field states are left as they are. When rules are set,
            ' header, cargo and transports must all have been assigned, because each rule reads
            ' from them.
            If Me.mobjDeclarationField IsNot Nothing Then

                'Check state of out carrier party role
                Me.mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(Me.mobjHeader.MessageType _
                                                                            , Me.mobjHeader.DeclarationType _
                                                                            , Me.mobjTransports.OutTransportMode() _
                                                                            , Me.mobjCargo.StorageLocationCode _
                                                                            , "" _
                                                                            , "")

                'Check state of end user party role
                Me.mobjDeclarationField.ChangeStateEndUserPartyRule01(Me.mobjHeader.MessageType)

                'Check state of consignee party role
                Me.mobjDeclarationField.ChangeStateConsigneePartyRule01(Me.mobjHeader.MessageType _
                                                                        , Me.mobjHeader.DeclarationType _
                                                                        , Me.mobjCargo.ReleaseLocationCode _
                                                                        , Me.mobjCargo.ReceiptLocationCode _
                                                                        , Me.mobjCargo.StorageLocationCode _
                                                                        , Me.mobjTransports.OutTransportMode() _
                                                                        , Me.mobjHeader.WithCOIndicator _
                                                                        , Me.mobjHeader.StrategicGoodsIndicator _
                                                                        , Me.mobjHeader.SeastoreGoodsIndicator)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' GetParty must have run first so that all three party objects exist. Lists are loaded before
    ''' any Text is set, because Load_List_Choices resets SelectedIndex to -1, and that would blank
    ''' text assigned earlier.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            '----- Load list boxes choices
            Me.Load_List_Choices()
            '----- Init state of fields
            Me.Init_State()

            'Out Carrier Short Code
            cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
            'Out Carrier CR Number
            cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
            'Out Carrier Name 1
            cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
            'Out Carrier Name 2
            txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2

            'Consignee Short Code Code
            cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
            'Consignee Name 1
            Dim mstrPartyName1 As String
            mstrPartyName1 = mobjPartyConsignee.PartyName1
            ' Name fields are cut to their first 35 characters, so a 40-character name shows
            ' characters 1 to 35. Len returns 0 for Nothing, so a missing name passes through.
            If Len(mstrPartyName1) > 35 Then mstrPartyName1 = mstrPartyName1.Substring(0, 35)
            cmbConsigneeName1.Text = mstrPartyName1
            'Consignee Name 2
            Dim mstrPartyName2 As String
            mstrPartyName2 = mobjPartyConsignee.PartyName2
            If Len(mstrPartyName2) > 35 Then mstrPartyName2 = mstrPartyName2.Substring(0, 35)
            txtConsigneeName2.Text = mstrPartyName2
            'Consignee Address
            Dim mstrPartyAdress As String
            mstrPartyAdress = mobjPartyConsignee.PartyAddress1
            ' Unlike the names, the addresses use .Length, so PartyAddress1 and PartyAddress2 must
            ' not be Nothing here.
            If mstrPartyAdress.Length > 35 Then mstrPartyAdress = mstrPartyAdress.Substring(0, 35)
            txtConsigneeAddress1.Text = mstrPartyAdress
            Dim mstrPartyAdress2 As String
            mstrPartyAdress2 = mobjPartyConsignee.PartyAddress2
            If mstrPartyAdress2.Length > 35 Then mstrPartyAdress2 = mstrPartyAdress2.Substring(0, 35)
            txtConsigneeAddress2.Text = mstrPartyAdress2
            'Consignee City
            txtConsigneeCityName.Text = mobjPartyConsignee.CityName
            'Consignee State Code
            txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
            'Consignee State Name
            txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
            'Consignee Postal Code
            txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
            'Consignee Country
            cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode

            'End User Name 1
            cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
            'End User Name 2
            txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
            'End User Address
            Dim mstrPartyAddressEndUser As String
            mstrPartyAddressEndUser = mobjPartyUltimateConsignee.PartyAddress1
            If Len(mstrPartyAddressEndUser) > 35 Then mstrPartyAddressEndUser = mstrPartyAddressEndUser.Substring(0, 35)
            txtUltimateConsigneeAddress1.Text = mstrPartyAddressEndUser
            Dim mstrPartyAddressEndUser2 As String
            mstrPartyAddressEndUser2 = mobjPartyUltimateConsignee.PartyAddress2
            If Len(mstrPartyAddressEndUser2) > 35 Then mstrPartyAddressEndUser2 = mstrPartyAddressEndUser2.Substring(0, 35)
            txtUltimateConsigneeAddress2.Text = mstrPartyAddressEndUser2
            'End User City
            txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
            'End User State Code
            txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
            'End User State Name
            txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
            'End User Postal Code
            txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
            'End User Country
            cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub GetParty(ByVal objParties As UC.Parties)

        Try
            '----- Check stato parties collection
            If objParties.Count <> 0 Then
                '----- Set Out Carrier object
                Me.mobjPartyOutCarrier = objParties.GetItem(Me.mobjHeader.JobNumber & Me.mobjHeader.CRNumber & Me.mobjHeader.UserID & "CA")
                '----- Set data for safety
                If Len(Me.mobjPartyOutCarrier.JobNumber.Trim) = 0 And Len(Me.mobjPartyOutCarrier.CRNumber.Trim) = 0 And Len(Me.mobjPartyOutCarrier.UserID.Trim) = 0 And Len(Me.mobjPartyOutCarrier.Type.Trim) = 0 Then
                    '----- Key
                    If Len(Me.mobjPartyOutCarrier.JobNumber.Trim) = 0 Then Me.mobjPartyOutCarrier.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyOutCarrier.CRNumber.Trim) = 0 Then Me.mobjPartyOutCarrier.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyOutCarrier.UserID.Trim) = 0 Then Me.mobjPartyOutCarrier.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyOutCarrier.Type.Trim) = 0 Then Me.mobjPartyOutCarrier.Type = "CA"
                End If

                '----- Set Consignee object
                Me.mobjPartyConsignee = objParties.GetItem(Me.mobjHeader.JobNumber & Me.mobjHeader.CRNumber & Me.mobjHeader.UserID & "CN")
                '----- Set data for safety
                If Len(Me.mobjPartyConsignee.JobNumber.Trim) = 0 And Len(Me.mobjPartyConsignee.CRNumber.Trim) = 0 And Len(Me.mobjPartyConsignee.UserID.Trim) = 0 And Len(Me.mobjPartyConsignee.Type.Trim) = 0 Then
                    '----- Key
                    If Len(Me.mobjPartyConsignee.JobNumber.Trim) = 0 Then Me.mobjPartyConsignee.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyConsignee.CRNumber.Trim) = 0 Then Me.mobjPartyConsignee.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyConsignee.UserID.Trim) = 0 Then Me.mobjPartyConsignee.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyConsignee.Type.Trim) = 0 Then Me.mobjPartyConsignee.Type = "CN"
                End If

                '----- Set Ultimate Consignee object
                Me.mobjPartyUltimateConsignee = objParties.GetItem(Me.mobjHeader.JobNumber & Me.mobjHeader.CRNumber & Me.mobjHeader.UserID & "UC")
                '----- Set data for safety
                If Len(Me.mobjPartyUltimateConsignee.JobNumber.Trim) = 0 And Len(Me.mobjPartyUltimateConsignee.CRNumber.Trim) = 0 And Len(Me.mobjPartyUltimateConsignee.UserID.Trim) = 0 And Len(Me.mobjPartyUltimateConsignee.Type.Trim) = 0 Then
                    '----- Key
                    If Len(Me.mobjPartyUltimateConsignee.JobNumber.Trim) = 0 Then Me.mobjPartyUltimateConsignee.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyUltimateConsignee.CRNumber.Trim) = 0 Then Me.mobjPartyUltimateConsignee.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyUltimateConsignee.UserID.Trim) = 0 Then Me.mobjPartyUltimateConsignee.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyUltimateConsignee.Type.Trim) = 0 Then Me.mobjPartyUltimateConsignee.Type = "UC"
                End If

            Else

                '----- Check if no out carrier object
                If Me.mobjPartyOutCarrier Is Nothing Then

                    Me.mobjPartyOutCarrier = New UC.Party
                    '----- Set data for safety
                    If Len(Me.mobjPartyOutCarrier.JobNumber.Trim) = 0 Then Me.mobjPartyOutCarrier.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyOutCarrier.CRNumber.Trim) = 0 Then Me.mobjPartyOutCarrier.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyOutCarrier.UserID.Trim) = 0 Then Me.mobjPartyOutCarrier.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyOutCarrier.Type.Trim) = 0 Then Me.mobjPartyOutCarrier.Type = "CA"

                End If

                '----- Check if no consignee object
                If Me.mobjPartyConsignee Is Nothing Then

                    Me.mobjPartyConsignee = New UC.Party
                    '----- Set data for safety
                    If Len(Me.mobjPartyConsignee.JobNumber.Trim) = 0 Then Me.mobjPartyConsignee.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyConsignee.CRNumber.Trim) = 0 Then Me.mobjPartyConsignee.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyConsignee.UserID.Trim) = 0 Then Me.mobjPartyConsignee.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyConsignee.Type.Trim) = 0 Then Me.mobjPartyConsignee.Type = "CN"

                End If

                '----- Check if no ultimate consignee object
                If Me.mobjPartyUltimateConsignee Is Nothing Then

                    Me.mobjPartyUltimateConsignee = New UC.Party
                    '----- Set data for safety
                    If Len(Me.mobjPartyUltimateConsignee.JobNumber.Trim) = 0 Then Me.mobjPartyUltimateConsignee.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyUltimateConsignee.CRNumber.Trim) = 0 Then Me.mobjPartyUltimateConsignee.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyUltimateConsignee.UserID.Trim) = 0 Then Me.mobjPartyUltimateConsignee.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyUltimateConsignee.Type.Trim) = 0 Then Me.mobjPartyUltimateConsignee.Type = "UC"

                End If

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    'Out Carrier DropDown
    '----------------------------
    Private Sub cmbOutCarrierShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.DropDown

        Dim cboCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim mtblParty As DataTable = Nothing

        Try

            'Update object before repopulate
            If Len(cboCombo.Text.Trim) <> 0 Then Me.mobjPartyOutCarrier.ShortCode = cboCombo.Text
            'Load all Data
            Dim ds As DataSet
            Dim fac As IPartyTrader = New TradEConnectDC.PartyTraderDC
            ' Every drop-down reloads the trader list from the data layer, so traders added since
            ' the panel opened appear.
            ds = fac.LoadProxy()
            fac = Nothing

            ' This local table shadows the field of the same name and is always Nothing at this
            ' point. The list is therefore always filled from the fresh load, not from the table
            ' set through PartyDataTable.
            If mtblParty Is Nothing Then mtblParty = ds.Tables(0)

            'Load data in combo
            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_TABELLA
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            cmbOutCarrierShortCode.SourceDataTable = mtblParty

            cmbOutCarrierShortCode.Invalidate()

        Catch ex As Exception
            ' A failed reload leaves whatever list the combo held before and does not stop the
            ' drop-down.
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbOutCarrierShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.Validated

        Dim cboCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try

            '----- Set object
            Me.mobjPartyOutCarrier.ShortCode = cboCombo.Text
            '----- Get data
            If Len(cboCombo.Text.Trim) <> 0 Then
                Dim objPartyTrader As IPartyTrader = New TradEConnectDC.PartyTraderDC
                Dim structTarget As structPartyTrader = objPartyTrader.LoadRecordByShCd(cboCombo.Text)
                objPartyTrader = Nothing
                '----- Set fields
                If Not structTarget.InhouseShortCode Is Nothing Then
                    'CR Number
                    Me.mobjPartyOutCarrier.PartyCRNumber = structTarget.CompanyCRNumber
                    'Name 1
                    Me.mobjPartyOutCarrier.PartyName1 = structTarget.CompanyName1
                    'Name 2
                    Me.mobjPartyOutCarrier.PartyName2 = structTarget.CompanyName2
                    'Name 3
                    Me.mobjPartyOutCarrier.PartyName3 = structTarget.CompanyName3
                    'Initialize combo boxes and text boxes
                    cmbOutCarrierCRNumber.Text = Me.mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = Me.mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = Me.mobjPartyOutCarrier.PartyName2
                Else
                    'CR Number
                    Me.mobjPartyOutCarrier.PartyCRNumber = ""
                    'Name 1
                    Me.mobjPartyOutCarrier.PartyName1 = ""
                    'Name 2
                    Me.mobjPartyOutCarrier.PartyName2 = ""
                    'Name 3
                    Me.mobjPartyOutCarrier.PartyName3 = ""
                    'Initialize combo boxes and text boxes
                    cmbOutCarrierCRNumber.Text = Me.mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = Me.mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = Me.mobjPartyOutCarrier.PartyName2
                End If
            Else
                'CR Number
                Me.mobjPartyOutCarrier.PartyCRNumber = ""
                'Name 1
                Me.mobjPartyOutCarrier.PartyName1 = ""
                'Name 2
                Me.mobjPartyOutCarrier.PartyName2 = ""
                'Name 3
                Me.mobjPartyOutCarrier.PartyName3 = ""
                'Initialize combo boxes and text boxes
                cmbOutCarrierCRNumber.Text = Me.mobjPartyOutCarrier.PartyCRNumber
                cmbOutCarrierName1.Text = Me.mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = Me.mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            ' On failure the carrier fields may be left part-filled, because the object is updated
            ' field by field before the controls.
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

End Class
