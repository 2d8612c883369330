' Shows and edits one end-user party: its short code, three name lines and three address lines,
' held in a Party object taken from a shared Parties collection. The party is found with a key
' built from the header. The two combo lists are bound once on load from a table and string arrays
' that the owner supplies. Each control writes its value back to the Party when it validates.
' Validating the short code or name 1 fetches the matching trader record and fills the other
' fields, and a StateChange event from the declaration rules clears the end-user fields and
' enables or disables the two combos.
Imports CalnoRix.Windows.Control.Base
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Common
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Public Class Party04A
    Inherits PaneCaption

    ''' <summary>
    ''' Header whose JobNumber, CRNumber and UserID make up the lookup key in GetParty, so it must
    ''' be set before GetParty runs.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Collection that GetParty searches; when it is empty, a new Party is created instead and is
    ''' not added to it.
    ''' </summary>
    Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' The party that every handler reads and writes. It stays Nothing after the parameterless
    ''' constructor until GetParty runs, and Bind_Controls and the handlers use it without a null
    ''' check.
    ''' </summary>
    Private mobjPartyEndUser As Global.QuareVel.UC.Party
    ''' <summary>
    ''' Trader table used as the combos' SourceDataTable; set through PartyDataTable and replaced in
    ''' btnAdd1_Click after a reload.
    ''' </summary>
    Private mtblParty As DataTable
    ''' <summary>
    ''' Passed as SourceDataString to the short-code combo, here and in its drop-down handler.
    ''' </summary>
    Private mastrPartyShortCode As String()
    ''' <summary>
    ''' Passed as SourceDataString to the name 1 combo, here and in its drop-down handler.
    ''' </summary>
    Private mastrPartyName As String()
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives its StateChange event; assigning a new
    ''' object through DeclarationField moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Makes Load_List_Choices bind the lists only on its first call; later calls only clear the
    ''' selection, and nothing shown resets it.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The header is stored before GetParty is called because the lookup key is built from it.
    ''' </summary>
    Public Sub New(ByVal objHeader As Global.QuareVel.UC.Header, ByRef objParties As Global.QuareVel.UC.Parties)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mobjHeader = objHeader
        mobjParties = objParties
        GetParty(mobjParties)
    End Sub

    ''' <summary>
    ''' Replacing the header after construction does not re-run GetParty, so the party already held
    ''' keeps the key it was found with.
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
    ''' Setting a new collection does not fetch a party from it; GetParty must be called for that.
    ''' </summary>
    Public Property PermitParties() As Global.QuareVel.UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property

    ' Added 26/05/2006
    Public WriteOnly Property PartyDataTable() As System.Data.DataTable
        Set(ByVal value As System.Data.DataTable)
            mtblParty = value
        End Set
    End Property

    ' Added 26/05/2006
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal value As String())
            mastrPartyShortCode = value
        End Set
    End Property

    ' Added 26/05/2006
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal value As String())
            mastrPartyName = value
        End Set
    End Property

    ' Added 26/05/2006
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
    ''' <summary>
    ''' A load failure is shown to the user and then logged: to the prompt-free exception log only
    ''' for users in the Administrator role, and to the error database for every user. The handlers
    ''' below repeat this pattern.
    ''' </summary>
    Private Sub Party04_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Call Load_List_Choices()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds each combo by clearing its items, switching it to AutoDrop loading and giving it its
    ''' string array and, when one was supplied, the party table. The table and arrays must be set
    ''' before the first call, because the flag is set even while the table is still Nothing.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then
                ' Load End User
                ' Bind Short Code
                cmbEndUserShortCode.SelectedIndex = -1
                cmbEndUserShortCode.Items.Clear()
                cmbEndUserShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.AutoDrop
                cmbEndUserShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbEndUserShortCode.SourceDataTable = mtblParty
                End If

                ' Bind Name 1
                cmbEndUserName1.SelectedIndex = -1
                cmbEndUserName1.Items.Clear()
                cmbEndUserName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.AutoDrop
                cmbEndUserName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbEndUserName1.SourceDataTable = mtblParty
                End If

                mbolListLoaded = True
            Else
                ' On repeat calls the existing list items are kept and only the selection is
                ' reset.
                cmbEndUserShortCode.SelectedIndex = -1
                cmbEndUserName1.SelectedIndex = -1
            End If
        Catch ex As Exception
            ' Exceptions go up to the caller; Party04_Load shows and logs them.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the held party into the seven controls after making sure the lists are bound, so
    ''' GetParty must have set mobjPartyEndUser first. Setting Text in code does not raise
    ''' Validated, so no trader lookup happens here.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            ' The short-code combo is filled from ShortCode here.
            Call Load_List_Choices()
            ' bind data to controls
            ' Bind Short Code
            cmbEndUserShortCode.Text = mobjPartyEndUser.ShortCode
            ' Bind Name 1
            Me.cmbEndUserName1.Text = mobjPartyEndUser.PartyName1
            ' Bind Name 2
            Me.txtEndUserName2.Text = mobjPartyEndUser.PartyName2
            ' Bind Name 3
            Me.txtEndUserName3.Text = mobjPartyEndUser.PartyName3
            ' Bind Address 1
            Me.txtEndUserAddress1.Text = mobjPartyEndUser.PartyAddress1
            ' Bind Address 2
            Me.txtEndUserAddress2.Text = mobjPartyEndUser.PartyAddress2
            ' Bind Address 3
            Me.txtEndUserAddress3.Text = mobjPartyEndUser.PartyAddress3
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the key by joining JobNumber, CRNumber and UserID with the suffix "MF"; for example,
    ''' job "J1", CR "C2" and user "U3" give "J1C2U3MF". With an empty collection, a new Party is
    ''' made only if none is held yet, so an existing one is kept.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Global.QuareVel.UC.Parties)

        Try
            If objParties.Count <> 0 Then
                ' When the collection has entries, whatever GetItem returns for this key replaces
                ' the current party, including one found earlier.
                mobjPartyEndUser = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "MF")
            Else
                If mobjPartyEndUser Is Nothing Then
                    mobjPartyEndUser = New Global.QuareVel.UC.Party
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#Region "End User"
    ''' <summary>
    ''' On every drop-down, non-blank typed text is first stored as the party short code. The trader
    ''' list is then reloaded through PartyTraderDC.LoadProxy and its first table is rebound, so the
    ''' list reflects the data at the moment it opens.
    ''' </summary>
    Private Sub cmbEndUserShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEndUserShortCode.DropDown
        Dim cmb As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim tblParty As DataTable = Nothing
        Dim objPartyTrader As IPartyTrader
        Dim objDataSet As DataSet

        Try

            ' If the length of string in the combobox is 0, it means the on the form-Party04 combobox(Controls)was changed, causing the event to call twice
            If Len(cmb.Text.Trim) <> 0 Then
                ' other wise, assign the string at the combo box to the party's shortcode
                mobjPartyEndUser.ShortCode = cmb.Text
            End If

            ' Binding DataTable Source to Combo Box List
            objPartyTrader = New PartyTraderDC
            objDataSet = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            ' tblParty is a local that starts as Nothing, so this test always passes and the first
            ' table of the data set is used.
            If tblParty Is Nothing Then
                tblParty = objDataSet.Tables.Item(0)
            End If

            cmbEndUserShortCode.Items.Clear()
            cmbEndUserShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.AutoDrop
            cmbEndUserShortCode.SourceDataString = mastrPartyShortCode
            cmbEndUserShortCode.SourceDataTable = tblParty
            cmbEndUserShortCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("EndUser Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' When the short-code combo validates, its text becomes the party short code and the trader
    ''' with that code is loaded. The trader's three names and three addresses overwrite the party
    ''' fields and are then shown, including in the name 1 combo.
    ''' </summary>
    Private Sub cmbEndUserShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEndUserShortCode.Validated
        Dim cmb As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader
        Dim objstructPartyTrader As structPartyTrader
        Try


            mobjPartyEndUser.ShortCode = cmb.Text

            ' Getting User's info by using shortcode
            objPartyTrader = New PartyTraderDC
            ' The struct's fields are copied exactly as returned; what an unknown code yields
            ' depends on LoadRecordByShCd, and any exception ends up in the handler below.
            objstructPartyTrader = objPartyTrader.LoadRecordByShCd(cmb.Text)
            objPartyTrader = Nothing

            ' Assign to Party's End User Info
            ' Name 1
            mobjPartyEndUser.PartyName1 = objstructPartyTrader.CompanyName1
            ' Name 2
            mobjPartyEndUser.PartyName2 = objstructPartyTrader.CompanyName2
            ' Name 3
            mobjPartyEndUser.PartyName3 = objstructPartyTrader.CompanyName3
            ' Address 1
            mobjPartyEndUser.PartyAddress1 = objstructPartyTrader.CompanyAddress1
            ' Address 2
            mobjPartyEndUser.PartyAddress2 = objstructPartyTrader.CompanyAddress2
            ' Address 3
            mobjPartyEndUser.PartyAddress3 = objstructPartyTrader.CompanyAddress3

            ' Display the Info
            ' Name 1
            Me.cmbEndUserName1.Text = mobjPartyEndUser.PartyName1
            ' Name 2
            Me.txtEndUserName2.Text = mobjPartyEndUser.PartyName2
            ' Name 3
            Me.txtEndUserName3.Text = mobjPartyEndUser.PartyName3
            ' Address 1
            Me.txtEndUserAddress1.Text = mobjPartyEndUser.PartyAddress1
            ' Address 2
            Me.txtEndUserAddress2.Text = mobjPartyEndUser.PartyAddress2
            ' Address 3
            Me.txtEndUserAddress3.Text = mobjPartyEndUser.PartyAddress3
        Catch ex As Exception
            MessageBox.Show("End User Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same fill as the short-code handler but keyed on CR number: the party receives the CR number
    ''' and the trader's names and addresses, and the short-code combo shows the trader's in-house
    ''' short code. That code reaches mobjPartyEndUser.ShortCode only when the short-code combo
    ''' itself validates.
    ''' </summary>
    Private Sub cmbEndUserCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cmb As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader

        Dim objstructPartyTrader As structPartyTrader

        Try

            ' Assign CR Number
            mobjPartyEndUser.PartyCRNumber = cmb.Text

            ' Get User Info
            objPartyTrader = New PartyTraderDC
            objstructPartyTrader = objPartyTrader.LoadRecordByCRNo(cmb.Text)
            ' Assign to Party's End User Info
            ' Name 1
            mobjPartyEndUser.PartyName1 = objstructPartyTrader.CompanyName1
            ' Name 2
            mobjPartyEndUser.PartyName2 = objstructPartyTrader.CompanyName2
            ' Name 3
            mobjPartyEndUser.PartyName3 = objstructPartyTrader.CompanyName3
            ' Address 1
            mobjPartyEndUser.PartyAddress1 = objstructPartyTrader.CompanyAddress1
            ' Address 2
            mobjPartyEndUser.PartyAddress2 = objstructPartyTrader.CompanyAddress2
            ' Address 3
            mobjPartyEndUser.PartyAddress3 = objstructPartyTrader.CompanyAddress3

            ' Display the Info
            ' Short Code
            Me.cmbEndUserShortCode.Text = objstructPartyTrader.InhouseShortCode
            ' Name 1
            Me.cmbEndUserName1.Text = mobjPartyEndUser.PartyName1
            ' Name 2
            Me.txtEndUserName2.Text = mobjPartyEndUser.PartyName2
            ' Name 3
            Me.txtEndUserName3.Text = mobjPartyEndUser.PartyName3
            ' Address 1
            Me.txtEndUserAddress1.Text = mobjPartyEndUser.PartyAddress1
            ' Address 2
            Me.txtEndUserAddress2.Text = mobjPartyEndUser.PartyAddress2
            ' Address 3
            Me.txtEndUserAddress3.Text = mobjPartyEndUser.PartyAddress3
        Catch ex As Exception
            MessageBox.Show("End User CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the short-code drop-down: keeps non-blank typed text as name 1, reloads the
    ''' trader table and rebinds the name 1 combo with the name array.
    ''' </summary>
    Private Sub cmbEndUserName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEndUserName1.DropDown
        Dim cmb As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim tblParty As DataTable = Nothing
        Dim objPartyTrader As IPartyTrader
        Dim objDataSet As DataSet

        Try

            ' If the length of string in the combobox is 0, it means the on the form-Party04 combobox(Controls)was changed, causing the event to call twice
            If Len(cmb.Text.Trim) <> 0 Then
                ' other wise, assign the string at the combo box to the party's name 1
                mobjPartyEndUser.PartyName1 = cmb.Text
            End If

            ' Binding DataTable Source to Combo Box List
            objPartyTrader = New PartyTraderDC
            objDataSet = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            If tblParty Is Nothing Then
                tblParty = objDataSet.Tables.Item(0)
            End If

            Me.cmbEndUserName1.Items.Clear()
            cmbEndUserName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.AutoDrop
            cmbEndUserName1.SourceDataString = mastrPartyName
            cmbEndUserName1.SourceDataTable = tblParty
            cmbEndUserName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("End User Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Looks the trader up by name 1 and fills the short code, names 2 and 3 and the addresses from
    ''' it. Name 1 keeps the text the user chose, so its combo text is not rewritten.
    ''' </summary>
    Private Sub cmbEndUserName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEndUserName1.Validated
        Dim cmb As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader
        Dim objstructPartyTrader As structPartyTrader

        Try
            ' Assign Name 1
            mobjPartyEndUser.PartyName1 = cmb.Text

            ' Get User Info
            objPartyTrader = New PartyTraderDC
            objstructPartyTrader = objPartyTrader.LoadRecordByNam1(cmb.Text)
            objPartyTrader = Nothing

            ' Assign to Party's EndUser Info
            ' Short Code
            mobjPartyEndUser.ShortCode = objstructPartyTrader.InhouseShortCode
            ' Name 2
            mobjPartyEndUser.PartyName2 = objstructPartyTrader.CompanyName2
            ' Name 3
            mobjPartyEndUser.PartyName3 = objstructPartyTrader.CompanyName3
            ' Address 1
            mobjPartyEndUser.PartyAddress1 = objstructPartyTrader.CompanyAddress1
            ' Address 2
            mobjPartyEndUser.PartyAddress2 = objstructPartyTrader.CompanyAddress2
            ' Address 3
            mobjPartyEndUser.PartyAddress3 = objstructPartyTrader.CompanyAddress3

            ' Display the Info
            ' Short Code
            Me.cmbEndUserShortCode.Text = mobjPartyEndUser.ShortCode
            ' Name 2
            Me.txtEndUserName2.Text = mobjPartyEndUser.PartyName2
            ' Name 3
            Me.txtEndUserName3.Text = mobjPartyEndUser.PartyName3
            ' Address 1
            Me.txtEndUserAddress1.Text = mobjPartyEndUser.PartyAddress1
            ' Address 2
            Me.txtEndUserAddress2.Text = mobjPartyEndUser.PartyAddress2
            ' Address 3
            Me.txtEndUserAddress3.Text = mobjPartyEndUser.PartyAddress3
        Catch ex As Exception
            MessageBox.Show("End User Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each plain text box copies its text into the matching party field when it validates, with no
    ''' lookup, so edits typed after an auto-fill replace the looked-up values.
    ''' </summary>
    Private Sub txtEndUserName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserName2.Validated
        Dim txt As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyEndUser.PartyName2 = txt.Text
        Catch ex As Exception
            MessageBox.Show("End User Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub
    Private Sub txtEndUserName3_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserName3.Validated
        Dim txt As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyEndUser.PartyName3 = txt.Text
        Catch ex As Exception
            MessageBox.Show("End User Name 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtEndUserAddress1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserAddress1.Validated
        Dim txt As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyEndUser.PartyAddress1 = txt.Text
        Catch ex As Exception
            MessageBox.Show("End User Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtEndUserAddress2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserAddress2.Validated
        Dim txt As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyEndUser.PartyAddress2 = txt.Text
        Catch ex As Exception
            MessageBox.Show("End User Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtEndUserAddress3_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserAddress3.Validated
        Dim txt As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyEndUser.PartyAddress3 = txt.Text
        Catch ex As Exception
            MessageBox.Show("End User Address 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub
#End Region
#Region "State Change"
    ''' <summary>
    ''' The sender carries a command string in the form field=operation. Only the ManufacturerParty
    ''' field is acted on; other field names are parsed and then ignored.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strField As String
        Dim strComandi As String
        Dim strTipoOperazione As String
        Try
            strComandi = CStr(sender)
            strField = ""
            strTipoOperazione = ""
            ' Field
            If Len(Trim(strComandi)) > 0 Then
                ' InStr is 1-based, so its result is both the 0-based start of the text after "="
                ' and the length of the text before it. For "ManufacturerParty=Disable", InStr
                ' returns 18, which gives the operation "Disable" and the field
                ' "ManufacturerParty". A string with no "=" gives the next Substring a length of
                ' -1, which throws, and the handler below reports it.
                strTipoOperazione = strComandi.Substring(InStr(1, strComandi, "="))
                strField = strComandi.Substring(0, InStr(1, strComandi, "=") - 1)
            End If

            Select Case strField
                Case "ManufacturerParty"
                    ' Disable empties both the controls and the party fields before the short-code
                    ' combo is disabled. Any other operation keeps the values and sets the
                    ' short-code combo to Optional, while name 1 always receives the operation as
                    ' sent.
                    If strTipoOperazione = "Disable" Then
                        ' Clear / reset data
                        Call Clear_Values_EndUserParty()
                        Field.ChangeState(Me.cmbEndUserShortCode, strTipoOperazione)
                    Else
                        Field.ChangeState(Me.cmbEndUserShortCode, "Optional")
                    End If
                    Field.ChangeState(Me.cmbEndUserName1, strTipoOperazione)
            End Select


            strTipoOperazione = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party04A-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Add Buttons"
    ''' <summary>
    ''' Calls LoadCodeMaintenance.Add_PartyTraders, reloads the trader table and rebinds both combos
    ''' so that new traders can be picked. The text of all seven controls is saved first and written
    ''' back after the rebind, because resetting the selection and clearing the items can blank what
    ''' the combos show.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd1.Click
        Dim objDataSet As DataSet
        Dim objPartyTrader As IPartyTrader

        Dim strPartyShortCode As String = ""
        Dim strPartyName1 As String = ""
        Dim strPartyName2 As String = ""
        Dim strPartyName3 As String = ""
        Dim strPartyAddress1 As String = ""
        Dim strPartyAddress2 As String = ""
        Dim strPartyAddress3 As String = ""

        Try

            Call LoadCodeMaintenance.Add_PartyTraders()

            objPartyTrader = New PartyTraderDC
            objDataSet = objPartyTrader.LoadProxy
            ' Replaces the table given through PartyDataTable with the freshly loaded one.
            mtblParty = objDataSet.Tables.Item(0)

            ' Identify current value
            ' Party Short Code
            strPartyShortCode = Me.cmbEndUserShortCode.Text
            ' Party Name 1
            strPartyName1 = Me.cmbEndUserName1.Text
            ' Party Name 2
            strPartyName2 = Me.txtEndUserName2.Text
            ' Party Name 3
            strPartyName3 = Me.txtEndUserName3.Text
            ' Party Address 1
            strPartyAddress1 = Me.txtEndUserAddress1.Text
            ' Party Address 2
            strPartyAddress2 = Me.txtEndUserAddress2.Text
            ' Party Address 3
            strPartyAddress3 = Me.txtEndUserAddress3.Text

            ' Clean comboboxes
            ' PP-Short Code
            Me.cmbEndUserShortCode.SelectedIndex = -1
            Me.cmbEndUserShortCode.Items.Clear()
            cmbEndUserShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.AutoDrop
            cmbEndUserShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then
                cmbEndUserShortCode.SourceDataTable = mtblParty
            End If
            cmbEndUserShortCode.Invalidate()

            ' PP-Name 1
            Me.cmbEndUserName1.SelectedIndex = -1
            Me.cmbEndUserName1.Items.Clear()
            cmbEndUserName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.AutoDrop
            cmbEndUserName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then
                cmbEndUserName1.SourceDataTable = mtblParty
            End If
            cmbEndUserName1.Invalidate()

            ' Assign Current value to controls
            Me.cmbEndUserShortCode.Text = strPartyShortCode
            ' Party Name 1
            Me.cmbEndUserName1.Text = strPartyName1
            ' Party Name 2
            Me.txtEndUserName2.Text = strPartyName2
            ' Party Name 3
            Me.txtEndUserName3.Text = strPartyName3
            ' Party Address 1
            Me.txtEndUserAddress1.Text = strPartyAddress1
            ' Party Address 2
            Me.txtEndUserAddress2.Text = strPartyAddress2
            ' Party Address 3
            Me.txtEndUserAddress3.Text = strPartyAddress3

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party04A-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objPartyTrader = Nothing
            objDataSet = Nothing
            strPartyShortCode = Nothing
            strPartyName1 = Nothing
            strPartyName2 = Nothing
            strPartyName3 = Nothing
            strPartyAddress1 = Nothing
            strPartyAddress2 = Nothing
            strPartyAddress3 = Nothing
        End Try

    End Sub

    ' ''' ''' <summary>
    ' ''' ''' this function is to clean the value in the End User Party combo box
    ' ''' ''' </summary>
    ' ''' ''' <remarks></remarks>
    Private Sub Clear_Values_EndUserParty()
        ' Empties the seven controls and, when a party is held, its seven matching fields; the
        ' party's CR number is not touched.
        Me.cmbEndUserShortCode.Text = ""
        Me.cmbEndUserName1.Text = ""
        Me.txtEndUserName2.Text = ""
        Me.txtEndUserName3.Text = ""
        Me.txtEndUserAddress1.Text = ""
        Me.txtEndUserAddress2.Text = ""
        Me.txtEndUserAddress3.Text = ""
        If Not mobjPartyEndUser Is Nothing Then
            mobjPartyEndUser.ShortCode = ""
            mobjPartyEndUser.PartyName1 = ""
            mobjPartyEndUser.PartyName2 = ""
            mobjPartyEndUser.PartyName3 = ""
            mobjPartyEndUser.PartyAddress1 = ""
            mobjPartyEndUser.PartyAddress2 = ""
            mobjPartyEndUser.PartyAddress3 = ""
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Empties both item lists without resetting mbolListLoaded, so once the lists have been
    ''' loaded, Load_List_Choices will not refill them. They are refilled when the user opens a
    ''' drop-down, because its handler rebinds the list.
    ''' </summary>
    Public Sub CheckAndClear_Party04AList()
        If Me.cmbEndUserShortCode.Items.Count <> 0 Then
            Me.cmbEndUserShortCode.Items.Clear()
        End If
        If Me.cmbEndUserName1.Items.Count <> 0 Then
            Me.cmbEndUserName1.Items.Clear()
        End If
    End Sub

End Class
