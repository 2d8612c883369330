' Holds the search criteria for the permit condition report and keeps them in step with the
' panel's controls. A PermitApprovalSearch object is handed in through the constructor or
' MyReportSearch. Bind_Controls copies its values into the three combos and two date pickers. Each
' combo's DropDown handler reloads that combo's list every time it opens, and every Validated
' handler writes the control's current value back into the same object. The search object must be
' set before Bind_Controls runs or the panel is used; the handlers catch their own errors, but
' Bind_Controls passes them on.
Imports CalnoRix.Utilities

Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class pnlPermitApprovalCondition

#Region "Class Level Declaration"

    ''' <summary>
    ''' Read once when the panel is created. The cmbMessageType_DropDown handler appends the file
    ''' name to this value directly, with no separator added there.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory

#End Region

#Region "Public Method(s) & Function(s)"

    ''' <summary>
    ''' Leaves mobjReportSearch as Nothing, so MyReportSearch must be assigned before Bind_Controls
    ''' or any handler touches the object.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the reference is stored, so the caller and this panel share one search object, and the
    ''' caller sees each change the Validated handlers make.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As PermitApprovalSearch)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjReportSearch = objReportSearch
    End Sub

    ''' <summary>
    ''' Set the Business Object properties with the values inside the Control.
    ''' Set/Get of the Business Object.
    ''' </summary>
    ''' <value>The PermitApprovalSearch Class.</value>
    Public Property MyReportSearch() As PermitApprovalSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As PermitApprovalSearch)
            ' Assigning a new object does not refresh the controls; call Bind_Controls afterwards
            ' so they show the new values.
            mobjReportSearch = Value
        End Set
    End Property

    ''' <summary>
    ''' Pushes values in one direction only, from the search object to the controls. Exceptions,
    ''' including the one raised when no search object is set, are rethrown to the caller rather
    ''' than shown.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjReportSearch
                cmbUserID.Text = .UserID
                cmbMessageType.Text = .MessageType
                cmbCustomsCACondition.Text = .PermitApprovalCode
                ' CalnoRixConstant.MinDate marks "no date" in the search object. It is turned into
                ' DBNull so the picker shows empty rather than that date. The Validated handlers
                ' write MinDate back when the picker is cleared, so the two directions round-trip.
                If (.DateFrom = CalnoRixConstant.MinDate) Then
                    dtpFromDate.Value = System.DBNull.Value
                Else
                    dtpFromDate.Value = .DateFrom
                End If

                If (.DateTo = CalnoRixConstant.MinDate) Then
                    dtpToDate.Value = System.DBNull.Value
                Else
                    dtpToDate.Value = .DateTo
                End If

            End With
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Private Method(s) & Function(s)"

    ''' <summary>
    ''' Runs on every drop-down open. Typed text is saved into UserID first so it survives the list
    ''' being cleared and reloaded below; blank or whitespace-only text leaves UserID as it was.
    ''' </summary>
    Private Sub cmbUserID_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown
        Dim objDS As DataSet
        Dim objAccountDC As IAccount

        Dim dt As DataTable

        Dim mobjCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox

        mobjCombo = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            If (Len(mobjCombo.Text.Trim) <> 0) Then
                mobjReportSearch.UserID = mobjCombo.Text
            End If

            ' A new account access object and a fresh LoadProxy call are used on every open, so
            ' the list always reflects the current accounts.
            objAccountDC = New AccountDC
            objDS = objAccountDC.LoadProxy
            objAccountDC = Nothing

            If (dt Is Nothing) Then
                dt = objDS.Tables(0)
            End If

            ' The column-name array is built on the first open and reused, giving User_ID and
            ' Name_1 as the columns the combo reads from the table.
            If (mastrAccount Is Nothing) Then
                mastrAccount = New String() {"User_ID", "Name_1"}
            End If

            ' The selection and the old items are cleared before the loading mode, the column
            ' names and the new table are assigned, and Invalidate repaints the combo with the
            ' result.
            cmbUserID.SelectedIndex = -1

            cmbUserID.Items.Clear()
            cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SenzaFiltro
            cmbUserID.SourceDataString = mastrAccount

            cmbUserID.SourceDataTable = dt
            cmbUserID.Invalidate()

        Catch ex As Exception
            ' On failure the user sees the message, it is also logged locally only when the user
            ' is an administrator, and it is always written to the error database; the combo keeps
            ' whatever list it had.
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the text even when it is empty, so clearing the combo clears the user criterion,
    ''' unlike the drop-down handler, which ignores blank text.
    ''' </summary>
    Private Sub cmbUserID_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated
        Dim mobjCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        mobjCombo = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            mobjReportSearch.UserID = mobjCombo.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads message types from PermitMessageType.xml in the directory read at startup, drops one
    ''' code, and binds the rest to the combo; typed text is saved first as in the user drop-down.
    ''' </summary>
    Private Sub cmbMessageType_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMessageType.DropDown
        Dim mobjCBforDelegateDC As CalnoRix.Utilities.CalnoRixDataAccess
        Dim objDS As DataSet

        Dim dt As DataTable
        Dim mobjCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim i As Integer

        mobjCombo = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)


        Try
            If (Len(mobjCombo.Text.Trim) <> 0) Then
                mobjReportSearch.MessageType = mobjCombo.Text
            End If

            ' Both the reader and the data set are locals, so these checks always pass and the XML
            ' file is read afresh on each open.
            If (mobjCBforDelegateDC Is Nothing) Then
                mobjCBforDelegateDC = New CalnoRix.Utilities.CalnoRixDataAccess
                mobjCBforDelegateDC.XMLFileName = mstrXMLPath & "PermitMessageType.xml"
            End If

            If (objDS Is Nothing) Then
                objDS = mobjCBforDelegateDC.GetData
            End If

            If (dt Is Nothing) Then
                dt = objDS.Tables(0)
            End If

            'Clean Up COODCI
            i = 0
            ' Rows whose Code equals COODCI are marked deleted, and AcceptChanges then removes
            ' them before binding. For example, codes A, COODCI and B leave A and B in the list.
            For i = 0 To dt.Rows.Count - 1
                If dt.Rows(i).Item("Code").ToString = "COODCI" Then
                    dt.Rows(i).Delete()
                End If
            Next

            dt.AcceptChanges()

            ' Built once and reused; Code and Description are the columns the combo reads from the
            ' table.
            If (mastrPermitMessageType Is Nothing) Then
                mastrPermitMessageType = New String() {"Code", "Description"}

            End If

            cmbMessageType.SelectedIndex = -1

            cmbMessageType.Items.Clear()
            cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SenzaFiltro
            cmbMessageType.SourceDataString = mastrPermitMessageType

            cmbMessageType.SourceDataTable = dt
            cmbMessageType.Invalidate()


        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbMessageType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.Validated
        Dim mobjCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        mobjCombo = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            mobjReportSearch.MessageType = mobjCombo.Text

        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the approval-condition combo from PermitApprovalCodeDC.LoadProxy on every open, using
    ''' the same save-text, clear, rebind sequence as the other combos.
    ''' </summary>
    Private Sub cmbCustomsCACondition_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCustomsCACondition.DropDown
        Dim objDS As DataSet
        Dim objPermitApprovalCodeDC As IPermitApprovalCode

        Dim dt As DataTable

        Dim mobjCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        mobjCombo = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)


        Try
            If (Len(mobjCombo.Text.Trim) <> 0) Then
                mobjReportSearch.PermitApprovalCode = mobjCombo.Text
            End If

            objPermitApprovalCodeDC = New PermitApprovalCodeDC
            objDS = objPermitApprovalCodeDC.LoadProxy
            objPermitApprovalCodeDC = Nothing

            If (dt Is Nothing) Then
                dt = objDS.Tables(0)
            End If

            ' CASC_Permit_Code and CASC_Permit_Condition are the columns the combo reads, and the
            ' array is kept after the first open.
            If (mastrPermitApprovalCode Is Nothing) Then
                mastrPermitApprovalCode = New String() {"CASC_Permit_Code", "CASC_Permit_Condition"}
            End If


            cmbCustomsCACondition.SelectedIndex = -1

            cmbCustomsCACondition.Items.Clear()
            cmbCustomsCACondition.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SenzaFiltro

            cmbCustomsCACondition.SourceDataString = mastrPermitApprovalCode
            cmbCustomsCACondition.SourceDataTable = dt
            cmbCustomsCACondition.Invalidate()


        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the combo text, empty or not, into PermitApprovalCode whenever focus leaves the
    ''' control.
    ''' </summary>
    Private Sub cmbCustomsCACondition_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCustomsCACondition.Validated
        Dim mobjCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        mobjCombo = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            mobjReportSearch.PermitApprovalCode = mobjCombo.Text
        Catch ex As Exception
            MessageBox.Show("Permit Approval Code: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A picker whose Value is Nothing is stored as CalnoRixConstant.MinDate, the same value
    ''' Bind_Controls treats as no date. Any other value goes through CDate, and a conversion
    ''' failure is caught and logged like the combo errors.
    ''' </summary>
    Private Sub dtpFromDate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFromDate.Validated
        Dim mobjDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        mobjDate = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            If (Not mobjDate.Value Is Nothing) Then
                mobjReportSearch.DateFrom = CDate(mobjDate.Value)
            Else
                mobjReportSearch.DateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Date From: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the From-date handler for DateTo; the panel does not check that the range is
    ''' ordered.
    ''' </summary>
    Private Sub dtpToDate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpToDate.Validated
        Dim mobjDate As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        mobjDate = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            If Not (mobjDate.Value Is Nothing) Then
                mobjReportSearch.DateTo = CDate(mobjDate.Value)
            Else
                mobjReportSearch.DateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Date To: " & ex.Message & ". Error has been logged", "Permit Condition Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Private Property(s) & Declaration(s)"

    ''' <summary>
    ''' The one search object that every handler and Bind_Controls reads or writes.
    ''' </summary>
    Private WithEvents mobjReportSearch As PermitApprovalSearch

    ''' <summary>
    ''' Lazily built column-name arrays, one per combo, which hold the names handed to each combo's
    ''' SourceDataString.
    ''' </summary>
    Private mastrAccount() As String
    Private mastrPermitMessageType() As String
    Private mastrPermitApprovalCode() As String

#End Region

End Class
