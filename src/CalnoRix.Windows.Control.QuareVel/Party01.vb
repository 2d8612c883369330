' Edits two parties of a permit in a captioned pane: the declaring agent, picked by short code, CR
' number or first name from party-trader lookups, and the declarant, filled from the current
' user's account. The constructor takes the parties out of the Parties collection, using keys
' built from the header's job number, CR number and user ID plus a type suffix, and creates blank
' ones when the collection is empty. The host then sets Configuration, the lookup arrays and
' table, DeclarationField and UserID, and calls Bind_Controls. That call loads the combos, applies
' field states, can fill the agent from the configured company CR number, and copies the account
' details. After that, each Validated handler writes edited text back into the Party objects, the
' three agent combos keep each other in step through trader lookups, and StateChange events from
' DeclarationField switch the declarant text boxes.
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base

''' <summary>
''' Keeps references rather than copies of party data; edits land in the Party objects picked up in
''' GetParty, which callers read back through PermitPartyDeclarant and PermitPartyDeclaring.
''' </summary>
Public Class Party01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
    'Define Declation Object
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Optional: when Nothing, Check_State_Fields skips the agent state rule and Bind_Controls
    ''' skips the company lookup.
    ''' </summary>
    Private mobjConfiguration As TradEConnectUC.Configuration
    Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' Party stored under the "DT" key suffix; its ICNumber, Name1 and TelephoneNumber are filled
    ''' by Bind_Controls and by the declarant Validated handlers.
    ''' </summary>
    Private mobjPartyDeclarant As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Party stored under the "AE" key suffix; the three agent combos and the Name2 text box read
    ''' and write its ShortCode, PartyCRNumber and PartyName fields.
    ''' </summary>
    Private mobjPartyDeclaring As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Set only when the collection had items in GetParty, so it can stay Nothing;
    ''' Check_State_Fields guards before reading its CRNumber.
    ''' </summary>
    Private mobjPartyImporter As Global.QuareVel.UC.Party
    Private mobjPartyExporter As Global.QuareVel.UC.Party
    'Bind list items
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Table handed to the combos as their data source; it can be Nothing, and btnAdd_Click
    ''' replaces it with a freshly loaded one.
    ''' </summary>
    Private mtblParty As System.Data.DataTable
    ''' <summary>
    ''' The three string arrays are handed to the short code, CR number and name combos respectively
    ''' through SourceDataString.
    ''' </summary>
    Private mastrPartyShortCode() As String
    Private mastrPartyCRNumber() As String
    Private mastrPartyName() As String
    ''' <summary>
    ''' Used by Bind_Controls to load the account that fills the declarant fields.
    ''' </summary>
    Private mstrUserID As String
    ''' <summary>
    ''' Becomes True after the first full combo load, so later Load_List_Choices calls only reset
    ''' the selections.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    Private mbolIsDeclaringAgentIndicator As Boolean = False
    ''' <summary>
    ''' Leaves the header, collection and parties unset; before Bind_Controls the caller must set
    ''' PermitHeader and PermitParties and call GetParty, otherwise mobjPartyDeclaring is Nothing.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' ByRef has no further effect here because the parameter is only stored, not reassigned.
    ''' </summary>
    Public Sub New(ByVal objHeader As Global.QuareVel.UC.Header, ByRef objParties As Global.QuareVel.UC.Parties)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.mobjHeader = objHeader
        Me.mobjParties = objParties
        ' Runs after the header is stored, because GetParty builds every lookup key from the
        ' header fields.
        GetParty(Me.mobjParties)
    End Sub

#Region " Public Properties "

    ''' <summary>
    ''' Replacing the header after construction does not re-run GetParty, so the party fields still
    ''' reflect the old keys until it is called again.
    ''' </summary>
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Bind_Controls for the agent indicator logic and the company lookup to
    ''' take effect.
    ''' </summary>
    Public WriteOnly Property Configuration() As TradEConnectUC.Configuration
        Set(ByVal Value As TradEConnectUC.Configuration)
            mobjConfiguration = Value
        End Set
    End Property

    Public ReadOnly Property PermitPartyDeclarant() As Global.QuareVel.UC.Party
        Get
            Return Me.mobjPartyDeclarant
        End Get
    End Property

    Public ReadOnly Property PermitPartyDeclaring() As Global.QuareVel.UC.Party
        Get
            Return Me.mobjPartyDeclaring
        End Get
    End Property

    ''' <summary>
    ''' Replacing the collection does not refresh the party fields; call GetParty with the new
    ''' collection to do that.
    ''' </summary>
    Public Property PermitParties() As Global.QuareVel.UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by Load_List_Choices only on its first run, so a table set after the first bind is
    ''' ignored by that method.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As System.Data.DataTable
        Set(ByVal Value As System.Data.DataTable)
            Me.mtblParty = Value
        End Set
    End Property

    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal Value As String())
            Me.mastrPartyShortCode = Value
        End Set
    End Property
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal Value As String())
            Me.mastrPartyCRNumber = Value
        End Set
    End Property
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal Value As String())
            Me.mastrPartyName = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here attaches State_Change to the new object's StateChange event through the
    ''' WithEvents field.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            Me.mobjDeclarationField = Value
        End Set
    End Property

    Public WriteOnly Property UserID() As String
        Set(ByVal Value As String)
            Me.mstrUserID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Does nothing; the host drives binding by calling Bind_Controls explicitly.
    ''' </summary>
    Private Sub Party01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region " Private Functions "

    ''' <summary>
    ''' Fills the three agent combos from the string arrays and the optional table on the first call
    ''' only; on later calls it just clears their selections.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            'If not already done, then load the items in the combos

            If Not mbolListLoaded Then
                ' Selection is reset before the items are cleared, so no index points past the
                ' emptied list.
                Me.cmbDeclaringAgentShortCode.SelectedIndex = -1
                Me.cmbDeclaringAgentShortCode.Items.Clear()
                ' Sets the Manuale loading type before the sources are assigned, and each combo
                ' repeats this same sequence.
                Me.cmbDeclaringAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
                Me.cmbDeclaringAgentShortCode.SourceDataString = Me.mastrPartyShortCode
                ' With no table, the combo keeps whatever SourceDataTable it already had and gets
                ' only the string array.
                If Not Me.mtblParty Is Nothing Then
                    Me.cmbDeclaringAgentShortCode.SourceDataTable = Me.mtblParty
                End If

                Me.cmbDeclaringAgentCRNumber.SelectedIndex = -1
                Me.cmbDeclaringAgentCRNumber.Items.Clear()
                Me.cmbDeclaringAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
                Me.cmbDeclaringAgentCRNumber.SourceDataString = Me.mastrPartyCRNumber
                If Not Me.mtblParty Is Nothing Then
                    Me.cmbDeclaringAgentCRNumber.SourceDataTable = Me.mtblParty
                End If

                Me.cmbDeclaringAgentName1.SelectedIndex = -1
                Me.cmbDeclaringAgentName1.Items.Clear()
                Me.cmbDeclaringAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
                Me.cmbDeclaringAgentName1.SourceDataString = Me.mastrPartyName
                If Not Me.mtblParty Is Nothing Then
                    Me.cmbDeclaringAgentName1.SourceDataTable = Me.mtblParty
                End If

                ' Set only after all three combos are loaded, so an exception part-way through
                ' leaves the flag False and the next call retries the full load.
                mbolListLoaded = True
            Else
                ' Later passes leave items and sources as they are and only drop any selection.
                Me.cmbDeclaringAgentShortCode.SelectedIndex = -1
                Me.cmbDeclaringAgentCRNumber.SelectedIndex = -1
                Me.cmbDeclaringAgentName1.SelectedIndex = -1
            End If
        Catch errDeclaringAgent As Exception
            ' Passes the exception up to Bind_Controls, which passes it on to its own caller.
            Throw errDeclaringAgent
        End Try
    End Sub

    ''' <summary>
    ''' Single step of state setup, kept as a separate call in Bind_Controls.
    ''' </summary>
    Private Sub Init_State()
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Applies the DeclarationField rules for the header's message type, in two steps: a declarant
    ''' rule whenever DeclarationField is set, and an agent rule only when a configuration is also
    ''' set.
    ''' </summary>
    Public Sub Check_State_Fields()
        Dim strDeclarantCRNumber As String = ""
        Dim strDeclaringAgentCRNumber As String = ""

        If Not Me.mobjDeclarationField Is Nothing Then
            ' Requires mobjHeader; runs even without a configuration, unlike the agent rule below.
            Me.mobjDeclarationField.ChangeStateDeclarantPartyRule00(Me.mobjHeader.MessageType)

            If Not Me.mobjConfiguration Is Nothing Then
                ' Zero gives False and any other value gives True; for example 2 gives True here,
                ' while Bind_Controls looks up the company only for exactly 1.
                If Me.mobjConfiguration.DeclaringAgentIndicator = 0 Then
                    mbolIsDeclaringAgentIndicator = False
                Else
                    mbolIsDeclaringAgentIndicator = True
                End If

                ' Null checks are needed because the exporter and importer are assigned only when
                ' GetParty found a non-empty collection.
                If Not Me.mobjPartyExporter Is Nothing Then
                    strDeclaringAgentCRNumber = Me.mobjPartyExporter.CRNumber
                End If
                If Not Me.mobjPartyImporter Is Nothing Then
                    strDeclarantCRNumber = Me.mobjPartyImporter.CRNumber
                End If

                ' Receives the message type and the flag just computed, with empty strings in the
                ' last two arguments.
                Me.mobjDeclarationField.ChangeStateDeclaringAgentRule00(Me.mobjHeader.MessageType, mbolIsDeclaringAgentIndicator, "", "")
            End If

        End If


    End Sub

    ''' <summary>
    ''' Order matters: the lists are loaded, field states applied, the agent optionally looked up,
    ''' and then the agent and declarant values are written. Any exception is rethrown to the caller
    ''' instead of being shown here.
    ''' </summary>
    Public Sub Bind_Controls()
        Try

            Call Load_List_Choices()
            Call Init_State()

            If Not Me.mobjConfiguration Is Nothing Then
                ' Only exactly 1 triggers the lookup; the configured CR number is trimmed first,
                ' so a value of spaces reaches GetDeclaringAgent as empty and clears the agent.
                If Me.mobjConfiguration.DeclaringAgentIndicator = 1 Then
                    Call GetDeclaringAgent(Trim(Me.mobjConfiguration.CompanyCRNumber))
                End If
            End If

            ' Requires mobjPartyDeclaring from GetParty; if GetParty never ran, this line throws
            ' and the Catch rethrows it.
            Me.cmbDeclaringAgentShortCode.Text = Trim(Me.mobjPartyDeclaring.ShortCode)
            Me.cmbDeclaringAgentCRNumber.Text = Trim(Me.mobjPartyDeclaring.PartyCRNumber)
            Me.cmbDeclaringAgentName1.Text = Trim(Me.mobjPartyDeclaring.PartyName1)
            '50 character
            Dim strTemp As String
            ' Runs after GetDeclaringAgent, so the Name2-plus-Name3 text that method wrote is
            ' replaced by Name2 alone.
            strTemp = Trim(Me.mobjPartyDeclaring.PartyName2)
            ' Caps the text at 50 characters: a trimmed Name2 of 62 characters keeps its first 50,
            ' and one of 50 or fewer is kept whole.
            If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
            Me.txtDeclaringAgentName2.Text = strTemp

            ' A new account object is loaded for mstrUserID on each bind.
            Dim objAccount As New TradEConnectUC.Account
            objAccount.UserID = Me.mstrUserID
            objAccount.LoadRecord()
            'declarant
            Me.txtDeclarantNRICPassport.Text = Mid(objAccount.Nationality, 1, 1) + Trim(objAccount.ICNumber)
            ' Each declarant value is copied into the party right away, so the party matches the
            ' screen without waiting for a Validated event.
            Me.mobjPartyDeclarant.ICNumber = Me.txtDeclarantNRICPassport.Text
            Me.txtDeclarantName1.Text = Trim(objAccount.Name1)
            Me.mobjPartyDeclarant.Name1 = Me.txtDeclarantName1.Text
            Me.txtDeclarantTelephone.Text = Trim(objAccount.TelephoneNumber)
            Me.mobjPartyDeclarant.TelephoneNumber = Me.txtDeclarantTelephone.Text

        Catch errException As Exception
            Throw errException
        End Try
    End Sub

    ''' <summary>
    ''' Fills the declaring agent from a trader lookup by company CR number and copies the result
    ''' into the combos and the Name2 box. Empty input or no match blanks all five party fields and
    ''' the displays.
    ''' </summary>
    Private Sub GetDeclaringAgent(ByVal strCompanyCRNumber As String)

        Try
            ' Blank input skips the data-access call entirely.
            If Len(strCompanyCRNumber) = 0 Then
                mobjPartyDeclaring.ShortCode = ""
                mobjPartyDeclaring.PartyCRNumber = ""
                mobjPartyDeclaring.PartyName1 = ""
                mobjPartyDeclaring.PartyName2 = ""
                mobjPartyDeclaring.PartyName3 = ""
                Me.cmbDeclaringAgentShortCode.Text = mobjPartyDeclaring.ShortCode
                Me.cmbDeclaringAgentCRNumber.Text = mobjPartyDeclaring.PartyCRNumber
                Me.cmbDeclaringAgentName1.Text = mobjPartyDeclaring.PartyName1
                ' Joins Name2 and Name3 with a space and no length cap here, so two empty names
                ' display as a single space.
                Me.txtDeclaringAgentName2.Text = mobjPartyDeclaring.PartyName2 + " " + mobjPartyDeclaring.PartyName3
            Else
                Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
                Dim structPartyTrader As TradEConnectShared.Structures.structPartyTrader
                ' A new data-access object serves each lookup and is dropped right after the call.
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByCRNo(strCompanyCRNumber)
                objPartyTrader = Nothing

                ' A Nothing CompanyCRNumber in the returned structure is the "not found" signal;
                ' any other value, even an empty string, counts as found.
                If Not (structPartyTrader.CompanyCRNumber Is Nothing) Then
                    mobjPartyDeclaring.ShortCode = structPartyTrader.InhouseShortCode
                    mobjPartyDeclaring.PartyCRNumber = structPartyTrader.CompanyCRNumber
                    mobjPartyDeclaring.PartyName1 = structPartyTrader.CompanyName1
                    mobjPartyDeclaring.PartyName2 = structPartyTrader.CompanyName2
                    mobjPartyDeclaring.PartyName3 = structPartyTrader.CompanyName3
                    Me.cmbDeclaringAgentShortCode.Text = mobjPartyDeclaring.ShortCode
                    Me.cmbDeclaringAgentCRNumber.Text = mobjPartyDeclaring.PartyCRNumber
                    Me.cmbDeclaringAgentName1.Text = mobjPartyDeclaring.PartyName1
                    ' Uses & where the empty-input branch uses +; for string operands both join
                    ' the same way.
                    Me.txtDeclaringAgentName2.Text = mobjPartyDeclaring.PartyName2 & " " & mobjPartyDeclaring.PartyName3
                Else
                    mobjPartyDeclaring.ShortCode = ""
                    mobjPartyDeclaring.PartyCRNumber = ""
                    mobjPartyDeclaring.PartyName1 = ""
                    mobjPartyDeclaring.PartyName2 = ""
                    mobjPartyDeclaring.PartyName3 = ""
                    Me.cmbDeclaringAgentShortCode.Text = mobjPartyDeclaring.ShortCode
                    Me.cmbDeclaringAgentCRNumber.Text = mobjPartyDeclaring.PartyCRNumber
                    Me.cmbDeclaringAgentName1.Text = mobjPartyDeclaring.PartyName1
                    Me.txtDeclaringAgentName2.Text = mobjPartyDeclaring.PartyName2 & " " & mobjPartyDeclaring.PartyName3
                End If
            End If

        Catch errloadline As Exception
            Throw errloadline
        End Try
    End Sub

    ''' <summary>
    ''' Picks the declarant, declaring agent, exporter and importer out of the collection by keys of
    ''' header JobNumber + CRNumber + UserID + a type suffix. When the collection is empty, it
    ''' creates blank declarant and agent parties instead.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Global.QuareVel.UC.Parties)

        Dim eachPermitParty As Global.QuareVel.UC.Party

        Try
            If objParties.Count <> 0 Then
                ' Example key: job "J1", CR "C2" and user "U3" give "J1C2U3DT"; the agent,
                ' exporter and importer use "AE", "EX" and "IM".
                Me.mobjPartyDeclarant = objParties.GetItem(Me.mobjHeader.JobNumber + Me.mobjHeader.CRNumber + Me.mobjHeader.UserID + "DT")

                For Each eachPermitParty In objParties
                Next

                ' A returned party with all four identity fields blank gets stamped with the
                ' header values and its type code; if any one field is non-blank, the party is
                ' left untouched.
                If (Len(Me.mobjPartyDeclarant.JobNumber.Trim) = 0) And (Len(Me.mobjPartyDeclarant.CRNumber.Trim) = 0) And (Len(Me.mobjPartyDeclarant.UserID.Trim) = 0) And (Len(Me.mobjPartyDeclarant.Type.Trim) = 0) Then
                    If Len(Me.mobjPartyDeclarant.JobNumber.Trim) = 0 Then Me.mobjPartyDeclarant.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyDeclarant.CRNumber.Trim) = 0 Then Me.mobjPartyDeclarant.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyDeclarant.UserID.Trim) = 0 Then Me.mobjPartyDeclarant.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyDeclarant.Type.Trim) = 0 Then Me.mobjPartyDeclarant.Type = "DT"
                End If

                ' Same key scheme and same blank-party stamping as the declarant, with type "AE".
                Me.mobjPartyDeclaring = objParties.GetItem(Me.mobjHeader.JobNumber + Me.mobjHeader.CRNumber + Me.mobjHeader.UserID + "AE")
                If (Len(Me.mobjPartyDeclaring.JobNumber.Trim) = 0) And (Len(Me.mobjPartyDeclaring.CRNumber.Trim) = 0) And (Len(Me.mobjPartyDeclaring.UserID.Trim) = 0) And (Len(Me.mobjPartyDeclaring.Type.Trim) = 0) Then
                    If Len(Me.mobjPartyDeclaring.JobNumber.Trim) = 0 Then Me.mobjPartyDeclaring.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyDeclaring.CRNumber.Trim) = 0 Then Me.mobjPartyDeclaring.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyDeclaring.UserID.Trim) = 0 Then Me.mobjPartyDeclaring.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyDeclaring.Type.Trim) = 0 Then Me.mobjPartyDeclaring.Type = "AE"
                End If

                ' Unlike the declarant and agent, these two are taken as returned, with no
                ' identity stamping.
                Me.mobjPartyExporter = objParties.GetItem(Me.mobjHeader.JobNumber + Me.mobjHeader.CRNumber + Me.mobjHeader.UserID + "EX")
                Me.mobjPartyImporter = objParties.GetItem(Me.mobjHeader.JobNumber + Me.mobjHeader.CRNumber + Me.mobjHeader.UserID + "IM")
            Else
                ' Creates only when the field is still Nothing, so calling again with an empty
                ' collection keeps the earlier objects; the new parties are held in these fields
                ' and not added to objParties here.
                If Me.mobjPartyDeclarant Is Nothing Then
                    Me.mobjPartyDeclarant = New Global.QuareVel.UC.Party
                    If Len(Me.mobjPartyDeclarant.JobNumber.Trim) = 0 Then Me.mobjPartyDeclarant.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyDeclarant.CRNumber.Trim) = 0 Then Me.mobjPartyDeclarant.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyDeclarant.UserID.Trim) = 0 Then Me.mobjPartyDeclarant.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyDeclarant.Type.Trim) = 0 Then Me.mobjPartyDeclarant.Type = "DT"
                End If

                If Me.mobjPartyDeclaring Is Nothing Then
                    Me.mobjPartyDeclaring = New Global.QuareVel.UC.Party
                    If Len(Me.mobjPartyDeclaring.JobNumber.Trim) = 0 Then Me.mobjPartyDeclaring.JobNumber = Me.mobjHeader.JobNumber
                    If Len(Me.mobjPartyDeclaring.CRNumber.Trim) = 0 Then Me.mobjPartyDeclaring.CRNumber = Me.mobjHeader.CRNumber
                    If Len(Me.mobjPartyDeclaring.UserID.Trim) = 0 Then Me.mobjPartyDeclaring.UserID = Me.mobjHeader.UserID
                    If Len(Me.mobjPartyDeclaring.Type.Trim) = 0 Then Me.mobjPartyDeclaring.Type = "AE"
                End If
            End If
        Catch err As Exception
            ' The exception is passed up; the constructor does not catch it, so a failure here
            ' surfaces from New.
            Throw (err)
        End Try

    End Sub

#End Region

#Region " Declaring Choices "

    ''' <summary>
    ''' Each time the list opens, the full trader list is reloaded through LoadProxy instead of
    ''' reusing mtblParty, so the choices reflect the current data.
    ''' </summary>
    Private Sub cmbDeclaringAgentShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDeclaringAgentShortCode.DropDown
        Dim ds As System.Data.DataSet
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim tblParty As System.Data.DataTable = Nothing

        Try

            ' Non-blank typed text is saved to the party before the items are cleared; blank text
            ' leaves the stored ShortCode as it was.
            If Len(cmbBox.Text.Trim) <> 0 Then
                Me.mobjPartyDeclaring.ShortCode = cmbBox.Text
            End If

            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ds = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            ' tblParty starts as Nothing a few lines above, so the first table of the result is
            ' always used.
            If tblParty Is Nothing Then
                tblParty = ds.Tables(0)
            End If

            'Declaring Agent
            Me.cmbDeclaringAgentShortCode.SelectedIndex = -1
            Me.cmbDeclaringAgentShortCode.Items.Clear()
            Me.cmbDeclaringAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbDeclaringAgentShortCode.SourceDataString = Me.mastrPartyShortCode
            Me.cmbDeclaringAgentShortCode.SourceDataTable = tblParty
            ' Forces a repaint so the reloaded source shows straight away.
            Me.cmbDeclaringAgentShortCode.Invalidate()

        Catch errException As Exception
            ' Each handler ends the same way: the message is shown, the exception is logged
            ' locally only for members of the Administrator role, and it is always written through
            ' ErrorDatabase; nothing is rethrown.
            MessageBox.Show("Declaring Agent Short Code: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the short code as typed, even when blank, and then fills the CR number and names from
    ''' a trader lookup by short code. Blank input or no match clears the other agent fields.
    ''' </summary>
    Private Sub cmbDeclaringAgentShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDeclaringAgentShortCode.Validated
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim structPartyTrader As TradEConnectShared.Structures.structPartyTrader
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim strTemp As String

        Try
            Me.mobjPartyDeclaring.ShortCode = cmbBox.Text

            If Len(cmbBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByShCd(cmbBox.Text)
                objPartyTrader = Nothing
                ' A Nothing InhouseShortCode in the result means no match.
                If Not structPartyTrader.InhouseShortCode Is Nothing Then

                    Me.mobjPartyDeclaring.PartyCRNumber = structPartyTrader.CompanyCRNumber
                    Me.mobjPartyDeclaring.PartyName1 = structPartyTrader.CompanyName1
                    Me.mobjPartyDeclaring.PartyName2 = structPartyTrader.CompanyName2
                    Me.mobjPartyDeclaring.PartyName3 = structPartyTrader.CompanyName3

                    Me.cmbDeclaringAgentCRNumber.Text = Me.mobjPartyDeclaring.PartyCRNumber
                    Me.cmbDeclaringAgentName1.Text = Me.mobjPartyDeclaring.PartyName1
                    ' Name2 and Name3 are joined with no separator here: "ABC" and "DEF" give
                    ' "ABCDEF", which is cut to 50 characters when longer.
                    strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                    Me.txtDeclaringAgentName2.Text = strTemp
                Else
                    ' No match keeps the typed short code in the party and in the combo but clears
                    ' everything else.
                    Me.mobjPartyDeclaring.PartyCRNumber = ""
                    Me.mobjPartyDeclaring.PartyName1 = ""
                    Me.mobjPartyDeclaring.PartyName2 = ""
                    Me.mobjPartyDeclaring.PartyName3 = ""
                    Me.cmbDeclaringAgentCRNumber.Text = Me.mobjPartyDeclaring.PartyCRNumber
                    Me.cmbDeclaringAgentName1.Text = Me.mobjPartyDeclaring.PartyName1

                    strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                    Me.txtDeclaringAgentName2.Text = strTemp
                End If
            Else
                ' Blank input clears the other fields the same way the no-match branch does.
                Me.mobjPartyDeclaring.PartyCRNumber = ""
                Me.mobjPartyDeclaring.PartyName1 = ""
                Me.mobjPartyDeclaring.PartyName2 = ""
                Me.mobjPartyDeclaring.PartyName3 = ""
                Me.cmbDeclaringAgentCRNumber.Text = Me.mobjPartyDeclaring.PartyCRNumber
                Me.cmbDeclaringAgentName1.Text = Me.mobjPartyDeclaring.PartyName1

                strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                Me.txtDeclaringAgentName2.Text = strTemp
            End If

        Catch errException As Exception
            MessageBox.Show("Declaring Agent Short Code: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    ''' <summary>
    ''' Same reload as the short code list, but for the CR number combo, with the typed CR number
    ''' kept in the party when it is non-blank.
    ''' </summary>
    Private Sub cmbDeclaringAgentCRNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDeclaringAgentCRNumber.DropDown
        Dim ds As System.Data.DataSet
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim tblParty As System.Data.DataTable = Nothing

        Try

            If Len(cmbBox.Text.Trim) <> 0 Then
                Me.mobjPartyDeclaring.PartyCRNumber = cmbBox.Text
            End If

            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ds = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblParty Is Nothing Then
                tblParty = ds.Tables(0)
            End If

            'Declaring Agent
            Me.cmbDeclaringAgentCRNumber.SelectedIndex = -1
            Me.cmbDeclaringAgentCRNumber.Items.Clear()
            Me.cmbDeclaringAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbDeclaringAgentCRNumber.SourceDataString = Me.mastrPartyCRNumber
            Me.cmbDeclaringAgentCRNumber.SourceDataTable = tblParty
            Me.cmbDeclaringAgentCRNumber.Invalidate()

        Catch errException As Exception
            MessageBox.Show("Declaring Agent CR Number: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the short code handler, but keyed on CR number: the text is stored as typed and the
    ''' lookup fills the short code and names. Blank input or a Nothing CompanyCRNumber clears them.
    ''' </summary>
    Private Sub cmbDeclaringAgentCRNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDeclaringAgentCRNumber.Validated
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim structPartyTrader As TradEConnectShared.Structures.structPartyTrader
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim strTemp As String
        Try
            Me.mobjPartyDeclaring.PartyCRNumber = cmbBox.Text
            If Len(cmbBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByCRNo(cmbBox.Text)
                objPartyTrader = Nothing
                If Not structPartyTrader.CompanyCRNumber Is Nothing Then

                    Me.mobjPartyDeclaring.ShortCode = structPartyTrader.InhouseShortCode
                    Me.mobjPartyDeclaring.PartyName1 = structPartyTrader.CompanyName1
                    Me.mobjPartyDeclaring.PartyName2 = structPartyTrader.CompanyName2
                    Me.mobjPartyDeclaring.PartyName3 = structPartyTrader.CompanyName3
                    Me.cmbDeclaringAgentShortCode.Text = Me.mobjPartyDeclaring.ShortCode
                    Me.cmbDeclaringAgentName1.Text = Me.mobjPartyDeclaring.PartyName1
                    ' Same unseparated join and 50-character cap as in the short code handler.
                    strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                    Me.txtDeclaringAgentName2.Text = strTemp
                Else
                    Me.mobjPartyDeclaring.ShortCode = ""
                    Me.mobjPartyDeclaring.PartyName1 = ""
                    Me.mobjPartyDeclaring.PartyName2 = ""
                    Me.mobjPartyDeclaring.PartyName3 = ""
                    Me.cmbDeclaringAgentShortCode.Text = Me.mobjPartyDeclaring.ShortCode
                    Me.cmbDeclaringAgentName1.Text = Me.mobjPartyDeclaring.PartyName1
                    strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                    Me.txtDeclaringAgentName2.Text = strTemp
                End If
            Else
                Me.mobjPartyDeclaring.ShortCode = ""
                Me.mobjPartyDeclaring.PartyName1 = ""
                Me.mobjPartyDeclaring.PartyName2 = ""
                Me.mobjPartyDeclaring.PartyName3 = ""
                Me.cmbDeclaringAgentShortCode.Text = Me.mobjPartyDeclaring.ShortCode
                Me.cmbDeclaringAgentName1.Text = Me.mobjPartyDeclaring.PartyName1

                strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                Me.txtDeclaringAgentName2.Text = strTemp
            End If

        Catch errException As Exception
            MessageBox.Show("Declaring Agent CR Number: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    ''' <summary>
    ''' Same reload as the other two lists, for the name combo, which is fed from the name array.
    ''' </summary>
    Private Sub cmbDeclaringAgentName1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDeclaringAgentName1.DropDown
        Dim ds As System.Data.DataSet
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim tblParty As System.Data.DataTable = Nothing

        Try

            If Len(cmbBox.Text.Trim) <> 0 Then
                Me.mobjPartyDeclaring.PartyName1 = cmbBox.Text
            End If

            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ds = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblParty Is Nothing Then
                tblParty = ds.Tables(0)
            End If

            'Declaring Agent
            Me.cmbDeclaringAgentName1.SelectedIndex = -1
            Me.cmbDeclaringAgentName1.Items.Clear()
            Me.cmbDeclaringAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbDeclaringAgentName1.SourceDataString = Me.mastrPartyName
            Me.cmbDeclaringAgentName1.SourceDataTable = tblParty
            Me.cmbDeclaringAgentName1.Invalidate()

        Catch errException As Exception
            MessageBox.Show("Declaring Agent Name 1: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    ''' <summary>
    ''' Stores Name1 as typed and looks the trader up by that name. Unlike the other two Validated
    ''' handlers, a miss does not clear anything.
    ''' </summary>
    Private Sub cmbDeclaringAgentName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDeclaringAgentName1.Validated
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim structPartyTrader As TradEConnectShared.Structures.structPartyTrader
        Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            Me.mobjPartyDeclaring.PartyName1 = cmbBox.Text

            If Len(cmbBox.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                structPartyTrader = objPartyTrader.LoadRecordByNam1(cmbBox.Text)
                objPartyTrader = Nothing
                ' A Nothing InhouseShortCode means no match; PartyName1 is not overwritten on a
                ' match, so the typed name is kept.
                If Not structPartyTrader.InhouseShortCode Is Nothing Then
                    Me.mobjPartyDeclaring.ShortCode = structPartyTrader.InhouseShortCode
                    Me.mobjPartyDeclaring.PartyCRNumber = structPartyTrader.CompanyCRNumber
                    Me.mobjPartyDeclaring.PartyName2 = structPartyTrader.CompanyName2
                    Me.mobjPartyDeclaring.PartyName3 = structPartyTrader.CompanyName3

                    Me.cmbDeclaringAgentShortCode.Text = Me.mobjPartyDeclaring.ShortCode
                    Me.cmbDeclaringAgentCRNumber.Text = Me.mobjPartyDeclaring.PartyCRNumber
                    Dim strTemp As String
                    strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                    Me.txtDeclaringAgentName2.Text = strTemp
                Else
                    ' On a miss the short code, CR number and Name2 stay as they were, next to the
                    ' new Name1.
                    Exit Sub
                End If
            Else
                ' Blank input clears the short code, CR number and both extra names, but leaves
                ' PartyName1 as the empty text already stored.
                Me.mobjPartyDeclaring.ShortCode = ""
                Me.mobjPartyDeclaring.PartyCRNumber = ""
                Me.mobjPartyDeclaring.PartyName2 = ""
                Me.mobjPartyDeclaring.PartyName3 = ""
                Me.cmbDeclaringAgentShortCode.Text = Me.mobjPartyDeclaring.ShortCode
                Me.cmbDeclaringAgentCRNumber.Text = Me.mobjPartyDeclaring.PartyCRNumber

                Dim strTemp As String
                strTemp = Me.mobjPartyDeclaring.PartyName2 + Me.mobjPartyDeclaring.PartyName3
                If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)
                Me.txtDeclaringAgentName2.Text = strTemp
            End If

        Catch errException As Exception
            MessageBox.Show("Declaring Agent Name 1: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

#End Region

#Region " Declaring Contact "

    ''' <summary>
    ''' Stores the whole box text in PartyName2, which can be the Name2-plus-Name3 join shown by the
    ''' lookups; PartyName3 is not changed here.
    ''' </summary>
    Private Sub txtDeclaringAgentName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeclaringAgentName2.Validated
        Dim txtBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            Me.mobjPartyDeclaring.PartyName2 = CType(txtBox, System.Windows.Forms.TextBox).Text()
        Catch errException As Exception
            MessageBox.Show("Declaring Agent Name 2: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

#End Region

#Region " My Contact "

    ''' <summary>
    ''' The three declarant handlers copy the edited box text into the matching declarant party
    ''' field when the box loses validation focus.
    ''' </summary>
    Private Sub txtDeclarantNRICPassport_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeclarantNRICPassport.Validated
        Dim txtBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            Me.mobjPartyDeclarant.ICNumber = CType(txtBox, System.Windows.Forms.TextBox).Text
        Catch errException As Exception
            MessageBox.Show("Declarant NRIC/Passport: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    Private Sub txtDeclarantName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeclarantName1.Validated
        Dim txtBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            Me.mobjPartyDeclarant.Name1 = CType(txtBox, System.Windows.Forms.TextBox).Text()
        Catch errException As Exception
            MessageBox.Show("Declarant Name 1: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    Private Sub txtDeclarantTelephone_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeclarantTelephone.Validated
        Dim txtBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            Me.mobjPartyDeclarant.TelephoneNumber = CType(txtBox, System.Windows.Forms.TextBox).Text()
        Catch errException As Exception
            MessageBox.Show("Declarant Telephone: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

#End Region

#Region " Event Listeners "

    ''' <summary>
    ''' Receives the sender as a "Field=Tick" string. For "DeclarantParty=abc", InStr finds "=" at
    ''' position 15, Substring(15) gives "abc" and Substring(0, 14) gives "DeclarantParty".
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strField As String
        Dim strTick As String
        Dim strParameter As String

        Try
            strParameter = CStr(sender)
            strField = ""
            strTick = ""
            If Len(Trim(strParameter)) > 0 Then
                ' A string with no "=" makes InStr return 0, so the field Substring gets length -1
                ' and throws; the Catch then shows and logs it.
                strTick = strParameter.Substring(InStr(1, strParameter, "=")) 'get string after =
                strField = strParameter.Substring(0, InStr(1, strParameter, "=") - 1)
            End If

            ' Only "DeclarantParty" is acted on; a blank sender leaves strField empty and other
            ' names fall through unchanged.
            Select Case strField
                Case "DeclarantParty"
                    ' The same tick goes to all three declarant boxes, so they always change
                    ' together.
                    Call Field.ChangeState(Me.txtDeclarantNRICPassport, strTick)
                    Call Field.ChangeState(Me.txtDeclarantName1, strTick)
                    Call Field.ChangeState(Me.txtDeclarantTelephone, strTick)

            End Select

            strTick = Nothing
            strField = Nothing


        Catch errException As Exception
            MessageBox.Show("TradEConnect Error at Party01-StateChange: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        End Try

    End Sub

    ''' <summary>
    ''' Calls Add_PartyTraders, reloads the trader table, rebuilds the three agent combos from it,
    ''' and puts back the agent text that was shown before.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim ds As System.Data.DataSet
        Dim strShortCode As String = ""
        Dim strCRNumber As String = ""
        Dim strName1 As String = ""
        Dim strName2 As String = ""

        Try
            ' The reload comes after this call, so the lists reflect the trader data as it stands
            ' once the call returns.
            Call LoadCodeMaintenance.Add_PartyTraders()

            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ds = objPartyTrader.LoadProxy
            ' Replaces the stored table, so the assignments below use the freshly loaded data.
            mtblParty = ds.Tables(0)
            ' Current texts are saved first because clearing the items and selection below can
            ' blank what the combos show.
            strShortCode = Me.cmbDeclaringAgentShortCode.Text
            strCRNumber = Me.cmbDeclaringAgentCRNumber.Text
            strName1 = Me.cmbDeclaringAgentName1.Text
            strName2 = Me.txtDeclaringAgentName2.Text

            Me.cmbDeclaringAgentShortCode.SelectedIndex = -1
            Me.cmbDeclaringAgentShortCode.Items.Clear()
            Me.cmbDeclaringAgentShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbDeclaringAgentShortCode.SourceDataString = Me.mastrPartyShortCode
            If Not Me.mtblParty Is Nothing Then
                Me.cmbDeclaringAgentShortCode.SourceDataTable = Me.mtblParty
            End If
            Me.cmbDeclaringAgentShortCode.Invalidate()

            Me.cmbDeclaringAgentCRNumber.SelectedIndex = -1
            Me.cmbDeclaringAgentCRNumber.Items.Clear()
            Me.cmbDeclaringAgentCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbDeclaringAgentCRNumber.SourceDataString = Me.mastrPartyCRNumber
            If Not Me.mtblParty Is Nothing Then
                Me.cmbDeclaringAgentCRNumber.SourceDataTable = Me.mtblParty
            End If
            Me.cmbDeclaringAgentCRNumber.Invalidate()

            Me.cmbDeclaringAgentName1.SelectedIndex = -1
            Me.cmbDeclaringAgentName1.Items.Clear()
            Me.cmbDeclaringAgentName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbDeclaringAgentName1.SourceDataString = Me.mastrPartyName
            If Not Me.mtblParty Is Nothing Then
                Me.cmbDeclaringAgentName1.SourceDataTable = Me.mtblParty
            End If
            Me.cmbDeclaringAgentName1.Invalidate()

            ' Restores the saved texts; the party fields themselves are not touched here.
            Me.cmbDeclaringAgentShortCode.Text = strShortCode
            Me.cmbDeclaringAgentCRNumber.Text = strCRNumber
            Me.cmbDeclaringAgentName1.Text = strName1
            Me.txtDeclaringAgentName2.Text = strName2

        Catch errException As Exception
            MessageBox.Show("TradEConnect Error at Party01-btnAdd3_Click: " + errException.Message + ". " + "Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(errException)
        Finally
            ' Drops the local references whether or not the reload succeeded.
            objPartyTrader = Nothing
            ds = Nothing
            strShortCode = Nothing
            strCRNumber = Nothing
            strName1 = Nothing
            strName2 = Nothing
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Empties any agent combo that has items, so another load does not add its entries twice.
    ''' mbolListLoaded is left as it is, so a later Load_List_Choices only resets selections and
    ''' does not refill them.
    ''' </summary>
    Public Sub CheckAndClear_Party01List()
        'clear all lists to avoid duplication
        'Declaring Agent
        If Not Me.cmbDeclaringAgentShortCode.Items.Count = 0 Then
            Me.cmbDeclaringAgentShortCode.Items.Clear()
        End If
        If Not Me.cmbDeclaringAgentCRNumber.Items.Count = 0 Then
            Me.cmbDeclaringAgentCRNumber.Items.Clear()
        End If
        If Not Me.cmbDeclaringAgentName1.Items.Count = 0 Then
            Me.cmbDeclaringAgentName1.Items.Clear()
        End If
    End Sub

End Class
