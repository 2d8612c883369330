''' <summary>
''' Provides a search panel that edits an InTrayReportSearch criteria object held in
''' mobjReportSearch. The caller supplies that object through the second constructor or
''' MyReportSearch, and Bind_Controls and every handler read from it or write to it. Bind_Controls
''' copies the object's nine criteria into the combo and text boxes, and each Validated handler
''' copies one control's text back into the object. The job, permit, importer, exporter and
''' supplier/manufacturer combos rebuild their lists on every DropDown: they fetch a DataSet from a
''' data component, then give the custom combo its first table and a column-name array cached in a
''' field. Handler errors are shown in a message box and logged rather than passed on, while
''' Bind_Controls rethrows to its caller.
''' </summary>
Public Class pnlInTraySearchMB


#Region "Declaration"
    'The search criteria object
    Private WithEvents mobjReportSearch As InTrayReportSearch
    ''' <summary>
    ''' Holds whatever is assigned through CurrentUserID; it starts as an empty string, so a read
    ''' before any assignment returns an empty string rather than Nothing.
    ''' </summary>
    Private mastrCurrentUserID As String = String.Empty      'The current logged user

    'Search variables
    Private mastrPermitNumber() As String
    ''' <summary>
    ''' These column-name arrays are given to each combo's SourceDataString. Each one is built on
    ''' its combo's first drop-down and reused after that, and mastrPartyName is shared by the
    ''' importer and exporter combos.
    ''' </summary>
    Private mastrJobNumber() As String
    Private mastrPartyName() As String
    Private mastrSupplierManufacturerName() As String

#End Region

#Region "Constructor"
    ''' <summary>
    ''' The Windows Forms designer needs this parameterless constructor. It leaves mobjReportSearch
    ''' as Nothing, so MyReportSearch must be set before Bind_Controls runs or any combo or text box
    ''' raises DropDown or Validated.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Keeps the caller's criteria object once the designer controls exist, so later edits on the
    ''' panel are written into that same instance the caller holds.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As InTrayReportSearch)
        MyBase.New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub
    ''' <summary>
    ''' Assigning a new object here does not refresh the controls; call Bind_Controls afterwards to
    ''' show its values.
    ''' </summary>
    Public Property MyReportSearch() As InTrayReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As InTrayReportSearch)
            mobjReportSearch = Value
        End Set
    End Property

    Public Property CurrentUserID() As String
        Get
            Return mastrCurrentUserID
        End Get
        Set(ByVal Value As String)
            mastrCurrentUserID = Value
        End Set
    End Property
#End Region

    Private Sub pnlInTraySearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Load_List_Choices()

    End Sub


    ''' <summary>
    ''' Pushes the nine criteria from the search object into the controls. Any exception, including
    ''' a NullReferenceException when no search object has been assigned, is rethrown to the caller
    ''' rather than shown and logged as the event handlers do.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjReportSearch
                'The Field used to perform object query
                cmbJobNumber.Text = .JobNumber
                cmbPermitNumber.Text = .PermitNumber
                cmbImporterName.Text = .ImporterName
                cmbExporterName.Text = .ExporterName
                cmbSupplierManufacturerName.Text = .SupplierManufacturerName
                txtInFlightNumber.Text = .InFlightNumber
                txtOutFlightNumber.Text = .OutFlightNumber
                txtInVesselName.Text = .InVesselName
                txtOutVesselName.Text = .OutVesselName
            End With
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

#Region "Combo boxes events"
    ''' <summary>
    ''' Rebuilds the job-number list each time it opens. It first captures any typed text into the
    ''' search object, then loads the header data, then rebinds the combo to the first table of that
    ''' data.
    ''' </summary>
    Private Sub cmbJobNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbJobNumber.DropDown
        Dim cmbJobNumberDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim DsJobNumber As DataSet
        Dim dtJobNumber As DataTable = Nothing
        Dim objFilterHeader As TradEConnectShared.Interfaces.IHeaderViewPermit
        Try
            'Getting objcet from memory
            If Len(cmbJobNumberDropDown.Text.Trim) Then
                mobjReportSearch.JobNumber = cmbJobNumberDropDown.Text.Trim
            End If

            'Getting all data
            objFilterHeader = New TradEConnectDC.HeaderViewPermitDC()
            DsJobNumber = objFilterHeader.LoadByJobNumber("")
            ' The data component is only needed for the single load call above, so its reference
            ' is dropped straight away.
            objFilterHeader = Nothing

            'Initializing source string
            If dtJobNumber Is Nothing Then
                dtJobNumber = DsJobNumber.Tables(0)
            End If

            ' The column order is Job_Number then Permit_Number; the permit combo uses the same
            ' two columns the other way round.
            If mastrJobNumber Is Nothing Then
                mastrJobNumber = New String() {"Job_Number", "Permit_Number"}
            End If
            ' The selection is reset and the items are emptied before the combo is rebound, so
            ' each drop-down starts from an empty list instead of adding to the previous one.
            cmbJobNumber.SelectedIndex = -1
            cmbJobNumber.Items.Clear()


            'Loding on drop down
            cmbJobNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Drop_Down_Type
            cmbJobNumber.SourceDataString = mastrJobNumber
            cmbJobNumber.SourceDataTable = dtJobNumber
            cmbJobNumber.Invalidate()

        Catch ex As System.Exception
            ' The user always sees the message, and the error is always written to the error
            ' database. The extra LogNoPrompt call runs only when the Windows user is in the
            ' built-in Administrators role. If either logging call throws, that exception leaves
            ' the handler.
            MessageBox.Show("JobNumber: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites JobNumber with the trimmed text even when it is blank, so clearing the box clears
    ''' the criterion. The DropDown handler, by contrast, skips blank text.
    ''' </summary>
    Private Sub cmbJobNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbJobNumber.Validated
        Dim cmbJobNumberDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            'Write the job number in the object
            mobjReportSearch.JobNumber = Trim(cmbJobNumberDropDown.Text)
        Catch ex As System.Exception
            MessageBox.Show("JobNumber: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as the job-number drop-down, but the data comes from the party
    ''' trader's LoadProxy. Unlike the job and permit combos, it does not reset SelectedIndex before
    ''' clearing the items.
    ''' </summary>
    Private Sub cmbImporterName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName.DropDown
        Dim cmbImporterNameDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim DsPartyName As DataSet
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtImporterName As DataTable = Nothing
        Try
            'Getting objcet from memory
            If Len(cmbImporterNameDropDown.Text.Trim) Then
                mobjReportSearch.ImporterName = cmbImporterNameDropDown.Text
            End If

            'Getting all data
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            DsPartyName = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            'Initializing source string
            If dtImporterName Is Nothing Then
                dtImporterName = DsPartyName.Tables(0)
            End If

            'Initializing source string
            If mastrPartyName Is Nothing Then
                mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}
            End If

            cmbImporterName.Items.Clear()

            'Loding on drop down
            cmbImporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Drop_Down_Type
            cmbImporterName.SourceDataString = mastrPartyName
            cmbImporterName.SourceDataTable = dtImporterName
            cmbImporterName.Invalidate()

        Catch ex As System.Exception
            MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the job-number drop-down, except that it loads header rows by permit number and
    ''' writes PermitNumber.
    ''' </summary>
    Private Sub cmbPermitNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.DropDown
        Dim cmbPermitNumberDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim DsPermitNumber As DataSet
        Dim dtPermitNumber As DataTable = Nothing
        Dim objFilterHeader As TradEConnectShared.Interfaces.IHeaderViewPermit
        Try
            'Getting objcet from memory
            If Len(cmbPermitNumberDropDown.Text.Trim) Then
                mobjReportSearch.PermitNumber = cmbPermitNumberDropDown.Text.Trim
            End If

            'Getting all data
            objFilterHeader = New TradEConnectDC.HeaderViewPermitDC()
            DsPermitNumber = objFilterHeader.LoadByPermitNumber("")
            objFilterHeader = Nothing

            'Initializing source string
            If dtPermitNumber Is Nothing Then
                dtPermitNumber = DsPermitNumber.Tables(0)
            End If

            ' The column order is Permit_Number then Job_Number, the reverse of the job-number
            ' combo.
            If mastrPermitNumber Is Nothing Then
                mastrPermitNumber = New String() {"Permit_Number", "Job_Number"}
            End If
            cmbPermitNumber.SelectedIndex = -1
            cmbPermitNumber.Items.Clear()

            'Loading on drop down
            cmbPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Drop_Down_Type
            cmbPermitNumber.SourceDataString = mastrPermitNumber
            cmbPermitNumber.SourceDataTable = dtPermitNumber
            cmbPermitNumber.Invalidate()

        Catch ex As System.Exception
            ' Unlike the other handlers, this message box and the one in cmbPermitNumber_Validated
            ' pass no caption.
            MessageBox.Show("Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Stores the trimmed text even when it is blank, so clearing the box resets PermitNumber to an
    ''' empty string.
    ''' </summary>
    Private Sub cmbPermitNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.Validated
        Dim cmbPermitNumberDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            'Write the permit number in the temporary object
            mobjReportSearch.PermitNumber = cmbPermitNumberDropDown.Text.Trim
        Catch ex As System.Exception
            MessageBox.Show("Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the text untrimmed and without a blank check, so whitespace-only input is saved as
    ''' ImporterName exactly as typed.
    ''' </summary>
    Private Sub cmbImporterName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImporterName.Validated
        Dim cmbImporterNameDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try

            mobjReportSearch.ImporterName = cmbImporterNameDropDown.Text

        Catch ex As System.Exception
            MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches the importer drop-down step for step: same party data, same shared column array, but
    ''' it writes ExporterName.
    ''' </summary>
    Private Sub cmbExporterName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName.DropDown
        Dim cmbExporterNameDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim DsPartyName As DataSet
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtExporterName As DataTable = Nothing
        Try
            'Getting objcet from memory
            If Len(cmbExporterNameDropDown.Text.Trim) Then
                mobjReportSearch.ExporterName = cmbExporterNameDropDown.Text
            End If

            'Getting all data
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            DsPartyName = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            'Initializing source string
            If dtExporterName Is Nothing Then
                dtExporterName = DsPartyName.Tables(0)
            End If

            'Initializing source string
            If mastrPartyName Is Nothing Then
                mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}
            End If

            cmbExporterName.Items.Clear()

            'Loding on drop down
            cmbExporterName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Drop_Down_Type
            cmbExporterName.SourceDataString = mastrPartyName
            cmbExporterName.SourceDataTable = dtExporterName
            cmbExporterName.Invalidate()

        Catch ex As System.Exception
            MessageBox.Show("Exporter Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Like the importer handler, it copies the raw text with no trimming and no blank check.
    ''' </summary>
    Private Sub cmbExporterName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName.Validated
        Dim cmbExporterNameDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            mobjReportSearch.ExporterName = cmbExporterNameDropDown.Text

        Catch ex As System.Exception
            MessageBox.Show("Exporter Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same party proxy data as the importer and exporter combos but has its own column
    ''' array, in which Supplier_Manufacturer_Code takes the place of Company_CR_Number.
    ''' </summary>
    Private Sub cmbSupplierManufacturerName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName.DropDown
        Dim cmbSupplierManufacturerNameDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim DsPartyName As DataSet
        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtSupplierManufacturerName As DataTable = Nothing
        Try
            'Getting objcet from memory
            If Len(cmbSupplierManufacturerNameDropDown.Text.Trim) Then
                mobjReportSearch.SupplierManufacturerName = cmbSupplierManufacturerNameDropDown.Text
            End If

            'Getting all data
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            DsPartyName = objPartyTrader.LoadProxy
            objPartyTrader = Nothing

            'Initializing source string
            If dtSupplierManufacturerName Is Nothing Then
                dtSupplierManufacturerName = DsPartyName.Tables(0)
            End If

            'Initializing source string
            If mastrSupplierManufacturerName Is Nothing Then
                mastrSupplierManufacturerName = New String() {"Company_Name_1", "Inhouse_Short_Code", "Supplier_Manufacturer_Code"}
            End If

            cmbSupplierManufacturerName.Items.Clear()

            'Loding on drop down
            cmbSupplierManufacturerName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Drop_Down_Type
            cmbSupplierManufacturerName.SourceDataString = mastrSupplierManufacturerName
            cmbSupplierManufacturerName.SourceDataTable = dtSupplierManufacturerName
            cmbSupplierManufacturerName.Invalidate()

        Catch ex As System.Exception
            MessageBox.Show("SupplierManufacturer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbSupplierManufacturerName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName.Validated
        Dim cmbSupplierManufacturerNameDropDown As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            ' The test reads cmbSupplierManufacturerName directly instead of the cast sender; both
            ' are the combo this handler is wired to. Whitespace-only text becomes String.Empty,
            ' and any other text is stored untrimmed, for example " Acme " stays " Acme ".
            If Len(Trim(cmbSupplierManufacturerName.Text)) > 0 Then
                'Write the supplier/manufacturer name in the object
                mobjReportSearch.SupplierManufacturerName = cmbSupplierManufacturerNameDropDown.Text

            Else
                mobjReportSearch.SupplierManufacturerName = String.Empty
            End If
        Catch ex As System.Exception
            MessageBox.Show("SupplierManufacturer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and the other three text-box handlers below store trimmed text, so a cleared or
    ''' blank box resets its criterion to an empty string.
    ''' </summary>
    Private Sub txtInVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInVesselName.Validated
        Dim txtInVesselNameText As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            'Write the in vessel name in the object
            mobjReportSearch.InVesselName = Trim(txtInVesselNameText.Text)
        Catch ex As System.Exception
            MessageBox.Show("In Vessel Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOutVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutVesselName.Validated
        Dim txtOutVesselNameText As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            'Write the out vessel name in the object
            mobjReportSearch.OutVesselName = Trim(txtOutVesselNameText.Text)
        Catch ex As System.Exception
            MessageBox.Show("Out Vessel Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flight numbers follow the same rule as vessel names: trimmed, with no blank check, so "
    ''' AB12 " is stored as "AB12".
    ''' </summary>
    Private Sub txtInFlightNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInFlightNumber.Validated
        Dim txtInFlightNumberText As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            'Write the in flight number in the object
            mobjReportSearch.InFlightNumber = Trim(txtInFlightNumberText.Text)
        Catch ex As System.Exception
            MessageBox.Show("In Flight Number: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOutFlightNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutFlightNumber.Validated
        Dim txtOutFlightNumberText As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            'Write the out flight number in the object
            mobjReportSearch.OutFlightNumber = Trim(txtOutFlightNumberText.Text)
        Catch ex As System.Exception
            MessageBox.Show("Out Flight Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

End Class
