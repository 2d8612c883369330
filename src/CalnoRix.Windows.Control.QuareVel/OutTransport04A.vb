' A Windows Forms pane that edits the final destination country of an outbound Transport through
' two linked combo boxes, one listing countries by code and one by name. The host sets the Header,
' Transport and DeclarationField through properties, then calls Bind_Controls, which resets the
' lists, asks the DeclarationField rule to set field state and, for direction "OU", shows the
' stored code and validates it. Each combo refills from country proxy data when it drops down, and
' each Validated handler looks up the matching value for the other combo and writes the resulting
' code into the Transport. DeclarationField StateChange events arrive as "Property=Value" strings
' and switch the combos' state, clearing the country when the transport has no mode code.
Imports CalnoRix.Utilities
Imports Calnorix.Windows.Control
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports TradEConnectUC
Imports System.Windows.Forms
Public Class OutTransport04A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Read in Check_State_Fields without a null check, so PermitHeader must be set before
    ''' Bind_Controls whenever a DeclarationField and a Transport are both present.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' Its FinalDestinationCountry is the value the combos read and write; the validation and state
    ''' handlers do nothing to it when this is Nothing.
    ''' </summary>
    Private mobjTransport As Transport
    ''' <summary>
    ''' Declared WithEvents so that StateChange reaches State_Change; assigning another object
    ''' through the DeclarationField property moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Lets Load_List_Choices do its full reset once per instance; later calls only clear the
    ''' selection.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    ''' <summary>
    ''' With this constructor the Transport must be supplied later through PermitTransport.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Although the parameter is ByRef, only the reference is stored, so reassigning the caller's
    ''' variable afterwards does not change what this pane edits.
    ''' </summary>
    Public Sub New(ByRef objTransport As Transport)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        mobjTransport = objTransport
    End Sub

    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal objHeader As Header)
            mobjHeader = objHeader
        End Set
    End Property

    Public Property PermitTransport() As Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal objTransport As Transport)
            mobjTransport = objTransport
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal objDeclarationField As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = objDeclarationField
        End Set
    End Property

    ''' <summary>
    ''' Binding does not happen on load; the host has to call Bind_Controls.
    ''' </summary>
    Private Sub OutTransport04_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The first call empties both combos and sets automatic loading so each combo fills itself
    ''' later from the SourceDataTable given in its DropDown handler; each later call only
    ''' deselects.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then
                'Set the Item Property based on the List Property
                'Do not enter here your code, all of them has to be specified by the Component only
                'when it is needed. This, in order to don't load data two times.
                'If you have a particular data to load remember to Clear always(before your code) the 
                'Item property and Unload Any data. otherwise if you use this componente more times
                'it will give you unpredictable results.

                cmbCountryOfFinalDestinationCode.SelectedIndex = -1
                cmbCountryOfFinalDestinationCode.Items.Clear()
                cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico

                cmbCountryOfFinalDestinationName.SelectedIndex = -1
                cmbCountryOfFinalDestinationName.Items.Clear()
                cmbCountryOfFinalDestinationName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico

                mbolListLoaded = True
            Else
                'Set the Selected Value
                cmbCountryOfFinalDestinationCode.SelectedIndex = -1
                cmbCountryOfFinalDestinationName.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try
            'Set the State Property based on Actor and the Roles
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public so the host can reapply the rule after header or transport data changes; it does
    ''' nothing when either the DeclarationField or the Transport is Nothing.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If Not mobjDeclarationField Is Nothing Then
                If Not mobjTransport Is Nothing Then
                    mobjDeclarationField.ChangeStateFinalDestinationCountryRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjHeader.SeastoreGoodsIndicator, mobjTransport.TransportModeCode)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: lists are reset before the state rule runs and before the stored value is
    ''' written into the code combo.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            Init_State()
            If mobjTransport IsNot Nothing Then
                ' Only outbound transports show a stored country. Calling the Validated handler
                ' directly fills the name combo and trims the stored code; a code such as "XX"
                ' that is not in the country data empties both combos and the stored value.
                If mobjTransport.Direction = "OU" Then
                    cmbCountryOfFinalDestinationCode.Text = mobjTransport.FinalDestinationCountry
                    cmbCountryOfFinalDestinationCode_Validated(cmbCountryOfFinalDestinationCode, EventArgs.Empty)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the country table again on every drop-down, so codes added elsewhere appear without
    ''' reopening the pane; the first field listed, Country_Code, comes first in this combo.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationCode.DropDown
        Dim cmbCombo As CalnoRixComboBox = sender
        Dim objCountry As ICountry
        Dim dstCountry As DataSet
        Dim strCode As String = ""
        Dim dtbCountry As DataTable = Nothing
        Dim objData As New CalnoRixData
        Try
            objCountry = New CountryDC
            dstCountry = objCountry.LoadProxy()
            objCountry = Nothing

            If dtbCountry Is Nothing Then
                dtbCountry = dstCountry.Tables(0)
            End If
            Dim fields() As String
            If fields Is Nothing Then
                fields = New String() {"Country_Code", "Country_Name"}
            End If

            cmbCountryOfFinalDestinationCode.Items.Clear()
            cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
            cmbCountryOfFinalDestinationCode.SourceDataString = fields
            cmbCountryOfFinalDestinationCode.SourceDataTable = dtbCountry
            cmbCountryOfFinalDestinationCode.Invalidate()
        Catch ex As Exception
            ' The error is shown and logged but not rethrown, so the drop-down opens with whatever
            ' items are still in the list. LogNoPrompt runs only for administrators, and
            ' ErrorDatabase always logs.
            MessageBox.Show("Country of Final Destination Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed text in the Transport first, then checks it against the country data and
    ''' fills the name combo from the description that GetDescription returns.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationCode.Validated
        Dim cmbCombo As CalnoRixComboBox = sender
        Dim objCountry As ICountry
        Dim dstCountry As DataSet
        Dim strDescr As String = ""
        Dim objData As New CalnoRixData
        Try
            If Not mobjTransport Is Nothing Then
                mobjTransport.FinalDestinationCountry = Trim(cmbCombo.Text)
                ' Whitespace-only input counts as blank and clears all three values below.
                If Len(cmbCombo.Text.Trim) <> 0 Then
                    objCountry = New CountryDC
                    dstCountry = objCountry.LoadProxy()
                    objCountry = Nothing
                    strDescr = objData.GetDescription(cmbCombo.Text, "", dstCountry, 1)

                    If Not String.IsNullOrEmpty(strDescr) Then
                        'dropping the information in the linked Combo
                        cmbCountryOfFinalDestinationName.Text = strDescr
                    Else
                        ' An unmatched code is wiped from both combos and from the Transport, so
                        ' no code without a matching description is kept.
                        cmbCombo.Text = ""
                        cmbCountryOfFinalDestinationName.Text = ""
                        mobjTransport.FinalDestinationCountry = ""
                    End If
                    objData = Nothing
                Else
                    'setting the combo to nothing as user has set blank and there
                    'is a possibilitity of the linked combo to have a value
                    cmbCombo.Text = ""
                    cmbCountryOfFinalDestinationName.Text = ""
                    mobjTransport.FinalDestinationCountry = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the name-ordered proxy and reverses the field order so names come first; the Items are
    ''' cleared so the list is rebuilt from the table.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationName.DropDown
        Dim cmbCombo As CalnoRixComboBox = sender
        Dim objCountry As ICountry
        Dim dstCountry As DataSet
        Dim strDescr As String = ""
        Dim dtbCountry As DataTable = Nothing
        Dim objData As New CalnoRixData
        Try
            objCountry = New CountryDC
            dstCountry = objCountry.LoadProxyByName()
            objCountry = Nothing

            If dtbCountry Is Nothing Then
                dtbCountry = dstCountry.Tables(0)
            End If

            Dim fields() As String
            If fields Is Nothing Then
                fields = New String() {"Country_Name", "Country_Code"}
            End If

            cmbCountryOfFinalDestinationName.Items.Clear()
            cmbCountryOfFinalDestinationName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
            cmbCountryOfFinalDestinationName.SourceDataString = fields
            cmbCountryOfFinalDestinationName.SourceDataTable = dtbCountry
            cmbCountryOfFinalDestinationName.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the code for the typed name with GetCode, using the code-ordered LoadProxy data,
    ''' and puts that code in the code combo.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationName.Validated
        Dim cmbCombo As CalnoRixComboBox = sender
        Dim objCountry As ICountry
        Dim dstCountry As DataSet
        Dim strDescr As String = ""
        Dim objData As New CalnoRixData
        Try
            If Not mobjTransport Is Nothing Then
                If Len(cmbCombo.Text.Trim) <> 0 Then
                    objCountry = New CountryDC
                    dstCountry = objCountry.LoadProxy()
                    objCountry = Nothing
                    strDescr = objData.GetCode(cmbCombo.Text, "", dstCountry)

                    If Not String.IsNullOrEmpty(strDescr) Then
                        'dropping the information in the linked Combo
                        cmbCountryOfFinalDestinationCode.Text = strDescr
                    Else
                        'setting the combo to nothing as user has set blank and there
                        'is a possibilitity of the linked combo to have a value
                        cmbCombo.Text = ""
                        cmbCountryOfFinalDestinationCode.Text = ""
                    End If
                    ' The stored value is taken from the code combo after the lookup, so a name
                    ' that fails to match stores an empty string.
                    mobjTransport.FinalDestinationCountry = cmbCountryOfFinalDestinationCode.Text
                    objData = Nothing
                Else
                    'setting the combo to nothing as user has set blank and there
                    'is a possibilitity of the linked combo to have a value
                    cmbCombo.Text = ""
                    cmbCountryOfFinalDestinationCode.Text = ""
                    mobjTransport.FinalDestinationCountry = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender carries "Property=Value" text. For "FinalDestinationCountry=X", InStr finds "="
    ''' at position 24, so Substring(24) gives "X" and Substring(0, 23) gives the property name.
    ''' Without "=", InStr returns 0 and Substring(0, -1) throws, which is caught and logged below.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strProperty, strEvent, strValue As String
        Try
            ' Relies on the sender converting to a String; any other sender object fails
            ' conversion and is handled by the Catch.
            strEvent = sender
            strProperty = ""
            strValue = ""
            If Len(Trim(strEvent)) > 0 Then
                strValue = strEvent.Substring(InStr(1, strEvent, "="))
                strProperty = strEvent.Substring(0, InStr(1, strEvent, "=") - 1)
            End If

            Select Case strProperty
                Case "FinalDestinationCountry"
                    Field.ChangeState(cmbCountryOfFinalDestinationCode, strValue)
                    ' The Add button is enabled whenever the state changes and is disabled again
                    ' below if the transport has no mode code.
                    btnAdd3.Enabled = True
                    Field.ChangeState(cmbCountryOfFinalDestinationName, strValue)

                    If Not mobjTransport Is Nothing Then
                        ' With no transport mode, the selection and the stored country are cleared
                        ' and adding countries is blocked; CheckModeAndClearValues then blanks the
                        ' visible text for outbound transports.
                        If Len(mobjTransport.TransportModeCode) = 0 Then
                            cmbCountryOfFinalDestinationCode.SelectedIndex = -1
                            cmbCountryOfFinalDestinationName.SelectedIndex = -1
                            mobjTransport.FinalDestinationCountry = String.Empty
                            btnAdd3.Enabled = False
                        End If
                        CheckModeAndClearValues()
                    End If
            End Select
            strValue = Nothing
            strProperty = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport04A-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens country maintenance and then reloads only the code combo, so a newly added country can
    ''' be chosen at once. The name combo picks it up on its own next drop-down.
    ''' </summary>
    Private Sub btnAdd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd3.Click
        Dim objCountry As ICountry
        Dim dstCountry As DataSet
        Dim strTmp As String = ""
        Dim dtbCountry As DataTable = Nothing
        Try
            LoadCodeMaintenance.Add_Country()
            ' Saved because resetting SelectedIndex and clearing Items would lose the text the
            ' user typed; it is restored after the reload.
            strTmp = cmbCountryOfFinalDestinationCode.Text
            objCountry = New CountryDC
            dstCountry = objCountry.LoadProxy()
            objCountry = Nothing
            If dtbCountry Is Nothing Then
                dtbCountry = dstCountry.Tables(0)
            End If
            Dim fields() As String
            If fields Is Nothing Then
                fields = New String() {"Country_Code", "Country_Name"}
            End If
            cmbCountryOfFinalDestinationCode.SelectedIndex = -1
            cmbCountryOfFinalDestinationCode.Items.Clear()
            cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
            cmbCountryOfFinalDestinationCode.SourceDataString = fields
            If (Not dtbCountry Is Nothing) Then
                cmbCountryOfFinalDestinationCode.SourceDataTable = dtbCountry
            End If
            cmbCountryOfFinalDestinationCode.Invalidate()

            cmbCountryOfFinalDestinationCode.Text = strTmp
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport04-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objCountry = Nothing
            dstCountry = Nothing
            strTmp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Lets the host drop loaded items, but it does not reset mbolListLoaded, so a later
    ''' Bind_Controls will not repeat the full reset.
    ''' </summary>
    Public Sub CheckAndClear_OutTransport04AList()
        If Me.cmbCountryOfFinalDestinationCode.Items.Count <> 0 Then
            Me.cmbCountryOfFinalDestinationCode.Items.Clear()
        End If

        If Me.cmbCountryOfFinalDestinationName.Items.Count <> 0 Then
            Me.cmbCountryOfFinalDestinationName.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Only the visible text is blanked, and only for outbound transports whose stored country is
    ''' already empty; the Transport itself is not changed here.
    ''' </summary>
    Private Sub CheckModeAndClearValues()
        If Not mobjTransport Is Nothing Then
            If mobjTransport.Direction = "OU" Then
                If mobjTransport.FinalDestinationCountry = String.Empty Then
                    Me.cmbCountryOfFinalDestinationCode.Text = ""
                    Me.cmbCountryOfFinalDestinationName.Text = ""
                End If
            End If
        End If
    End Sub

End Class
