' A search panel that ties the criteria of a ReportSearch object to four combo boxes and two
' nullable date pickers. Each combo reloads its list on DropDown, from data proxies or an XML
' file. Each control writes its value back into the ReportSearch on Validated. Bind_Controls goes
' the other way and copies the stored criteria into the controls, so it needs mobjReportSearch to
' be set first, through the constructor or MyReportSearch. An empty date is stored as the
' MinDate() sentinel in both directions. Every event handler shows a message, logs the error to
' the database, and also calls LogNoPrompt when the user is an administrator.
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports TradEConnectUC
Imports TradEConnectShared.Enumerations
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports System.Windows.Forms
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.CalnoRixComboBox


Public Class pnlGSTDutySearch
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Read once, when the panel is created. The file name is appended to it directly with no
    ''' separator, so the message-type path only resolves if this directory value already ends with
    ''' one.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' With this constructor mobjReportSearch stays Nothing. Every handler that writes criteria
    ''' then fails and goes to its Catch block until MyReportSearch is assigned.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The reference is kept, not copied field by field. Every later edit in the panel lands
    ''' directly in the caller's ReportSearch object.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As ReportSearch)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub
#Region "Properties"
    ''' <summary>
    ''' Shared state for the whole panel: Bind_Controls reads from it and every Validated and
    ''' DropDown handler writes into it.
    ''' </summary>
    Private WithEvents mobjReportSearch As ReportSearch
    Public Property MyReportSearch() As ReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As ReportSearch)
            mobjReportSearch = value
        End Set
    End Property
    ''' <summary>
    ''' These column-name lists are handed to each combo's SourceDataString. Each list is built on
    ''' the first drop-down that needs it and reused on later drop-downs.
    ''' </summary>
    Dim mastrAccount() As String
    Dim mastrMessageType() As String
    Dim mastrPartyName() As String
    Dim mastrPermitMessageType() As String
    Dim mastrPermitApprovalCode() As String
#End Region
    ''' <summary>
    ''' Copies the stored criteria into the controls, for example when the panel is shown again for
    ''' an existing search. Unlike the event handlers, it passes errors on to the caller instead of
    ''' showing them.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjReportSearch
                Me.cmbUserID.Text = .UserID
                Me.cmbMessageType.Text = .MessageType
                Me.cmbCustomsCACondition.Text = .PermitApprovalCode
                Me.cmbImporterName.Text = .ImporterName
                ' MinDate() marks "no date" in the ReportSearch. It is turned into DBNull here so
                ' the picker shows empty, which reverses what the date Validated handlers store.
                If .PermitApprovalDateTo = MinDate() Then
                    dtpToPermitApprovedDate.Value = DBNull.Value
                Else
                    dtpToPermitApprovedDate.Value = .PermitApprovalDateTo
                End If
                If .PermitApprovalDateFrom = MinDate() Then
                    dtpFromPermitApprovedDate.Value = DBNull.Value
                Else
                    dtpFromPermitApprovedDate.Value = .PermitApprovalDateFrom
                End If
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the user list each time it is opened, so it reflects the accounts returned by the
    ''' proxy at that moment.
    ''' </summary>
    Private Sub cmbUserID_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUserID.DropDown
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim ldtsEvents As DataSet
        Dim lobjAccount As IAccount
        Dim ldtbAccount As DataTable
        ldtbAccount = Nothing
        Try
            ' Text typed but not yet validated is saved first, before the list is cleared and
            ' reset below. Blank text is not written, so an existing criterion is not overwritten
            ' with an empty one.
            If Len(lobjCalnoRixComboBox.Text.Trim) <> 0 Then
                mobjReportSearch.UserID = lobjCalnoRixComboBox.Text
            End If

            lobjAccount = New AccountDC()
            ldtsEvents = lobjAccount.LoadProxy()
            lobjAccount = Nothing
            If ldtbAccount Is Nothing Then
                ldtbAccount = ldtsEvents.Tables(0)
            End If
            Dim r As DataRow
            ' Adds a synthetic "ALL" entry so the user can choose every user. The proxy table must
            ' have User_ID and Name_1 columns, or this assignment throws and the Catch block
            ' reports it.
            r = ldtsEvents.Tables(0).NewRow()
            r("User_ID") = "ALL"
            r("Name_1") = "ALL USERS"
            ldtsEvents.Tables(0).Rows.Add(r)
            Dim view As DataView
            ' Sorting through a DataView and then calling ToTable produces a new sorted table that
            ' replaces the original in the data set. The added row therefore appears in User_ID
            ' order rather than at the end. For example, IDs ADMIN and BOB plus ALL come out as
            ' ADMIN, ALL, BOB.
            view = New DataView(ldtsEvents.Tables(0))
            view.Sort = "User_ID ASC"
            ldtsEvents.Tables.Clear()
            ldtsEvents.Tables.Add(view.ToTable)
            ldtbAccount = ldtsEvents.Tables(0)
            ldtbAccount.DefaultView.Sort = ("User_ID ASC")
            ' The rows produced by ToTable are in the Added state. AcceptChanges marks them
            ' unchanged before the table is given to the combo.
            ldtbAccount.AcceptChanges()
            If mastrAccount Is Nothing Then
                ReDim mastrAccount(1)
                mastrAccount(0) = "User_ID"
                mastrAccount(1) = "Name_1"

            End If
            ' Clears the selection and the old items first. Then the combo is switched to database
            ' loading, with the column list and table set together, and Invalidate repaints it
            ' with the new source.
            CType(Me.cmbUserID, CalnoRixComboBox).SelectedIndex = -1
            CType(Me.cmbUserID, CalnoRixComboBox).Items.Clear()
            CType(Me.cmbUserID, CalnoRixComboBox).LoadingType = CaricamentoCombo.Database
            CType(Me.cmbUserID, CalnoRixComboBox).SourceDataString = mastrAccount
            CType(Me.cmbUserID, CalnoRixComboBox).SourceDataTable = ldtbAccount
            CType(Me.cmbUserID, CalnoRixComboBox).Invalidate()
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the text without any check, including an empty string. Clearing the combo therefore
    ''' clears the user criterion, which the DropDown handler never does.
    ''' </summary>
    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUserID.Validated
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjReportSearch.UserID = lobjCalnoRixComboBox.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Message types come from an XML file under the registry-configured directory rather than from
    ''' a data proxy.
    ''' </summary>
    Private Sub cmbMessageType_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMessageType.DropDown
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lobjCalnoRixDataAccess As CalnoRixDataAccess
        Dim ldtsDataSet As DataSet
        Dim ldtbMessageType As DataTable
        Try
            If Len(lobjCalnoRixComboBox.Text.Trim) <> 0 Then
                mobjReportSearch.MessageType = lobjCalnoRixComboBox.Text
            End If
            ' These locals start as Nothing on each call, so the XML file is read again on every
            ' drop-down.
            If lobjCalnoRixDataAccess Is Nothing Then
                lobjCalnoRixDataAccess = New CalnoRixDataAccess
                lobjCalnoRixDataAccess.XMLFileName = mstrXMLPath & "IPTPermitMessageType.xml"
            End If
            If ldtsDataSet Is Nothing Then
                ldtsDataSet = lobjCalnoRixDataAccess.GetData()
            End If
            If ldtbMessageType Is Nothing Then
                ldtbMessageType = ldtsDataSet.Tables(0)
            End If
            ' Code and Description are the columns the combo is told to use, so the XML file's
            ' first table must contain them.
            If Me.mastrPermitMessageType Is Nothing Then
                ReDim Me.mastrPermitMessageType(1)
                Me.mastrPermitMessageType(0) = "Code"
                Me.mastrPermitMessageType(1) = "Description"
            End If
            CType(Me.cmbMessageType, CalnoRixComboBox).SelectedIndex = -1
            CType(Me.cmbMessageType, CalnoRixComboBox).Items.Clear()
            CType(Me.cmbMessageType, CalnoRixComboBox).LoadingType = CaricamentoCombo.Database
            CType(Me.cmbMessageType, CalnoRixComboBox).SourceDataString = Me.mastrPermitMessageType
            CType(Me.cmbMessageType, CalnoRixComboBox).SourceDataTable = ldtbMessageType
            CType(Me.cmbMessageType, CalnoRixComboBox).Invalidate()
        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbMessageType_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMessageType.Validated
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjReportSearch.MessageType = lobjCalnoRixComboBox.Text
        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the permit approval codes from their proxy. Unlike the user list, no "ALL" row is
    ''' added and no sorting is applied, so rows keep the order the proxy returns.
    ''' </summary>
    Private Sub cmbCustomsCACondition_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbCustomsCACondition.DropDown
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim ldtsEvents As DataSet
        Dim lobjPermitApprovalCode As IPermitApprovalCode
        Dim ldtbPermitApprovalCode As DataTable

        Try
            If Len(lobjCalnoRixComboBox.Text.Trim) <> 0 Then
                mobjReportSearch.PermitApprovalCode = lobjCalnoRixComboBox.Text
            End If
            lobjPermitApprovalCode = New PermitApprovalCodeDC()
            ldtsEvents = lobjPermitApprovalCode.LoadProxy()
            lobjPermitApprovalCode = Nothing
            If ldtbPermitApprovalCode Is Nothing Then
                ldtbPermitApprovalCode = ldtsEvents.Tables(0)
            End If
            ' CASC_Permit_Code and CASC_Permit_Condition must exist as columns in the proxy table
            ' for the combo to show them.
            If mastrPermitApprovalCode Is Nothing Then
                ReDim mastrPermitApprovalCode(1)
                mastrPermitApprovalCode(0) = "CASC_Permit_Code"
                mastrPermitApprovalCode(1) = "CASC_Permit_Condition"
            End If
            CType(Me.cmbCustomsCACondition, CalnoRixComboBox).SelectedIndex = -1
            CType(Me.cmbCustomsCACondition, CalnoRixComboBox).Items.Clear()
            CType(Me.cmbCustomsCACondition, CalnoRixComboBox).LoadingType = CaricamentoCombo.Database
            CType(Me.cmbCustomsCACondition, CalnoRixComboBox).SourceDataString = mastrPermitApprovalCode
            CType(Me.cmbCustomsCACondition, CalnoRixComboBox).SourceDataTable = ldtbPermitApprovalCode
            CType(Me.cmbCustomsCACondition, CalnoRixComboBox).Invalidate()
        Catch ex As Exception
            MessageBox.Show("Permit Approval Code: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbCustomsCACondition_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbCustomsCACondition.Validated
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjReportSearch.PermitApprovalCode = lobjCalnoRixComboBox.Text
        Catch ex As Exception
            MessageBox.Show("Permit Approval Code: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Same rule as the other Validated handlers: the current text, even if empty, replaces the
    ''' importer criterion.
    ''' </summary>
    Private Sub cmbImporterName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbImporterName.Validated
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            mobjReportSearch.ImporterName = lobjCalnoRixComboBox.Text
        Catch ex As Exception
            MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads trading parties from their proxy each time the list opens. This list uses three
    ''' columns rather than two.
    ''' </summary>
    Private Sub cmbImporterName_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbImporterName.DropDown
        Dim lobjCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim ldtsEvents As DataSet
        Dim lobjPartyTrader As IPartyTrader
        Dim ldtbPartyName As DataTable

        Try
            If Len(lobjCalnoRixComboBox.Text.Trim) <> 0 Then
                mobjReportSearch.ImporterName = lobjCalnoRixComboBox.Text
            End If
            lobjPartyTrader = New PartyTraderDC
            ldtsEvents = lobjPartyTrader.LoadProxy
            lobjPartyTrader = Nothing
            If ldtbPartyName Is Nothing Then
                ldtbPartyName = ldtsEvents.Tables(0)
            End If
            ' The array is sized with ReDim 2, which gives three slots: company name, CR number
            ' and in-house short code.
            If mastrPartyName Is Nothing Then
                ReDim mastrPartyName(2)
                mastrPartyName(0) = "Company_Name_1"
                mastrPartyName(1) = "Company_CR_Number"
                mastrPartyName(2) = "Inhouse_Short_Code"
            End If
            ' Unlike the other combos, the selected index is not reset to -1 before the items are
            ' cleared.
            CType(Me.cmbImporterName, CalnoRixComboBox).Items.Clear()
            CType(Me.cmbImporterName, CalnoRixComboBox).LoadingType = CaricamentoCombo.Database
            CType(Me.cmbImporterName, CalnoRixComboBox).SourceDataString = mastrPartyName
            CType(Me.cmbImporterName, CalnoRixComboBox).SourceDataTable = ldtbPartyName
            CType(Me.cmbImporterName, CalnoRixComboBox).Invalidate()
        Catch ex As Exception
            MessageBox.Show("Importer Name: " & ex.Message & ". Error has been logged", "InTray Search Explorer")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' An empty picker returns Nothing, and MinDate() is stored in its place; Bind_Controls turns
    ''' that back into an empty picker. If Value holds something that cannot convert to Date, CType
    ''' throws and the Catch block reports it.
    ''' </summary>
    Private Sub dtpToPermitApprovedDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToPermitApprovedDate.Validated
        Dim lobjCalnoRixNullableDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Dim ldtmPermitApprovalDateTo As Date
        Try
            If lobjCalnoRixNullableDateTimePicker.Value IsNot Nothing Then
                ldtmPermitApprovalDateTo = CType(lobjCalnoRixNullableDateTimePicker.Value, Date)
                mobjReportSearch.PermitApprovalDateTo = ldtmPermitApprovalDateTo
            Else
                mobjReportSearch.PermitApprovalDateTo = MinDate()
            End If
        Catch ex As Exception
            MessageBox.Show("Permit Approval Date To: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the To-date handler for the start of the approval-date range. Each date is stored
    ''' independently when its picker is validated.
    ''' </summary>
    Private Sub dtpFromPermitApprovedDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromPermitApprovedDate.Validated
        Dim lobjCalnoRixNullableDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Dim ldtmPermitApprovalDateFrom As Date
        Try
            If lobjCalnoRixNullableDateTimePicker.Value IsNot Nothing Then
                ldtmPermitApprovalDateFrom = CType(lobjCalnoRixNullableDateTimePicker.Value, Date)
                mobjReportSearch.PermitApprovalDateFrom = ldtmPermitApprovalDateFrom
            Else
                mobjReportSearch.PermitApprovalDateFrom = MinDate()
            End If
        Catch ex As Exception
            MessageBox.Show("Permit Approval Date From: " & ex.Message & ". Error has been logged", "GST/Duty Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
End Class
