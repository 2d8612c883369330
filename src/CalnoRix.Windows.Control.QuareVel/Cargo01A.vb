' Binds one cargo record to a Windows form: the packing type, plus a release location and a
' receipt location, each shown as a short code, place code, description and three name/address
' boxes. The caller sets the header, items, list sources and DeclarationField through the
' write-only properties, then calls Bind_Controls, which loads the combo lists, copies the stored
' cargo values into the controls and applies the field-state rules. From then on, Validated
' handlers write each edit back into the shared Cargo object, look up place records through
' SingaporePlaceDC and re-run the DeclarationField rules. Those rules answer through the
' StateChange event, which State_Change turns into enabled or disabled states on particular
' controls.
Imports System.Data.SqlClient
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel.LoadCodeMaintenance
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

''' <summary>
''' The form keeps no copy of the cargo values of its own: every handler reads and writes mobjCargo
''' directly. So mobjCargo must be assigned, through the constructor or PermitCargo, before
''' Bind_Controls or any Validated handler runs.
''' </summary>
Public Class Cargo01A

#Region "Declarations"
    ''' <summary>
    ''' Read once, when the form is created. CargoPackingType.xml is appended with no separator, so
    ''' this value must already end in a path separator for the description lookup to find the file.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Target of every edit made on the form; the Validated handlers assign its properties as soon
    ''' as a control loses focus.
    ''' </summary>
    Private mobjCargo As Global.QuareVel.UC.Cargo
    ''' <summary>
    ''' Read-only input for the rules (message type, declaration type, strategic goods indicator),
    ''' supplied through PermitHeader.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Read-only input for the rules: its origin flags and IsDutiable feed the supply-indicator and
    ''' dutiable-quantity rules.
    ''' </summary>
    Private mobjItems As Global.QuareVel.UC.Items
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives its StateChange event; every ChangeState
    ''' call made in this form can report back through that handler.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Source table for the packing type combo, applied only on the first call of
    ''' Load_List_Choices.
    ''' </summary>
    Private mtblCargoPackingType As DataTable = Nothing
    ''' <summary>
    ''' Paired with mtblCargoPackingType as the SourceDataString of the packing type combo.
    ''' </summary>
    Private mastrCargoPackingType() As String
    ''' <summary>
    ''' One table shared by all six location combos; only their SourceDataString arrays differ.
    ''' </summary>
    Private mtblSingaporePlaceCode As DataTable = Nothing
    ''' <summary>
    ''' Given to both short-code combos, and again whenever a handler rebuilds their lists.
    ''' </summary>
    Private mastrSingaporePlaceShortCode() As String
    ''' <summary>
    ''' Given to both place-code combos, including on each drop-down reload.
    ''' </summary>
    Private mastrSingaporePlaceCode() As String
    ''' <summary>
    ''' Given to both description combos on the first load and after btnAdd1_Click.
    ''' </summary>
    Private mastrSingaporePlaceDescription() As String
    Private mobjSingaporePlace As ISingaporePlace
    Private mdsSingaporePlace As DataSet
    Private mtblSingaporePlaceShortCode As DataTable = Nothing
    ''' <summary>
    ''' Set after the first full list load. Later calls of Load_List_Choices then only clear
    ''' selections, so list sources assigned after that point are not applied by it.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stores the given Cargo as mobjCargo. The header, items and list sources still have to be set
    ''' through the properties before Bind_Controls.
    ''' </summary>
    Public Sub New(ByRef objCargo As Global.QuareVel.UC.Cargo)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjCargo = objCargo

    End Sub
#End Region

#Region "Properties"
    ' Permit Cargo Info
    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property
    ' Permit Header Info
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            ' Must be set before Bind_Controls whenever a DeclarationField is set, because
            ' Init_State and the rule calls in the handlers read MessageType and DeclarationType
            ' from it.
            mobjHeader = Value
        End Set
    End Property
    ' Permit Item Info
    Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal Value As Global.QuareVel.UC.Items)
            ' When left as Nothing, Init_State and the release handlers pass False as the origin
            ' flag to the supply-indicator rule.
            mobjItems = Value
        End Set
    End Property
    ' List Items
    Public WriteOnly Property CargoPackingTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            ' Must be assigned before the first Bind_Controls, since the table is applied only on
            ' the first call of Load_List_Choices.
            mtblCargoPackingType = Value
        End Set
    End Property
    Public WriteOnly Property CargoPackingTypeDataString() As String()
        Set(ByVal Value As String())
            mastrCargoPackingType = Value
        End Set
    End Property
    Public WriteOnly Property SingaporePlaceCodeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            ' Feeds the release and receipt combos alike: short code, code and description all
            ' take this one table.
            mtblSingaporePlaceCode = Value
        End Set
    End Property
    Public WriteOnly Property SingaporePlaceShortCodeDataString() As String()
        Set(ByVal Value As String())
            mastrSingaporePlaceShortCode = Value
        End Set
    End Property
    Public WriteOnly Property SingaporePlaceCodeDataString() As String()
        Set(ByVal Value As String())
            mastrSingaporePlaceCode = Value
        End Set
    End Property
    Public WriteOnly Property SingaporePlaceDescriptionDataString() As String()
        Set(ByVal Value As String())
            mastrSingaporePlaceDescription = Value
        End Set
    End Property

    ' Class Instances
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            ' Assigning an instance here also hooks its StateChange event to State_Change through
            ' WithEvents, and assigning Nothing unhooks it.
            mobjDeclarationField = Value
        End Set
    End Property
#End Region

#Region "Form Events"

    Private Sub Cargo01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
#End Region

#Region "Form Methods"
    ' Clear and populate Codemaster values
    Private Sub Load_List_Choices()
        Try
            ' On the first call, each of the seven combos is set to manual loading and given its
            ' string array and, when present, its table. Every later call, for example when the
            ' form is reused for a new item, only sets SelectedIndex to -1 and keeps the lists
            ' already loaded.
            If mbolListLoaded = False Then
                ' SelectedIndex is reset before Items.Clear, so no selection points into a list
                ' that is about to be emptied.
                With cmbCargoPackingType
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrCargoPackingType
                    ' When no table was supplied, the combo keeps only its SourceDataString and no
                    ' table source is assigned.
                    If mtblCargoPackingType IsNot Nothing Then
                        .SourceDataTable = mtblCargoPackingType
                    End If
                End With
                ' The same pattern repeats for the six location combos. Each gets
                ' mtblSingaporePlaceCode and differs only in which string array it receives.
                With cmbReceiptLocationShortCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrSingaporePlaceShortCode
                    ' The short-code combo is also fed from mtblSingaporePlaceCode; the short-code
                    ' array is what sets it apart from the code combo.
                    If mtblSingaporePlaceCode IsNot Nothing Then
                        .SourceDataTable = mtblSingaporePlaceCode
                    End If
                End With
                With cmbReceiptLocationCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrSingaporePlaceCode
                    If mtblSingaporePlaceCode IsNot Nothing Then
                        .SourceDataTable = mtblSingaporePlaceCode
                    End If
                End With
                With cmbReceiptLocationDescription
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrSingaporePlaceDescription
                    If mtblSingaporePlaceCode IsNot Nothing Then
                        .SourceDataTable = mtblSingaporePlaceCode
                    End If
                End With
                With cmbReleaseLocationShortCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrSingaporePlaceShortCode
                    If mtblSingaporePlaceCode IsNot Nothing Then
                        .SourceDataTable = mtblSingaporePlaceCode
                    End If
                End With
                With cmbReleaseLocationCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrSingaporePlaceCode
                    If mtblSingaporePlaceCode IsNot Nothing Then
                        .SourceDataTable = mtblSingaporePlaceCode
                    End If
                End With
                With cmbReleaseLocationDescription
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                    .SourceDataString = mastrSingaporePlaceDescription
                    If mtblSingaporePlaceCode IsNot Nothing Then
                        .SourceDataTable = mtblSingaporePlaceCode
                    End If
                End With
                ' Set only after all seven combos are configured. An exception above leaves it
                ' False, so the next call attempts the full load again.
                mbolListLoaded = True
            Else
                'Clear all listitems IF list items are all loaded when called from new item
                With cmbCargoPackingType
                    ' Reuse path: the lists stay loaded and only the selections are cleared for
                    ' all seven combos.
                    .SelectedIndex = -1
                End With
                With cmbReleaseLocationCode
                    .SelectedIndex = -1
                End With
                With cmbReleaseLocationShortCode
                    .SelectedIndex = -1
                End With
                With cmbReleaseLocationDescription
                    .SelectedIndex = -1
                End With
                With cmbReceiptLocationCode
                    .SelectedIndex = -1
                End With
                With cmbReceiptLocationShortCode
                    .SelectedIndex = -1
                End With
                With cmbReceiptLocationDescription
                    .SelectedIndex = -1
                End With
            End If

        Catch Ex As Exception
            ' Rethrown to Bind_Controls, which rethrows in turn, so list-loading failures reach
            ' the caller rather than a message box.
            Throw Ex
        End Try
    End Sub
    ' Set State of Controls using DeclarationField Instance
    Private Sub Init_State()
        ' Applies the field-state rules for the values just bound. The three Rule00 calls depend
        ' only on the message type. The in-transport rule reads the current combo texts, which is
        ' why Bind_Controls calls this method only after filling the controls. Nothing is done
        ' when no DeclarationField is set.
        Dim bolSingaporeOrigin As Boolean = False
        Try
            If mobjDeclarationField IsNot Nothing Then
                ' Each of these can raise StateChange, so State_Change may already have enabled or
                ' disabled controls before the next line runs.
                mobjDeclarationField.ChangeStateCargoPackingTypeRule00(mobjHeader.MessageType)
                mobjDeclarationField.ChangeStateReleaseLocationCodeRule00(mobjHeader.MessageType)
                mobjDeclarationField.ChangeStateReceiptLocationCodeRule00(mobjHeader.MessageType)
                If mobjCargo IsNot Nothing Then
                    ' Uses the displayed code texts together with the categories stored on the
                    ' cargo. Those categories are set only by the location Validated handlers, so
                    ' on a fresh bind they are whatever the cargo already held.
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, Me.cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
                End If
                If mobjItems IsNot Nothing Then
                    ' Init_State reads IsSingaporeOrigin, whereas the release Validated handlers
                    ' read IsAllSGCountryOrigin for the same rule argument.
                    bolSingaporeOrigin = mobjItems.IsSingaporeOrigin
                End If
                If mobjCargo IsNot Nothing Then
                    ' Skipped when no cargo is set. Without items the flag stays False.
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule01(mobjCargo.ReleaseLocationCategory, bolSingaporeOrigin)
                End If
            End If
        Catch Ex As Exception
            Throw Ex
        Finally
            bolSingaporeOrigin = False
        End Try
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Order matters here: the lists are loaded first so the combos have sources, then the stored
    ''' cargo values are written into the controls, and Init_State runs last so the rules see the
    ''' filled texts. Any exception, including a Nothing mobjCargo, is rethrown to the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Load List Items
            Load_List_Choices()

            ' Load Binding Items
            With mobjCargo
                ' Setting Text from code does not raise Validated, so the packing type handler is
                ' called directly on the next line to fill its description and apply the container
                ' rule.
                Me.cmbCargoPackingType.Text = .CargoPackingType
                ' The handler also writes the combo text back to CargoPackingType, so the cargo
                ' value is replaced by what the combo accepted.
                Call Me.cmbCargoPackingType_Validated(Me.cmbCargoPackingType, EventArgs.Empty)
                ' The code lookup handlers do not run here. Only the description is fetched, by
                ' short code, and the address comes from the stored string rather than from the
                ' place record.
                Me.cmbReleaseLocationShortCode.Text = .ReleaseLocationShortCode
                Me.cmbReleaseLocationCode.Text = .ReleaseLocationCode
                Call Me.FillReleaseLocationCodeDescription(Me.cmbReleaseLocationShortCode.Text)
                ' The stored address is a fixed-width block of 86, 85 and 85 characters. For
                ' example, length 200 gives box 1 the characters at 0 to 85, box 2 those at 86 to
                ' 170 and box 3 the 29 from 171. Length 100 gives 86 and 14. Each part is trimmed
                ' of padding.
                Dim intLen As Integer = .ReleaseLocationNameAddress.Length
                If intLen > 171 Then
                    Me.txtReleaseLocationNameAddress1.Text = .ReleaseLocationNameAddress.Substring(0, 86).Trim
                    Me.txtReleaseLocationNameAddress2.Text = .ReleaseLocationNameAddress.Substring(86, 85).Trim
                    Me.txtReleaseLocationNameAddress3.Text = .ReleaseLocationNameAddress.Substring(171, (.ReleaseLocationNameAddress.Length - 171)).Trim
                ElseIf intLen > 85 Then
                    Me.txtReleaseLocationNameAddress1.Text = .ReleaseLocationNameAddress.Substring(0, 86).Trim
                    Me.txtReleaseLocationNameAddress2.Text = .ReleaseLocationNameAddress.Substring(86, (.ReleaseLocationNameAddress.Length - 86)).Trim
                Else
                    Me.txtReleaseLocationNameAddress1.Text = .ReleaseLocationNameAddress.Trim
                End If
                ' The receipt location is bound exactly like the release location above, with the
                ' same 86/85/85 split.
                Me.cmbReceiptLocationShortCode.Text = .ReceiptLocationShortCode
                Me.cmbReceiptLocationCode.Text = .ReceiptLocationCode
                Call Me.FillReceiptLocationCodeDescription(Me.cmbReceiptLocationShortCode.Text)
                intLen = .ReceiptLocationNameAddress.Length
                If intLen > 171 Then
                    Me.txtReceiptLocationNameAddress1.Text = .ReceiptLocationNameAddress.Substring(0, 86).Trim
                    Me.txtReceiptLocationNameAddress2.Text = .ReceiptLocationNameAddress.Substring(86, 85).Trim
                    Me.txtReceiptLocationNameAddress3.Text = .ReceiptLocationNameAddress.Substring(171, (.ReceiptLocationNameAddress.Length - 171)).Trim
                ElseIf intLen > 85 Then
                    Me.txtReceiptLocationNameAddress1.Text = .ReceiptLocationNameAddress.Substring(0, 86).Trim
                    Me.txtReceiptLocationNameAddress2.Text = .ReceiptLocationNameAddress.Substring(86, (.ReceiptLocationNameAddress.Length - 86)).Trim
                Else
                    Me.txtReceiptLocationNameAddress1.Text = .ReceiptLocationNameAddress.Trim
                End If
            End With

            ' State Change of controls
            Call Init_State()
        Catch Ex As Exception
            Throw Ex
        Finally
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Also called from Bind_Controls with the combo as sender, so the sender must be a
    ''' CalnoRixComboBox.
    ''' </summary>
    Private Sub cmbCargoPackingType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCargoPackingType.Validated
        ' Writes the chosen packing type to the cargo, applies the container rule and shows the
        ' description from CargoPackingType.xml. Bind_Controls also calls it directly, passing the
        ' combo as sender, so the cast always receives a CalnoRixComboBox.
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objCalnoRixData As New Utilities.CalnoRixData
        Dim strValue As String = ""
        Dim bolDebug As Boolean = False
        Try
            ' Storage of change value for Header property
            mobjCargo.CargoPackingType = objControl.Text

            ' Check Rule
            If mobjDeclarationField IsNot Nothing Then
                ' The container rule also takes both location code texts and the strategic goods
                ' indicator, so it sees whatever those combos hold at this moment, even if they
                ' are still empty.
                mobjDeclarationField.ChangeStateContainerRule01(objControl.Text, mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, cmbReceiptLocationCode.Text, mobjHeader.StrategicGoodsIndicator)
            End If
            ' Populate description
            strValue = objCalnoRixData.GetDescription(objControl.Text, mstrXMLPath & "CargoPackingType.xml", Nothing, 1)
            txtCargoPackingType.Text = strValue
            ' Clear variables
            strValue = Nothing
            objCalnoRixData = Nothing
        Catch Ex As Exception
            ' Every handler in this form handles errors this way: a message box, a local log entry
            ' only when the user is in the Administrator role, then a database log entry in every
            ' case. The error is not rethrown, so focus moves on and the cargo keeps any values
            ' already assigned.
            MessageBox.Show("Cargo Packing Type: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the list opens, the full place list is fetched again through LoadProxy and
    ''' replaces the items, instead of using the table given at bind time. A new place therefore
    ''' shows up without rebinding.
    ''' </summary>
    Private Sub cmbReleaseLocationCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationCode.DropDown
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objCalnoRixData As New Utilities.CalnoRixData
        Dim objDataSet As DataSet
        Dim dtblData As DataTable = Nothing
        Dim objSingaporePlace As ISingaporePlace

        Try
            ' Populate Items
            objSingaporePlace = New SingaporePlaceDC
            objDataSet = objSingaporePlace.LoadProxy
            objSingaporePlace = Nothing
            ' dtblData is always Nothing at this point, so the first table of the returned DataSet
            ' is always taken.
            If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

            Me.cmbReleaseLocationCode.Items.Clear()
            cmbReleaseLocationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
            ' The code array stays the display source, and only the table behind it is refreshed.
            cmbReleaseLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbReleaseLocationCode.SourceDataTable = dtblData
            Me.cmbReleaseLocationCode.Invalidate()
        Catch Ex As Exception
            MessageBox.Show("Release Location Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a release place-code edit. A non-blank code is looked up, the short-code list is
    ''' narrowed to the matching rows, and the other release fields are auto-filled only when
    ''' exactly one row matches. In every other case they are cleared. The release-dependent rules
    ''' then run again.
    ''' </summary>
    Private Sub cmbReleaseLocationCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationCode.Validated
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objCalnoRixData As New Utilities.CalnoRixData
        Dim objDataSet As DataSet
        Dim objSingaporePlace As ISingaporePlace
        Dim dtblData As DataTable = Nothing
        Dim bolSingaporeOrigin As Boolean = False

        Try
            ' Storage of change value for Header property
            mobjCargo.ReleaseLocationCode = objControl.Text
            ' Blank or spaces-only text skips the lookup and goes to the clearing branch below.
            If Len(Trim(objControl.Text)) <> 0 Then
                objSingaporePlace = New SingaporePlaceDC
                ' Returns the rows for this code. The row count decides whether the fields below
                ' are filled or cleared.
                objDataSet = objSingaporePlace.LoadProxyByCode(objControl.Text)
                objSingaporePlace = Nothing
                If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

                ' The short-code combo is now limited to the places found for this code until it
                ' is reloaded.
                Me.cmbReleaseLocationShortCode.Items.Clear()
                cmbReleaseLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                cmbReleaseLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                cmbReleaseLocationShortCode.SourceDataTable = dtblData
                Me.cmbReleaseLocationShortCode.Invalidate()
                ' Auto Populate of Release Location Info
                If dtblData.Rows.Count = 1 Then
                    ' Exactly one match. Zero or several matches go to the Else branch, because a
                    ' single row cannot be picked.
                    With dtblData.Rows(0)
                        ' Rewrites the code in the form stored by the place record. This
                        ' assignment from code does not raise Validated again.
                        Me.cmbReleaseLocationCode.Text = .Item("Place_Code").ToString
                        Me.cmbReleaseLocationShortCode.Text = .Item("Inhouse_Short_Code").ToString
                        Me.cmbReleaseLocationDescription.Text = .Item("Place_Description").ToString
                        Me.txtReleaseLocationNameAddress1.Text = .Item("Place_Name_Address_1").ToString
                        Me.txtReleaseLocationNameAddress2.Text = .Item("Place_Name_Address_2").ToString
                        Me.txtReleaseLocationNameAddress3.Text = .Item("Place_Name_Address_3").ToString

                        ' Storage of change value for Release Location Info
                        mobjCargo.ReleaseLocationCategory = .Item("Place_Category").ToString
                        mobjCargo.ReleaseLocationShortCode = Me.cmbReleaseLocationShortCode.Text
                        ' Packs the three boxes into one fixed-width string. For example, "A", ""
                        ' and "" give 1+85 spaces, then 85 spaces, then 85 spaces, 256 characters
                        ' in all.
                        mobjCargo.ReleaseLocationNameAddress = Me.txtReleaseLocationNameAddress1.Text.PadRight(86, " "c) & Me.txtReleaseLocationNameAddress2.Text.PadRight(85, " "c) & Me.txtReleaseLocationNameAddress3.Text.PadRight(85, " "c)
                        ' Replaces the description just taken from the row with the one found by
                        ' short code; if that lookup finds nothing, the description is cleared.
                        Call FillReleaseLocationCodeDescription(mobjCargo.ReleaseLocationShortCode)
                    End With
                Else
                    ' Zero or several matches: the dependent fields and the stored category and
                    ' address are cleared, but the typed code stays in ReleaseLocationCode.
                    Me.cmbReleaseLocationShortCode.Text = ""
                    Me.cmbReleaseLocationDescription.Text = ""
                    Me.txtReleaseLocationNameAddress1.Text = ""
                    Me.txtReleaseLocationNameAddress2.Text = ""
                    Me.txtReleaseLocationNameAddress3.Text = ""
                    mobjCargo.ReleaseLocationShortCode = Me.cmbReleaseLocationShortCode.Text
                    mobjCargo.ReleaseLocationNameAddress = ""
                    mobjCargo.ReleaseLocationCategory = ""
                End If
            Else
                ' Blank code: everything that depends on the release location is cleared, so the
                ' category passed to the rules below is empty.
                Me.cmbReleaseLocationShortCode.Text = ""
                Me.cmbReleaseLocationDescription.Text = ""
                Me.txtReleaseLocationNameAddress1.Text = ""
                Me.txtReleaseLocationNameAddress2.Text = ""
                Me.txtReleaseLocationNameAddress3.Text = ""
                mobjCargo.ReleaseLocationShortCode = Me.cmbReleaseLocationShortCode.Text
                mobjCargo.ReleaseLocationNameAddress = ""
                mobjCargo.ReleaseLocationCategory = ""
            End If

            'Call the field change state
            If mobjDeclarationField IsNot Nothing Then
                ' Runs in both branches, so the rules always see the category as it stands after
                ' this edit, including an empty one.
                mobjDeclarationField.ChangeStateReleaseLocationNameRule01(objControl.Text)
                If mobjCargo IsNot Nothing Then
                    If mobjItems IsNot Nothing Then
                        ' Without items the flag stays False.
                        bolSingaporeOrigin = mobjItems.IsAllSGCountryOrigin
                    End If
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule01(mobjCargo.ReleaseLocationCategory, bolSingaporeOrigin)
                    ' Uses the categories of both locations, so a release edit can change a field
                    ' that also depends on the receipt location.
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                    mobjDeclarationField.ChangeStatePrevPermitNoRule(mobjCargo.ReleaseLocationCategory, mobjHeader.MessageType, mobjHeader.DeclarationType)
                    ' The receipt text is trimmed here, while the other call sites pass it
                    ' untrimmed.
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, objControl.Text, mobjCargo.ReleaseLocationCategory, cmbReceiptLocationCode.Text.Trim, mobjCargo.ReceiptLocationCategory)
                End If
            End If
        Catch Ex As Exception
            MessageBox.Show("Release Location Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
            bolSingaporeOrigin = False
        End Try
    End Sub

    ' Release Location Short Code 
    Private Sub cmbReleaseLocationShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationShortCode.DropDown
        ' Rebuilds the short-code list from the places matching the current release code text each
        ' time it opens, so the choices follow the code combo.
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objDataSet As DataSet
        Dim dtblData As DataTable = Nothing
        Dim objSingaporePlace As ISingaporePlace

        Try
            ' Populate Items
            objSingaporePlace = New SingaporePlaceDC
            objDataSet = objSingaporePlace.LoadProxyByCode(Me.cmbReleaseLocationCode.Text)
            objSingaporePlace = Nothing
            If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

            Me.cmbReleaseLocationShortCode.Items.Clear()
            cmbReleaseLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
            cmbReleaseLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbReleaseLocationShortCode.SourceDataTable = dtblData
            Me.cmbReleaseLocationShortCode.Invalidate()
        Catch Ex As Exception
            MessageBox.Show("Release Location Short Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Handles a release short-code edit. A non-blank short code is looked up as a single record;
    ''' when one is found, it fills the code, description and address boxes and stores the category
    ''' and code on the cargo. When nothing is found, the dependent fields are cleared. The same
    ''' release rules as the code handler then run, keyed on the code combo text.
    ''' </summary>
    Private Sub cmbReleaseLocationShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationShortCode.Validated
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objSingaporePlace As ISingaporePlace
        Dim objSingaporePlaceStructure As structSingaporePlace
        Dim bolSingaporeOrigin As Boolean = False

        Try
            mobjCargo.ReleaseLocationShortCode = objControl.Text
            If Len(Trim(objControl.Text)) <> 0 Then
                objSingaporePlace = New SingaporePlaceDC
                ' The structure comes back even when nothing matches. A PlaceCode of Nothing is
                ' what marks "not found" here.
                objSingaporePlaceStructure = objSingaporePlace.LoadRecordByShCd(objControl.Text)
                objSingaporePlace = Nothing

                If objSingaporePlaceStructure.PlaceCode IsNot Nothing Then
                    ' Storage of change value for Header property
                    cmbReleaseLocationCode.Text = objSingaporePlaceStructure.PlaceCode
                    ' Description and address come straight from the structure, and
                    ' FillReleaseLocationCodeDescription below fetches the description once more.
                    cmbReleaseLocationDescription.Text = objSingaporePlaceStructure.PlaceDescription
                    txtReleaseLocationNameAddress1.Text = objSingaporePlaceStructure.PlaceNameAddress1
                    txtReleaseLocationNameAddress2.Text = objSingaporePlaceStructure.PlaceNameAddress2
                    txtReleaseLocationNameAddress3.Text = objSingaporePlaceStructure.PlaceNameAddress3

                    mobjCargo.ReleaseLocationCategory = objSingaporePlaceStructure.PlaceCategory
                    ' Copies the code back so the cargo's code and short code describe the same
                    ' place.
                    mobjCargo.ReleaseLocationCode = Me.cmbReleaseLocationCode.Text
                    ' Same 86/85/85 packing as in the code handler, giving a 256-character block
                    ' whenever every box fits its width.
                    mobjCargo.ReleaseLocationNameAddress = Me.txtReleaseLocationNameAddress1.Text.PadRight(86, " "c) & Me.txtReleaseLocationNameAddress2.Text.PadRight(85, " "c) & Me.txtReleaseLocationNameAddress3.Text.PadRight(85, " "c)
                    Call FillReleaseLocationCodeDescription(mobjCargo.ReleaseLocationShortCode)
                Else
                    ' Not found: the code combo is left as it was and is stored again as typed,
                    ' while the category and address are cleared.
                    cmbReleaseLocationDescription.Text = ""
                    txtReleaseLocationNameAddress1.Text = ""
                    txtReleaseLocationNameAddress2.Text = ""
                    txtReleaseLocationNameAddress3.Text = ""

                    mobjCargo.ReleaseLocationCategory = ""
                    mobjCargo.ReleaseLocationCode = Me.cmbReleaseLocationCode.Text
                    mobjCargo.ReleaseLocationNameAddress = ""
                End If
            Else
                'Let Code Change handle population
                cmbReleaseLocationDescription.Text = ""
                ' Blank short code: the code combo is left alone, and the cargo takes its current
                ' text as the code.
                txtReleaseLocationNameAddress1.Text = ""
                txtReleaseLocationNameAddress2.Text = ""
                txtReleaseLocationNameAddress3.Text = ""

                mobjCargo.ReleaseLocationCategory = ""
                mobjCargo.ReleaseLocationCode = Me.cmbReleaseLocationCode.Text
                mobjCargo.ReleaseLocationNameAddress = ""
            End If

            ' The same rule sequence as in cmbReleaseLocationCode_Validated, except the
            ' in-transport rule gets the receipt code untrimmed.
            If mobjDeclarationField IsNot Nothing Then
                ' Check Rules
                mobjDeclarationField.ChangeStateReleaseLocationNameRule01(Me.cmbReleaseLocationCode.Text)
                If mobjCargo IsNot Nothing Then
                    If mobjItems IsNot Nothing Then
                        ' Without items the flag stays False.
                        bolSingaporeOrigin = mobjItems.IsAllSGCountryOrigin
                    End If
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule01(mobjCargo.ReleaseLocationCategory, bolSingaporeOrigin)
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                    mobjDeclarationField.ChangeStatePrevPermitNoRule(mobjCargo.ReleaseLocationCategory, mobjHeader.MessageType, mobjHeader.DeclarationType)
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, Me.cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
                End If

            End If

        Catch Ex As Exception
            MessageBox.Show("Release Location Short Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
            bolSingaporeOrigin = False
        End Try
    End Sub
    ' Fill ReleaseLocationDescription 
    Private Sub FillReleaseLocationCodeDescription(ByVal strShortCode As String)
        ' Shows the description for a short code, or clears it. Here "not found" is tested on
        ' InhouseShortCode, whereas the short-code handler tests PlaceCode. A blank short code
        ' from Bind_Controls still goes through the lookup.
        Dim objSingaporePlace As ISingaporePlace
        Dim objSingaporePlaceStructure As structSingaporePlace
        Try
            objSingaporePlace = New SingaporePlaceDC
            objSingaporePlaceStructure = objSingaporePlace.LoadRecordByShCd(strShortCode)
            objSingaporePlace = Nothing

            If objSingaporePlaceStructure.InhouseShortCode Is Nothing Then
                Me.cmbReleaseLocationDescription.Text = ""
            Else
                Me.cmbReleaseLocationDescription.Text = objSingaporePlaceStructure.PlaceDescription
            End If
        Catch Ex As Exception
            MessageBox.Show("Release Location Code Description: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
            ' Reset in Finally so the structure is cleared on the error path as well.
            objSingaporePlaceStructure = Nothing
        End Try
    End Sub

    ' Release Location Name Address
    Private Sub txtReleaseLocationNameAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReleaseLocationNameAddress1.Validated
        ' Rebuilds the whole packed release address whenever box 1 loses focus, so the cargo
        ' always holds all three boxes, not just the edited one.
        Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' When all three boxes are blank, an empty string is stored instead of 256 spaces.
            If Len(Trim(Me.txtReleaseLocationNameAddress1.Text & Me.txtReleaseLocationNameAddress2.Text & Me.txtReleaseLocationNameAddress3.Text)) <> 0 Then
                ' Trim binds only to the last Space call, so box 3 is stored without trailing
                ' padding. For example, "ABC", "" and "X" give 3+83, then 85, then 1, 172
                ' characters in all. A box longer than its width gives Space a negative count,
                ' which raises an exception handled below.
                mobjCargo.ReleaseLocationNameAddress = objControl.Text & Space((86 - objControl.Text.Length)) & Me.txtReleaseLocationNameAddress2.Text & Space((85 - Me.txtReleaseLocationNameAddress2.Text.Length)) & Me.txtReleaseLocationNameAddress3.Text & Space(85 - (Me.txtReleaseLocationNameAddress3.Text.Length)).Trim
            Else
                mobjCargo.ReleaseLocationNameAddress = ""
            End If
        Catch Ex As Exception
            MessageBox.Show("Release Location Name/Address 1: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    Private Sub txtReleaseLocationNameAddress2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReleaseLocationNameAddress2.Validated
        Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            If Len(Trim(Me.txtReleaseLocationNameAddress1.Text & Me.txtReleaseLocationNameAddress2.Text & Me.txtReleaseLocationNameAddress3.Text)) <> 0 Then
                ' Same packing as the box 1 handler, with the sender standing in for box 2.
                mobjCargo.ReleaseLocationNameAddress = Me.txtReleaseLocationNameAddress1.Text & Space((86 - Me.txtReleaseLocationNameAddress1.Text.Length)) & objControl.Text & Space((85 - objControl.Text.Length)) & Me.txtReleaseLocationNameAddress3.Text & Space(85 - (Me.txtReleaseLocationNameAddress3.Text.Length)).Trim
            Else
                mobjCargo.ReleaseLocationNameAddress = ""
            End If
        Catch Ex As Exception
            MessageBox.Show("Release Location Name/Address 2: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    Private Sub txtReleaseLocationNameAddress3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReleaseLocationNameAddress3.Validated
        Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            If Len(Trim(Me.txtReleaseLocationNameAddress1.Text & Me.txtReleaseLocationNameAddress2.Text & Me.txtReleaseLocationNameAddress3.Text)) <> 0 Then
                ' Same packing as the box 1 handler, with the sender standing in for box 3.
                mobjCargo.ReleaseLocationNameAddress = Me.txtReleaseLocationNameAddress1.Text & Space(86 - Me.txtReleaseLocationNameAddress1.Text.Length) & Me.txtReleaseLocationNameAddress2.Text & Space(85 - (Me.txtReleaseLocationNameAddress2.Text.Length)) & objControl.Text & Space(85 - objControl.Text.Length).Trim
            Else
                mobjCargo.ReleaseLocationNameAddress = ""
            End If
        Catch Ex As Exception
            MessageBox.Show("Release Location Name/Address 3: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ' Receipt Location Code 
    Private Sub cmbReceiptLocationCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationCode.DropDown
        ' Mirrors the release code drop-down: the full place list is reloaded each time the list
        ' opens.
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objCalnoRixData As New Utilities.CalnoRixData
        Dim objDataSet As DataSet
        Dim objSingaporePlace As ISingaporePlace
        Dim dtblData As DataTable = Nothing

        Try
            ' Populate Items
            objSingaporePlace = New SingaporePlaceDC
            objDataSet = objSingaporePlace.LoadProxy
            objSingaporePlace = Nothing
            If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

            Me.cmbReceiptLocationCode.Items.Clear()
            cmbReceiptLocationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
            cmbReceiptLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbReceiptLocationCode.SourceDataTable = dtblData
            Me.cmbReceiptLocationCode.Invalidate()
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors cmbReleaseLocationCode_Validated for the receipt location: look up by code,
    ''' auto-fill on exactly one row, otherwise clear. The rules run afterwards are fewer: the
    ''' receipt name rule, the in-transport rule and the dutiable-quantity rule, with no
    ''' supply-indicator or previous-permit rule.
    ''' </summary>
    Private Sub cmbReceiptLocationCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationCode.Validated
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objCalnoRixData As New Utilities.CalnoRixData
        Dim objDataSet As DataSet
        Dim objSingaporePlace As ISingaporePlace
        Dim dtblData As DataTable = Nothing

        Try
            ' Storage of change value for Header property
            mobjCargo.ReceiptLocationCode = objControl.Text

            ' Blank or spaces-only text goes to the clearing branch without a lookup.
            If Len(Trim(objControl.Text)) <> 0 Then
                objSingaporePlace = New SingaporePlaceDC
                objDataSet = objSingaporePlace.LoadProxyByCode(objControl.Text)
                objSingaporePlace = Nothing
                If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

                ' Narrows the receipt short-code list to the rows found for this code.
                Me.cmbReceiptLocationShortCode.Items.Clear()
                cmbReceiptLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                cmbReceiptLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                cmbReceiptLocationShortCode.SourceDataTable = dtblData
                Me.cmbReceiptLocationShortCode.Invalidate()

                ' Auto Populate of Receipt Location Info
                If dtblData.Rows.Count = 1 Then
                    ' Exactly one row: every receipt field and the stored category, short code and
                    ' packed address are filled from it.
                    With dtblData.Rows(0)
                        Me.cmbReceiptLocationCode.Text = .Item("Place_Code").ToString
                        Me.cmbReceiptLocationShortCode.Text = .Item("Inhouse_Short_Code").ToString
                        Me.cmbReceiptLocationDescription.Text = .Item("Place_Description").ToString
                        Me.txtReceiptLocationNameAddress1.Text = .Item("Place_Name_Address_1").ToString
                        Me.txtReceiptLocationNameAddress2.Text = .Item("Place_Name_Address_2").ToString
                        Me.txtReceiptLocationNameAddress3.Text = .Item("Place_Name_Address_3").ToString
                        ' Storage of change value for Receipt Location Info
                        mobjCargo.ReceiptLocationCategory = .Item("Place_Category").ToString
                        mobjCargo.ReceiptLocationShortCode = Me.cmbReceiptLocationShortCode.Text
                        ' Packed to the same 86/85/85 widths as the release address.
                        mobjCargo.ReceiptLocationNameAddress = Me.txtReceiptLocationNameAddress1.Text.PadRight(86, " "c) & Me.txtReceiptLocationNameAddress2.Text.PadRight(85, " "c) & Me.txtReceiptLocationNameAddress3.Text.PadRight(85, " "c)
                        Call FillReceiptLocationCodeDescription(mobjCargo.ReceiptLocationShortCode)
                    End With
                Else
                    'Let Short Code Change handle population
                    Me.cmbReceiptLocationShortCode.Text = ""
                    ' Zero or several matches: the dependent fields are cleared, and the typed
                    ' code stays stored on the cargo.
                    Me.cmbReceiptLocationDescription.Text = ""
                    Me.txtReceiptLocationNameAddress1.Text = ""
                    Me.txtReceiptLocationNameAddress2.Text = ""
                    Me.txtReceiptLocationNameAddress3.Text = ""
                    mobjCargo.ReceiptLocationShortCode = Me.cmbReceiptLocationShortCode.Text
                    mobjCargo.ReceiptLocationNameAddress = ""
                    mobjCargo.ReceiptLocationCategory = ""
                End If
            Else
                ' Blank code: all receipt-dependent fields and the stored category are cleared.
                Me.cmbReceiptLocationShortCode.Text = ""
                Me.cmbReceiptLocationDescription.Text = ""
                Me.txtReceiptLocationNameAddress1.Text = ""
                Me.txtReceiptLocationNameAddress2.Text = ""
                Me.txtReceiptLocationNameAddress3.Text = ""
                mobjCargo.ReceiptLocationShortCode = Me.cmbReceiptLocationShortCode.Text
                mobjCargo.ReceiptLocationNameAddress = ""
                mobjCargo.ReceiptLocationCategory = ""
            End If

            'Call the field change state
            If mobjDeclarationField IsNot Nothing Then
                ' The receipt name rule is keyed on the raw code text, even when that text is
                ' blank.
                mobjDeclarationField.ChangeStateReceiptLocationNameRule01(objControl.Text)
                If mobjCargo IsNot Nothing Then
                    ' Passes the release code text untrimmed and the receipt code as typed.
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, objControl.Text, mobjCargo.ReceiptLocationCategory)
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                End If
            End If
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ' Receipt Location Short Code 
    Private Sub cmbReceiptLocationShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationShortCode.DropDown
        ' Rebuilds the receipt short-code list from the places matching the current receipt code
        ' text each time it opens.
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objDataSet As DataSet
        Dim objSingaporePlace As ISingaporePlace
        Dim dtblData As DataTable = Nothing

        Try
            ' Populate Items
            objSingaporePlace = New SingaporePlaceDC
            objDataSet = objSingaporePlace.LoadProxyByCode(Me.cmbReceiptLocationCode.Text)
            objSingaporePlace = Nothing
            If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

            Me.cmbReceiptLocationShortCode.Items.Clear()
            cmbReceiptLocationShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
            cmbReceiptLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbReceiptLocationShortCode.SourceDataTable = dtblData
            Me.cmbReceiptLocationShortCode.Invalidate()
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Short Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the release short-code handler for the receipt location. Unlike it, this handler
    ''' does not call FillReceiptLocationCodeDescription; the description comes only from the record
    ''' found.
    ''' </summary>
    Private Sub cmbReceiptLocationShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationShortCode.Validated
        Dim objControl As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objSingaporePlace As ISingaporePlace
        Dim objSingaporePlaceStructure As structSingaporePlace

        Try
            mobjCargo.ReceiptLocationShortCode = objControl.Text
            If Len(Trim(objControl.Text)) <> 0 Then
                objSingaporePlace = New SingaporePlaceDC
                objSingaporePlaceStructure = objSingaporePlace.LoadRecordByShCd(objControl.Text)
                objSingaporePlace = Nothing

                ' A PlaceCode of Nothing marks a short code with no matching record.
                If objSingaporePlaceStructure.PlaceCode IsNot Nothing Then
                    ' Storage of change value for Header property
                    cmbReceiptLocationCode.Text = objSingaporePlaceStructure.PlaceCode
                    cmbReceiptLocationDescription.Text = objSingaporePlaceStructure.PlaceDescription
                    txtReceiptLocationNameAddress1.Text = objSingaporePlaceStructure.PlaceNameAddress1
                    txtReceiptLocationNameAddress2.Text = objSingaporePlaceStructure.PlaceNameAddress2
                    txtReceiptLocationNameAddress3.Text = objSingaporePlaceStructure.PlaceNameAddress3
                    mobjCargo.ReceiptLocationCategory = objSingaporePlaceStructure.PlaceCategory
                    ' Keeps the stored receipt code in step with the short code just found.
                    mobjCargo.ReceiptLocationCode = Me.cmbReceiptLocationCode.Text
                    mobjCargo.ReceiptLocationNameAddress = Me.txtReceiptLocationNameAddress1.Text.PadRight(86, " "c) & Me.txtReceiptLocationNameAddress2.Text.PadRight(85, " "c) & Me.txtReceiptLocationNameAddress3.Text.PadRight(85, " "c)
                Else
                    ' Not found: the description, address and category are cleared, and the code
                    ' combo keeps its text.
                    cmbReceiptLocationDescription.Text = ""
                    txtReceiptLocationNameAddress1.Text = ""
                    txtReceiptLocationNameAddress2.Text = ""
                    txtReceiptLocationNameAddress3.Text = ""
                    mobjCargo.ReceiptLocationCategory = ""
                    mobjCargo.ReceiptLocationCode = Me.cmbReceiptLocationCode.Text
                    mobjCargo.ReceiptLocationNameAddress = ""
                End If
            Else
                'Let the Code handle population
                cmbReceiptLocationDescription.Text = ""
                ' Blank short code: the code combo is left as it is and stored on the cargo again.
                txtReceiptLocationNameAddress1.Text = ""
                txtReceiptLocationNameAddress2.Text = ""
                txtReceiptLocationNameAddress3.Text = ""
                mobjCargo.ReceiptLocationCategory = ""
                mobjCargo.ReceiptLocationCode = Me.cmbReceiptLocationCode.Text
                mobjCargo.ReceiptLocationNameAddress = ""
            End If

            'Call the field change state
            If mobjDeclarationField IsNot Nothing Then
                ' Check Rules
                mobjDeclarationField.ChangeStateReceiptLocationNameRule01(Me.cmbReceiptLocationCode.Text)
                ' Only the dutiable-quantity and in-transport rules are re-run for a receipt
                ' change.
                If mobjCargo IsNot Nothing Then
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, Me.cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
                End If
            End If
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Short Code: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Receipt counterpart of FillReleaseLocationCodeDescription: InhouseShortCode of Nothing
    ''' clears the description, any other result shows PlaceDescription.
    ''' </summary>
    Private Sub FillReceiptLocationCodeDescription(ByVal strShortCode As String)
        Dim objSingaporePlace As ISingaporePlace
        Dim objSingaporePlaceStructure As structSingaporePlace
        Try
            objSingaporePlace = New SingaporePlaceDC
            objSingaporePlaceStructure = objSingaporePlace.LoadRecordByShCd(strShortCode)
            objSingaporePlace = Nothing

            If objSingaporePlaceStructure.InhouseShortCode Is Nothing Then
                Me.cmbReceiptLocationDescription.Text = ""
            Else
                Me.cmbReceiptLocationDescription.Text = objSingaporePlaceStructure.PlaceDescription
            End If
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Code Description: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
            ' Cleared in Finally, so the error path also drops the structure.
            objSingaporePlaceStructure = Nothing
        End Try
    End Sub

    ' Receipt Location Name Address
    Private Sub txtReceiptLocationNameAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceiptLocationNameAddress1.Validated
        ' Receipt counterpart of the release address handler: all three boxes are repacked into
        ' one string on every change.
        Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            If Len(Trim(Me.txtReceiptLocationNameAddress1.Text & Me.txtReceiptLocationNameAddress2.Text & Me.txtReceiptLocationNameAddress3.Text)) <> 0 Then
                ' Same widths and the same trimming of box 3's padding. For example, 86, "" and ""
                ' give 86+0, then 85, then nothing, 171 characters. A box over its width raises an
                ' exception through Space.
                mobjCargo.ReceiptLocationNameAddress = objControl.Text & Space((86 - objControl.Text.Length)) & Me.txtReceiptLocationNameAddress2.Text & Space((85 - Me.txtReceiptLocationNameAddress2.Text.Length)) & Me.txtReceiptLocationNameAddress3.Text & Space(85 - (Me.txtReceiptLocationNameAddress3.Text.Length)).Trim
            Else
                mobjCargo.ReceiptLocationNameAddress = ""
            End If
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Name/Address 1: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    Private Sub txtReceiptLocationNameAddress2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceiptLocationNameAddress2.Validated
        Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            If Len(Trim(Me.txtReceiptLocationNameAddress1.Text & Me.txtReceiptLocationNameAddress2.Text & Me.txtReceiptLocationNameAddress3.Text)) <> 0 Then
                ' Box 2 version of the same packing.
                mobjCargo.ReceiptLocationNameAddress = Me.txtReceiptLocationNameAddress1.Text & Space((86 - Me.txtReceiptLocationNameAddress1.Text.Length)) & objControl.Text & Space((85 - objControl.Text.Length)) & Me.txtReceiptLocationNameAddress3.Text & Space(85 - (Me.txtReceiptLocationNameAddress3.Text.Length)).Trim
            Else
                mobjCargo.ReceiptLocationNameAddress = ""
            End If
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Name/Address 2: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    Private Sub txtReceiptLocationNameAddress3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReceiptLocationNameAddress3.Validated
        Dim objControl As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            If Len(Trim(Me.txtReceiptLocationNameAddress1.Text & Me.txtReceiptLocationNameAddress2.Text & Me.txtReceiptLocationNameAddress3.Text)) <> 0 Then
                ' Box 3 version of the same packing.
                mobjCargo.ReceiptLocationNameAddress = Me.txtReceiptLocationNameAddress1.Text & Space(86 - Me.txtReceiptLocationNameAddress1.Text.Length) & Me.txtReceiptLocationNameAddress2.Text & Space(85 - (Me.txtReceiptLocationNameAddress2.Text.Length)) & objControl.Text & Space(85 - objControl.Text.Length).Trim
            Else
                mobjCargo.ReceiptLocationNameAddress = ""
            End If
        Catch Ex As Exception
            MessageBox.Show("Receipt Location Name/Address 3: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub
    ''' <summary>
    ''' Receives "FieldName=State" strings from the DeclarationField rules and passes the state to
    ''' Field.ChangeState for the matching control. Field names not listed in the Select below are
    ''' ignored, so rules about fields not on this form have no effect here.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strValue As String
            Dim strFieldName As String
            Dim strNewState As String
            ' The event sender is the message itself. A sender that is not a String makes the cast
            ' fail, and the Catch below handles it.
            strValue = CType(sender, String)
            strFieldName = ""
            strNewState = ""
            ' For "ReleaseLocationCode=X", InStr returns the 1-based position 20, so Substring(20)
            ' gives "X" and Substring(0, 19) gives the field name. Text with no "=" makes InStr
            ' return 0 and Substring(0, -1) throw. An empty or blank message leaves the field name
            ' "", which matches no case.
            If Len(Trim(strValue)) > 0 Then
                strNewState = strValue.Substring(InStr(1, strValue, "="))
                strFieldName = strValue.Substring(0, InStr(1, strValue, "=") - 1)
            End If

            Select Case strFieldName
                Case "CargoPackingType"
                    Field.ChangeState(Me.cmbCargoPackingType, strNewState)
                Case "ReleaseLocationCode"
                    Field.ChangeState(Me.cmbReleaseLocationCode, strNewState)
                Case "ReceiptLocationCode"
                    Field.ChangeState(Me.cmbReceiptLocationCode, strNewState)
                ' The name rules change the state of the first address box only; boxes 2 and 3 are
                ' not switched here.
                Case "ReleaseLocationName"
                    Field.ChangeState(Me.txtReleaseLocationNameAddress1, strNewState)
                Case "ReceiptLocationName"
                    Field.ChangeState(Me.txtReceiptLocationNameAddress1, strNewState)
            End Select
            strNewState = Nothing
            strFieldName = Nothing
        Catch Ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01A-State_Change: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both add buttons. Add_SingaporePlace runs first, then the full place list is
    ''' fetched again and set as the source of all six location combos, so the receipt and release
    ''' lists always come from the same table. The texts shown are saved and put back around each
    ''' rebuild.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd2.Click, btnAdd1.Click
        Dim strReleaseLocationShortCode As String = ""
        Dim strReleaseLocationCode As String = ""
        Dim strReleaseLocationDescription As String = ""
        Dim strReceiptLocationShortCode As String = ""
        Dim strReceiptLocationCode As String = ""
        Dim strReceiptLocationDescription As String = ""
        Dim objDataSet As DataSet
        Dim objSingaporePlace As ISingaporePlace
        Dim dtblData As DataTable = Nothing

        Try
            ' Populate Items
            Call Add_SingaporePlace()

            ' Fetched after Add_SingaporePlace returns, so the lists built below reflect the place
            ' data as it stands after that call.
            objSingaporePlace = New SingaporePlaceDC
            objDataSet = objSingaporePlace.LoadProxy
            objSingaporePlace = Nothing
            ' dtblData is Nothing here, so the first table of the DataSet is always used.
            If dtblData Is Nothing Then dtblData = objDataSet.Tables(0)

            ' Save Current Text
            strReleaseLocationShortCode = Me.cmbReleaseLocationShortCode.Text
            ' Resetting SelectedIndex and clearing Items can blank a combo's text, so the three
            ' release texts are saved first and written back after the rebuild.
            strReleaseLocationCode = Me.cmbReleaseLocationCode.Text
            strReleaseLocationDescription = Me.cmbReleaseLocationDescription.Text
            With cmbReleaseLocationShortCode
                'Clear
                Me.cmbReleaseLocationShortCode.SelectedIndex = -1
                Me.cmbReleaseLocationShortCode.Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                .SourceDataString = mastrSingaporePlaceShortCode
                .SourceDataTable = dtblData
                Me.cmbReleaseLocationShortCode.Invalidate()
            End With
            With cmbReleaseLocationCode
                'Clear
                Me.cmbReleaseLocationCode.SelectedIndex = -1
                Me.cmbReleaseLocationCode.Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                .SourceDataString = mastrSingaporePlaceCode
                .SourceDataTable = dtblData
                Me.cmbReleaseLocationCode.Invalidate()
            End With
            With cmbReleaseLocationDescription
                'Clear
                Me.cmbReleaseLocationDescription.SelectedIndex = -1
                Me.cmbReleaseLocationDescription.Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                .SourceDataString = mastrSingaporePlaceDescription
                .SourceDataTable = dtblData
                Me.cmbReleaseLocationDescription.Invalidate()
            End With

            ' Restored as plain text: no Validated handler runs, so the cargo and the rules are
            ' not touched by the rebuild.
            Me.cmbReleaseLocationShortCode.Text = strReleaseLocationShortCode
            Me.cmbReleaseLocationCode.Text = strReleaseLocationCode
            Me.cmbReleaseLocationDescription.Text = strReleaseLocationDescription

            ' Save Current Text
            strReceiptLocationShortCode = Me.cmbReceiptLocationShortCode.Text
            ' The same save, rebuild and restore is done for the three receipt combos.
            strReceiptLocationCode = Me.cmbReceiptLocationCode.Text
            strReceiptLocationDescription = Me.cmbReceiptLocationDescription.Text
            With cmbReceiptLocationShortCode
                'Clear
                Me.cmbReceiptLocationShortCode.SelectedIndex = -1
                Me.cmbReceiptLocationShortCode.Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                .SourceDataString = mastrSingaporePlaceShortCode
                .SourceDataTable = dtblData
                Me.cmbReceiptLocationShortCode.Invalidate()
            End With
            With cmbReceiptLocationCode
                'Clear
                Me.cmbReceiptLocationCode.SelectedIndex = -1
                Me.cmbReceiptLocationCode.Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                .SourceDataString = mastrSingaporePlaceCode
                .SourceDataTable = dtblData
                Me.cmbReceiptLocationCode.Invalidate()
            End With
            With cmbReceiptLocationDescription
                'Clear
                Me.cmbReceiptLocationDescription.SelectedIndex = -1
                Me.cmbReceiptLocationDescription.Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
                .SourceDataString = mastrSingaporePlaceDescription
                .SourceDataTable = dtblData
                Me.cmbReceiptLocationDescription.Invalidate()
            End With

            ' Receipt texts written back after the rebuild, again without raising Validated.
            Me.cmbReceiptLocationShortCode.Text = strReceiptLocationShortCode
            Me.cmbReceiptLocationCode.Text = strReceiptLocationCode
            Me.cmbReceiptLocationDescription.Text = strReceiptLocationDescription
        Catch Ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01A-btnAdd1_Click: " & Ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        Finally
            ' Runs on success and on error alike. objDataSet is Nothing on the error path if the
            ' load did not complete.
            objDataSet = Nothing
            strReleaseLocationShortCode = Nothing
            strReleaseLocationCode = Nothing
            strReleaseLocationDescription = Nothing
            strReceiptLocationShortCode = Nothing
            strReceiptLocationCode = Nothing
            strReceiptLocationDescription = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Empties the items of all six location combos, skipping any already empty, and drops
    ''' mdsSingaporePlace. The packing type combo and mbolListLoaded are left as they are.
    ''' </summary>
    Public Sub CheckAndClear_Cargo01AList()
        If Me.cmbReceiptLocationCode.Items.Count <> 0 Then
            Me.cmbReceiptLocationCode.Items.Clear()
        End If
        If Me.cmbReceiptLocationDescription.Items.Count <> 0 Then
            Me.cmbReceiptLocationDescription.Items.Clear()
        End If
        If Me.cmbReceiptLocationShortCode.Items.Count <> 0 Then
            Me.cmbReceiptLocationShortCode.Items.Clear()
        End If
        If Me.cmbReleaseLocationCode.Items.Count <> 0 Then
            Me.cmbReleaseLocationCode.Items.Clear()
        End If
        If Me.cmbReleaseLocationDescription.Items.Count <> 0 Then
            Me.cmbReleaseLocationDescription.Items.Clear()
        End If
        If Me.cmbReleaseLocationShortCode.Items.Count <> 0 Then
            Me.cmbReleaseLocationShortCode.Items.Clear()
        End If

        ' Dropped here only; no method of this class assigns this field.
        Me.mdsSingaporePlace = Nothing
    End Sub


End Class
