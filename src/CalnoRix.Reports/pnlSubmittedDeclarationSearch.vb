Imports CalnoRix.Utilities

#Region " SearchpPanel "
Public Class pnlSubmittedDeclarationSearch
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
    ''' <summary>
    ''' The XML file names below are appended to this path with no separator between them, so the
    ''' directory value has to carry its own trailing separator. It is read once for each panel
    ''' instance.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory

    ''' <summary>
    ''' Every handler writes into this object without a null check. When it is Nothing, the
    ''' exception is caught and shown as a message box, while Bind_Controls lets it escape to the
    ''' caller.
    ''' </summary>
    Private WithEvents mobjReportSearch As SubmittedDeclarationReportSearch
    Private mastrAccount() As String
    Private mastrMessageType() As String
    Private mastrPermitMessageType() As String

    Private mdaDeclarationType As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType() As String

    ''' <summary>
    ''' Shared by the importer, exporter and both carrier agent lists. Its three names match
    ''' ColumnNum = 3 and the three widths "250;60;80" set on those combos in the designer.
    ''' </summary>
    Private mastrPartyName() As String

#Region "Constructors"
    ''' <summary>
    ''' Parameterless form used by the designer. MyReportSearch has to be assigned before
    ''' Bind_Controls or any edit event runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Public Sub New(ByRef objReportSearch As SubmittedDeclarationReportSearch)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.mobjReportSearch = objReportSearch

    End Sub
#End Region

#Region "Properties"
    Public Property MyReportSearch() As SubmittedDeclarationReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As SubmittedDeclarationReportSearch)
            mobjReportSearch = Value
        End Set
    End Property
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Copies the search object into the controls, the reverse of the Validated handlers below.
    ''' Failures are not caught here and reach the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Dim objexception As Exception

        Try
            With mobjReportSearch
                Me.cmbUserID.Text = .UserID
                Me.cmbMessageType.Text = .MessageType
                Me.cmbDeclarationType.Text = .DeclarationType
                Me.cmbImporterName.Text = .ImporterName
                Me.cmbExporterName.Text = .ExporterName
                Me.cmbInCarrierAgent.Text = .InCarrierAgent
                Me.cmbOutCarrierAgent.Text = .OutCarrierAgent
                Me.txtInFlightNumber.Text = .InFlightNumber
                Me.txtOutFlightNumber.Text = .OutFlightNumber
                Me.txtInVesselName.Text = .InVesselName
                Me.txtOutVesselName.Text = .OutVesselName

                ' CalnoRixConstant.MinDate is the "no date" marker in the search object, and the
                ' picker is given DBNull so it shows empty. The date Validated handlers write
                ' MinDate back when the picker has no value, so the two directions round-trip.
                If .PermitApprovalDateTo = CalnoRixConstant.MinDate Then
                    dtpToPermitApprovedDate.Value = DBNull.Value
                Else
                    dtpToPermitApprovedDate.Value = .PermitApprovalDateTo
                End If
                If .PermitApprovalDateFrom = CalnoRixConstant.MinDate Then
                    dtpFromPermitApprovedDate.Value = DBNull.Value
                Else
                    dtpFromPermitApprovedDate.Value = .PermitApprovalDateFrom
                End If

            End With

        Catch ex As Exception
            objexception = ex
            Throw objexception
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the declaration type list so it follows the chosen message type.
    ''' </summary>
    Private Sub Change_Declaration_Type(ByVal strMessageType As String)
        ' The old code belongs to the previous message type's list, so it is cleared first, in
        ' the combo and in the search object's DeclarationType.
        Me.cmbDeclarationType.Text = ""
        Me.mobjReportSearch.DeclarationType = ""
        Me.cmbDeclarationType.Refresh()
        Dim strCode As String = Trim(Me.cmbDeclarationType.Text)
        mdaDeclarationType = New CalnoRix.Utilities.CalnoRixDataAccess

        ' Only the first three characters of the trimmed value pick the file. For example, "
        ' IPTABC " gives "IPT" and loads IPTDeclarationType.xml. The combo's upper casing keeps
        ' typed codes in line with these upper-case labels.
        Dim strMsg As String = Mid(Trim(strMessageType), 1, 3)
        Select Case strMsg
            ' "ALL" loads the same PermitMessageType.xml that fills the message type list.
            Case "ALL"
                mdaDeclarationType.XMLFileName = mstrXMLPath & "PermitMessageType.xml"
            Case "IPT"
                mdaDeclarationType.XMLFileName = mstrXMLPath & "IPTDeclarationType.xml"
            Case "INP"
                mdaDeclarationType.XMLFileName = mstrXMLPath & "INPDeclarationType.xml"
            Case "OUT"
                mdaDeclarationType.XMLFileName = mstrXMLPath & "OUTDeclarationType.xml"
            Case "TNP"
                mdaDeclarationType.XMLFileName = mstrXMLPath & "TNPDeclarationType.xml"
            Case "COO"
                mdaDeclarationType.XMLFileName = mstrXMLPath & "COODeclarationType.xml"
        End Select

        ' A prefix outside these six cases leaves XMLFileName unassigned on the new data access
        ' object when GetData runs.
        mdsDeclarationType = mdaDeclarationType.GetData
        mtblDeclarationType = mdsDeclarationType.Tables(0)

        ' Created once and reused. Two names match ColumnNum = 2 and the widths "60;150" on
        ' cmbDeclarationType.
        If mastrDeclarationType Is Nothing Then
            mastrDeclarationType = New String() {"Code", "Description"}
        End If

        Me.cmbDeclarationType.Items.Clear()
        Me.cmbDeclarationType.SelectedIndex = -1
        Me.cmbDeclarationType.Items.Clear()
        ' The designer sets Manuale loading. Every loader in this class switches to DataTable
        ' before assigning the column names, and assigns the column names before the table, always
        ' in that order.
        Me.cmbDeclarationType.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

        Me.cmbDeclarationType.SourceDataString = mastrDeclarationType
        If mtblDeclarationType IsNot Nothing Then
            Me.cmbDeclarationType.SourceDataTable = mtblDeclarationType
        End If
    End Sub

#End Region

#Region "Search Events"
    ''' <summary>
    ''' Runs every time the list opens. It saves any typed text, then reloads the accounts from
    ''' LoadProxy. Blank text leaves the stored UserID unchanged. Text is stored untrimmed here,
    ''' while Validated stores it trimmed.
    ''' </summary>
    Private Sub cmbUserID_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            If Len(objUserControl.Text.Trim) <> 0 Then
                Me.mobjReportSearch.UserID = objUserControl.Text
            End If

            'Retrieve Account
            Dim objAccountDC As TradEConnectShared.Interfaces.IAccount = New TradEConnectDC.AccountDC

            Dim dsData As DataSet = objAccountDC.LoadProxy()
            objAccountDC = Nothing
            Dim dtAccount As DataTable
            If dtAccount Is Nothing Then
                dtAccount = dsData.Tables(0)
            End If
            Dim dtrAccount As DataRow
            ' Adds an "ALL" choice to the loaded table. User_ID and Name_1 must exist as columns,
            ' or the row assignment throws and the list keeps its previous contents.
            dtrAccount = dtAccount.NewRow
            dtrAccount("User_ID") = "ALL"
            dtrAccount("Name_1") = "ALL USERS"
            dtAccount.Rows.Add(dtrAccount)

            ' Two names match ColumnNum = 2 and the widths "60;100" on cmbUserID.
            If mastrAccount Is Nothing Then
                mastrAccount = New String() {"User_ID", "Name_1"}
            End If

            Me.cmbUserID.SelectedIndex = -1
            Me.cmbUserID.Items.Clear()
            Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

            Me.cmbUserID.SourceDataString = mastrAccount
            Me.cmbUserID.SourceDataTable = dtAccount
            Me.cmbUserID.Invalidate()
        Catch exp As Exception
            ' Errors are shown and logged but never rethrown, so the rest of the form carries on.
            ' The extra local log only runs for members of the Administrator role.
            System.Windows.Forms.MessageBox.Show("User ID: " & exp.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            Me.mobjReportSearch.UserID = Trim(objUserControl.Text)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' These three are locals, so each Nothing check below is true every time and
    ''' PermitMessageType.xml is read on every drop-down.
    ''' </summary>
    Private Sub cmbMessageType_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.DropDown
        Dim daMessageType As CalnoRix.Utilities.CalnoRixDataAccess
        Dim dsMessageType As DataSet
        Dim dtMessageType As DataTable
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Len(objUserControl.Text.Trim) <> 0 Then
                Me.mobjReportSearch.MessageType = objUserControl.Text
            End If

            If daMessageType Is Nothing Then
                daMessageType = New CalnoRix.Utilities.CalnoRixDataAccess
                daMessageType.XMLFileName = mstrXMLPath & "PermitMessageType.xml"
            End If

            If dsMessageType Is Nothing Then
                dsMessageType = daMessageType.GetData
            End If

            If dtMessageType Is Nothing Then
                dtMessageType = dsMessageType.Tables(0)
            End If

            ' Two names match ColumnNum = 2 and the widths "60;120" on cmbMessageType.
            If mastrPermitMessageType Is Nothing Then
                mastrPermitMessageType = New String() {"Code", "Description"}
            End If

            Me.cmbMessageType.SelectedIndex = -1
            Me.cmbMessageType.Items.Clear()
            Me.cmbMessageType.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

            Me.cmbMessageType.SourceDataString = mastrPermitMessageType
            Me.cmbMessageType.SourceDataTable = dtMessageType
            Me.cmbMessageType.Invalidate()
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show("Message Type: " & exp.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
    Private Sub cmbMessageType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try

            ' The trimmed value is saved before the list is rebuilt. If loading the declaration
            ' type file fails, the new message type is still in the search object.
            Me.mobjReportSearch.MessageType = Trim(objUserControl.Text)
            ' Change_Declaration_Type trims the text itself, so the untrimmed text is passed.
            Change_Declaration_Type(objUserControl.Text)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbDeclarationType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDeclarationType.Validated
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try

            Me.mobjReportSearch.DeclarationType = Trim(objUserControl.Text)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Declaration Type: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the user list: typed text is saved untrimmed and only when not blank, then
    ''' parties are reloaded from LoadProxy. The exporter and both carrier agent combos repeat this.
    ''' </summary>
    Private Sub cmbImporterName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName.DropDown

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Len(objUserControl.Text.Trim) <> 0 Then
                Me.mobjReportSearch.ImporterName = objUserControl.Text
            End If

            Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader = New TradEConnectDC.PartyTraderDC
            Dim dsData As DataSet = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing
            Dim dtData As DataTable
            If dtData Is Nothing Then
                dtData = dsData.Tables(0)
            End If

            ' Created by whichever party combo opens first, then reused by the others.
            If mastrPartyName Is Nothing Then
                mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}
            End If

            Me.cmbImporterName.Items.Clear()

            Me.cmbImporterName.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

            Me.cmbImporterName.SourceDataString = mastrPartyName
            Me.cmbImporterName.SourceDataTable = dtData
            Me.cmbImporterName.Invalidate()
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show("Importer Name: " & exp.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try

    End Sub
    Private Sub cmbImporterName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            Me.mobjReportSearch.ImporterName = Trim(objUserControl.Text)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbExporterName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName.DropDown
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try

            If Len(objUserControl.Text.Trim) <> 0 Then
                Me.mobjReportSearch.ExporterName = objUserControl.Text
            End If

            Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader = New TradEConnectDC.PartyTraderDC
            Dim dsData As DataSet = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing
            Dim dtData As DataTable
            If dtData Is Nothing Then
                dtData = dsData.Tables(0)
            End If

            If mastrPartyName Is Nothing Then
                mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}
            End If

            Me.cmbExporterName.Items.Clear()

            Me.cmbExporterName.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

            Me.cmbExporterName.SourceDataString = mastrPartyName
            Me.cmbExporterName.SourceDataTable = dtData
            Me.cmbExporterName.Invalidate()
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show("Exporter Name: " & exp.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
    Private Sub cmbExporterName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            Me.mobjReportSearch.ExporterName = Trim(objUserControl.Text)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Exporter Name: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbInCarrierAgent_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierAgent.DropDown
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Len(objUserControl.Text.Trim) <> 0 Then
                Me.mobjReportSearch.InCarrierAgent = objUserControl.Text
            End If

            Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader = New TradEConnectDC.PartyTraderDC
            Dim dsData As DataSet = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing
            Dim dtData As DataTable
            If dtData Is Nothing Then
                dtData = dsData.Tables(0)
            End If

            If mastrPartyName Is Nothing Then
                mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}
            End If

            Me.cmbInCarrierAgent.Items.Clear()

            Me.cmbInCarrierAgent.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

            Me.cmbInCarrierAgent.SourceDataString = mastrPartyName
            Me.cmbInCarrierAgent.SourceDataTable = dtData
            Me.cmbInCarrierAgent.Invalidate()
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show("InCarrierAgent Name: " & exp.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
    Private Sub cmbInCarrierAgent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInCarrierAgent.Validated
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            Me.mobjReportSearch.InCarrierAgent = Trim(objUserControl.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("In Carrier Agent: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbOutCarrierAgent_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierAgent.DropDown
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Len(objUserControl.Text.Trim) <> 0 Then
                Me.mobjReportSearch.OutCarrierAgent = objUserControl.Text
            End If

            Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader = New TradEConnectDC.PartyTraderDC
            Dim dsData As DataSet = objPartyTraderDC.LoadProxy()
            objPartyTraderDC = Nothing
            Dim dtData As DataTable
            If dtData Is Nothing Then
                dtData = dsData.Tables(0)
            End If

            If mastrPartyName Is Nothing Then
                mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}
            End If

            Me.cmbOutCarrierAgent.Items.Clear()

            Me.cmbOutCarrierAgent.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable

            Me.cmbOutCarrierAgent.SourceDataString = mastrPartyName
            Me.cmbOutCarrierAgent.SourceDataTable = dtData
            Me.cmbOutCarrierAgent.Invalidate()
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show("OutCarrierAgent Name: " & exp.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(exp)
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
    Private Sub cmbOutCarrierAgent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierAgent.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            Me.mobjReportSearch.OutCarrierAgent = Trim(objUserControl.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Out Carrier Agent: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtInVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInVesselName.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            Me.mobjReportSearch.InVesselName = Trim(objUserControl.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("In Vessel Name: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtOutVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutVesselName.Validated
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            Me.mobjReportSearch.OutVesselName = Trim(objUserControl.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Out Vessel Name: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtInFlightNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInFlightNumber.Validated

        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            Me.mobjReportSearch.InFlightNumber = Trim(objUserControl.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("In Flight Number: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtOutFlightNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutFlightNumber.Validated
        Dim objUserControl As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            Me.mobjReportSearch.OutFlightNumber = Trim(objUserControl.Text)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Out Flight Name: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' An empty picker is stored as CalnoRixConstant.MinDate, the marker that Bind_Controls turns
    ''' back into an empty picker. From and To are saved independently of each other.
    ''' </summary>
    Private Sub dtpToPermitApprovedDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToPermitApprovedDate.Validated
        Dim objUserControl As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            If objUserControl.Value IsNot Nothing Then
                Me.mobjReportSearch.PermitApprovalDateTo = CType(objUserControl.Value, Date)
            Else
                Me.mobjReportSearch.PermitApprovalDateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Permit Approval Date To: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub dtpFromPermitApprovedDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromPermitApprovedDate.Validated
        Dim objUserControl As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            If objUserControl.Value IsNot Nothing Then
                Me.mobjReportSearch.PermitApprovalDateFrom = CType(objUserControl.Value, Date)
            Else
                Me.mobjReportSearch.PermitApprovalDateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Permit Approval Date From: " & ex.Message & ". Error has been logged", "Submitted Declaration Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

End Class
#End Region
