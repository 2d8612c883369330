' Lets the user search permit messages by user, message type and date range, move results between
' an available grid and a selected grid, and archive the selected ones into a zip file, optionally
' deleting them from the live tables. The caller sets the CR number, user ID and mailbox
' properties, then Bind_Controls builds both grids and default criteria. Combo and picker handlers
' fill mobjSelCriteria, btnFilter loads mobjListTradeNetMessages from it, and the move buttons
' keep each grid and its collection in step. btnArchive writes XML into a temp folder, which a
' BackgroundWorker zips with Ionic.Zip, marshalling progress to the UI thread.
Imports TradEConnectShared
Imports TradEConnectDC
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities
Imports CreateXML
Imports System.IO
Imports System.ComponentModel

''' <summary>
''' Callers set the write-only properties before the form loads; Archive_Load copies the CR number
''' and user ID into the status strip, and btnFilter later reads the CR number back from the strip
''' label rather than from the field.
''' </summary>
Public Class frmArchive

    '----------------------------------------------------------------------------
    'Class      : Archive
    '----------------------------------------------------------------------------
    'Description: To archive permit document(s)
    '----------------------------------------------------------------------------


    Dim mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory

    'User defined to view which permit(s) already archive or restore
    Private mobjListTradeNetMessages As New TradeNetMessages 'Trade Net Messages that not archive yet
    ''' <summary>
    ''' Runs in parallel with dgvSelected, as the list collection does with dgvList: rows moved
    ''' between the grids also move their TradeNetMessage between the two collections, and
    ''' btnArchive writes, and optionally deletes, the items held here.
    ''' </summary>
    Private mobjSelectedTradeNetMessages As New TradeNetMessages 'Trade Net Messages ready to archive

    ''' <summary>
    ''' Holds the search filter; the combo and picker handlers write into it and btnFilter reads it.
    ''' CalnoRixConstant.MinDate marks a date that has not been chosen.
    ''' </summary>
    Private mobjSelCriteria As New SelectionCriteria

    ''' <summary>
    ''' Reassigned by Load_List_Choices for each grid in turn, so after it runs these fields refer
    ''' to the columns of dgvSelected.
    ''' </summary>
    Private mcolUserId As DataGridViewTextBoxColumn
    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolDateReceived As DataGridViewTextBoxColumn


    ''' <summary>
    ''' Scratch values that the move buttons set for each row while building collection keys.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMessageType As String


    ''' <summary>
    ''' Passed unchanged to the XML writer in btnArchive.
    ''' </summary>
    Private mstrRecipientMailbox As String
    Private mstrUserMailbox As String

    Dim mstrErrorMessage As String = ""


    ''' <summary>
    ''' The value is shown in the status strip on load; tsCRNumber then feeds the search, and
    ''' mstrCRNumber is part of every collection key that the move buttons build.
    ''' </summary>
    Public WriteOnly Property LabelCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Also becomes the default search user that Bind_Controls puts into the criteria.
    ''' </summary>
    Public WriteOnly Property LabelUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property
    Public WriteOnly Property UserMailbox() As String
        Set(ByVal value As String)
            mstrUserMailbox = value
        End Set
    End Property
    Public WriteOnly Property RecipientMailbox() As String
        Set(ByVal value As String)
            mstrRecipientMailbox = value
        End Set
    End Property

    ''' <summary>
    ''' Runs when the form is first shown, so the write-only properties must be set before then.
    ''' Archive starts disabled until a selection exists.
    ''' </summary>
    Private Sub Archive_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tsCRNumber.Text = mstrCRNumber
        tsUserID.Text = mstrUserID
        ' Shows today's date with its time part at midnight, formatted by the current culture.
        tsNothing.Text = Now.Date.ToString

        btnArchive.Enabled = False


    End Sub

#Region " Bind Command "

    ''' <summary>
    ''' Public entry point that readies the form: button states from the current grid row counts
    ''' first, then both grids rebuilt from the list collection, then the search controls. The saved
    ''' criteria are shown first, with MinDate mapped to an empty picker, and are then replaced by
    ''' defaults: the caller's user ID, type ALL and both dates today, which is what the controls
    ''' end up showing.
    ''' </summary>
    Public Sub Bind_Controls()

        Check_Form()

        Load_List_Choices()

        With mobjSelCriteria
            cmbUserID.Text = .SearchUserID
            cmbMessageType.Text = .SearchMessageType
            If .SearchDateTo = CalnoRixConstant.MinDate Then
                dtpDateTo.Value = DBNull.Value
            Else
                dtpDateTo.Value = .SearchDateTo
            End If
            If .SearchDateFrom = CalnoRixConstant.MinDate Then
                dtpDateFrom.Value = DBNull.Value
            Else
                dtpDateFrom.Value = .SearchDateFrom
            End If
        End With

        ' For example, a user ID set through LabelUserID opens the form filtering that user, all
        ' message types, from today to today.
        mobjSelCriteria.SearchUserID = mstrUserID
        mobjSelCriteria.SearchMessageType = "ALL"
        mobjSelCriteria.SearchDateFrom = Now.Date   'System now date
        mobjSelCriteria.SearchDateTo = Now.Date     'System now date

        cmbUserID.Text = mobjSelCriteria.SearchUserID
        cmbMessageType.Text = mobjSelCriteria.SearchMessageType
        dtpDateFrom.Value = mobjSelCriteria.SearchDateFrom
        dtpDateTo.Value = mobjSelCriteria.SearchDateTo

    End Sub

    ''' <summary>
    ''' Rebuilds both grids from scratch with the same four read-only text columns. The order
    ''' JobNumber, MessageType, UserID, DateReceived must match the argument order of every Rows.Add
    ''' call and the cell indexes 0 to 3 that the move buttons read. Cells are filled through
    ''' Rows.Add, so DataPropertyName does not fill them.
    ''' </summary>
    Private Sub Load_List_Choices()
        Dim i, c As Integer

        dgvList.Columns.Clear()
        dgvList.Rows.Clear()

        mcolJobNumber = New DataGridViewTextBoxColumn
        With mcolJobNumber
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "JobNumber"
            .HeaderText = "Job Number"
            .Name = "JobNumber"
            .ReadOnly = True
        End With
        dgvList.Columns.Add(mcolJobNumber)

        mcolMessageType = New DataGridViewTextBoxColumn
        With mcolMessageType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "MessageType"
            .HeaderText = "Message Type"
            .Name = "MessageType"
            .ReadOnly = True
        End With
        dgvList.Columns.Add(mcolMessageType)

        mcolUserId = New DataGridViewTextBoxColumn
        With mcolUserId
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "HeaderUserID"
            .HeaderText = "User ID"
            .Name = "UserID"
            .ReadOnly = True
        End With
        dgvList.Columns.Add(mcolUserId)

        mcolDateReceived = New DataGridViewTextBoxColumn
        With mcolDateReceived
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "DateReceived"
            .HeaderText = "Date Received"
            .Name = "DateReceived"
            .ReadOnly = True
        End With
        dgvList.Columns.Add(mcolDateReceived)

        ' Sorting is held at Programmatic while rows are added and switched to Automatic
        ' afterwards, so the user can sort the filled grid by clicking a header.
        For c = 0 To dgvList.Columns.Count - 1
            dgvList.Columns(c).SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        For Each objTradeNetMessage As TradeNetMessage In mobjListTradeNetMessages
            ' The message's UserID goes into the column whose DataPropertyName is HeaderUserID;
            ' cell 2 of each row later supplies the user part of the collection key.
            dgvList.Rows.Add(objTradeNetMessage.JobNumber, objTradeNetMessage.MessageType, objTradeNetMessage.UserID, objTradeNetMessage.DateReceived)
        Next

        For Each objColumn As DataGridViewColumn In dgvList.Columns
            objColumn.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        dgvList.Refresh()

        dgvSelected.Columns.Clear()
        dgvSelected.Rows.Clear()
        ' The selection collection is cleared along with dgvSelected, so each rebuild, including
        ' the one after every search, discards any pending selection.
        mobjSelectedTradeNetMessages.Clear()

        mcolJobNumber = New DataGridViewTextBoxColumn
        With mcolJobNumber
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "JobNumber"
            .HeaderText = "Job Number"
            .Name = "JobNumber"
            .ReadOnly = True
        End With
        dgvSelected.Columns.Add(mcolJobNumber)

        mcolMessageType = New DataGridViewTextBoxColumn
        With mcolMessageType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "MessageType"
            .HeaderText = "Message Type"
            .Name = "MessageType"
            .ReadOnly = True
        End With
        dgvSelected.Columns.Add(mcolMessageType)

        mcolUserId = New DataGridViewTextBoxColumn
        With mcolUserId
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "HeaderUserID"
            .HeaderText = "User ID"
            .Name = "UserID"
            .ReadOnly = True
        End With
        dgvSelected.Columns.Add(mcolUserId)

        mcolDateReceived = New DataGridViewTextBoxColumn
        With mcolDateReceived
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "DateReceived"
            .HeaderText = "Date Received"
            .Name = "DateReceived"
            .ReadOnly = True
        End With
        dgvSelected.Columns.Add(mcolDateReceived)

        For i = 0 To dgvSelected.Columns.Count - 1
            dgvSelected.Columns(i).SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        ' Captions show row counts; for example, 12 found messages give "Available Documents
        ' (12)". Check_Form later replaces these captions with its own wording.
        grpDoc.Text = "Available Documents (" & Convert.ToString(dgvList.RowCount) & ")"
        grpOut.Text = "Selected Documents (" & Convert.ToString(dgvSelected.RowCount) & ")"

        dgvSelected.Refresh()

        For Each objColumn As DataGridViewColumn In dgvSelected.Columns
            objColumn.SortMode = DataGridViewColumnSortMode.Automatic
        Next

    End Sub
#Region "Validation Command"

    ''' <summary>
    ''' Refills the user list every time the dropdown opens. Typed text is saved into the criteria
    ''' first, since the reload clears the items and the selection. An extra row with User_ID ALL
    ''' and Name_1 ALL USERS is appended to the first table from LoadProxy so that ALL can be chosen
    ''' as a filter, and NameProxy names the two columns the combo shows.
    ''' </summary>
    Private Sub cmbUserID_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown

        Dim objcmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New DataSet
        Dim objAccount As TradEConnectShared.Interfaces.IAccount
        Dim objDataTable As DataTable = Nothing
        Dim objDataRow As DataRow
        Dim NameProxy() As String = Nothing

        Try
            'Assign value to mobjSelCriteria.UserID as click the combo Box
            'The it can assign CRNumber to UserId (Combobox)
            If Len(objcmbUserID.Text.Trim) Then mobjSelCriteria.SearchUserID = objcmbUserID.Text

            objAccount = New AccountDC
            objData = objAccount.LoadProxy

            objAccount = Nothing

            If objDataTable Is Nothing Then
                objDataTable = objData.Tables(0)
            End If
            objDataRow = objDataTable.NewRow
            objDataRow("User_ID") = "ALL"
            objDataRow("Name_1") = "ALL USERS"
            objDataTable.Rows.Add(objDataRow)


            If NameProxy Is Nothing Then
                NameProxy = New String() {"User_ID", "Name_1"}
            End If

            With cmbUserID
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = NameProxy
                .SourceDataTable = objDataTable
                .Invalidate()
            End With
        Catch ex As Exception
            ' A failure is shown, logged to the exception event only when the user is an
            ' administrator, and written to the error database in every case.
            MessageBox.Show("User ID: " & ex.Message & ". " & "Error has been logged", "Archive")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Whatever text the combo holds when it is validated becomes the search user, blank text
    ''' included, which btnFilter then rejects.
    ''' </summary>
    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated

        Dim objcmbUserID As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            mobjSelCriteria.SearchUserID = objcmbUserID.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". " & "Error has been logged", "Archive")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refills the message types from ArchieveMessageType.xml in the registry-configured XML
    ''' directory each time the list opens, showing the Code and Description columns of its first
    ''' table. mstrXMLPath is joined to the file name with no separator added, so it has to end with
    ''' one.
    ''' </summary>
    Private Sub cmbMessageType_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.DropDown
        Dim objcmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objDoTypeDA As CalnoRix.Utilities.CalnoRixDataAccess = Nothing
        Dim objDoTypeTbl As DataSet = New DataSet
        Dim objDataTable As DataTable = Nothing
        Dim NameProxy() As String = Nothing
        Try
            ''Assign value to mobjSelCriteria.MessageType as click the combo Box
            ''The it can assign CRNumber to MessageType (Combobox)

            If Len(objcmbMessageType.Text.Trim()) Then mobjSelCriteria.SearchMessageType = objcmbMessageType.Text

            If objDoTypeDA Is Nothing Then
                objDoTypeDA = New CalnoRix.Utilities.CalnoRixDataAccess
                objDoTypeDA.XMLFileName = mstrXMLPath & "ArchieveMessageType.xml"
            End If
            If objDataTable Is Nothing Then
                objDoTypeTbl = objDoTypeDA.GetData
                objDataTable = objDoTypeTbl.Tables(0)
            End If
            If NameProxy Is Nothing Then
                NameProxy = New String() {"Code", "Description"}
            End If
            With cmbMessageType
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
                .SourceDataString = NameProxy
                .SourceDataTable = objDataTable
                .Invalidate()
            End With
        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". " & "Error has been logged", "Archive")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the user combo, the current text becomes the search type when the control is validated.
    ''' </summary>
    Private Sub cmbMessageType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMessageType.Validated
        Dim cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            mobjSelCriteria.SearchMessageType = cmbMessageType.Text
        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". " & "Error has been logged", "Archive")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty picker stores MinDate, the marker that btnFilter treats as no date and rejects.
    ''' </summary>
    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated

        Dim mobjdtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            If mobjdtpDateFrom.Value IsNot Nothing Then
                mobjSelCriteria.SearchDateFrom = mobjdtpDateFrom.Value
            Else
                mobjSelCriteria.SearchDateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Date From: " & ex.Message & ". " & "Error has been logged", "Archive")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors dtpDateFrom_Validated for the end date; the 23:59:59 time part is applied only
    ''' later, in btnFilter.
    ''' </summary>
    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated


        Dim mobjdtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            If mobjdtpDateTo.Value IsNot Nothing Then
                mobjSelCriteria.SearchDateTo = mobjdtpDateTo.Value
            Else
                mobjSelCriteria.SearchDateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Date To: " & ex.Message & ". " & "Error has been logged", "Archive")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Enables Archive and the two remove buttons only when dgvSelected has rows, and the two add
    ''' buttons only when dgvList has rows, then rewrites both captions with the counts. Filtering,
    ''' every move and archiving all end with a call here, so the buttons follow the new counts.
    ''' </summary>
    Private Sub Check_Form()


        If dgvSelected.RowCount = 0 Then
            btnArchive.Enabled = False
            btnRL.Enabled = False
            btnRAL.Enabled = False
        Else
            btnArchive.Enabled = True
            btnRL.Enabled = True
            btnRAL.Enabled = True
        End If

        If dgvList.RowCount < 1 Then
            btnAR.Enabled = False
            btnAAR.Enabled = False
        Else
            btnAAR.Enabled = True
            btnAR.Enabled = True
        End If

        grpDoc.Text = "Available permits to Archive (" & Convert.ToString(dgvList.RowCount) & ")"
        grpOut.Text = "Selected permits to Archive (" & Convert.ToString(dgvSelected.RowCount) & ")"

    End Sub
#End Region 'Validate Control

#End Region 'BindCommand

#Region " Main Button "

    ''' <summary>
    ''' Runs the search. The checks run in order: combo text present, criteria values non-blank,
    ''' both dates set; the first failure shows a message and stops. The dates are then widened to
    ''' whole days, the list collection is replaced by the result of LoadArchieve using the CR
    ''' number from the status strip, and both grids are rebuilt, which also empties the current
    ''' selection.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click


        Try
            If cmbUserID.Text.Length = 0 Then
                MessageBox.Show("Please select UserID.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            If cmbMessageType.Text.Length = 0 Then
                MessageBox.Show("Please select MessageType.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            ' The criteria are checked apart from the combo text because only the DropDown and
            ' Validated handlers fill them.
            If mobjSelCriteria.SearchUserID.Trim.Length = 0 Then
                MessageBox.Show("Please select UserID.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return

            End If

            If mobjSelCriteria.SearchMessageType.Trim.Length = 0 Then
                MessageBox.Show("Please select MessageType.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            If mobjSelCriteria.SearchDateFrom = CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select Date From.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            If mobjSelCriteria.SearchDateTo = CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select Date To.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            If mobjSelCriteria.SearchDateFrom = CalnoRixConstant.MinDate And mobjSelCriteria.SearchDateTo <> CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Date From'.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If mobjSelCriteria.SearchDateTo = CalnoRixConstant.MinDate And mobjSelCriteria.SearchDateFrom <> CalnoRixConstant.MinDate Then
                MessageBox.Show("Please select 'Date To'.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            If mobjSelCriteria.SearchDateFrom <> CalnoRixConstant.MinDate Then
                ' Widen the range to whole days. A From day and a To day two days later become
                ' From 00:00:00 through To 23:59:59.
                mobjSelCriteria.SearchDateFrom = New Date(mobjSelCriteria.SearchDateFrom.Year, mobjSelCriteria.SearchDateFrom.Month, mobjSelCriteria.SearchDateFrom.Day, 0, 0, 0)
            End If

            If mobjSelCriteria.SearchDateTo <> CalnoRixConstant.MinDate Then
                mobjSelCriteria.SearchDateTo = New Date(mobjSelCriteria.SearchDateTo.Year, mobjSelCriteria.SearchDateTo.Month, mobjSelCriteria.SearchDateTo.Day, 23, 59, 59)
            End If

            If Len(Trim(mobjSelCriteria.SearchUserID)) <> 0 And Len(Trim(mobjSelCriteria.SearchMessageType)) <> 0 And mobjSelCriteria.SearchDateFrom <> CalnoRixConstant.MinDate And mobjSelCriteria.SearchDateTo <> CalnoRixConstant.MinDate Then
                ' The progress bar is handed to LoadArchieve; Finally hides it again whether or
                ' not the load succeeds.
                mobjListTradeNetMessages.Clear()

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                Me.Cursor = Cursors.WaitCursor
                mobjListTradeNetMessages = mobjListTradeNetMessages.LoadArchieve(tsCRNumber.Text, _
                mobjSelCriteria.SearchUserID, _
                mobjSelCriteria.SearchMessageType, _
                mobjSelCriteria.SearchDateFrom, _
                mobjSelCriteria.SearchDateTo, _
                ToolStripProgressBar1)
                Me.Cursor = Cursors.Default

                ' An empty result still rebuilds the grids, so rows from an earlier search are
                ' cleared.
                If mobjListTradeNetMessages.Count = 0 Then
                    MessageBox.Show("No Permit Document(s) Found.", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If

                Load_List_Choices()
                Check_Form()
                dgvSelected.Refresh()
                dgvList.Refresh()

            End If

        Catch ex As Exception
            ' Unlike the combo handlers, a load error here is only shown, not logged.
            MessageBox.Show("Error at :" & ex.Message & ".", "Load Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Clears the search inputs and the available grid only. mobjSelCriteria, the list collection
    ''' and the selected grid keep their contents, and button states are not recalculated here.
    ''' </summary>
    Private Sub btnChangeSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeSel.Click
        cmbUserID.SelectedIndex = -1
        dtpDateFrom.Value = DBNull.Value
        dtpDateTo.Value = DBNull.Value
        cmbMessageType.SelectedIndex = -1
        dgvList.Rows.Clear()

    End Sub

    ''' <summary>
    ''' The chosen path is where the zip will be written; only the path is taken here, and DoSave
    ''' creates the file later.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            txtFilePath.Text = SaveFileDialog1.FileName
        End If


    End Sub

    ''' <summary>
    ''' Needs an output path and at least one selected row. It builds an archive ID, recreates an
    ''' empty temp folder under the startup path, writes the selected messages as XML into it,
    ''' deletes the matching live records if confirmed, and then starts the background zip of the
    ''' temp folder into the chosen path. Finally clears the selection and the path whether or not
    ''' these steps succeed, while the zip finishes later on the worker thread.
    ''' </summary>
    Private Sub btnArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchive.Click

        Dim ConfirmDelete As Boolean = False
        If txtFilePath.Text.Trim.Length = 0 Then
            MessageBox.Show("Please select path before do Archive....", "Archive Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            btnBrowse.Focus()
            Exit Sub
        End If

        If dgvSelected.RowCount = 0 Then
            MessageBox.Show("Please select permit(s) before do Archive...!", "Archive Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            btnAR.Focus()
            Exit Sub
        End If

        ' Answering No does not cancel: the checkbox is cleared and archiving goes on without
        ' deletion. ConfirmDelete becomes True only on Yes.
        If cbxConfirmDelete.Checked Then
            If MessageBox.Show("Selected permit(s) will be deleted after archive." & vbNewLine & "Are you sure to delete?", "Archive Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                btnArchive.Enabled = True
                cbxConfirmDelete.Checked = False
            Else
                cbxConfirmDelete.Checked = True
                ConfirmDelete = True
            End If

        End If

        btnArchive.Enabled = False

        Me.Cursor = Cursors.WaitCursor

        Try

            ' The ID is the fixed prefix 88, the last two digits of the year, then month, day,
            ' hour, minute and second, each padded to two digits, 14 characters in all. At 9:05:07
            ' the last six characters are 090507.
            Dim strArchieveID As String = "88" + Convert.ToString(System.DateTime.Now.Year).Substring(2, 2) + _
            Format(System.DateTime.Now.Month, "00") + _
            Format(System.DateTime.Now.Day, "00") + _
            Format(System.DateTime.Now.Hour, "00") + _
            Format(System.DateTime.Now.Minute, "00") + _
            Format(System.DateTime.Now.Second, "00")
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0

            ' Any leftover temp folder is removed and made again, so files from an earlier run are
            ' not zipped a second time.
            If Directory.Exists(Application.StartupPath & "\temp") Then
                ClearTemp()
            End If
            Directory.CreateDirectory(Application.StartupPath & "\temp")

            ' Deletion below runs only after this write returns without an exception; if it
            ' throws, the catch skips both the deletes and the zip.
            NewTradeNetArchieveXML.WriteNewTradeNetArchieve("040", mstrRecipientMailbox, mstrUserMailbox, dgvSelected.RowCount, mobjSelectedTradeNetMessages, Application.StartupPath & "\temp", strArchieveID, ToolStripProgressBar1)

            'Start to delete the permit document from live table
            Dim objTradeNetMessage As TradeNetMessage

            If ConfirmDelete Then
                ' Each message type maps to its own record class, which is loaded by job number,
                ' CR number and user ID and then deleted. STATUSA and STATUSR load as type STATUS
                ' with A or R. A type not listed matches no case and stays in the live tables.
                For Each objTradeNetMessage In mobjSelectedTradeNetMessages
                    Select Case objTradeNetMessage.MessageType
                        Case "IPTPMT"
                            Dim objIPTPMT = New InPaymentPermit
                            objIPTPMT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "IPTPMT")
                            objIPTPMT.Delete()
                            objIPTPMT = Nothing
                        Case "INPPMT"
                            Dim objINPPMT = New InNonPaymentPermit
                            objINPPMT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "INPPMT")
                            objINPPMT.Delete()
                            objINPPMT = Nothing
                        Case "OUTPMT"
                            Dim objOUTPMT = New OutwardPermit
                            objOUTPMT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "OUTPMT")
                            objOUTPMT.Delete()
                            objOUTPMT = Nothing
                        Case "TNPPMT"
                            Dim objTNPPMT = New TranshipmentMovementPermit
                            objTNPPMT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "TNPPMT")
                            objTNPPMT.Delete()
                            objTNPPMT = Nothing
                        Case "COODCI"
                            Dim objCOODCI = New CertificateOfOrigin
                            objCOODCI.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "COODCI")
                            objCOODCI.Delete()
                            objCOODCI = Nothing
                        Case "IPTUPT"
                            Dim objIPTUPT = New InPaymentUpdatePermit
                            objIPTUPT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "IPTUPT")
                            objIPTUPT.Delete()
                            objIPTUPT = Nothing
                        Case "INPUPT"
                            Dim objINPUPT = New InNonPaymentUpdatePermit
                            objINPUPT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "INPUPT")
                            objINPUPT.Delete()
                            objINPUPT = Nothing
                        Case "OUTUPT"
                            Dim objOUTUPT = New OutwardUpdatePermit
                            objOUTUPT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "OUTUPT")
                            objOUTUPT.Delete()
                            objOUTUPT = Nothing
                        Case "TNPUPT"
                            Dim objTNPUPT = New TranshipmentMovementUpdatePermit
                            objTNPUPT.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "TNPUPT")
                            objTNPUPT.Delete()
                            objTNPUPT = Nothing
                        Case "STATUSA"
                            Dim objSTATUSA = New ApprovalMessage
                            objSTATUSA.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "STATUS", "A")
                            objSTATUSA.Delete()
                            objSTATUSA = Nothing
                        Case "STATUSR"
                            Dim objSTATUSR = New RejectionMessage
                            objSTATUSR.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "STATUS", "R")
                            objSTATUSR.Delete()
                            objSTATUSR = Nothing
                        Case "ERRORM"
                            Dim objERRORM = New ErrorMessage
                            objERRORM.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "ERRORM")
                            objERRORM.Delete()
                            objERRORM = Nothing
                    End Select
                Next
            End If
            ToolStripProgressBar1.Visible = False

            ' rvn_ZipFile holds the temp folder to compress and rvn_DirToZip the output file path;
            ' KickoffZipup takes the folder first and the zip path second.
            rvn_DirToZip = txtFilePath.Text
            rvn_ZipFile = Application.StartupPath & "\temp"

            ' Returns at once. ResetState later shows the success message and removes the temp
            ' folder after Ionic.Zip reports completion.
            KickoffZipup(rvn_ZipFile, rvn_DirToZip)

        Catch ex As Exception
            MessageBox.Show("Error at Archive: " & ex.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
            ' The worker uses only the folder and path captured in WorkerOptions, so clearing the
            ' selection and the path box here does not change the zip being written.
            mobjSelectedTradeNetMessages.Clear()
            dgvSelected.Rows.Clear()
            txtFilePath.Clear()
            Check_Form()

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Only the files directly inside temp are deleted, then the folder itself;
    ''' DirectoryInfo.Delete without arguments throws if the folder still holds anything, such as a
    ''' subfolder.
    ''' </summary>
    Private Sub ClearTemp()
        Dim TempInfo As DirectoryInfo = New DirectoryInfo(Application.StartupPath & "\temp")
        If TempInfo.Exists = True Then
            Dim TempFile As FileInfo
            Dim arrNames As FileInfo() = TempInfo.GetFiles("*.*")
            For Each TempFile In arrNames
                TempFile.Delete()
            Next
            TempInfo.Delete()
        End If
    End Sub
#End Region 'Button

#Region " Grid View Control and Button "


    ''' <summary>
    ''' Moves each highlighted row from dgvList to dgvSelected and its TradeNetMessage from the list
    ''' collection into the selection collection. A failure on one row shows a message and the loop
    ''' goes on with the next. Both collections are then re-sorted, and Check_Form updates the
    ''' buttons and captions.
    ''' </summary>
    Private Sub btnAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAR.Click

        Dim row As DataGridViewRow

        For Each row In dgvList.SelectedRows

            dgvSelected.Rows.Add(row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value)
            dgvList.Rows.RemoveAt(row.Index)

            mstrJobNumber = Convert.ToString(row.Cells(0).Value)
            mstrMessageType = Convert.ToString(row.Cells(1).Value)

            Try
                mobjListTradeNetMessages.Remove(New TradeNetMessage(mstrJobNumber, mstrCRNumber, mstrUserID, False))

                ' Collection keys are JobNumber + CRNumber + UserID + MessageType joined with no
                ' separator. CRNumber comes from the form's value and UserID from the row.
                mobjSelectedTradeNetMessages.Add(mobjListTradeNetMessages.GetItem(mstrJobNumber + mstrCRNumber + Convert.ToString(row.Cells(2).Value) + mstrMessageType))

            Catch ex1 As NullReferenceException

                MessageBox.Show("Error at : " & ex1.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Catch ex As Exception

                MessageBox.Show("Error at : " & ex.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try



        Next

        mobjListTradeNetMessages.DoSort()
        dgvList.Refresh()

        mobjSelectedTradeNetMessages.DoSort()
        dgvSelected.Refresh()

        Check_Form()

    End Sub

    ''' <summary>
    ''' Copies every available row into dgvSelected and moves each message into the selection
    ''' collection, then empties the list collection and dgvList in one step after the loop rather
    ''' than removing rows inside it.
    ''' </summary>
    Private Sub btnAAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAAR.Click

        Dim row As DataGridViewRow

        For Each row In dgvList.Rows

            dgvSelected.Rows.Add(row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value)

            mstrJobNumber = Convert.ToString(row.Cells(0).Value)
            mstrMessageType = Convert.ToString(row.Cells(1).Value)

            Try
                mobjListTradeNetMessages.Remove(New TradeNetMessage(mstrJobNumber, mstrCRNumber, mstrUserID, False))
                mobjSelectedTradeNetMessages.Add(mobjListTradeNetMessages.GetItem(mstrJobNumber + mstrCRNumber + Convert.ToString(row.Cells(2).Value) + mstrMessageType))
            Catch ex1 As NullReferenceException
                MessageBox.Show("Error at : " & ex1.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show("Error at : " & ex.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Next

        mobjListTradeNetMessages.Clear()
        dgvList.Rows.Clear()

        mobjSelectedTradeNetMessages.DoSort()
        dgvSelected.Refresh()

        Check_Form()

    End Sub

    ''' <summary>
    ''' Reverse of btnAR: each highlighted selected row goes back to dgvList, and its message goes
    ''' back to the list collection, looked up with the four-part key of job number, CR number, row
    ''' user ID and message type.
    ''' </summary>
    Private Sub btnRL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRL.Click

        Dim row As DataGridViewRow

        For Each row In dgvSelected.SelectedRows

            dgvList.Rows.Add(row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value)
            dgvSelected.Rows.RemoveAt(row.Index)

            mstrJobNumber = Convert.ToString(row.Cells(0).Value)
            mstrMessageType = Convert.ToString(row.Cells(1).Value)

            Try
                'it mobjSelectedTradeNetMessages got 2 same Job Number but different Message Type
                'It will removed both
                'It will  effect the mobjListTradeNetMessages.GetItem(mstrJobNumber + mstrCRNumber + mstrUserID + mstrMessageType)
                mobjListTradeNetMessages.Add(mobjSelectedTradeNetMessages.GetItem(mstrJobNumber + mstrCRNumber + Convert.ToString(row.Cells(2).Value) + mstrMessageType))
                ' RemoveItem returns the resulting collection, which replaces the field.
                mobjSelectedTradeNetMessages = mobjSelectedTradeNetMessages.RemoveItem(mstrJobNumber + mstrCRNumber + Convert.ToString(row.Cells(2).Value))


                dgvSelected.Refresh()


            Catch ex1 As NullReferenceException

                MessageBox.Show("Error at : " & ex1.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception

                MessageBox.Show("Error at : " & ex.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Next

        mobjSelectedTradeNetMessages.DoSort()
        dgvSelected.Refresh()

        mobjListTradeNetMessages.DoSort()
        dgvList.Refresh()

        Check_Form()

    End Sub

    ''' <summary>
    ''' Returns every selected row to dgvList and each message to the list collection, then clears
    ''' the selection collection and dgvSelected together.
    ''' </summary>
    Private Sub btnRAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRAL.Click


        Dim row As DataGridViewRow

        For Each row In dgvSelected.Rows

            dgvList.Rows.Add(row.Cells(0).Value, row.Cells(1).Value, row.Cells(2).Value, row.Cells(3).Value)

            mstrJobNumber = Convert.ToString(row.Cells(0).Value)
            mstrMessageType = Convert.ToString(row.Cells(1).Value)

            Try

                mobjSelectedTradeNetMessages.Remove(New TradeNetMessage(mstrJobNumber, mstrCRNumber, mstrUserID, False))
                mobjListTradeNetMessages.Add(mobjSelectedTradeNetMessages.GetItem(mstrJobNumber + mstrCRNumber + Convert.ToString(row.Cells(2).Value) + mstrMessageType))

            Catch ex1 As NullReferenceException
                MessageBox.Show("Error at : " & ex1.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show("Error at : " & ex.Message, "Archive", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Next


        mobjSelectedTradeNetMessages.Clear()
        dgvSelected.Rows.Clear()


        mobjListTradeNetMessages.DoSort()
        dgvList.Refresh()

        Check_Form()

    End Sub


    ''' <summary>
    ''' Paints a 1-based row number into each row header, so row index 0 shows 1. The text starts 20
    ''' pixels right and 4 pixels down from the row's top-left corner and uses the row font, or the
    ''' grid's font when that is Nothing. The brush is disposed after each row.
    ''' </summary>
    Private Sub dgvSelected_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSelected.RowPostPaint

        Using b As New SolidBrush(dgvSelected.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub

    ''' <summary>
    ''' Same row-number painting as for dgvSelected.
    ''' </summary>
    Private Sub dgvList_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvList.RowPostPaint

        Using b As New SolidBrush(dgvList.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub


#End Region

    Private Sub delete()

    End Sub


    '----------------------------------------------------------------------------

#Region " Archive zipping "


    ''' <summary>
    ''' State shared between the worker thread and the UI thread during one zip run; KickoffZipup
    ''' resets the counters before each run.
    ''' </summary>
    Private _saveCanceled As Boolean
    Private _totalBytesAfterCompress As Long
    Private _totalBytesBeforeCompress As Long
    Private _nFilesCompleted As Integer
    ''' <summary>
    ''' Number of right shifts that scale byte counts down into the Int32 range of ProgressBar1.
    ''' </summary>
    Private _progress2MaxFactor As Int32
    ''' <summary>
    ''' Entry count read before saving, used as the total in the status text.
    ''' </summary>
    Private _entriesToZip As Int32
    Private rvn_ZipFile As String = ""
    Private rvn_DirToZip As String = ""
    Private _backgroundWorker1 As BackgroundWorker

    '======== Zipping variables and routines =======
    Private Delegate Sub SaveEntryProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)

    ''' <summary>
    ''' Passed as the RunWorkerAsync argument, so DoSave gets the folder and output path without
    ''' reading form controls from the worker thread.
    ''' </summary>
    Public Class WorkerOptions
        Public Folder As String
        Public ZipName As String
    End Class

    ' ==== this is the bit that kicks off the zipping of the temp directory ==================
    Private Sub KickoffZipup(ByVal strZipDir As String, ByVal strZipFileName As String)

        Dim strMessages(2) As String

        strMessages(0) = strZipDir
        strMessages(1) = strZipFileName


        ' The first argument becomes the folder to compress and the second the zip file to create.
        Dim options As New WorkerOptions()
        options.ZipName = strZipFileName
        options.Folder = strZipDir

        ' Counters start from zero, so a second archive in the same session does not add to the
        ' totals of the first.
        Me._saveCanceled = False
        Me._nFilesCompleted = 0
        Me._totalBytesAfterCompress = 0
        Me._totalBytesBeforeCompress = 0

        Me.lblStatus.Text = "Zipping..."

        ' Let's run our zip process in the background
        _backgroundWorker1 = New BackgroundWorker()
        ' A new worker is made for each run, with cancellation and progress reporting off and a
        ' handler only for DoWork; progress comes instead from Ionic.Zip events that are
        ' marshalled to the UI thread with Invoke.
        _backgroundWorker1.WorkerSupportsCancellation = False
        _backgroundWorker1.WorkerReportsProgress = False
        AddHandler _backgroundWorker1.DoWork, AddressOf DoSave
        _backgroundWorker1.RunWorkerAsync(options)
    End Sub
    '==== end of kickoff zipping =====================================================================

    '==== actual save zip routine  ===================================================================
    Private Sub DoSave(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread. AddDirectory queues the folder's contents as entries, and
        ' nothing is written until Save.
        Dim options As WorkerOptions = CType(e.Argument, WorkerOptions)

        Try
            Using Zip1 As New Ionic.Zip.ZipFile()
                Zip1.AddDirectory(options.Folder)
                ' The entry count is read before Save for the file status text.
                _entriesToZip = Zip1.EntryFileNames.Count
                ' The bars are reset before saving starts; Maximum 1 marks the bar as not yet
                ' scaled for StepEntryProgress.
                SetProgressBars()
                ' The handler is attached just before Save, so it receives the save events of this
                ' run.
                AddHandler Zip1.SaveProgress, AddressOf zip1_SaveProgress
                Zip1.Save(options.ZipName)
            End Using

        Catch exc1 As Exception
            ' On failure the message box is shown from the worker thread, and the form is closed
            ' through Invoke on the UI thread.
            MessageBox.Show(System.String.Format("Exception while zipping: {0}", exc1.Message))
            Me.Invoke(New MethodInvoker(AddressOf Me.Close))
        End Try
    End Sub
    '==== end of actual zipping routine ==============================================================


    '==== following sub-routines are for various zipping progress and statuses =======================
    Private Sub zip1_SaveProgress(ByVal sender As Object, ByVal e As Ionic.Zip.SaveProgressEventArgs)

        ' Runs on the worker thread for every save event, and setting Cancel stops the save when
        ' _saveCanceled is set. Three event types are handled: the end of each entry, the end of
        ' the whole save, and bytes read within an entry; other types are ignored.
        If Me._saveCanceled Then
            e.Cancel = True
            Exit Sub
        End If

        Select Case e.EventType
            Case Ionic.Zip.ZipProgressEventType.Saving_AfterWriteEntry
                StepArchiveProgress(e)

            Case Ionic.Zip.ZipProgressEventType.Saving_Completed
                SaveCompleted()

            Case Ionic.Zip.ZipProgressEventType.Saving_EntryBytesRead
                StepEntryProgress(e)
        End Select

    End Sub

    ''' <summary>
    ''' Called after each entry is written. Off the UI thread it re-invokes itself there with the
    ''' same event arguments; on the UI thread it counts the file, steps the bar and adds the
    ''' entry's compressed and uncompressed sizes to the totals that SaveCompleted reports.
    ''' </summary>
    Private Sub StepArchiveProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)
        If Me.ProgressBar1.InvokeRequired Then
            Me.ProgressBar1.Invoke(New SaveEntryProgress(AddressOf StepArchiveProgress), New Object() {e})
        Else
            If Not _saveCanceled Then
                _nFilesCompleted += 1
                Me.ProgressBar1.PerformStep()
                _totalBytesAfterCompress += e.CurrentEntry.CompressedSize
                _totalBytesBeforeCompress += e.CurrentEntry.UncompressedSize

                ' Resetting Maximum to 1 marks the bar as unscaled, so the next entry's first byte
                ' event rescales it to that entry's size and updates the file text.
                Me.ProgressBar1.Maximum = 1
                Me.Update()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread and reports the file count and size ratio; 400 compressed bytes
    ''' from 1000 original show "40% of original". ResetState then finishes the run.
    ''' </summary>
    Private Sub SaveCompleted()
        If Me.lblStatus.InvokeRequired Then
            Me.lblStatus.Invoke(New MethodInvoker(AddressOf SaveCompleted))
        Else
            Me.lblStatus.Text = String.Format("Done, Compressed {0} files, {1:N0}% of original", _nFilesCompleted, (100 * _totalBytesAfterCompress) / _totalBytesBeforeCompress)
            ResetState()
        End If
    End Sub

    ''' <summary>
    ''' Rescales the bar whenever Maximum is 1, then shows the bytes transferred so far for the
    ''' current entry.
    ''' </summary>
    Private Sub StepEntryProgress(ByVal e As Ionic.Zip.SaveProgressEventArgs)
        If Me.ProgressBar1.InvokeRequired Then
            'do a recursive call, on the UI thread.
            Me.ProgressBar1.Invoke(New SaveEntryProgress(AddressOf StepEntryProgress), New Object() {e})
        Else
            If Not _saveCanceled Then
                Dim bw As Int64
                If Me.ProgressBar1.Maximum = 1 Then
                    'The progress bar is not initialized.
                    'Initialize it here.
                    'The number of bytes to save may be greater than max value of int32
                    'The progress bar's maximum value is int32
                    'Therefore, we have to use a factor, to map between the two.
                    Dim max As Int64 = e.TotalBytesToTransfer
                    ' For a total of 5,000,000,000 bytes the loop halves twice, to 1,250,000,000,
                    ' so the factor is 2; 4,000,000,000 bytes transferred then shift right by 2 to
                    ' 1,000,000,000. A total at or below Int32.MaxValue keeps the factor at 0.
                    bw = Int32.MaxValue
                    _progress2MaxFactor = 0
                    While max > bw
                        ' The / operator divides as Double, and the result is converted back to
                        ' Int64 on assignment.
                        max /= 2
                        _progress2MaxFactor += 1
                    End While
                    ' A negative total passes the loop unchanged and is made positive here before
                    ' it becomes Maximum.
                    If CType(max, Int32) < 0 Then
                        max *= -1
                    End If
                    'now that max is within the bounds, set the progress bar max value
                    Me.ProgressBar1.Maximum = CType(max, Int32)

                    ' The file number shown is one past the completed count; after 2 of 5 entries
                    ' finish, the text reads "3 of 5 files".
                    Me.lblStatus.Text = String.Format("{0} of {1} files...({2})", _nFilesCompleted + 1, _entriesToZip, e.CurrentEntry.FileName)
                End If
                Dim bwt As Int32 = CType((e.BytesTransferred >> Me._progress2MaxFactor), Int32)

                ' Value is capped at Maximum because ProgressBar throws when Value is set above
                ' Maximum.
                Me.ProgressBar1.Value = IIf(bwt >= ProgressBar1.Maximum, ProgressBar1.Maximum, bwt)
                Me.Update()
            End If
        End If
    End Sub
    '==== end of various zipping progress and statuses ================================================

    '==== done zipping ================================================================================
    Private Sub ResetState() 'reset cursor, progress bar, temp folder
        ' Reached on the UI thread through SaveCompleted after the zip file is written, so the
        ' temp folder can be removed here.
        Me.Cursor = Cursors.Default

        ProgressBar1.Visible = False

        ClearTemp()

        ' rvn_DirToZip still holds the output path chosen in btnArchive.
        MessageBox.Show("Permit(s) Archived successfully to " & rvn_DirToZip & ".", "Archive", MessageBoxButtons.OK, MessageBoxIcon.Information)

        btnFilter.Focus()

    End Sub
    '==== end of done zipping =========================================================================

    '==== following is set progress indicator bars ====================================================

    Private Sub SetProgressBars()
        ' Marshals to the UI thread when called from DoSave.
        If ProgressBar1.InvokeRequired Then

            ProgressBar1.Invoke(New MethodInvoker(AddressOf SetProgressBars))
        Else

            ProgressBar1.Value = 0
            ' Maximum 1 is the unscaled marker that StepEntryProgress checks before scaling the
            ' bar to the current entry.
            ProgressBar1.Maximum = 1
            ProgressBar1.Minimum = 0
            ProgressBar1.Step = 1

        End If
    End Sub

#End Region

End Class
