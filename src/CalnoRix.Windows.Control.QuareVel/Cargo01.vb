' Edits the cargo part of a permit: packing type, release, receipt and storage locations, their
' addresses, and an exhibition or temporary import start date. The host sets the Cargo, Header,
' Items, Transports, a DeclarationField and the lookup sources through properties. Bind_Controls
' then fills the lists once, copies the cargo into the controls and runs Init_State. Each
' Validated handler writes its control into the cargo, looks places up through SingaporePlaceDC,
' fills the linked controls and calls DeclarationField rules, whose StateChange answers
' State_Change routes to ChangeState. Addresses are kept in the cargo as one string made of
' segments of 86, 85 and 85 characters.
Imports QuareVel.UC
Imports CalnoRix.Utilities

Public Class Cargo01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Read once, when the control is built. CargoPackingType.xml is appended to it directly, so
    ''' the lookup path depends on whatever separator this value ends with.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' The cargo being edited. Every Validated handler writes into it without first checking it, so
    ''' a cargo must be set through the constructor or PermitCargo before the user can leave any
    ''' field. Load only binds when one is present.
    ''' </summary>
    Private mobjCargo As Cargo
    ''' <summary>
    ''' Its MessageType and DeclarationType are passed to the rule calls. The first three characters
    ''' of MessageType decide whether the start date controls are shown at all.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' Supplies IsAllSGCountryOrigin and IsDutiable to the rules run after a release or receipt
    ''' location changes.
    ''' </summary>
    Private mobjItems As Items
    ''' <summary>
    ''' Read only by Init_State, and only when it holds at least one transport, to tell the storage
    ''' location rule whether an out transport mode exists.
    ''' </summary>
    Private mobjTransports As Transports

    '''''''''''''''''''''''''''''''''''''
    ' DeclarationField Class references
    '''''''''''''''''''''''''''''''''''''
    Dim WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Lookup data handed in by the host. Each DataTable is given to a combo as SourceDataTable and
    ''' each string array as SourceDataString. The single place table feeds the code, short code and
    ''' description combos alike, and Load_List_Choices binds a table only when it is not Nothing.
    ''' </summary>
    Dim mtblCargoPackingType As DataTable = Nothing
    Dim mastrCargoPackingType() As String
    Dim mtblSingaporePlaceCode As DataTable = Nothing
    Dim mastrSingaporePlaceCode() As String
    Dim mtblSingaporePlaceShortCode As DataTable = Nothing
    Dim mastrSingaporePlaceShortCode() As String
    Dim mastrSingaporePlaceDescription() As String
    Dim mobjSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
    Dim mdsSingaporePlace As DataSet
    ''' <summary>
    ''' Set once Load_List_Choices has bound the lists; after that, calls to it only reset the
    ''' selections. Nothing in this class sets it back to False, CheckAndClear_Cargo01List included.
    ''' </summary>
    Dim mbolListLoaded As Boolean = False

    ''' <summary>
    ''' Designer constructor. A cargo must still be given through PermitCargo, followed by a call to
    ''' Bind_Controls, before the controls show anything.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Takes the cargo up front, so Load can bind it as soon as the control loads.
    ''' </summary>
    Public Sub New(ByRef objCargo As Cargo)
        InitializeComponent()
        mobjCargo = objCargo
    End Sub

    ''' <summary>
    ''' The only readable property, through which the host reads the edited cargo back. Setting it
    ''' does not rebind the controls, so Bind_Controls must be called after it.
    ''' </summary>
    Public Property PermitCargo() As Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal value As Cargo)
            mobjCargo = value
        End Set
    End Property

    ''' <summary>
    ''' This property and the write-only ones below only store what they receive. Nothing is
    ''' reloaded or re-evaluated until Bind_Controls or a Validated handler next runs, so all of
    ''' them should be set before binding.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As Items
        Set(ByVal value As Items)
            mobjItems = value
        End Set
    End Property

    Public WriteOnly Property PermitTransports() As Transports
        Set(ByVal value As Transports)
            mobjTransports = value
        End Set
    End Property

    ''' <summary>
    ''' Packing type sources for cmbCargoPackingType. They are read only on the first
    ''' Load_List_Choices call.
    ''' </summary>
    Public WriteOnly Property CargoPackingTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCargoPackingType = value
        End Set
    End Property

    Public WriteOnly Property CargoPackingTypeDataString() As String()
        Set(ByVal value As String())
            mastrCargoPackingType = value
        End Set
    End Property

    ''' <summary>
    ''' Bound to all eight location combos on the first Load_List_Choices call. The DropDown
    ''' handlers and btnAdd1_Click bind freshly queried tables instead of this one.
    ''' </summary>
    Public WriteOnly Property SingaporePlaceCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblSingaporePlaceCode = value
        End Set
    End Property

    ''' <summary>
    ''' This array and the next two go, as SourceDataString, to the short code, code and description
    ''' combos respectively. The description array feeds only the release and receipt description
    ''' combos, since there is no storage description combo.
    ''' </summary>
    Public WriteOnly Property SingaporePlaceShortCodeDataString() As String()
        Set(ByVal value As String())
            mastrSingaporePlaceShortCode = value
        End Set
    End Property

    Public WriteOnly Property SingaporePlaceCodeDataString() As String()
        Set(ByVal value As String())
            mastrSingaporePlaceCode = value
        End Set
    End Property

    Public WriteOnly Property SingaporePlaceDescriptionDataString() As String()
        Set(ByVal value As String())
            mastrSingaporePlaceDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Because the field is declared WithEvents, assigning it also hooks its StateChange event to
    ''' State_Change. While it is Nothing, every rule call in this class is skipped.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Private Sub Cargo01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The last assignment wins, so the picker opens empty. Bind_Controls later sets the
        ' cargo's date, or DBNull again; a form that bound the cargo before its tab was shown
        ' (OUTUPD) has it put back here.
        dtpExhibitionTemporaryImportPeriodStart.Value = Now.Date
        dtpExhibitionTemporaryImportPeriodStart.Value = DBNull.Value
        ' Without a cargo the control stays unbound, and the host then has to set PermitCargo and
        ' call Bind_Controls itself.
        If mobjCargo IsNot Nothing Then Call Bind_Controls()
    End Sub

    ''' <summary>
    ''' Binds every combo list on its first call and only resets the selections on later calls, so
    ''' the sources given through the properties are read just once. Each combo has its selection
    ''' dropped and its items emptied before the new sources are set. Errors are rethrown to
    ''' Bind_Controls, which in turn rethrows them to its caller.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                'C Cargo Packaging Type
                cmbCargoPackingType.SelectedIndex = -1
                ' Emptying the items first keeps entries from any earlier binding out of the list.
                cmbCargoPackingType.Items.Clear()
                cmbCargoPackingType.LoadingType = 1
                cmbCargoPackingType.SourceDataString = mastrCargoPackingType
                ' When no table was handed in, the string array is the only source the combo gets.
                If Not mtblCargoPackingType Is Nothing Then
                    cmbCargoPackingType.SourceDataTable = mtblCargoPackingType
                End If

                'D Receipt Location Code
                cmbReceiptLocationShortCode.SelectedIndex = -1
                cmbReceiptLocationShortCode.Items.Clear()
                cmbReceiptLocationShortCode.LoadingType = 1
                cmbReceiptLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                ' The short code combos are bound to the same place table as the code combos, not
                ' to a separate short code table.
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbReceiptLocationShortCode.SourceDataTable = mtblSingaporePlaceCode
                End If

                cmbReceiptLocationCode.SelectedIndex = -1
                cmbReceiptLocationCode.Items.Clear()
                cmbReceiptLocationCode.LoadingType = 1
                cmbReceiptLocationCode.SourceDataString = mastrSingaporePlaceCode
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbReceiptLocationCode.SourceDataTable = mtblSingaporePlaceCode
                End If

                cmbReceiptLocationDescription.SelectedIndex = -1
                cmbReceiptLocationDescription.Items.Clear()
                cmbReceiptLocationDescription.LoadingType = 1
                cmbReceiptLocationDescription.SourceDataString = mastrSingaporePlaceDescription
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbReceiptLocationDescription.SourceDataTable = mtblSingaporePlaceCode
                End If

                'E Release Location Code
                cmbReleaseLocationShortCode.SelectedIndex = -1
                cmbReleaseLocationShortCode.Items.Clear()
                cmbReleaseLocationShortCode.LoadingType = 1
                cmbReleaseLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbReleaseLocationShortCode.SourceDataTable = mtblSingaporePlaceCode
                End If

                cmbReleaseLocationCode.SelectedIndex = -1
                cmbReleaseLocationCode.Items.Clear()
                cmbReleaseLocationCode.LoadingType = 1
                cmbReleaseLocationCode.SourceDataString = mastrSingaporePlaceCode
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbReleaseLocationCode.SourceDataTable = mtblSingaporePlaceCode
                End If

                cmbReleaseLocationDescription.SelectedIndex = -1
                cmbReleaseLocationDescription.Items.Clear()
                cmbReleaseLocationDescription.LoadingType = 1
                cmbReleaseLocationDescription.SourceDataString = mastrSingaporePlaceDescription
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbReleaseLocationDescription.SourceDataTable = mtblSingaporePlaceCode
                End If

                'F Storage Location Code
                cmbStorageLocationShortCode.SelectedIndex = -1
                cmbStorageLocationShortCode.Items.Clear()
                cmbStorageLocationShortCode.LoadingType = 1
                cmbStorageLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbStorageLocationShortCode.SourceDataTable = mtblSingaporePlaceCode
                End If

                cmbStorageLocationCode.SelectedIndex = -1
                cmbStorageLocationCode.Items.Clear()
                cmbStorageLocationCode.LoadingType = 1
                cmbStorageLocationCode.SourceDataString = mastrSingaporePlaceCode
                If Not mtblSingaporePlaceCode Is Nothing Then
                    cmbStorageLocationCode.SourceDataTable = mtblSingaporePlaceCode
                End If
                ' Set only after the packing type combo and all eight location combos were bound.
                ' An exception part way through leaves it False, so the next call starts over.
                mbolListLoaded = True
            Else
                'C Cargo Packaging Type
                cmbCargoPackingType.SelectedIndex = -1

                'E Release Location Code
                cmbReleaseLocationCode.SelectedIndex = -1
                ' On later calls the items stay loaded. Only the selections are reset, before
                ' Bind_Controls writes the cargo's values into the combo texts.
                cmbReleaseLocationShortCode.SelectedIndex = -1
                cmbReleaseLocationDescription.SelectedIndex = -1

                'D Receipt Location Code
                cmbReceiptLocationCode.SelectedIndex = -1
                cmbReceiptLocationShortCode.SelectedIndex = -1
                cmbReceiptLocationDescription.SelectedIndex = -1

                'F Storage Location Code
                cmbStorageLocationShortCode.SelectedIndex = -1
                cmbStorageLocationCode.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets each field's starting state by calling the DeclarationField rules, whose results come
    ''' back through StateChange. It runs last in Bind_Controls, so the location combo texts it
    ''' passes already hold the cargo's codes. Without a DeclarationField it does nothing.
    ''' </summary>
    Private Sub Init_State()
        Dim bolIsOutTransportThere As Boolean = False
        Try
            If Not mobjDeclarationField Is Nothing Then

                If Not Me.mobjHeader Is Nothing Then

                    ' Mid with start 1 and length 3 takes the message type prefix. For example,
                    ' "INP" or "TNP" followed by anything hides the date controls, while any other
                    ' prefix lets ExhibitionTemporaryImportPeriodRule02 decide the date's state
                    ' from the message and declaration type.
                    Select Case Mid(mobjHeader.MessageType, 1, 3)
                        Case "INP", "TNP"
                            Me.lblStartDate.Visible = False
                            Me.lblDateFormat.Visible = False
                            dtpExhibitionTemporaryImportPeriodStart.Visible = False
                            ' Mandatory is cleared as well as Visible, so the hidden picker is not
                            ' flagged as mandatory.
                            dtpExhibitionTemporaryImportPeriodStart.Mandatory = False
                            tbxStartDateValidator.Visible = False
                        Case Else
                            'exhibition temporary import period start date
                            mobjDeclarationField.ChangeStateExhibitionTemporaryImportPeriodRule02(mobjHeader.MessageType, mobjHeader.DeclarationType)
                    End Select

                End If

                'cargo packing type
                mobjDeclarationField.ChangeStateCargoPackingTypeRule00(mobjHeader.MessageType)
                'release location code
                mobjDeclarationField.ChangeStateReleaseLocationCodeRule00(mobjHeader.MessageType)
                'receipt location code
                mobjDeclarationField.ChangeStateReceiptLocationCodeRule00(mobjHeader.MessageType)

                ' The in-transport rule takes the current release and receipt codes from the
                ' combos and their categories from the cargo.
                If Not mobjCargo Is Nothing Then
                    'storage location code
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
                End If

                If Not mobjTransports Is Nothing Then
                    ' An empty Transports skips the storage rule altogether, rather than passing
                    ' False to it.
                    If mobjTransports.Count <> 0 Then
                        'storage location code
                        bolIsOutTransportThere = mobjTransports.ThereIsOutTransportMode()
                        mobjDeclarationField.ChangeStateStorageLocationCodeRule01(bolIsOutTransportThere)
                    End If
                End If

            End If

        Catch ex As Exception
            Throw ex
        Finally
            bolIsOutTransportThere = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Copies the cargo into the controls in a fixed order: lists first, then packing type,
    ''' release, receipt and storage locations, then the date, and finally Init_State. Setting a
    ''' combo's Text from code does not raise Validated, so the cargo is not rewritten here. The
    ''' only exception is the packing type, whose handler is called directly. mobjCargo must be set,
    ''' and any error is rethrown to the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Dim shtLength As Integer
            ' The lists are loaded or their selections reset before any Text is written, so that
            ' the reset does not undo the values written below.
            Call Load_List_Choices()
            '1. Cargo Packing Type
            cmbCargoPackingType.Text = mobjCargo.CargoPackingType
            ' Calling the handler directly fills the packing type description and runs the
            ' container rule, as if the user had left the field.
            Call cmbCargoPackingType_Validated(cmbCargoPackingType, System.EventArgs.Empty)
            '2. Release Location
            cmbReleaseLocationCode.Text = mobjCargo.ReleaseLocationCode
            cmbReleaseLocationShortCode.Text = mobjCargo.ReleaseLocationShortCode
            ' The description is looked up from the short code now in the combo, not taken from
            ' the cargo.
            Call FillReleaseLocationCodeDescription(cmbReleaseLocationShortCode.Text)
            'Release Location Address
            shtLength = mobjCargo.ReleaseLocationNameAddress.Length
            ' More than 171 characters means the third segment has content, while 87 to 171
            ' characters means only two segments do.
            If shtLength > 171 Then
                txtReleaseLocationNameAddress1.Text = mobjCargo.ReleaseLocationNameAddress.Substring(0, 86).Trim
                txtReleaseLocationNameAddress2.Text = mobjCargo.ReleaseLocationNameAddress.Substring(86, 85).Trim
                txtReleaseLocationNameAddress3.Text = mobjCargo.ReleaseLocationNameAddress.Substring(171, mobjCargo.ReleaseLocationNameAddress.Length - 171).Trim
            ElseIf shtLength > 86 Then
                txtReleaseLocationNameAddress1.Text = mobjCargo.ReleaseLocationNameAddress.Substring(0, 86).Trim
                txtReleaseLocationNameAddress2.Text = mobjCargo.ReleaseLocationNameAddress.Substring(86, mobjCargo.ReleaseLocationNameAddress.Length - 86).Trim
            Else
                txtReleaseLocationNameAddress1.Text = mobjCargo.ReleaseLocationNameAddress.Trim
            End If

            ''Receipt Location
            'Receipt Location Code
            cmbReceiptLocationCode.Text = mobjCargo.ReceiptLocationCode
            cmbReceiptLocationShortCode.Text = mobjCargo.ReceiptLocationShortCode
            Call FillReceiptLocationCodeDescription(cmbReceiptLocationShortCode.Text)
            'Receipt Location Address
            shtLength = mobjCargo.ReceiptLocationNameAddress.Length
            If shtLength > 171 Then
                txtReceiptLocationNameAddress1.Text = mobjCargo.ReceiptLocationNameAddress.Substring(0, 86).Trim
                txtReceiptLocationNameAddress2.Text = mobjCargo.ReceiptLocationNameAddress.Substring(86, 85).Trim
                txtReceiptLocationNameAddress3.Text = mobjCargo.ReceiptLocationNameAddress.Substring(171, mobjCargo.ReceiptLocationNameAddress.Length - 171).Trim
            ElseIf shtLength > 86 Then
                txtReceiptLocationNameAddress1.Text = mobjCargo.ReceiptLocationNameAddress.Substring(0, 86).Trim
                txtReceiptLocationNameAddress2.Text = mobjCargo.ReceiptLocationNameAddress.Substring(86, mobjCargo.ReceiptLocationNameAddress.Length - 86).Trim
            Else
                txtReceiptLocationNameAddress1.Text = mobjCargo.ReceiptLocationNameAddress.Trim
            End If

            ''Storage Location
            cmbStorageLocationCode.Text = mobjCargo.StorageLocationCode
            ' The storage short code is shown as stored. No storage description or category lookup
            ' is done while binding.
            cmbStorageLocationShortCode.Text = mobjCargo.StorageLocationShortCode

            ' CalnoRixConstant.MinDate in the cargo means no date and is shown as an empty picker.
            ' The picker's Validated handler turns an empty picker back into MinDate, so the round
            ' trip keeps the marker.
            If mobjCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate Then
                dtpExhibitionTemporaryImportPeriodStart.Value = DBNull.Value
            Else
                dtpExhibitionTemporaryImportPeriodStart.Value = mobjCargo.ExhibitionTemporaryImportPeriodStart
            End If

            ' Runs only after every control holds the cargo's values, because the rules read the
            ' combo texts.
            Call Init_State()

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub
    'Func 1 - Cargo Packing Type
    Private Sub cmbCargoPackingType_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCargoPackingType.Validated
        ' Writes the typed packing type to the cargo, lets the container rule react to it, and
        ' shows the description returned for it. Bind_Controls also calls it directly, with
        ' cmbCargoPackingType as the sender. On error it shows a message box, writes to the
        ' exception log only for administrators, and always logs to ErrorDatabase; every handler
        ' below closes the same way.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New Utilities.CalnoRixData
        Dim strShortDesc As String = ""
        Dim bolIsOutTransportThere As Boolean = False
        Try
            mobjCargo.CargoPackingType = cmb.Text

            If Not mobjDeclarationField Is Nothing Then
                ' Logic for enabling&disabling the next fields
                'Container information
                mobjDeclarationField.ChangeStateContainerRule01(cmb.Text, Me.mobjHeader.MessageType, Me.mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, Me.cmbReceiptLocationCode.Text, Me.mobjHeader.StrategicGoodsIndicator)
            End If

            ' The description comes from CargoPackingType.xml under the directory read at
            ' construction. Whatever GetDescription returns, an empty result included, replaces
            ' the box text.
            strShortDesc = objData.GetDescription(cmb.Text, mstrXMLPath & "CargoPackingType.xml", Nothing, 1)
            txtCargoPackingType.Text = strShortDesc

            strShortDesc = Nothing
            objData = Nothing
        Catch ex As Exception
            MessageBox.Show("Cargo Packing Type: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReleaseLocationCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationCode.DropDown
        ' Each time the list opens, the full place set is fetched again through LoadProxy and
        ' bound. The local table starts as Nothing, so the first table of the returned set is
        ' always the one used.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxy()
            objSingaporePlace = Nothing

            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            cmbReleaseLocationCode.Items.Clear()
            cmbReleaseLocationCode.LoadingType = 1
            ' The string array is still the one handed in by the host. Only the table is freshly
            ' queried.
            cmbReleaseLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbReleaseLocationCode.SourceDataTable = tblSingaporePlaceCode
            cmbReleaseLocationCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Release Location Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReleaseLocationCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationCode.Validated
        ' Stores the code in the cargo. When the code is not blank, it looks the place up by code
        ' to fill the short code list, the description, the address boxes and the cargo's
        ' category, short code and address. It then runs the rules that depend on the release
        ' location. A blank code skips the lookup, so the short code, address and category already
        ' in the cargo keep their values.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New CalnoRixData
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing

        Dim bolIsOutTransportThere As Boolean = False

        Try
            mobjCargo.ReleaseLocationCode = cmb.Text

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'Fill information concerning  release location
            If Len(cmb.Text.Trim) <> 0 Then
                objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
                ' LoadProxyByCode returns the places matching the code, and its first table
                ' narrows the short code list to those places.
                dsSingaporePlace = objSingaporePlace.LoadProxyByCode(cmb.Text)
                objSingaporePlace = Nothing

                If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

                'Fill Short Code
                cmbReleaseLocationShortCode.Items.Clear()
                cmbReleaseLocationShortCode.LoadingType = 1
                cmbReleaseLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                cmbReleaseLocationShortCode.SourceDataTable = tblSingaporePlaceCode
                cmbReleaseLocationShortCode.Invalidate()

                'Fill Info by location selected
                If tblSingaporePlaceCode.Rows.Count = 1 Then
                    Dim dr As DataRow = tblSingaporePlaceCode.Rows(0)
                    cmbReleaseLocationCode.Text = dr.Item("Place_Code").ToString
                    cmbReleaseLocationShortCode.Text = dr.Item("Inhouse_Short_Code").ToString
                    cmbReleaseLocationDescription.Text = dr.Item("Place_Description").ToString

                    txtReleaseLocationNameAddress1.Text = dr.Item("Place_Name_Address_1").ToString
                    txtReleaseLocationNameAddress2.Text = dr.Item("Place_Name_Address_2").ToString
                    txtReleaseLocationNameAddress3.Text = dr.Item("Place_Name_Address_3").ToString

                    mobjCargo.ReleaseLocationCategory = dr.Item("Place_Category").ToString
                    mobjCargo.ReleaseLocationShortCode = cmbReleaseLocationShortCode.Text
                    ' PadRight gives each line a fixed width, 86 + 85 + 85 = 256 characters in
                    ' all. For example, "A", "B" and "C" become "A" plus 85 spaces, "B" plus 84
                    ' spaces and "C" plus 84 spaces. This is the layout Bind_Controls splits again
                    ' at 86 and 171.
                    mobjCargo.ReleaseLocationNameAddress = txtReleaseLocationNameAddress1.Text.PadRight(86, " ") & txtReleaseLocationNameAddress2.Text.PadRight(85, " ") & txtReleaseLocationNameAddress3.Text.PadRight(85, " ")

                    ' Looks the description up again by short code, which overwrites the
                    ' description just taken from the row.
                    Call FillReleaseLocationCodeDescription(mobjCargo.ReleaseLocationShortCode)
                Else
                    cmbReleaseLocationShortCode.Text = ""
                    cmbReleaseLocationDescription.Text = ""
                    txtReleaseLocationNameAddress1.Text = ""
                    txtReleaseLocationNameAddress2.Text = ""
                    txtReleaseLocationNameAddress3.Text = ""
                    cmbReleaseLocationDescription.Text = ""

                    ' The cleared short code is written to the cargo, so it ends up empty along
                    ' with the address and category.
                    mobjCargo.ReleaseLocationShortCode = cmbReleaseLocationShortCode.Text
                    mobjCargo.ReleaseLocationNameAddress = ""
                    mobjCargo.ReleaseLocationCategory = ""
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''

            If Not mobjDeclarationField Is Nothing Then
                ''''''''''''''''''
                '' This method is necessary because this field need refresh
                mobjDeclarationField.ChangeStateReleaseLocationNameRule01(cmb.Text)
                '''''''''''''''''''' 

                If Not mobjCargo Is Nothing Then
                    If Not mobjItems Is Nothing Then
                        ' The all-Singapore-origin flag from the items is held in
                        ' bolIsOutTransportThere and passed to the supply indicator rule. It stays
                        ' False when no items were set.
                        bolIsOutTransportThere = mobjItems.IsAllSGCountryOrigin
                    End If
                    ' The rules run against the release category just stored. The in-transport and
                    ' out-transport rules also read the receipt and storage combo texts and the
                    ' receipt and storage categories as they stand.
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule02(mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCategory, bolIsOutTransportThere)
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                    mobjDeclarationField.ChangeStatePrevPermitNoRule(mobjCargo.ReleaseLocationCategory, mobjHeader.MessageType, mobjHeader.DeclarationType)
                    'storage location code
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmb.Text, mobjCargo.ReleaseLocationCategory, cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
                    'Storage location code
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmb.Text, cmbReceiptLocationCode.Text, cmbStorageLocationCode.Text, mobjCargo.StorageLocationCategory)

                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Release Location Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            bolIsOutTransportThere = Nothing
        End Try
    End Sub

    Private Sub cmbReleaseLocationShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationShortCode.DropDown
        ' Lists only the places matching the current release code, so the short codes offered
        ' depend on what is typed in cmbReleaseLocationCode. The code text is passed to the query
        ' exactly as typed.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxyByCode(cmbReleaseLocationCode.Text)
            objSingaporePlace = Nothing

            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            Me.cmbReleaseLocationShortCode.Items.Clear()
            cmbReleaseLocationShortCode.LoadingType = 1
            cmbReleaseLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbReleaseLocationShortCode.SourceDataTable = tblSingaporePlaceCode
            cmbReleaseLocationShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Release Location Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReleaseLocationShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReleaseLocationShortCode.Validated
        ' The reverse path of the code handler: the short code is looked up as one record through
        ' LoadRecordByShCd, and a found record fills the code, description, address boxes and the
        ' cargo's code, address and category. A blank or unknown short code clears the
        ' description, the address boxes and the cargo's address and category, and writes the code
        ' combo's current text to the cargo. The same release rules then run, using the code
        ' combo's text.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim strSingaporePlace As TradEConnectShared.Structures.structSingaporePlace

        Dim bolIsOutTransportThere As Boolean = False
        Try
            mobjCargo.ReleaseLocationShortCode = cmb.Text

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'Fill information concerning  release location
            If Len(cmb.Text.Trim) <> 0 Then
                objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
                strSingaporePlace = objSingaporePlace.LoadRecordByShCd(cmb.Text)
                objSingaporePlace = Nothing

                ' A Nothing PlaceCode in the returned structure is how these handlers tell that no
                ' place has this short code.
                If Not strSingaporePlace.PlaceCode Is Nothing Then
                    cmbReleaseLocationCode.Text = strSingaporePlace.PlaceCode
                    cmbReleaseLocationDescription.Text = strSingaporePlace.PlaceDescription
                    txtReleaseLocationNameAddress1.Text = strSingaporePlace.PlaceNameAddress1
                    txtReleaseLocationNameAddress2.Text = strSingaporePlace.PlaceNameAddress2
                    txtReleaseLocationNameAddress3.Text = strSingaporePlace.PlaceNameAddress3
                    mobjCargo.ReleaseLocationCode = cmbReleaseLocationCode.Text
                    ' Same fixed 86, 85, 85 layout as the code handler.
                    mobjCargo.ReleaseLocationNameAddress = txtReleaseLocationNameAddress1.Text.PadRight(86, " ") & txtReleaseLocationNameAddress2.Text.PadRight(85, " ") & txtReleaseLocationNameAddress3.Text.PadRight(85, " ")
                    mobjCargo.ReleaseLocationCategory = strSingaporePlace.PlaceCategory
                    ' Passes the short code written to the cargo at the top, which equals the
                    ' combo text.
                    Call FillReleaseLocationCodeDescription(mobjCargo.ReleaseLocationShortCode)
                Else
                    cmbReleaseLocationDescription.Text = ""
                    txtReleaseLocationNameAddress1.Text = ""
                    txtReleaseLocationNameAddress2.Text = ""
                    txtReleaseLocationNameAddress3.Text = ""
                    mobjCargo.ReleaseLocationCode = cmbReleaseLocationCode.Text
                    mobjCargo.ReleaseLocationNameAddress = ""
                    mobjCargo.ReleaseLocationCategory = ""
                End If
            Else
                cmbReleaseLocationDescription.Text = ""
                txtReleaseLocationNameAddress1.Text = ""
                txtReleaseLocationNameAddress2.Text = ""
                txtReleaseLocationNameAddress3.Text = ""
                mobjCargo.ReleaseLocationCode = cmbReleaseLocationCode.Text
                mobjCargo.ReleaseLocationNameAddress = ""
                mobjCargo.ReleaseLocationCategory = ""
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''

            If Not mobjDeclarationField Is Nothing Then
                ''''''''''''''''''
                '' This method is necessary because this field need refresh
                mobjDeclarationField.ChangeStateReleaseLocationNameRule01(cmbReleaseLocationCode.Text)
                '''''''''''''''''''' 

                If Not mobjCargo Is Nothing Then
                    If Not mobjItems Is Nothing Then
                        bolIsOutTransportThere = mobjItems.IsAllSGCountryOrigin
                    End If
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule02(mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCategory, bolIsOutTransportThere)
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                    mobjDeclarationField.ChangeStatePrevPermitNoRule(mobjCargo.ReleaseLocationCategory, mobjHeader.MessageType, mobjHeader.DeclarationType)
                    'storage location code
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
                    'Storage location code
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, cmbReceiptLocationCode.Text, cmbStorageLocationCode.Text, mobjCargo.StorageLocationCategory)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Release Location Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            bolIsOutTransportThere = Nothing
        End Try
    End Sub

    Private Sub FillReleaseLocationCodeDescription(ByVal strShortCode As String)
        ' Shows the description of the place with the given short code, or clears the description
        ' when there is none. Unlike the Validated handlers, it takes a Nothing InhouseShortCode,
        ' not a Nothing PlaceCode, as not found. Its errors are caught here, so a failed lookup
        ' does not stop the caller.
        Try
            Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
            Dim strSingaporePlace As TradEConnectShared.Structures.structSingaporePlace

            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            strSingaporePlace = objSingaporePlace.LoadRecordByShCd(strShortCode)
            objSingaporePlace = Nothing

            If Not strSingaporePlace.InhouseShortCode Is Nothing Then
                cmbReleaseLocationDescription.Text = strSingaporePlace.PlaceDescription
            Else
                cmbReleaseLocationDescription.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Release Location Code Description: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtReleaseLocationNameAddress1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReleaseLocationNameAddress1.Validated
        ' Rebuilds the cargo's whole address from all three boxes whenever one is left, so editing
        ' one line keeps the others. Boxes 1 and 2 are padded to 86 and 85 with Space, while Trim
        ' applies only to the last Space call, so box 3 is appended unpadded. For "A", "" and "C",
        ' the result is "A" plus 85 spaces, 85 spaces, then "C": 172 characters. A box longer than
        ' its width gives Space a negative count, which raises an error that the Catch reports,
        ' and the cargo address stays as it was.
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            ' When all three boxes are blank or contain only spaces, an empty address is stored
            ' instead of padding.
            If Len(Trim(txtReleaseLocationNameAddress1.Text & txtReleaseLocationNameAddress2.Text & txtReleaseLocationNameAddress3.Text)) <> 0 Then
                mobjCargo.ReleaseLocationNameAddress = txt.Text & Space(86 - txt.Text.Length) & txtReleaseLocationNameAddress2.Text & Space(85 - txtReleaseLocationNameAddress2.Text.Length) & txtReleaseLocationNameAddress3.Text & Space(85 - txtReleaseLocationNameAddress3.Text.Length).Trim
            Else
                mobjCargo.ReleaseLocationNameAddress = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Release Location Name/Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtReleaseLocationNameAddress2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReleaseLocationNameAddress2.Validated
        ' Same rebuild as the first line's handler, with the sender standing in for box 2.
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Len(Trim(txtReleaseLocationNameAddress1.Text & txtReleaseLocationNameAddress2.Text & txtReleaseLocationNameAddress3.Text)) <> 0 Then
                mobjCargo.ReleaseLocationNameAddress = txtReleaseLocationNameAddress1.Text & Space(86 - txtReleaseLocationNameAddress1.Text.Length) & txt.Text & Space(85 - txt.Text.Length) & txtReleaseLocationNameAddress3.Text & Space(85 - txtReleaseLocationNameAddress3.Text.Length).Trim
            Else
                mobjCargo.ReleaseLocationNameAddress = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Release Location Name/Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtReleaseLocationNameAddress3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReleaseLocationNameAddress3.Validated
        ' Same rebuild again, with the sender standing in for box 3, which is appended without
        ' padding.
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Len(Trim(txtReleaseLocationNameAddress1.Text & txtReleaseLocationNameAddress2.Text & txtReleaseLocationNameAddress3.Text)) <> 0 Then
                mobjCargo.ReleaseLocationNameAddress = txtReleaseLocationNameAddress1.Text & Space(86 - txtReleaseLocationNameAddress1.Text.Length) & txtReleaseLocationNameAddress2.Text & Space(85 - txtReleaseLocationNameAddress2.Text.Length) & txt.Text & Space(85 - txt.Text.Length).Trim
            Else
                mobjCargo.ReleaseLocationNameAddress = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Release Location Name/Address 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReceiptLocationCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationCode.DropDown
        ' Like the release code list, the full place set is fetched and bound each time the list
        ' opens.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxy()
            objSingaporePlace = Nothing

            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            cmbReceiptLocationCode.Items.Clear()
            cmbReceiptLocationCode.LoadingType = 1
            cmbReceiptLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbReceiptLocationCode.SourceDataTable = tblSingaporePlaceCode
            cmbReceiptLocationCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Receipt Location Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReceiptLocationCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationCode.Validated
        ' Mirrors the release code handler for the receipt location. The code goes to the cargo; a
        ' single matching place fills the short code, description, address boxes and cargo fields,
        ' and zero or several matches clear them. Afterwards only the receipt name, in-transport,
        ' total dutiable quantity and out-transport rules run. The supply indicator and previous
        ' permit rules follow release changes only.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New CalnoRixData
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing

        Try
            mobjCargo.ReceiptLocationCode = cmb.Text

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'Fill information concerning  receipt location
            If Len(cmb.Text.Trim) <> 0 Then
                objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
                dsSingaporePlace = objSingaporePlace.LoadProxyByCode(cmb.Text)
                objSingaporePlace = Nothing

                If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

                'Fill Short Code
                cmbReceiptLocationShortCode.Items.Clear()
                cmbReceiptLocationShortCode.LoadingType = 1
                cmbReceiptLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                cmbReceiptLocationShortCode.SourceDataTable = tblSingaporePlaceCode
                cmbReceiptLocationShortCode.Invalidate()

                'Fill Info by location selected
                If tblSingaporePlaceCode.Rows.Count = 1 Then
                    Dim dr As DataRow = tblSingaporePlaceCode.Rows(0)
                    cmbReceiptLocationCode.Text = dr.Item("Place_Code").ToString
                    cmbReceiptLocationShortCode.Text = dr.Item("Inhouse_Short_Code").ToString
                    cmbReceiptLocationDescription.Text = dr.Item("Place_Description").ToString

                    txtReceiptLocationNameAddress1.Text = dr.Item("Place_Name_Address_1").ToString
                    txtReceiptLocationNameAddress2.Text = dr.Item("Place_Name_Address_2").ToString
                    txtReceiptLocationNameAddress3.Text = dr.Item("Place_Name_Address_3").ToString

                    mobjCargo.ReceiptLocationCategory = dr.Item("Place_Category").ToString
                    mobjCargo.ReceiptLocationShortCode = cmbReceiptLocationShortCode.Text
                    ' Same 256-character layout as the release address.
                    mobjCargo.ReceiptLocationNameAddress = txtReceiptLocationNameAddress1.Text.PadRight(86, " ") & txtReceiptLocationNameAddress2.Text.PadRight(85, " ") & txtReceiptLocationNameAddress3.Text.PadRight(85, " ")

                    Call FillReceiptLocationCodeDescription(mobjCargo.ReceiptLocationShortCode)
                Else
                    cmbReceiptLocationShortCode.Text = ""
                    cmbReceiptLocationDescription.Text = ""
                    txtReceiptLocationNameAddress1.Text = ""
                    txtReceiptLocationNameAddress2.Text = ""
                    txtReceiptLocationNameAddress3.Text = ""
                    cmbReceiptLocationDescription.Text = ""

                    mobjCargo.ReceiptLocationShortCode = cmbReceiptLocationShortCode.Text
                    mobjCargo.ReceiptLocationNameAddress = ""
                    mobjCargo.ReceiptLocationCategory = ""
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''

            If Not mobjDeclarationField Is Nothing Then
                ''''''''''''''''''
                '' This method is necessary because this field need refresh
                mobjDeclarationField.ChangeStateReceiptLocationNameRule01(cmb.Text)
                '''''''''''''''''''' 

                'To calculate permit status
                If Not mobjCargo Is Nothing Then
                    'storage location code
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, cmb.Text, mobjCargo.ReceiptLocationCategory)
                    ' Called with the receipt category just stored, so the dutiable quantity rule
                    ' reacts to a receipt change as it does to a release change.
                    mobjDeclarationField.ChangeStateTotalDutiableQuantityRule01(mobjItems.IsDutiable, mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReceiptLocationCategory, mobjCargo.ReleaseLocationCategory)
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, cmb.Text, cmbStorageLocationCode.Text, mobjCargo.StorageLocationCategory)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Receipt Location Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReceiptLocationShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationShortCode.DropDown
        ' Narrows the receipt short code list to the places matching the current receipt code.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxyByCode(Me.cmbReceiptLocationCode.Text)
            objSingaporePlace = Nothing

            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            cmbReceiptLocationShortCode.Items.Clear()
            cmbReceiptLocationShortCode.LoadingType = 1
            cmbReceiptLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbReceiptLocationShortCode.SourceDataTable = tblSingaporePlaceCode
            cmbReceiptLocationShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Receipt Location Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbReceiptLocationShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReceiptLocationShortCode.Validated
        ' Receipt counterpart of the release short code handler: a found record fills the code,
        ' description, addresses and cargo fields, and a blank or unknown short code clears them.
        ' The out-transport rule runs only when a cargo is set. The in-transport rule after it
        ' runs whenever a DeclarationField is present.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim strSingaporePlace As TradEConnectShared.Structures.structSingaporePlace

        Try
            mobjCargo.ReceiptLocationShortCode = cmb.Text

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'Fill information concerning  receipt location

            If Len(cmb.Text.Trim) <> 0 Then
                objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
                strSingaporePlace = objSingaporePlace.LoadRecordByShCd(cmb.Text)
                objSingaporePlace = Nothing

                ' As in the release handler, a Nothing PlaceCode means no receipt place has this
                ' short code.
                If Not strSingaporePlace.PlaceCode Is Nothing Then
                    cmbReceiptLocationCode.Text = strSingaporePlace.PlaceCode
                    cmbReceiptLocationDescription.Text = strSingaporePlace.PlaceDescription
                    txtReceiptLocationNameAddress1.Text = strSingaporePlace.PlaceNameAddress1
                    txtReceiptLocationNameAddress2.Text = strSingaporePlace.PlaceNameAddress2
                    txtReceiptLocationNameAddress3.Text = strSingaporePlace.PlaceNameAddress3
                    mobjCargo.ReceiptLocationCode = cmbReceiptLocationCode.Text

                    mobjCargo.ReceiptLocationNameAddress = txtReceiptLocationNameAddress1.Text.PadRight(86, " ") & txtReceiptLocationNameAddress2.Text.PadRight(85, " ") & txtReceiptLocationNameAddress3.Text.PadRight(85, " ")
                    mobjCargo.ReceiptLocationCategory = strSingaporePlace.PlaceCategory
                    Call FillReceiptLocationCodeDescription(mobjCargo.ReceiptLocationShortCode)
                Else
                    cmbReceiptLocationDescription.Text = ""
                    txtReceiptLocationNameAddress1.Text = ""
                    txtReceiptLocationNameAddress2.Text = ""
                    txtReceiptLocationNameAddress3.Text = ""
                    mobjCargo.ReceiptLocationCode = cmbReceiptLocationCode.Text
                    mobjCargo.ReceiptLocationNameAddress = ""
                    mobjCargo.ReceiptLocationCategory = ""
                End If
            Else
                cmbReceiptLocationDescription.Text = ""
                txtReceiptLocationNameAddress1.Text = ""
                txtReceiptLocationNameAddress2.Text = ""
                txtReceiptLocationNameAddress3.Text = ""
                mobjCargo.ReceiptLocationCode = cmbReceiptLocationCode.Text
                mobjCargo.ReceiptLocationNameAddress = ""
                mobjCargo.ReceiptLocationCategory = ""
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''

            If Not mobjDeclarationField Is Nothing Then
                ''''''''''''''''''
                '' This method is necessary because this field need refresh
                mobjDeclarationField.ChangeStateReceiptLocationNameRule01(cmbReceiptLocationCode.Text)
                '''''''''''''''''''' 

                'To calculate permit status
                If Not mobjCargo Is Nothing Then
                    'Storage Location Code
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, cmbReceiptLocationCode.Text, cmbStorageLocationCode.Text, mobjCargo.StorageLocationCategory)
                End If
                ' Runs last, so it sees the receipt category written above.
                mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, cmbReleaseLocationCode.Text, mobjCargo.ReleaseLocationCategory, cmbReceiptLocationCode.Text, mobjCargo.ReceiptLocationCategory)
            End If
        Catch ex As Exception
            MessageBox.Show("Receipt Location Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub FillReceiptLocationCodeDescription(ByVal strShortCode As String)
        ' Receipt counterpart of FillReleaseLocationCodeDescription, with the same
        ' InhouseShortCode test and its own error handling.
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim strSingaporePlace As TradEConnectShared.Structures.structSingaporePlace
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            strSingaporePlace = objSingaporePlace.LoadRecordByShCd(strShortCode)
            objSingaporePlace = Nothing

            If Not strSingaporePlace.InhouseShortCode Is Nothing Then
                cmbReceiptLocationDescription.Text = strSingaporePlace.PlaceDescription
            Else
                cmbReceiptLocationDescription.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Receipt Location Code Description: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            strSingaporePlace = Nothing
        End Try
    End Sub

    Private Sub txtReceiptLocationNameAddress1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReceiptLocationNameAddress1.Validated
        ' Same rebuild as the release address boxes, applied to the receipt address: the first two
        ' lines are padded to 86 and 85, the third is unpadded, and all-blank boxes are stored as
        ' an empty string.
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Len(Trim(txtReceiptLocationNameAddress1.Text & txtReceiptLocationNameAddress2.Text & txtReceiptLocationNameAddress3.Text)) <> 0 Then
                mobjCargo.ReceiptLocationNameAddress = txt.Text & Space(86 - txt.Text.Length) & txtReceiptLocationNameAddress2.Text & Space(85 - txtReceiptLocationNameAddress2.Text.Length) & txtReceiptLocationNameAddress3.Text & Space(85 - txtReceiptLocationNameAddress3.Text.Length).Trim
            Else
                mobjCargo.ReceiptLocationNameAddress = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Receipt Location Name/Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtReceiptLocationNameAddress2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReceiptLocationNameAddress2.Validated
        ' Same rebuild, with the sender standing in for receipt box 2.
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Len(Trim(txtReceiptLocationNameAddress1.Text & txtReceiptLocationNameAddress2.Text & txtReceiptLocationNameAddress3.Text)) <> 0 Then
                mobjCargo.ReceiptLocationNameAddress = txtReceiptLocationNameAddress1.Text & Space(86 - txtReceiptLocationNameAddress1.Text.Length) & txt.Text & Space(85 - txt.Text.Length) & txtReceiptLocationNameAddress3.Text & Space(85 - txtReceiptLocationNameAddress3.Text.Length).Trim
            Else
                mobjCargo.ReceiptLocationNameAddress = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Receipt Location Name/Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtReceiptLocationNameAddress3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReceiptLocationNameAddress3.Validated
        ' Same rebuild, with the sender standing in for receipt box 3, which is appended without
        ' padding.
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Len(Trim(txtReceiptLocationNameAddress1.Text & txtReceiptLocationNameAddress2.Text & txtReceiptLocationNameAddress3.Text)) <> 0 Then
                mobjCargo.ReceiptLocationNameAddress = txtReceiptLocationNameAddress1.Text & Space(86 - txtReceiptLocationNameAddress1.Text.Length) & txtReceiptLocationNameAddress2.Text & Space(85 - txtReceiptLocationNameAddress2.Text.Length) & txt.Text & Space(85 - txt.Text.Length).Trim
            Else
                mobjCargo.ReceiptLocationNameAddress = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Receipt Location Name/Address 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbStorageLocationCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStorageLocationCode.DropDown
        ' Fetches and binds the full place set on every opening, as for the release and receipt
        ' code lists.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New Utilities.CalnoRixData
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxy()
            objSingaporePlace = Nothing

            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            Me.cmbStorageLocationCode.Items.Clear()
            cmbStorageLocationCode.LoadingType = 1
            cmbStorageLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbStorageLocationCode.SourceDataTable = tblSingaporePlaceCode
            cmbStorageLocationCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Storage Location Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbStorageLocationCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStorageLocationCode.Validated
        ' Stores the storage code and narrows the short code list to the matching places. For a
        ' single match it shows that place's short code and stores its category in the cargo. Zero
        ' or several matches, or a blank code, clear the short code in both the combo and the
        ' cargo and empty the category. Only the out-transport rule depends on storage, so it is
        ' the only rule run here, with all three location codes.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New CalnoRixData
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing

        Try
            mobjCargo.StorageLocationCode = cmb.Text

            If Len(cmb.Text.Trim) <> 0 Then
                objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
                dsSingaporePlace = objSingaporePlace.LoadProxyByCode(cmb.Text)
                objSingaporePlace = Nothing

                If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

                'Fill Short Code
                cmbStorageLocationShortCode.Items.Clear()
                cmbStorageLocationShortCode.LoadingType = 1
                cmbStorageLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
                cmbStorageLocationShortCode.SourceDataTable = tblSingaporePlaceCode
                ' Invalidate repaints the combo after its sources are replaced.
                cmbStorageLocationShortCode.Invalidate()

                'Fill Info by location selected
                If tblSingaporePlaceCode.Rows.Count = 1 Then
                    Dim dr As DataRow = tblSingaporePlaceCode.Rows(0)
                    cmbStorageLocationShortCode.Text = dr.Item("Inhouse_Short_Code").ToString
                    mobjCargo.StorageLocationCategory = dr.Item("Place_Category").ToString
                Else
                    cmbStorageLocationShortCode.Text = ""
                    mobjCargo.StorageLocationShortCode = cmbStorageLocationShortCode.Text
                    mobjCargo.StorageLocationCategory = ""
                End If
            Else
                cmbStorageLocationShortCode.Text = ""
                mobjCargo.StorageLocationShortCode = cmbStorageLocationShortCode.Text
                mobjCargo.StorageLocationCategory = ""
            End If


            If Not mobjDeclarationField Is Nothing Then
                If Not mobjCargo Is Nothing Then
                    'Storage Location Code
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, Me.cmbReceiptLocationCode.Text, Me.cmbStorageLocationCode.Text, mobjCargo.StorageLocationCategory)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Storage Location Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbStorageLocationShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStorageLocationShortCode.DropDown
        ' Narrows the storage short code list to the places matching the current storage code.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New Utilities.CalnoRixData
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim tblSingaporePlaceCode As DataTable = Nothing
        Try
            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxyByCode(cmbStorageLocationCode.Text)
            objSingaporePlace = Nothing

            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            Me.cmbStorageLocationShortCode.Items.Clear()
            Me.cmbStorageLocationShortCode.LoadingType = 1
            Me.cmbStorageLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            Me.cmbStorageLocationShortCode.SourceDataTable = tblSingaporePlaceCode
            Me.cmbStorageLocationShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Storage Location Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbStorageLocationShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStorageLocationShortCode.Validated
        ' Stores the short code. When it is not blank and a record is found, it sets the storage
        ' code combo and the cargo's code and category from that record; an unknown short code
        ' clears them. A blank short code changes nothing else, so the earlier code and category
        ' stay in the cargo. The out-transport rule then runs either way.
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim strSingaporePlace As TradEConnectShared.Structures.structSingaporePlace

        Try
            mobjCargo.StorageLocationShortCode = cmb.Text

            If Len(cmb.Text.Trim) <> 0 Then
                objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
                strSingaporePlace = objSingaporePlace.LoadRecordByShCd(cmb.Text)
                objSingaporePlace = Nothing

                ' The same Nothing PlaceCode test as the release and receipt short code handlers
                ' decides whether a record was found.
                If Not strSingaporePlace.PlaceCode Is Nothing Then
                    cmbStorageLocationCode.Text = strSingaporePlace.PlaceCode
                    mobjCargo.StorageLocationCode = cmbStorageLocationCode.Text
                    mobjCargo.StorageLocationCategory = strSingaporePlace.PlaceCategory
                Else
                    cmbStorageLocationCode.Text = ""
                    mobjCargo.StorageLocationCode = cmbStorageLocationCode.Text
                    mobjCargo.StorageLocationCategory = ""
                End If

            End If

            If Not mobjDeclarationField Is Nothing Then
                If Not mobjCargo Is Nothing Then
                    'Storage Location Code
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, Me.cmbReleaseLocationCode.Text, Me.cmbReceiptLocationCode.Text, Me.cmbStorageLocationCode.Text, mobjCargo.StorageLocationCategory)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Storage Location Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty picker is stored as CalnoRixConstant.MinDate, the same no-date marker that
    ''' Bind_Controls turns back into DBNull.
    ''' </summary>
    Private Sub dtpExhibitionTemporaryImportPeriodStart_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpExhibitionTemporaryImportPeriodStart.Validated
        Dim dtp As Base.Others.CalnoRixNullableDateTimePicker = CType(sender, Base.Others.CalnoRixNullableDateTimePicker)
        Try
            If Not dtp.Value Is Nothing Then
                mobjCargo.ExhibitionTemporaryImportPeriodStart = dtp.Value
            Else
                mobjCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Exhibition Temporary Import Period Start: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles DeclarationField.StateChange, whose sender carries text made of a field name, "=",
    ''' and a new state. The name picks the control and the state is passed to ChangeState; names
    ''' not listed here are ignored. For the start date it also relabels the date controls and shows
    ''' or hides them according to the message and declaration type.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strComboName As String
        Dim strChangeState As String
        Dim strHasChanged As String
        Try


            ' The sender is converted to a String implicitly. A blank text leaves both parts
            ' empty, which matches no Case.
            strHasChanged = sender
            strComboName = ""
            strChangeState = ""

            If Len(Trim(strHasChanged)) > 0 Then
                ' InStr is 1-based and Substring is 0-based, so the position of "=" is already the
                ' index just past it. For "CargoPackingType=Mandatory", "=" is at 17, giving state
                ' Substring(17) = "Mandatory" and name Substring(0, 16) = "CargoPackingType". Text
                ' without "=" makes InStr return 0, and Substring(0, -1) then raises an error that
                ' the Catch reports.
                strChangeState = strHasChanged.Substring(InStr(1, strHasChanged, "=") + 0)
                strComboName = strHasChanged.Substring(0, InStr(1, strHasChanged, "=") - 1)
            End If

            Select Case strComboName
                Case "CargoPackingType"
                    Call ChangeState(cmbCargoPackingType, strChangeState)
                Case "ReleaseLocationCode"
                    Call ChangeState(cmbReleaseLocationCode, strChangeState)
                Case "ReceiptLocationCode"
                    Call ChangeState(cmbReceiptLocationCode, strChangeState)
                Case "ReleaseLocationName"
                    ' Name states reach only the first address box of each location.
                    Call ChangeState(txtReleaseLocationNameAddress1, strChangeState)
                Case "ReceiptLocationName"
                    Call ChangeState(txtReceiptLocationNameAddress1, strChangeState)
                Case "ExhibitionTemporaryImportPeriodStartDate"
                    Call ChangeState(dtpExhibitionTemporaryImportPeriodStart, strChangeState)
                    If Not Me.mobjHeader Is Nothing Then

                        ' Same prefix test as in Init_State, applied after ChangeState, so INP and
                        ' TNP messages end with the date controls hidden whatever state was
                        ' passed.
                        Select Case Mid(mobjHeader.MessageType, 1, 3)
                            Case "INP", "TNP"
                                Me.lblStartDate.Visible = False
                                Me.lblDateFormat.Visible = False
                                dtpExhibitionTemporaryImportPeriodStart.Visible = False
                                dtpExhibitionTemporaryImportPeriodStart.Mandatory = False
                                Me.tbxStartDateValidator.Visible = False

                            Case Else
                                If strChangeState = "Mandatory" Then
                                    ' Declaration type "BKT" gets the blanket wording, and every
                                    ' other type gets the exhibition/temporary import wording.
                                    If mobjHeader.DeclarationType = "BKT" Then
                                        Call ChangeLabel(lblStartDate, "Blanket Start Date:")
                                    Else
                                        Call ChangeLabel(lblStartDate, "Start Date of Exhibition/Temporary Import:")
                                    End If
                                    ' In a mandatory state, the validator box is shown only where
                                    ' GetOSVersion begins with "Vista", which it does for any
                                    ' Windows NT major version 6, whatever the picker holds.
                                    ' Elsewhere its visibility is left as it was.
                                    If dtpExhibitionTemporaryImportPeriodStart.Value Is Nothing Or CDate(dtpExhibitionTemporaryImportPeriodStart.Value) = CalnoRixConstant.MinDate Or CStr(dtpExhibitionTemporaryImportPeriodStart.Value) = System.DBNull.Value.ToString Then
                                        If GetOSVersion.StartsWith("Vista") Then
                                            Me.tbxStartDateValidator.Visible = True
                                        End If
                                    Else
                                        If GetOSVersion.StartsWith("Vista") Then
                                            Me.tbxStartDateValidator.Visible = True
                                        End If
                                    End If

                                Else
                                    ' Any state other than "Mandatory" hides the validator and
                                    ' sets the picker background back to white.
                                    Me.tbxStartDateValidator.Visible = False
                                    dtpExhibitionTemporaryImportPeriodStart.BackColor = Color.White
                                    dtpExhibitionTemporaryImportPeriodStart.Invalidate()
                                End If
                        End Select
                    End If
            End Select
            strChangeState = Nothing
            strComboName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the three add buttons. After Add_SingaporePlace returns, the full place set is
    ''' fetched once and bound to the release, receipt and storage combos, so every list reflects
    ''' the place table. Each group's texts are saved before rebinding and written back afterwards,
    ''' because the selections are reset and the items cleared. Writing the text back does not raise
    ''' Validated, so the cargo is not rewritten.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd2.Click, btnAdd1.Click, btnAdd3.Click
        Dim objSingaporePlace As TradEConnectShared.Interfaces.ISingaporePlace
        Dim dsSingaporePlace As DataSet
        Dim strSPShortCodeBk As String = "", strSPCodeBk As String = "", strSPDescBk As String = ""
        Dim strRSPShortCodeBk As String = "", strRSPCodeBk As String = "", strRSPDescBk As String = ""
        Dim strStorageShortCodeBk As String = "", strStorageCodeBk As String = ""

        Dim tblSingaporePlaceCode As DataTable = Nothing

        Try
            ' Called before the reload, so the lists below reflect the place table as it stands
            ' after this call.
            Add_SingaporePlace()

            '1. Release

            '1.1 Backup data

            strSPShortCodeBk = cmbReleaseLocationShortCode.Text
            strSPCodeBk = cmbReleaseLocationCode.Text
            strSPDescBk = cmbReleaseLocationDescription.Text

            '1.2 Load new record

            objSingaporePlace = New TradEConnectDC.SingaporePlaceDC
            dsSingaporePlace = objSingaporePlace.LoadProxy()
            objSingaporePlace = Nothing

            ' One table from one query is shared by all eight combos rebound below.
            If tblSingaporePlaceCode Is Nothing Then tblSingaporePlaceCode = dsSingaporePlace.Tables(0)

            ' The selection is dropped before the items are cleared, as in Load_List_Choices.
            cmbReleaseLocationCode.SelectedIndex = -1
            cmbReleaseLocationCode.Items.Clear()
            cmbReleaseLocationCode.LoadingType = 1
            cmbReleaseLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbReleaseLocationCode.SourceDataTable = tblSingaporePlaceCode
            cmbReleaseLocationCode.Invalidate()

            cmbReleaseLocationShortCode.SelectedIndex = -1
            cmbReleaseLocationShortCode.Items.Clear()
            cmbReleaseLocationShortCode.LoadingType = 1
            cmbReleaseLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbReleaseLocationShortCode.SourceDataTable = tblSingaporePlaceCode
            cmbReleaseLocationShortCode.Invalidate()

            cmbReleaseLocationDescription.SelectedIndex = -1
            cmbReleaseLocationDescription.Items.Clear()
            cmbReleaseLocationDescription.LoadingType = 1
            cmbReleaseLocationDescription.SourceDataString = mastrSingaporePlaceDescription
            cmbReleaseLocationDescription.SourceDataTable = tblSingaporePlaceCode
            cmbReleaseLocationDescription.Invalidate()

            '1.3 Restore old record
            cmbReleaseLocationShortCode.Text = strSPShortCodeBk
            cmbReleaseLocationCode.Text = strSPCodeBk
            cmbReleaseLocationDescription.Text = strSPDescBk

            '2. Receipt

            '2.1. Backup data

            strRSPCodeBk = cmbReceiptLocationCode.Text
            strRSPShortCodeBk = cmbReceiptLocationShortCode.Text
            strRSPDescBk = cmbReceiptLocationDescription.Text

            '2.2 Load new records

            cmbReceiptLocationCode.SelectedIndex = -1
            cmbReceiptLocationCode.Items.Clear()
            cmbReceiptLocationCode.LoadingType = 1
            cmbReceiptLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbReceiptLocationCode.SourceDataTable = tblSingaporePlaceCode
            cmbReceiptLocationCode.Invalidate()

            cmbReceiptLocationShortCode.SelectedIndex = -1
            cmbReceiptLocationShortCode.Items.Clear()
            cmbReceiptLocationShortCode.LoadingType = 1
            cmbReceiptLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbReceiptLocationShortCode.SourceDataTable = tblSingaporePlaceCode
            cmbReceiptLocationShortCode.Invalidate()

            cmbReceiptLocationDescription.SelectedIndex = -1
            cmbReceiptLocationDescription.Items.Clear()
            cmbReceiptLocationDescription.LoadingType = 1
            cmbReceiptLocationDescription.SourceDataString = mastrSingaporePlaceDescription
            cmbReceiptLocationDescription.SourceDataTable = tblSingaporePlaceCode
            cmbReceiptLocationDescription.Invalidate()

            '2.3 Restore old records

            cmbReceiptLocationShortCode.Text = strRSPShortCodeBk
            cmbReceiptLocationCode.Text = strRSPCodeBk
            cmbReceiptLocationDescription.Text = strRSPDescBk

            '3. Storage
            '3.1 Backup data

            strStorageShortCodeBk = cmbStorageLocationShortCode.Text
            strStorageCodeBk = cmbStorageLocationCode.Text

            '3.2 Load new records

            cmbStorageLocationShortCode.SelectedIndex = -1
            cmbStorageLocationShortCode.Items.Clear()
            cmbStorageLocationShortCode.LoadingType = 1
            cmbStorageLocationShortCode.SourceDataString = mastrSingaporePlaceShortCode
            cmbStorageLocationShortCode.SourceDataTable = tblSingaporePlaceCode
            cmbStorageLocationShortCode.Invalidate()

            cmbStorageLocationCode.SelectedIndex = -1
            cmbStorageLocationCode.Items.Clear()
            cmbStorageLocationCode.LoadingType = 1
            cmbStorageLocationCode.SourceDataString = mastrSingaporePlaceCode
            cmbStorageLocationCode.SourceDataTable = tblSingaporePlaceCode
            cmbStorageLocationCode.Invalidate()

            '3.3 Restore old records
            cmbStorageLocationShortCode.Text = strStorageShortCodeBk
            cmbStorageLocationCode.Text = strStorageCodeBk


        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            '4. Flush
            dsSingaporePlace = Nothing
            strSPShortCodeBk = Nothing
            strSPCodeBk = Nothing
            strSPDescBk = Nothing
            strRSPShortCodeBk = Nothing
            strRSPCodeBk = Nothing
            strRSPDescBk = Nothing
            strStorageShortCodeBk = Nothing
            strStorageCodeBk = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Empties the item lists of the eight location combos and drops mdsSingaporePlace, but keeps
    ''' the packing type list. mbolListLoaded stays True, so a later Bind_Controls only resets
    ''' selections. These lists fill again only when a DropDown handler or btnAdd1_Click rebinds
    ''' them.
    ''' </summary>
    Public Sub CheckAndClear_Cargo01List()
        ' Each list is cleared only when it has items.
        If Me.cmbReceiptLocationCode.Items.Count <> 0 Then Me.cmbReceiptLocationCode.Items.Clear()

        If Me.cmbReceiptLocationDescription.Items.Count <> 0 Then Me.cmbReceiptLocationDescription.Items.Clear()

        If Me.cmbReceiptLocationShortCode.Items.Count <> 0 Then Me.cmbReceiptLocationShortCode.Items.Clear()

        If Me.cmbReleaseLocationCode.Items.Count <> 0 Then Me.cmbReleaseLocationCode.Items.Clear()

        If Me.cmbReleaseLocationDescription.Items.Count <> 0 Then Me.cmbReleaseLocationDescription.Items.Clear()

        If Me.cmbReleaseLocationShortCode.Items.Count <> 0 Then Me.cmbReleaseLocationShortCode.Items.Clear()

        If Me.cmbStorageLocationShortCode.Items.Count <> 0 Then Me.cmbStorageLocationShortCode.Items.Clear()

        If Me.cmbStorageLocationCode.Items.Count <> 0 Then Me.cmbStorageLocationCode.Items.Clear()

        mdsSingaporePlace = Nothing
    End Sub

    ''' <summary>
    ''' Maps Environment.OSVersion to a short name; State_Change only checks whether the result
    ''' starts with "Vista". Win32NT major 6 returns "Vista/Win2008Server" for every minor version.
    ''' Major 5 with a minor other than 0, 1 or 2, and any platform not listed, return an empty
    ''' string.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim strOsVersion As String = String.Empty
        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                ' The 9x family is told apart by minor version: 0, 10 and 90 map to three names,
                ' and any other minor maps to "Unknown".
                Select Case Environment.OSVersion.Version.Minor
                    Case 0
                        strOsVersion = "Win95"
                    Case 10
                        strOsVersion = "Win98"
                    Case 90
                        strOsVersion = "WinME"
                    Case Else
                        strOsVersion = "Unknown"
                End Select
            Case PlatformID.Win32NT
                ' On Win32NT the major version decides the name. Majors 3, 4, 5 and 6 are listed,
                ' and any other major, such as 10, gives "Unknown".
                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        strOsVersion = "NT 3.51"
                    Case 4
                        strOsVersion = "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                strOsVersion = "Win2000"
                            Case 1
                                strOsVersion = "WinXP"
                            Case 2
                                strOsVersion = "Win2003"
                        End Select
                    Case 6
                        strOsVersion = "Vista/Win2008Server"
                    Case Else
                        strOsVersion = "Unknown"
                End Select
            Case PlatformID.WinCE
                strOsVersion = "Win CE"
        End Select
        Return strOsVersion
    End Function
End Class
