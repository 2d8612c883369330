' A user control for editing the outward transport details of a vessel: net register tonnage, the
' vessel nationality as a linked code and name pair, and the towing vessel voyage number and name
' with an "NA" shortcut. The host sets PermitHeader, PermitTransport, PermitItems and
' DeclarationField, then calls Bind_Controls. Bind_Controls copies the transport values into the
' controls and then asks the rules object for the vessel nationality state. Each Validated handler
' writes the user's edit straight back into the shared transport object. StateChange events from
' the rules object arrive as "Field=Value" strings; they show, hide or re-state controls, and
' CheckModeAndClearValues then blanks any control whose transport value is empty or zero.
Imports TradEConnectUC
Imports CustomsProcedureCode
Imports SingaporePlace
Imports PartyTrader
Imports Country
Imports CalnoRix.Utilities
Imports InternationalPort
Imports HarmoniseSystemCode

Public Class OutTransport03

#Region "+ Class Variable +"

    ''' <summary>
    ''' Read only by Check_State_Fields, for the seastore goods indicator it passes to the vessel
    ''' nationality rule.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' This is the object every handler writes user edits into. When it is Nothing, every handler
    ''' and Bind_Controls leave the controls unbound and write nothing.
    ''' </summary>
    Private mobjTransport As Global.QuareVel.UC.Transport
    ''' <summary>
    ''' Read only by Check_State_Fields, for the liquor and tobacco flag it passes to the vessel
    ''' nationality rule.
    ''' </summary>
    Private mobjItems As Global.QuareVel.UC.Items
    ''' <summary>
    ''' Declared WithEvents so that State_Change handles its StateChange event. Assigning a
    ''' different object through DeclarationField moves that subscription to the new object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Becomes True after the first Load_List_Choices call, so later bindings only reset the
    ''' selection and keep the items already loaded.
    ''' </summary>
    Dim mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Only mData_AdditionalVesselLocationCode reads this flag, and it starts as False.
    ''' </summary>
    Private mbolAdditionalVesselLocationCode As Boolean = False

#End Region

#Region "+ Constructor +"

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only the reference is stored, so edits made by the handlers land on the caller's transport
    ''' object. PermitHeader, PermitItems and DeclarationField still have to be set separately.
    ''' </summary>
    Sub New(ByRef objTransport As Global.QuareVel.UC.Transport)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjTransport = objTransport

    End Sub

#End Region

#Region "+ Class Property +"

    ''' <summary>
    ''' Check_State_Fields reads this whenever both the rules object and the transport are present,
    ''' so it must be assigned before Bind_Controls runs.
    ''' </summary>
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitTransport() As Global.QuareVel.UC.Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal value As Global.QuareVel.UC.Transport)
            mobjTransport = value
        End Set
    End Property

    ''' <summary>
    ''' Like PermitHeader, this must be assigned before Bind_Controls whenever a rules object and a
    ''' transport are set.
    ''' </summary>
    Public Property PermitItems() As Global.QuareVel.UC.Items
        Get
            Return mobjItems
        End Get
        Set(ByVal value As Global.QuareVel.UC.Items)
            mobjItems = value
        End Set
    End Property

#Region "Declaration Business Rule Object"

    ''' <summary>
    ''' Holds the array the host passed, by reference. Each code-list DropDown reads it, and when it
    ''' is Nothing the handler uses {"Country_Code", "Country_Name"}.
    ''' </summary>
    Private mastrCountryCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property CountryCodeDataString() As String()
        Set(ByVal value As String())
            mastrCountryCode = value
        End Set
    End Property

    ''' <summary>
    ''' Read on each name-list DropDown. The fallback pair puts the columns in the reverse order,
    ''' name first.
    ''' </summary>
    Private mastrCountryName As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property CountryNameDataString() As String()
        Set(ByVal value As String())
            mastrCountryName = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)

            ' Through WithEvents, this assignment also detaches State_Change from any earlier
            ' rules object.
            mobjDeclarationField = value

        End Set
    End Property

#End Region

#End Region

#Region "Default Handlers"

    ''' <summary>
    ''' Nothing happens on Load; binding only takes place when the host calls Bind_Controls.
    ''' </summary>
    Private Sub OutTransport03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' On the first call both nationality lists are emptied and switched to database loading; the
    ''' DropDown handlers fill them later. On later calls only the selections are cleared, so the
    ''' lists already loaded are kept.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then

                Me.cmbVesselNationalityCode.SelectedIndex = -1
                Me.cmbVesselNationalityCode.Items.Clear()
                Me.cmbVesselNationalityCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Database

                Me.cmbVesselNationalityName.SelectedIndex = -1
                Me.cmbVesselNationalityName.Items.Clear()
                Me.cmbVesselNationalityName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Database

                mbolListLoaded = True
            Else
                Me.cmbVesselNationalityCode.SelectedIndex = -1
                Me.cmbVesselNationalityName.SelectedIndex = -1
            End If
        Catch ex As Exception
            ' Passes the error up to Bind_Controls, which in turn passes it to its own caller.
            Throw ex
        End Try
    End Sub

#End Region

    Private Sub Init_State()

        Check_State_Fields()

    End Sub

    ''' <summary>
    ''' Sends the transport mode, the header's seastore indicator and the items' liquor and tobacco
    ''' flag to the vessel nationality rule. It does nothing unless both the rules object and the
    ''' transport are set, and any state the rule raises comes back through State_Change.
    ''' </summary>
    Public Sub Check_State_Fields()

        If Not Me.mobjDeclarationField Is Nothing AndAlso Not Me.mobjTransport Is Nothing Then
            Me.mobjDeclarationField.ChangeStateVesselNationalityRule(Me.mobjTransport.TransportModeCode, Me.mobjHeader.SeastoreGoodsIndicator, Me.mobjItems.IsLiquorTobacco)
        End If

    End Sub

    ''' <summary>
    ''' The order matters here: lists are reset first, values are loaded next, and the rule state is
    ''' applied last. This lets State_Change and CheckModeAndClearValues act on values that are
    ''' already in the controls. Values are loaded only when Direction is "OU".
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            Load_List_Choices()

            If Not Me.mobjTransport Is Nothing Then
                If Me.mobjTransport.Direction = "OU" Then
                    ' A stored tonnage of 0 appears here as "0"; CheckModeAndClearValues blanks it
                    ' if a state change follows.
                    Me.txtNetRegisterTonnage.Text = Me.mobjTransport.NetRegisterTonnage.ToString
                    Me.cmbVesselNationalityCode.Text = Me.mobjTransport.VesselNationality
                    ' Running the Validated handler directly fills the name combo from the code.
                    ' It also writes the trimmed code back, so " AB " is stored as "AB".
                    Call cmbVesselNationalityCode_Validated(cmbVesselNationalityCode, System.EventArgs.Empty)

                    ' Only the two text boxes are loaded here; the NA checkbox is not set from the
                    ' stored values.
                    Me.txtTowingVesselVoyageNumber.Text = Me.mobjTransport.TowingVesselID
                    Me.txtTowingVesselVesselName.Text = Me.mobjTransport.TowingVesselName
                End If
            End If

            Init_State()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "Additional Vessel Information"

    ''' <summary>
    ''' A blank entry becomes "0" in the box and 0 in the transport. Otherwise the text is converted
    ''' with CType, so "12.5" is stored as 12.5, while text that is not numeric throws
    ''' InvalidCastException and falls into the Catch block.
    ''' </summary>
    Private Sub txtNetRegisterTonnage_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNetRegisterTonnage.Validated

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not Me.mobjTransport Is Nothing Then
                If Len(tmpControl.Text.Trim) = 0 Then
                    tmpControl.Text = "0"
                    txtNetRegisterTonnage.Text = "0"
                    Me.mobjTransport.NetRegisterTonnage = CType(tmpControl.Text, Double)
                Else
                    Me.mobjTransport.NetRegisterTonnage = CType(tmpControl.Text, Double)
                End If
            End If
        Catch ex As Exception
            ' Every handler follows the same error pattern: a message box, a prompt-free log entry
            ' only when the Windows user is an administrator, and always an entry in the error
            ' database.
            MessageBox.Show("Net Register Tonnage: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub


    ''' <summary>
    ''' The full country set is reloaded every time the list drops down, so codes added elsewhere
    ''' show up without rebinding. The table and the column-name pair are handed to the combo, which
    ''' does the actual filling.
    ''' </summary>
    Private Sub cmbVesselNationalityCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVesselNationalityCode.DropDown

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim tmpDataTable As DataTable = Nothing
        Dim tmpDataSet As DataSet
        Dim objCountryDC As TradEConnectShared.Interfaces.ICountry
        Dim strWhereClauses() As String = mastrCountryCode
        Dim strWhereClause As String = ""

        Try
            objCountryDC = New TradEConnectDC.CountryDC
            tmpDataSet = DirectCast(objCountryDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
            objCountryDC = Nothing
            ' tmpDataTable is always Nothing at this point, so the first table of the loaded set
            ' is always taken.
            If tmpDataTable Is Nothing Then
                tmpDataTable = tmpDataSet.Tables(0)
            End If

            If strWhereClauses Is Nothing Then
                strWhereClauses = New String() {"Country_Code", "Country_Name"}
            End If

            Me.cmbVesselNationalityCode.Items.Clear()
            Me.cmbVesselNationalityCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Database
            Me.cmbVesselNationalityCode.SourceDataString = strWhereClauses
            If Not tmpDataTable Is Nothing Then
                Me.cmbVesselNationalityCode.SourceDataTable = tmpDataTable
            End If
            Me.cmbVesselNationalityCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Vessel Nationality Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The trimmed code is written to the transport before the lookup runs, so a code that is not
    ''' found is still stored while the name is blanked. An empty code clears the name without
    ''' loading any data.
    ''' </summary>
    Private Sub cmbVesselNationalityCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVesselNationalityCode.Validated

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim tmpDataSet As DataSet
        Dim objDataHelper As CalnoRixData = New CalnoRixData
        Dim objCountryDC As TradEConnectShared.Interfaces.ICountry

        Dim strVesselNationalityDescription As String = ""

        Try

            If Not Me.mobjTransport Is Nothing Then
                Me.mobjTransport.VesselNationality = Trim(tmpControl.Text)

                If Len(tmpControl.Text.Trim) <> 0 Then
                    objCountryDC = New TradEConnectDC.CountryDC
                    tmpDataSet = DirectCast(objCountryDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
                    objCountryDC = Nothing

                    ' When GetDescription returns Nothing, the name combo is emptied instead of
                    ' keeping stale text.
                    strVesselNationalityDescription = objDataHelper.GetDescription(tmpControl.Text, "", tmpDataSet, 1)
                    If Not strVesselNationalityDescription Is Nothing Then
                        Me.cmbVesselNationalityName.Text = strVesselNationalityDescription
                    Else
                        Me.cmbVesselNationalityName.Text = ""
                    End If

                    objDataHelper = Nothing
                Else
                    Me.cmbVesselNationalityName.Text = ""
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Vessel Nationality Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the code DropDown, but loads the data through LoadProxyByName and uses the
    ''' name-first column order. Here the table is assigned without a Nothing check.
    ''' </summary>
    Private Sub cmbVesselNationalityName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVesselNationalityName.DropDown

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objDataHelper As CalnoRixData = New CalnoRixData

        Dim tmpDataTable As DataTable = Nothing
        Dim tmpDataSet As DataSet
        Dim objCountryDC As TradEConnectShared.Interfaces.ICountry
        Dim strWhereClauses() As String = mastrCountryName
        Dim strWhereClause As String = ""

        Try
            objCountryDC = New TradEConnectDC.CountryDC
            tmpDataSet = objCountryDC.LoadProxyByName
            objCountryDC = Nothing
            If tmpDataTable Is Nothing Then
                tmpDataTable = tmpDataSet.Tables(0)
            End If

            If strWhereClauses Is Nothing Then
                strWhereClauses = New String() {"Country_Name", "Country_Code"}
            End If

            Me.cmbVesselNationalityName.Items.Clear()
            Me.cmbVesselNationalityName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Database
            Me.cmbVesselNationalityName.SourceDataString = strWhereClauses
            Me.cmbVesselNationalityName.SourceDataTable = tmpDataTable
            Me.cmbVesselNationalityName.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Vessel Nationality Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the code that matches the typed name and puts it in the code combo. If no match is
    ''' found, both combos are blanked and the transport gets an empty nationality. An empty name
    ''' changes nothing, so the transport keeps its previous code.
    ''' </summary>
    Private Sub cmbVesselNationalityName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVesselNationalityName.Validated

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim tmpDataSet As DataSet
        Dim objDataHelper As CalnoRixData = New CalnoRixData
        Dim objCountryDC As TradEConnectShared.Interfaces.ICountry

        Dim strVesselNationalityCode As String = ""

        Try
            If Not Me.mobjTransport Is Nothing Then
                If Len(tmpControl.Text.Trim) <> 0 Then

                    objCountryDC = New TradEConnectDC.CountryDC
                    tmpDataSet = DirectCast(objCountryDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
                    objCountryDC = Nothing

                    strVesselNationalityCode = objDataHelper.GetCode(tmpControl.Text, "", tmpDataSet)
                    If Not strVesselNationalityCode Is Nothing Then
                        ' Setting Text in code does not raise Validated, so the code combo's own
                        ' lookup does not run again here.
                        Me.cmbVesselNationalityCode.Text = strVesselNationalityCode
                    Else
                        tmpControl.Text = ""
                        Me.cmbVesselNationalityCode.Text = ""
                    End If
                    ' The value comes from the code combo's text, which is the looked-up code or
                    ' "" after a failed lookup.
                    Me.mobjTransport.VesselNationality = Me.cmbVesselNationalityCode.Text
                    objDataHelper = Nothing

                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Vessel Nationality Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

#Region "Towing Vessel/Voyage Number 'NA' Event Handler"

    ''' <summary>
    ''' Checking the box puts "NA" into both towing fields; unchecking it empties both, and any
    ''' values typed earlier are lost. Both results are pushed into the transport at once.
    ''' </summary>
    Private Sub cbxVoyageNumberNA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxVoyageNumberNA.Click

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try

            If Not Me.mobjTransport Is Nothing Then
                If tmpControl.Checked Then
                    Me.txtTowingVesselVoyageNumber.Text = "NA"
                    Me.txtTowingVesselVesselName.Text = "NA"
                Else
                    Me.txtTowingVesselVoyageNumber.Text = ""
                    Me.txtTowingVesselVesselName.Text = ""
                End If

                Me.mobjTransport.TowingVesselID = txtTowingVesselVoyageNumber.Text
                Me.mobjTransport.TowingVesselName = txtTowingVesselVesselName.Text
            End If

        Catch ex As Exception
            MessageBox.Show("Towing Vessel Voyage Number 'NA': " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Repeats the Click logic when focus leaves the box. Leaving it while unchecked therefore also
    ''' empties both towing fields and their transport values, even if they were typed by hand.
    ''' </summary>
    Private Sub cbxVoyageNumberNA_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxVoyageNumberNA.Validated

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try

            If Not Me.mobjTransport Is Nothing Then
                If tmpControl.Checked Then
                    Me.txtTowingVesselVoyageNumber.Text = "NA"
                    Me.txtTowingVesselVesselName.Text = "NA"
                Else
                    Me.txtTowingVesselVoyageNumber.Text = ""
                    Me.txtTowingVesselVesselName.Text = ""
                End If

                Me.mobjTransport.TowingVesselID = txtTowingVesselVoyageNumber.Text
                Me.mobjTransport.TowingVesselName = txtTowingVesselVesselName.Text
            End If

        Catch ex As Exception
            MessageBox.Show("Towing Vessel Voyage Number 'NA': " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtTowingVesselVoyageNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTowingVesselVoyageNumber.Validated

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Not Me.mobjTransport Is Nothing Then
                ' The voyage number is stored trimmed, in TowingVesselID.
                Me.mobjTransport.TowingVesselID = Trim(tmpControl.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Towing Vessel/Voyage Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

#Region "Transport Identifier/Vessel Name Event Handler"

    Private Sub txtTowingVesselVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTowingVesselVesselName.Validated

        Dim tmpControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            If Not Me.mobjTransport Is Nothing Then
                ' The towing vessel name is stored trimmed.
                Me.mobjTransport.TowingVesselName = Trim(tmpControl.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Towing Vessel Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

#Region "+ State Events Handler +"

    ''' <summary>
    ''' The sender carries a "Field=Value" string. For "VesselNationality=Optional", InStr finds "="
    ''' at 1-based position 18, so Substring(18) gives "Optional" and Substring(0, 17) gives
    ''' "VesselNationality". A blank string leaves both parts empty, so only CheckModeAndClearValues
    ''' runs. A string without "=" makes InStr return 0, and Substring(0, -1) then throws, which
    ''' lands in the Catch block.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange

        Dim tmpEventArgs As String
        Dim tmpField As String
        Dim tmpControlName As String
        Dim tmpAttributeValue As String

        Try
            tmpEventArgs = CType(sender, String)

            tmpField = ""
            tmpAttributeValue = ""

            If Len(Trim(tmpEventArgs)) > 0 Then
                tmpAttributeValue = tmpEventArgs.Substring(InStr(1, tmpEventArgs, "="))
                tmpField = tmpEventArgs.Substring(0, InStr(1, tmpEventArgs, "=") - 1)
            End If

            tmpControlName = String.Empty
            If Not Me.mobjTransport Is Nothing Then
                ' The transport mode code, not a control name, decides how the
                ' OutTransportMeansInfo field is handled.
                tmpControlName = Me.mobjTransport.TransportModeCode
            End If

            Select Case tmpField

                ' Mode "1" shows the control and makes tonnage and both towing fields optional.
                ' Every other mode, including an empty one, clears the controls and the transport
                ' values before hiding the control, so hidden data is never kept.
                Case "OutTransportMeansInfo"
                    Select Case tmpControlName
                        Case "1"
                            Call Field.ChangeState(Me, "Visible")
                            Call Field.ChangeState(Me.txtNetRegisterTonnage, "Optional")
                            Call Field.ChangeState(Me.txtTowingVesselVoyageNumber, "Optional")
                            Call Field.ChangeState(Me.txtTowingVesselVesselName, "Optional")

                        Case "2"
                            Call Clear_Values()
                            Call Field.ChangeState(Me, "Invisible")

                        Case Else
                            Call Clear_Values()
                            Call Field.ChangeState(Me, "Invisible")
                    End Select

                Case "VesselNationality"
                    ' The value after "=" is passed unchanged as the state name, and it applies
                    ' only to the code combo, not to the name combo.
                    Call Field.ChangeState(Me.cmbVesselNationalityCode, tmpAttributeValue)


            End Select

            ' Check Mode And Clear Values
            Call CheckModeAndClearValues()

            ' Both parts are released here; they are parsed again from the sender on every event.
            tmpAttributeValue = Nothing
            tmpField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport03-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

#Region "Clear Values"

    ''' <summary>
    ''' Each control is set back to Optional before it is blanked, and the transport is reset to 0
    ''' and empty strings. The NA checkbox is not touched here; it is unchecked later by
    ''' CheckModeAndClearValues when Direction is "OU".
    ''' </summary>
    Private Sub Clear_Values()

        ' Clear Values
        Call Field.ChangeState(Me.txtNetRegisterTonnage, "Optional")
        Me.txtNetRegisterTonnage.Text = ""

        Call Field.ChangeState(Me.cmbVesselNationalityCode, "Optional")
        Me.cmbVesselNationalityCode.Text = ""
        Call Field.ChangeState(Me.cmbVesselNationalityName, "Optional")
        Me.cmbVesselNationalityName.Text = ""

        Call Field.ChangeState(Me.txtTowingVesselVoyageNumber, "Optional")
        Me.txtTowingVesselVoyageNumber.Text = ""
        Call Field.ChangeState(Me.txtTowingVesselVesselName, "Optional")
        Me.txtTowingVesselVesselName.Text = ""

        If Not Me.mobjTransport Is Nothing Then
            Me.mobjTransport.NetRegisterTonnage = 0
            Me.mobjTransport.VesselNationality = String.Empty
            Me.mobjTransport.TowingVesselID = String.Empty
            Me.mobjTransport.TowingVesselName = String.Empty
        End If

    End Sub

#End Region

#Region "Check And Clear List"

    ''' <summary>
    ''' Items.Count is used as a Boolean, so any nonzero count counts as True. Only the name list is
    ''' emptied; the code list is left as it is.
    ''' </summary>
    Public Sub CheckAndClear_OutTransport03List()

        If Me.cmbVesselNationalityName.Items.Count Then
            Me.cmbVesselNationalityName.Items.Clear()
        End If

    End Sub

#End Region

#Region "UC - Check Mode And Clear Values"

    ''' <summary>
    ''' This step only blanks controls, never fills them, and only when Direction is "OU". For
    ''' example, a stored tonnage of 0 displays as blank instead of "0". VB string equality treats
    ''' Nothing as equal to String.Empty, so a Nothing value is blanked too.
    ''' </summary>
    Private Sub CheckModeAndClearValues()

        If Not Me.mobjTransport Is Nothing Then
            If Me.mobjTransport.Direction = "OU" Then

                ' Check
                If Me.mobjTransport.NetRegisterTonnage = 0 Then
                    Me.txtNetRegisterTonnage.Text = ""
                End If

                If Me.mobjTransport.VesselNationality = String.Empty Then
                    Me.cmbVesselNationalityCode.Text = ""
                    Me.cmbVesselNationalityName.Text = ""
                End If

                If Me.mobjTransport.TowingVesselID = String.Empty Then
                    Me.txtTowingVesselVoyageNumber.Text = ""
                    ' Setting Checked in code does not raise Click, so the towing vessel name is
                    ' not cleared by this line.
                    Me.cbxVoyageNumberNA.Checked = False
                End If

                If Me.mobjTransport.TowingVesselName = String.Empty Then
                    Me.txtTowingVesselVesselName.Text = ""
                End If

            End If
        End If

    End Sub

#End Region


    ''' <summary>
    ''' LoadCodeMaintenance.Add_Country runs first, then the code list is rebuilt from freshly
    ''' loaded data. The user's typed text is saved beforehand and restored afterwards.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim objCountryDC As TradEConnectShared.Interfaces.ICountry
        Dim tmpControlSelectedText As String

        Dim tmpDataSet As DataSet
        Dim strWhereClauses() As String
        Dim tmpDataTable As DataTable = Nothing

        tmpControlSelectedText = ""

        Try

            LoadCodeMaintenance.Add_Country()

            tmpControlSelectedText = Me.cmbVesselNationalityCode.Text

            objCountryDC = New TradEConnectDC.CountryDC
            tmpDataSet = DirectCast(objCountryDC, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
            objCountryDC = Nothing

            If tmpDataTable Is Nothing Then
                tmpDataTable = tmpDataSet.Tables(0)
            End If

            ' strWhereClauses is declared without a value, so it is Nothing here and the
            ' code-first default pair is always used. This differs from the DropDown handler,
            ' which starts from CountryCodeDataString.
            If strWhereClauses Is Nothing Then
                strWhereClauses = New String() {"Country_Code", "Country_Name"}
            End If

            Me.cmbVesselNationalityCode.SelectedIndex = -1
            Me.cmbVesselNationalityCode.Items.Clear()
            Me.cmbVesselNationalityCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Database
            Me.cmbVesselNationalityCode.SourceDataString = strWhereClauses
            If Not tmpDataTable Is Nothing Then
                Me.cmbVesselNationalityCode.SourceDataTable = tmpDataTable
            End If
            Me.cmbVesselNationalityCode.Invalidate()
            ' Only the code text is restored; the name combo is not refreshed and the transport is
            ' not updated until the code combo is validated.
            Me.cmbVesselNationalityCode.Text = tmpControlSelectedText

        Catch ex As Exception
            '2006 Version - Begin
            MessageBox.Show("TradEConnect Error at Item01B-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
            '2006 Version - End
        Finally
            tmpDataSet = Nothing
            tmpControlSelectedText = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns the value of mbolAdditionalVesselLocationCode.
    ''' </summary>
    Public Function mData_AdditionalVesselLocationCode() As Boolean

        mData_AdditionalVesselLocationCode = False

        If mbolAdditionalVesselLocationCode Then
            mData_AdditionalVesselLocationCode = True
        End If

    End Function

End Class
