' Lets the user enter in-tray report search criteria and keeps them in an InTrayReportSearch
' object held by this control. Bind_Controls copies the object's values into the combo boxes and
' text boxes. Each control's Validated handler writes the edited value back, so the object holds
' the last validated entry. Each combo's DropDown handler first records any typed text, then loads
' a fresh DataSet from a data component and binds the combo to its first table with a cached list
' of column names. Job and permit lists are fetched by CurrentUserID, so that property and the
' search object should both be set before the user opens a list. Most handlers show and log their
' own failures, while Bind_Controls passes its errors on to the caller.
Imports CalnoRix.Windows.Control.Base
Imports System.Windows
Imports QuareVel.UC
Imports TradEConnectUC
Imports TradEConnectDC
Imports TradEConnectShared
Imports QuareVel.DC
Imports TradEConnectShared.Interfaces

Public Class pnlInTraySearch
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Passed trimmed to the job and permit lookups. It stays empty until CurrentUserID is set, and
    ''' in that case the empty string is sent unchanged.
    ''' </summary>
    Private mastrCurrentUserID As String = String.Empty

    ''' <summary>
    ''' Each column-name array is built on the first DropDown of its combo and then reused for the
    ''' life of the control.
    ''' </summary>
    Private mastrPermitNumber() As String
    Private mastrJobNumber() As String
    ''' <summary>
    ''' Shared by the importer and exporter combos: whichever list opens first creates the array,
    ''' and the other reuses it.
    ''' </summary>
    Private mastrPartyName() As String
    Private mastrSupplierManufacturerName() As String


#Region "Properties"

    ''' <summary>
    ''' The criteria object that every handler reads or writes. A WithEvents field must hold a class
    ''' instance, so edits made here are seen by any other holder of the same object. Handlers use
    ''' it without a Nothing check, so it must be assigned before the user edits or opens a list;
    ''' otherwise the failure is caught and shown as an error message.
    ''' </summary>
    Private WithEvents mobjReportSearch As InTrayReportSearch

#End Region


#Region "Constructors"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the reference is stored. Later reassignment of the caller's variable is not followed,
    ''' but changes to the object itself are shared.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As InTrayReportSearch)
        MyBase.New()
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub
#End Region

    ''' <summary>
    ''' Replacing the object does not refresh the controls; call Bind_Controls afterwards to show
    ''' the new values.
    ''' </summary>
    Public Property MyReportSearch() As InTrayReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As InTrayReportSearch)
            mobjReportSearch = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by the job and permit DropDown handlers each time a list opens, so a change takes
    ''' effect at the next open.
    ''' </summary>
    Public Property CurrentUserID() As String
        Get
            Return mastrCurrentUserID
        End Get
        Set(ByVal Value As String)
            mastrCurrentUserID = Value
        End Set
    End Property

    Private Sub pnlInTraySearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub Load_List_Choices()

    End Sub

#Region "Bind Controls"
    ''' <summary>
    ''' Pushes each stored criterion into the five combos and four text boxes; the Validated
    ''' handlers cover the reverse direction one control at a time. Unlike those handlers, this
    ''' rethrows any error, so an unassigned search object surfaces to the caller instead of in a
    ''' message box.
    ''' </summary>
    Public Sub Bind_Controls()
        Try

            With mobjReportSearch

                Me.cmbJobNumber.Text = .JobNumber
                Me.cmbPermitNumber.Text = .PermitNumber
                Me.cmbImporterName.Text = .ImporterName
                Me.cmbExporterName.Text = .ExporterName
                Me.cmbSupplierManufacturerName.Text = .SupplierManufacturerName

                Me.txtInFlightNumber.Text = .InFlightNumber
                Me.txtOutFlightNumber.Text = .OutFlightNumber
                Me.txtInVesselName.Text = .InVesselName
                Me.txtOutVesselName.Text = .OutVesselName

            End With


        Catch cExc As Exception
            Throw cExc
        End Try
    End Sub
#End Region

#Region "Combo Box"

    ''' <summary>
    ''' Rebuilds the job list on every open, so it reflects current data rather than a snapshot
    ''' taken at load time.
    ''' </summary>
    Private Sub cmbJobNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJobNumber.DropDown
        Dim objIHeaderViewPermit As IHeaderViewPermit
        Dim oData As System.Data.DataSet

        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim linkedDataTable As System.Data.DataTable = Nothing

        Try
            ' Saves the typed text, trimmed, before the list is rebuilt. Blank or spaces-only text
            ' leaves the previously stored job number untouched.
            If Len(cbo.Text.Trim) <> 0 Then
                mobjReportSearch.JobNumber = cbo.Text.Trim()
            End If

            objIHeaderViewPermit = New HeaderViewPermitDC
            ' VB names are case-insensitive, so this reads the field that CurrentUserID sets.
            oData = objIHeaderViewPermit.LoadByJobNumber(Trim(MastrCurrentUserID))
            objIHeaderViewPermit = Nothing

            ' linkedDataTable is still Nothing at this point, so the first table of the result is
            ' always used. A result with no tables throws here, and the Catch block reports it.
            If linkedDataTable Is Nothing Then linkedDataTable = oData.Tables(0)

            'Array of the column from the datatable to display in the combo
            If mastrJobNumber Is Nothing Then mastrJobNumber = New String() {"Job_Number", "Permit_Number"}

            ' Clears the selection and the old items before switching the combo to data-source
            ' loading with the new table and column list.
            Me.cmbJobNumber.SelectedIndex = -1
            Me.cmbJobNumber.Items.Clear()

            Me.cmbJobNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataSource
            Me.cmbJobNumber.SourceDataString = mastrJobNumber
            Me.cmbJobNumber.SourceDataTable = linkedDataTable

            ' Forces a repaint so the newly bound list is drawn.
            Me.cmbJobNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("JobNumber: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            ' The error is always written to the error database; the extra no-prompt log runs only
            ' when the Windows user is in the built-in Administrators role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed text even when it is empty, so clearing the combo also clears the job
    ''' criterion.
    ''' </summary>
    Private Sub cmbJobNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbJobNumber.Validated
        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjReportSearch.JobNumber = Trim(cbo.Text)

        Catch ex As Exception
            MessageBox.Show("JobNumber: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    Private Sub cmbImporterName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterName.DropDown

        Dim objIPartyTrader As IPartyTrader
        Dim oData As System.Data.DataSet

        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim linkedDataTable As System.Data.DataTable = Nothing

        Try
            ' Importer text is stored untrimmed, unlike in the job and permit combos. Blank text
            ' keeps the previous value.
            If Len(cbo.Text.Trim) <> 0 Then
                mobjReportSearch.ImporterName = cbo.Text
            End If

            'Create the search data
            objIPartyTrader = New PartyTraderDC
            ' Loads the full party list with no user filter. The exporter and supplier combos make
            ' the same call.
            oData = objIPartyTrader.LoadProxy()
            objIPartyTrader = Nothing

            If linkedDataTable Is Nothing Then linkedDataTable = oData.Tables(0)

            'Array of the column from the datatable to display in the combo
            If mastrPartyName Is Nothing Then mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}

            ' Unlike the job and permit combos, this does not reset the selected index; only the
            ' items are cleared before rebinding.
            Me.cmbImporterName.Items.Clear()

            Me.cmbImporterName.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataSource
            Me.cmbImporterName.SourceDataString = mastrPartyName
            Me.cmbImporterName.SourceDataTable = linkedDataTable

            Me.cmbImporterName.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    Private Sub cmbImporterName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterName.GotFocus

    End Sub

    Private Sub cmbPermitNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.DropDown
        Dim objIHeaderViewPermit As IHeaderViewPermit
        Dim oData As System.Data.DataSet

        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim linkedDataTable As System.Data.DataTable = Nothing

        Try
            If Len(cbo.Text.Trim) <> 0 Then
                mobjReportSearch.PermitNumber = cbo.Text.Trim()
            End If

            objIHeaderViewPermit = New HeaderViewPermitDC
            ' Same user-filtered lookup as the job combo, but it calls LoadByPermitNumber, and its
            ' column array puts Permit_Number first.
            oData = objIHeaderViewPermit.LoadByPermitNumber(Trim(MastrCurrentUserID))
            objIHeaderViewPermit = Nothing

            If linkedDataTable Is Nothing Then linkedDataTable = oData.Tables(0)

            'Array of the column from the datatable to display in the combo
            If mastrPermitNumber Is Nothing Then mastrPermitNumber = New String() {"Permit_Number", "Job_Number"}

            Me.cmbPermitNumber.SelectedIndex = -1
            Me.cmbPermitNumber.Items.Clear()

            Me.cmbPermitNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataSource
            Me.cmbPermitNumber.SourceDataString = mastrPermitNumber
            Me.cmbPermitNumber.SourceDataTable = linkedDataTable

            Me.cmbPermitNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    Private Sub cmbPermitNumber_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.GotFocus

    End Sub

    Private Sub cmbPermitNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.Validated
        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Try
            ' Stores the trimmed value even when it is empty, so clearing the combo clears the
            ' permit criterion.
            mobjReportSearch.PermitNumber = cbo.Text.Trim

        Catch ex As Exception
            MessageBox.Show("Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbImporterName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImporterName.Validated
        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Try
            ' Stored exactly as typed, so a spaces-only entry stays as spaces rather than becoming
            ' empty.
            mobjReportSearch.ImporterName = cbo.Text

        Catch ex As Exception
            MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the importer handler but writes ExporterName; both read the same party data and
    ''' share mastrPartyName.
    ''' </summary>
    Private Sub cmbExporterName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterName.DropDown

        Dim objIPartyTrader As IPartyTrader
        Dim oData As System.Data.DataSet

        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim linkedDataTable As System.Data.DataTable = Nothing

        Try
            If Len(cbo.Text.Trim) <> 0 Then
                ' Untrimmed, as for the importer; blank text keeps the previous exporter value.
                mobjReportSearch.ExporterName = cbo.Text
            End If

            'Create the search data
            objIPartyTrader = New PartyTraderDC
            oData = objIPartyTrader.LoadProxy()
            objIPartyTrader = Nothing

            If linkedDataTable Is Nothing Then linkedDataTable = oData.Tables(0)

            'Array of the column from the datatable to display in the combo
            If mastrPartyName Is Nothing Then mastrPartyName = New String() {"Company_Name_1", "Company_CR_Number", "Inhouse_Short_Code"}

            Me.cmbExporterName.Items.Clear()

            Me.cmbExporterName.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataSource
            Me.cmbExporterName.SourceDataString = mastrPartyName
            Me.cmbExporterName.SourceDataTable = linkedDataTable

            Me.cmbExporterName.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbExporterName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterName.GotFocus

    End Sub

    Private Sub cmbExporterName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterName.Validated
        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' Stored as typed, with no trimming and no blank check.
            mobjReportSearch.ExporterName = cbo.Text

        Catch ex As Exception
            MessageBox.Show("Exporter Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbSupplierManufacturerName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName.DropDown

        Dim objIPartyTrader As IPartyTrader
        Dim oData As System.Data.DataSet

        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim linkedDataTable As System.Data.DataTable = Nothing

        Try
            If Len(cbo.Text.Trim) <> 0 Then
                mobjReportSearch.SupplierManufacturerName = cbo.Text
            End If

            'Create the search data
            objIPartyTrader = New PartyTraderDC
            ' Same party data as the importer and exporter lists, but with a separate column array
            ' that has Supplier_Manufacturer_Code in place of Company_CR_Number.
            oData = objIPartyTrader.LoadProxy()
            objIPartyTrader = Nothing

            If linkedDataTable Is Nothing Then linkedDataTable = oData.Tables(0)

            'Array of the column from the datatable to display in the combo
            If mastrSupplierManufacturerName Is Nothing Then mastrSupplierManufacturerName = New String() {"Company_Name_1", "Inhouse_Short_Code", "Supplier_Manufacturer_Code"}

            Me.cmbSupplierManufacturerName.Items.Clear()

            Me.cmbSupplierManufacturerName.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataSource
            Me.cmbSupplierManufacturerName.SourceDataString = mastrSupplierManufacturerName
            Me.cmbSupplierManufacturerName.SourceDataTable = linkedDataTable

            Me.cmbSupplierManufacturerName.Invalidate()

        Catch ex As Exception
            MessageBox.Show("SupplierManufacturer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbSupplierManufacturerName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName.GotFocus

    End Sub

    Private Sub cmbSupplierManufacturerName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierManufacturerName.Validated
        Dim cbo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' The blank test uses trimmed text, but non-blank text is stored untrimmed. For
            ' example, " ABC " is stored as " ABC ", while "   " becomes String.Empty.
            If Len(Trim(cmbSupplierManufacturerName.Text)) > 0 Then
                mobjReportSearch.SupplierManufacturerName = cbo.Text
            Else
                mobjReportSearch.SupplierManufacturerName = String.Empty
            End If

        Catch ex As Exception
            MessageBox.Show("SupplierManufacturer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


#End Region

#Region "Text Box"

    ''' <summary>
    ''' The four text-box handlers store trimmed text, so "  MV X  " becomes "MV X" and a
    ''' spaces-only entry becomes an empty string.
    ''' </summary>
    Private Sub txtInVesselName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInVesselName.Validated
        Dim txtBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjReportSearch.InVesselName = Trim(txtBox.Text)

        Catch ex As Exception
            MessageBox.Show("In Vessel Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOutVesselName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutVesselName.Validated
        Dim txtBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            ' Same rule as the inbound vessel name: trimmed, and empty is allowed.
            mobjReportSearch.OutVesselName = Trim(txtBox.Text)

        Catch ex As Exception
            MessageBox.Show("Out Vessel Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtInFlightNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInFlightNumber.Validated
        Dim txtBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            ' Trimmed before storing; an empty box clears the inbound flight criterion.
            mobjReportSearch.InFlightNumber = Trim(txtBox.Text)

        Catch ex As Exception
            MessageBox.Show("In Flight Number: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOutFlightNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutFlightNumber.Validated
        Dim txtBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            ' Trimmed before storing, matching the other text boxes; the message label differs,
            ' but the handling is the same.
            mobjReportSearch.OutFlightNumber = Trim(txtBox.Text)

        Catch ex As Exception
            MessageBox.Show("Out Flight Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer" )
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

End Class
