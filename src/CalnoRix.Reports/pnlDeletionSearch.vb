' Lets the user choose a user ID, a message type and a from/to permit approval date range for the
' deletion report, and writes each choice into a DeleteReportSearch object. That object comes from
' the constructor or MyReportSearch, and Bind_Controls copies its values back into the controls,
' so it must be set before that call. Each drop-down reloads its list every time it opens: user
' IDs come from the account data layer and message types from an XML file. Each Validated handler
' stores the control's current value, and handler failures are shown in a message box and logged
' rather than rethrown.
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectUC.UserControls.BaseUserControls
Imports System.IO
'------------------------------------------------------------------------------------------------------------
' Remarks: Deletion report search 
' Function/SP called: Load combo box from xml file, Get data from database
' Assumptions: "PMTMessageType.xml" file is available under [UC Path]\xml\ folder
'------------------------------------------------------------------------------------------------------------

''' <summary>
''' Search panel for the deletion report. Every selection is written into the DeleteReportSearch it
''' holds, and an empty date is stored as CalnoRixConstant.MinDate.
''' </summary>
Public Class pnlDeletionSearch
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' With this constructor mobjReportSearch stays Nothing, so MyReportSearch must be assigned
    ''' before Bind_Controls or any handler that writes to the search object runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Read once per instance; "PMTMessageType.xml" is appended directly, so the path must already
    ''' end with a directory separator for the file to be found.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' WithEvents requires a class type, so this is a shared reference: the panel's writes are
    ''' visible to the caller without copying anything back.
    ''' </summary>
    Private WithEvents mobjReportSearch As DeleteReportSearch

#Region "Custom Properties"

    ''' <summary>
    ''' Only the reference is kept; if the caller later points its own variable at another object,
    ''' the panel keeps editing the first one.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DeleteReportSearch)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjReportSearch = objReportSearch

    End Sub

    ''' <summary>
    ''' Set DeletionReportSearch information
    ''' </summary>
    Public Property MyReportSearch() As DeleteReportSearch
        Get
            Return Me.mobjReportSearch
        End Get
        Set(ByVal value As DeleteReportSearch)
            Me.mobjReportSearch = value
        End Set
    End Property

#End Region

#Region "Methods & Functions"

    Private Sub pnlDeletionSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' This is bind data to control
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With Me.mobjReportSearch
                Me.cmbUserID.Text = .UserID
                Me.cmbMessageType.Text = .MessageType

                ' MinDate marks "no date", so the picker is shown empty through DBNull instead of
                ' showing MinDate itself; a search that has never been given a To date therefore
                ' binds as blank.
                If .PermitApprovalDateTo = CalnoRixConstant.MinDate Then
                    Me.dtpToPermitApprovedDate.Value = DBNull.Value
                Else
                    Me.dtpToPermitApprovedDate.Value = .PermitApprovalDateTo
                End If

                If .PermitApprovalDateFrom = CalnoRixConstant.MinDate Then
                    Me.dtpFromPermitApprovedDate.Value = DBNull.Value
                Else
                    Me.dtpFromPermitApprovedDate.Value = .PermitApprovalDateFrom
                End If

            End With
        Catch exThrown As Exception
            Throw exThrown
        End Try
    End Sub

#End Region

    Private Sub cmbUserID_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim ds As New DataSet
        Dim objAccount As TradEConnectShared.Interfaces.IAccount
        Dim dt As DataTable = Nothing

        Try
            ' Len returns a number, and any non-zero length counts as True, so only non-blank text
            ' is saved, before the list is cleared and rebuilt below; whitespace-only text keeps
            ' the earlier UserID.
            If Len(objCombo.Text.Trim()) Then
                Me.mobjReportSearch.UserID = objCombo.Text
            End If

            objAccount = New AccountDC
            ' Only the first table of the returned DataSet is used; if it has no tables, Tables(0)
            ' throws and the Catch block reports the error.
            ds = objAccount.LoadProxy
            objAccount = Nothing

            If dt Is Nothing Then dt = ds.Tables(0)
            ' The two column names are built once and kept in the field for later drop-downs.
            If mastrAccount Is Nothing Then mastrAccount = New String() {"User_ID", "Name_1"}

            ' The selection is reset and the items cleared before the new source is assigned, so
            ' each opening rebuilds the list instead of adding to it.
            Me.cmbUserID.SelectedIndex = -1
            Me.cmbUserID.Items.Clear()

            Me.cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dropdown_XMLFileAndBind
            Me.cmbUserID.SourceDataString = mastrAccount
            Me.cmbUserID.SourceDataTable = dt

            Me.cmbUserID.Invalidate()

        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Delete Permit")

            ' Administrators also get the LogNoPrompt log entry; the database log below is written
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Try
            ' Unlike the DropDown handler, the text is stored even when empty, so clearing the box
            ' also clears the UserID criterion.
            Me.mobjReportSearch.UserID = objCombo.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Delete Permit")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Column pair for the user list, filled on the first user drop-down and reused afterwards.
    ''' </summary>
    Private mastrAccount() As String
    Private mastrPermitMessageType() As String
    Private Sub cmbMessageType_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.DropDown
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objData As CalnoRixDataAccess = Nothing
        Dim ds As DataSet = Nothing
        Dim dt As DataTable = Nothing
        Dim astrMessageCode() As String = Nothing

        Try

            If Len(objCombo.Text.Trim()) Then
                Me.mobjReportSearch.MessageType = objCombo.Text
            End If

            ' objData, ds and dt are locals that start as Nothing, so these checks always pass and
            ' every opening reads the XML file again.
            If objData Is Nothing Then
                objData = New CalnoRixDataAccess
                objData.XMLFileName = mstrXMLPath & "PMTMessageType.xml"
            End If

            If ds Is Nothing Then ds = objData.GetData
            If dt Is Nothing Then dt = ds.Tables(0)

            ' The Code and Description column names are rebuilt on every opening because
            ' astrMessageCode is local.
            If astrMessageCode Is Nothing Then astrMessageCode = New String() {"Code", "Description"}

            Me.cmbMessageType.SelectedIndex = -1
            Me.cmbMessageType.Items.Clear()

            Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dropdown_XMLFileAndBind
            Me.cmbMessageType.SourceDataString = astrMessageCode
            Me.cmbMessageType.SourceDataTable = dt

            Me.cmbMessageType.Invalidate()

        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Delete Permit")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbMessageType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.Validated
        Dim objCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Try
            ' An empty text is stored as is, so clearing the box clears the MessageType criterion.
            Me.mobjReportSearch.MessageType = objCombo.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Delete Permit")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    Private Sub dtpToPermitApprovedDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToPermitApprovedDate.Validated
        Dim objDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = sender

        Try
            ' A cleared picker gives Nothing, which is stored as MinDate; for example, clearing
            ' the To date and then calling Bind_Controls shows the picker blank again.
            If objDate.Value IsNot Nothing Then
                Me.mobjReportSearch.PermitApprovalDateTo = objDate.Value
            Else
                Me.mobjReportSearch.PermitApprovalDateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Delete Permit")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the To date: a value is stored as given, and an empty picker is stored as
    ''' MinDate.
    ''' </summary>
    Private Sub dtpFromPermitApprovedDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromPermitApprovedDate.Validated
        Dim objDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = sender

        Try
            If objDate.Value IsNot Nothing Then
                Me.mobjReportSearch.PermitApprovalDateFrom = objDate.Value
            Else
                Me.mobjReportSearch.PermitApprovalDateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Delete Permit")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
