Imports QuareVel.UC
Imports System.Windows.Forms
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities.General
Imports TradEConnectDC

Partial Public Class Remarks01A
    Inherits Base.PaneCaption
    Private mobjHeader As Header
    Private mobjCurrentHeaderRemarks As HeaderRemarks
    Private mobjHeaderRemarks As HeaderRemarksS
    Private mbsCertificateAdditionalInformation As BindingSource
    Private mcolRemarks As DataGridViewTextBoxColumn
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""

#Region "Construtor"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The stored list is the one the grid later binds to, so grid edits land in it.
    ''' </summary>
    Public Sub New(ByRef objHeaderRemarks As HeaderRemarksS)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjHeaderRemarks = objHeaderRemarks
    End Sub
#End Region

#Region "Set Parameters"
    ''' <summary>
    ''' Must be set before the grid paints, because row painting reads the header's job, reference
    ''' and user.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property
    Public Property PermitHeaderRemarks() As HeaderRemarksS
        Get
            Return mobjHeaderRemarks
        End Get
        Set(ByVal Value As HeaderRemarksS)
            mobjHeaderRemarks = Value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
    ''' <summary>
    ''' "Amendment" switches row painting to its alternate sequence-number branch.
    ''' </summary>
    Public WriteOnly Property UpdateType() As String
        Set(ByVal Value As String)
            mstrUpdateType = Value
        End Set
    End Property

#End Region

#Region "Private Method"

    Private Sub Remarks01_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Load_List_Choices()
        Try
            ' Only the first call builds the binding source and the column. Later calls keep the
            ' original data source and only refresh it.
            If Not mbolListLoaded Then
                mbsCertificateAdditionalInformation = New BindingSource
                mbsCertificateAdditionalInformation.DataSource = mobjHeaderRemarks

                ' New lines come from the navigator's Add: the grid's own new row throws under
                ' Mono. Only the Remarks column below is shown.
                dgvCertificateAdditionalInformation.AllowUserToAddRows = False
                dgvCertificateAdditionalInformation.AutoGenerateColumns = False

                dgvCertificateAdditionalInformation.DataSource = mbsCertificateAdditionalInformation
                bnCertificateAdditionalInformation.BindingSource = mbsCertificateAdditionalInformation

                'Define the Coulmns for dgvCertificateAdditionalInformation with appropriate properties.
                dgvCertificateAdditionalInformation.Columns.Clear()

                mcolRemarks = New DataGridViewTextBoxColumn
                mcolRemarks.Width = 700
                ' Each remark line is limited to 35 characters.
                mcolRemarks.MaxInputLength = 35
                mcolRemarks.DataPropertyName = "Remarks"
                mcolRemarks.HeaderText = "Remarks"
                mcolRemarks.Name = "Remarks"
                dgvCertificateAdditionalInformation.Columns.Add(mcolRemarks)
                mbolListLoaded = True
            Else
                mbsCertificateAdditionalInformation.ResetBindings(False)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Check_State_Fields()
        Try
            If Not mobjDeclarationField Is Nothing Then
                ' The header must be set before this runs whenever a declaration field is
                ' assigned.
                mobjDeclarationField.ChangeStateCertificateAdditionalInformationRule01(mobjHeader.MessageType, _
                        mobjHeader.WithCOIndicator)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Public Methods"
    Public Sub Bind_Controls()
        Try
            ' The grid is bound before the declaration-rule state is applied.
            Load_List_Choices()
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Control Events"

    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        ' Runs on MouseDown, before the add button's click adds an item. RowCount includes the
        ' new-row placeholder while adding is allowed.
        If dgvCertificateAdditionalInformation.RowCount >= 5 Then
            dgvCertificateAdditionalInformation.AllowUserToAddRows = False

            MessageBox.Show("Maximum records (5) reached.", "Remarks", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' The navigator's DeleteItem is unassigned, so this handler alone removes the current line.
    ''' The guards stop RemoveCurrent on an unbound or empty list.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If mbsCertificateAdditionalInformation Is Nothing Then Exit Sub
        If mbsCertificateAdditionalInformation.Count = 0 Then Exit Sub
        mbsCertificateAdditionalInformation.RemoveCurrent()
    End Sub

    Private Sub dgvCertificateAdditionalInformation_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCertificateAdditionalInformation.RowLeave
        ' Five data rows plus the new-row placeholder give six, so this trips only past the cap.
        If dgvCertificateAdditionalInformation.RowCount > 5 Then
            dgvCertificateAdditionalInformation.AllowUserToAddRows = False

            MessageBox.Show("Maximum records (5) reached.", "Remarks", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    Private Sub dgvCertificateAdditionalInformation_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvCertificateAdditionalInformation.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            ' Upper-cases text as it is typed, not after commit.
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    ''' <summary>
    ''' Runs on every repaint, so numbering and stamping follow the grid's current order. Rows at or
    ''' beyond Count, such as the new-row placeholder, are skipped.
    ''' </summary>
    Private Sub dgvCertificateAdditionalInformation_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvCertificateAdditionalInformation.RowPostPaint
        If mbsCertificateAdditionalInformation.Count > e.RowIndex Then
            'GET NEW ROW.
            If mbsCertificateAdditionalInformation.Item(e.RowIndex) Is Nothing = False Then
                'REFRESH THE ROW NUMBER WHEN THE ROW GETS REMOVED.
                If (mstrUpdateType <> "Amendment") Then
                    mobjCurrentHeaderRemarks = mbsCertificateAdditionalInformation.Item(e.RowIndex)
                    ' Renumbers from the row position. For example, after the second of three
                    ' lines is removed, the former third line repaints at index 1 and becomes
                    ' sequence 2.
                    mobjCurrentHeaderRemarks.SequenceNumber = e.RowIndex + 1
                Else
                    mobjCurrentHeaderRemarks = mbsCertificateAdditionalInformation.Item(e.RowIndex)
                    'Incase no line is inserted and you save and amend.
                    If e.RowIndex > 0 Then
                        mobjCurrentHeaderRemarks.SequenceNumber = CType(mbsCertificateAdditionalInformation.Item(e.RowIndex - 1), HeaderRemarks).SequenceNumber + 1
                    End If
                End If

                ' Only blank job, reference and user values are filled from the header, so lines
                ' that already carry values keep them.
                If Len(mobjCurrentHeaderRemarks.JobNumber.Trim) = 0 Then
                    mobjCurrentHeaderRemarks.JobNumber = mobjHeader.JobNumber
                End If
                If Len(mobjCurrentHeaderRemarks.CRNumber.Trim) = 0 Then
                    mobjCurrentHeaderRemarks.CRNumber = mobjHeader.CRNumber
                End If
                If Len(mobjCurrentHeaderRemarks.UserID.Trim) = 0 Then
                    mobjCurrentHeaderRemarks.UserID = mobjHeader.UserID
                End If
            End If
        End If

        'FOR ROW HEADER NUMERIC INDICATOR
        Using b As SolidBrush = New SolidBrush(dgvCertificateAdditionalInformation.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws the 1-based row number in the row header, 20 px right and 4 px down from the
            ' row's corner; index 0 shows "1".
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), _
                If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    Private Sub dgvCertificateAdditionalInformation_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCertificateAdditionalInformation.Leave
    End Sub

#End Region

#Region "Common State Change"
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strEvent As String
        Dim strTableName As String
        Dim strFieldName As String
        Try
            'Get the strTableName
            strEvent = sender
            strTableName = ""
            strFieldName = ""
            If Len(Trim(strEvent)) > 0 Then
                ' The sender is a "Table=Field" string. InStr is 1-based, so its result is the
                ' index just past "=". For "AB=C", InStr gives 3, Substring(3) is "C" and
                ' Substring(0, 2) is "AB". Without "=", the table Substring gets length -1 and
                ' throws into the Catch below.
                strFieldName = strEvent.Substring(InStr(1, strEvent, "=", CompareMethod.Binary))
                strTableName = strEvent.Substring(0, InStr(1, strEvent, "=", CompareMethod.Binary) - 1)
            End If

            Select Case strTableName
                Case "CertificateAdditionalInformation"
                    Field.ChangeState(Me, strFieldName)
            End Select
            strFieldName = Nothing
            strTableName = Nothing
        Catch ex As Exception
            ' This is an event handler, so errors are shown and logged here instead of
            ' propagating.
            MessageBox.Show("TradEConnect Error at Remarks01A-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        If mbsCertificateAdditionalInformation Is Nothing Then Exit Sub
        If mbsCertificateAdditionalInformation.Count = 0 Then Exit Sub

        If MessageBox.Show("Are you sure you want to delele all Remarks.?", "Delete Remarks", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        ' The underlying list is cleared first, then the grid and bindings are refreshed so the
        ' grid and navigator show no lines.
        mobjHeaderRemarks.Clear()
        dgvCertificateAdditionalInformation.Rows.Clear()
        mbsCertificateAdditionalInformation.ResetBindings(False)
    End Sub

    Private Sub dgvCertificateAdditionalInformation_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvCertificateAdditionalInformation.DataError
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            Utilities.CalnoRixExceptionEvent.LogNoPrompt(e.Exception)
        End If
        ErrorDatabase.LogException(e.Exception)
        ' Cancelling suppresses the grid's default error dialog after logging.
        e.Cancel = True
    End Sub

    Private Sub dgvCertificateAdditionalInformation_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvCertificateAdditionalInformation.CellValidating
        If dgvCertificateAdditionalInformation.Columns(e.ColumnIndex).Name = "Remarks" AndAlso dgvCertificateAdditionalInformation.IsCurrentCellInEditMode = True AndAlso _
                e.FormattedValue IsNot Nothing AndAlso _
                String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then

            'USING STATIC METHOD WILL CAUSE THE SYSTEM ERROR MESSAGE TO POPUP
            MessageBox.Show("CertificateAdditionalInformation field cannot be empty.Please use Delete row/Press ESC to continue.", "CertificateAdditionalInformation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' CancelEdit restores the previous value, and Cancel keeps focus in the cell, so a
            ' blank remark is never committed.
            dgvCertificateAdditionalInformation.CancelEdit()
            e.Cancel = True
        End If
    End Sub


End Class
