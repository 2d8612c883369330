' A user control for editing a list of up to five additional transport detail lines, shown in a
' grid and navigator bound to the same BindingSource. The caller sets PermitHeader,
' PermitCertificateDetailsOthers, DeclarationField and UpdateType, then calls Bind_Controls. That
' call builds the binding and its single column, then hands the header's message type and CO
' indicator to the DeclarationField rule. The rule answers through StateChange with "key=value"
' strings, and a "Certificate" key changes this control's state, clearing the list on "Disable".
' As rows paint, each bound item gets its sequence number, type "TRA", and header defaults for
' blank job, CR and user fields.
Imports QuareVel
Imports QuareVel.Business.Rules
Imports QuareVel.Business.Rules.Field
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.PaneCaption

Public Class Certificate05

    ''' <summary>
    ''' Supplies the message type and CO indicator for the rule check, plus the job number, CR
    ''' number and user ID copied into items as they paint. It is used without a null check, so set
    ''' it before Bind_Controls runs or any row paints.
    ''' </summary>
    Private mobjHeader As UC.Header
    ''' <summary>
    ''' The collection being edited, held by reference: the constructor and the property store the
    ''' caller's instance, and both clear paths empty it in place.
    ''' </summary>
    Private mobjAdditionalTransportDetailsS As UC.CertificateDetailsOthersS

    ''' <summary>
    ''' Created on the first Load_List_Choices call and reused after that; most handlers test it for
    ''' Nothing before use.
    ''' </summary>
    Private mbsAdditionalTransportDetails As BindingSource
    Private mcolAdditionalTransportDetails As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Scratch reference that RowPostPaint reuses for the item of the row being painted.
    ''' </summary>
    Private mobjCurrentAdditionalTransportDetail As UC.CertificateDetailsOthers
    Private WithEvents mobjDeclarationField As DeclarationField

    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' When it equals "Amendment", RowPostPaint numbers each row from the row above instead of by
    ''' position.
    ''' </summary>
    Private mstrUpdateType As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objAdditionalTransportDetailsS As UC.CertificateDetailsOthersS)
        MyBase.New()
        InitializeComponent()
        mobjAdditionalTransportDetailsS = objAdditionalTransportDetailsS
    End Sub

    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public Property PermitCertificateDetailsOthers() As UC.CertificateDetailsOthersS
        Get
            Return mobjAdditionalTransportDetailsS
        End Get
        Set(ByVal Value As UC.CertificateDetailsOthersS)
            mobjAdditionalTransportDetailsS = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

    Private Sub Certificate05_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' Rebinds the grid and navigator only when a collection has been set, then adds the one text
    ''' column bound to each item's DetailsItem.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbsAdditionalTransportDetails Is Nothing Then
                mbsAdditionalTransportDetails = New BindingSource
            End If
            If Not mobjAdditionalTransportDetailsS Is Nothing Then
                mbsAdditionalTransportDetails.DataSource = mobjAdditionalTransportDetailsS
                ' New lines come from the navigator's Add: the grid's own new row throws under
                ' Mono. Only the DetailsItem column added below is shown.
                dgvAdditionalTransportDetails.AllowUserToAddRows = False
                dgvAdditionalTransportDetails.AutoGenerateColumns = False
                dgvAdditionalTransportDetails.DataSource = mbsAdditionalTransportDetails
                bnAdditionalTransportDetails.BindingSource = mbsAdditionalTransportDetails
                ' Clearing the columns first means a repeated bind with a collection ends with one
                ' DetailsItem column, not two.
                dgvAdditionalTransportDetails.Columns.Clear()
                dgvAdditionalTransportDetails.Refresh()
            End If

            mcolAdditionalTransportDetails = New DataGridViewTextBoxColumn()
            mcolAdditionalTransportDetails.DataPropertyName = "DetailsItem"
            mcolAdditionalTransportDetails.HeaderText = "Additional Transport Details"
            mcolAdditionalTransportDetails.Name = "DetailsItem"
            ' Each detail line takes at most 35 characters when typed into the grid.
            mcolAdditionalTransportDetails.MaxInputLength = 35
            mcolAdditionalTransportDetails.Width = 600
            dgvAdditionalTransportDetails.Columns.Add(mcolAdditionalTransportDetails)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        ' Set state of controls 
        Check_State_Fields()

    End Sub

    ''' <summary>
    ''' When no DeclarationField is set, this does nothing. Otherwise any outcome of the rule comes
    ''' back through the StateChange event into State_Change.
    ''' </summary>
    Public Sub Check_State_Fields()

        If Not mobjDeclarationField Is Nothing Then
            mobjDeclarationField.ChangeStateCertificateRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
        End If

    End Sub

    ''' <summary>
    ''' The list is built before the state check so that a "Disable" answer finds the BindingSource
    ''' already present and Clear_Values can empty it.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub dgvAdditionalTransportDetails_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAdditionalTransportDetails.DataError
        ' Handling DataError keeps the grid from showing its default error dialog for bad cell
        ' values.
        e.Cancel = True
    End Sub

    Private Sub dgvAdditionalTransportDetails_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvAdditionalTransportDetails.DefaultValuesNeeded
    End Sub

    ''' <summary>
    ''' Sets upper case on the editing TextBox each time it is shown, so typed text is stored in
    ''' capitals; values already in the list are not converted.
    ''' </summary>
    Private Sub dgvAdditionalTransportDetails_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvAdditionalTransportDetails.EditingControlShowing
        Dim objTextbox As TextBox = Nothing

        If TypeOf e.Control Is TextBox Then
            objTextbox = e.Control
            objTextbox.CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    ''' <summary>
    ''' Item data is stamped here as a side effect of painting, so only rows that have painted get
    ''' it. The count check skips grid rows with no list item behind them. Outside amendments, row
    ''' index 2 gets sequence 3. In an amendment whose first row holds 7, the next rows get 8 and 9
    ''' as they paint top to bottom.
    ''' </summary>
    Private Sub dgvAdditionalTransportDetails_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvAdditionalTransportDetails.RowPostPaint
        If mbsAdditionalTransportDetails.Count > e.RowIndex Then
            If Not (mbsAdditionalTransportDetails(e.RowIndex) Is Nothing) Then

                If mstrUpdateType <> "Amendment" Then
                    mobjCurrentAdditionalTransportDetail = CType(mbsAdditionalTransportDetails(e.RowIndex), UC.CertificateDetailsOthers)
                    mobjCurrentAdditionalTransportDetail.SequenceNumber = e.RowIndex + 1
                Else
                    mobjCurrentAdditionalTransportDetail = CType(mbsAdditionalTransportDetails(e.RowIndex), UC.CertificateDetailsOthers)
                    ' In amendments the number is one more than the sequence number of the item in
                    ' the row before, and the first row keeps its own.
                    If e.RowIndex > 0 Then
                        mobjCurrentAdditionalTransportDetail.SequenceNumber = _
                        CType(mbsAdditionalTransportDetails(e.RowIndex - 1), UC.CertificateDetailsOthers).SequenceNumber + 1
                    End If
                End If

                mobjCurrentAdditionalTransportDetail.DetailsType = "TRA"

                ' Only blank or whitespace-only values are replaced, so values already on an item
                ' stay as they are.
                If Len(mobjCurrentAdditionalTransportDetail.JobNumber.Trim) = 0 Then mobjCurrentAdditionalTransportDetail.JobNumber = mobjHeader.JobNumber
                If Len(mobjCurrentAdditionalTransportDetail.CRNumber.Trim) = 0 Then mobjCurrentAdditionalTransportDetail.CRNumber = mobjHeader.CRNumber
                If Len(mobjCurrentAdditionalTransportDetail.UserID.Trim) = 0 Then mobjCurrentAdditionalTransportDetail.UserID = mobjHeader.UserID
            End If
        End If

        ' Draws the 1-based row number in the row header, 20 by 4 pixels in from the row's corner.
        ' It uses the header text colour and the row's font, or the grid's font when the row has
        ' none.
        Using b As SolidBrush = New SolidBrush(dgvAdditionalTransportDetails.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    ''' <summary>
    ''' Counts grid rows, so the limit message shows once there are six or more; it warns but
    ''' removes nothing.
    ''' </summary>
    Private Sub dgvAdditionalTransportDetails_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAdditionalTransportDetails.RowLeave
        If dgvAdditionalTransportDetails.Rows.Count > 5 Then
            dgvAdditionalTransportDetails.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (5) reached.", "Additional TransportDetails", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only DetailsItem typed in edit mode is rejected. CancelEdit restores
    ''' the old text and e.Cancel keeps focus on the cell. Cells not being edited are never blocked.
    ''' </summary>
    Private Sub dgvAdditionalTransportDetails_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvAdditionalTransportDetails.CellValidating
        If Me.dgvAdditionalTransportDetails.Columns.Item(e.ColumnIndex).Name = "DetailsItem" Then
            If Me.dgvAdditionalTransportDetails.IsCurrentCellInEditMode Then
                If Not e.FormattedValue Is Nothing Then
                    If String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                        MessageBox.Show("AdditionalTransportDetails field cannot be empty.Please use Delete row/Press ESC to continue.", "AdditionalTransportDetails", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        dgvAdditionalTransportDetails.CancelEdit()
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on mouse-down, before the button's Click, and warns once five rows are shown.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        If Me.dgvAdditionalTransportDetails.Rows.Count >= 5 Then
            dgvAdditionalTransportDetails.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (5) reached.", "Additional TransportDetails", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing on an empty list or when the user answers No. Otherwise it clears the
    ''' collection, the grid rows and then the binding so the grid and navigator refresh.
    ''' </summary>
    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        If Not mbsAdditionalTransportDetails Is Nothing Then
            If mbsAdditionalTransportDetails.Count = 0 Then
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delele all AdditionalTransportDetails.?", "Delete AdditionalTransportDetails", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            mobjAdditionalTransportDetailsS.Clear()
            dgvAdditionalTransportDetails.Rows.Clear()
            mbsAdditionalTransportDetails.ResetBindings(False)

        End If
    End Sub

    ''' <summary>
    ''' Returns early on an empty list; otherwise removes the item at the navigator's current
    ''' position from the bound collection.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If Not mbsAdditionalTransportDetails Is Nothing Then
            If mbsAdditionalTransportDetails.Count = 0 Then
                Exit Sub
            End If
            mbsAdditionalTransportDetails.RemoveCurrent()
        End If
    End Sub

    ''' <summary>
    ''' The sender is a "key=value" string split at its first "=". For "Certificate=Disable", InStr
    ''' gives 12, so Substring(12) is "Disable" and Substring(0, 11) is "Certificate". A blank
    ''' sender leaves both parts empty and matches no case. A string with no "=" fails at the key
    ''' split and ends in the catch.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim mstrState As String
        Dim mstrKey As String
        Dim mstrValue As String

        Try
            mstrKey = CType(sender, String)
            mstrState = ""
            mstrValue = ""

            If Len(Trim$(mstrKey)) > 0 Then

                mstrValue = mstrKey.Substring(InStr(1, mstrKey, "="))
                mstrState = mstrKey.Substring(0, InStr(1, mstrKey, "=") - 1)

            End If

            Select Case mstrState

                Case "Certificate"
                    If mstrValue = "Disable" Then
                        ' Other keys are ignored. For "Certificate", a "Disable" value empties the
                        ' list before the value is passed on to Field.ChangeState with this
                        ' control.
                        Clear_Values()
                    End If
                    Field.ChangeState(Me, mstrValue)

            End Select

            mstrValue = Nothing
            mstrState = Nothing

        Catch ex As Exception
            ' Errors are shown to the user and always written to the error database. They also go
            ' through the exception event, but only for users in the Administrator role.
            MessageBox.Show("TradEConnect Error at Certificate02-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same three steps as delete-all but asks nothing. It needs both the BindingSource
    ''' and the collection, so it does nothing before Load_List_Choices has run.
    ''' </summary>
    Private Sub Clear_Values()
        If Not IsNothing(mbsAdditionalTransportDetails) AndAlso Not mobjAdditionalTransportDetailsS Is Nothing Then
            mobjAdditionalTransportDetailsS.Clear()
            dgvAdditionalTransportDetails.Rows.Clear()
            mbsAdditionalTransportDetails.ResetBindings(False)
        End If
    End Sub
End Class
