' Hosts a grid for editing the "additional certificate details" lines of a permit, bound to a
' CertificateDetailsOthersS collection through one BindingSource and navigator. Callers set
' PermitHeader, PermitCertificateDetailsOthers, DeclarationField and UpdateType, then call
' Bind_Controls to build the binding and the single visible column and to apply state rules.
' Header values feed both the state rule and the defaults written into each line. Sequence numbers
' and defaults are filled in while rows are painted. StateChange notifications from the
' DeclarationField can clear all lines.
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC

Public Class Certificate04
    Inherits PaneCaption

#Region " DataMember Declarations "
    Private mobjHeader As Header
    Private mobjAdditionalCertificateDetailsS As CertificateDetailsOthersS
    Private mbsAdditionalCertificateDetails As BindingSource
    Private mcolAdditionalCertificateDetails As DataGridViewTextBoxColumn
    Private mobjCurrentAdditionalCertificateDetail As CertificateDetailsOthers
    ''' <summary>
    ''' Declared WithEvents so State_Change receives its StateChange notifications.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' When this is "Amendment", RowPostPaint chains sequence numbers from the previous row instead
    ''' of numbering rows by position.
    ''' </summary>
    Private mstrUpdateType As String = ""
#End Region

#Region " Constructors Defined "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objAdditionalCertificateDetailsS As CertificateDetailsOthersS)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjAdditionalCertificateDetailsS = objAdditionalCertificateDetailsS
    End Sub

#End Region

#Region " Properties "
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property
    Public Property PermitCertificateDetailsOthers() As CertificateDetailsOthersS
        Get
            Return mobjAdditionalCertificateDetailsS
        End Get
        Set(ByVal Value As CertificateDetailsOthersS)
            mobjAdditionalCertificateDetailsS = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
    Public WriteOnly Property UpdateType() As String
        Set(ByVal Value As String)
            mstrUpdateType = Value
        End Set
    End Property
#End Region

#Region " Private Methods "
    Private Sub Certificate04_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Rebuilds the binding each time it is called and reuses the BindingSource once created. If no
    ''' collection has been set, the grid is left unbound but still gets the column.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbsAdditionalCertificateDetails Is Nothing Then
                mbsAdditionalCertificateDetails = New BindingSource()
            End If
            If mobjAdditionalCertificateDetailsS IsNot Nothing Then
                mbsAdditionalCertificateDetails.DataSource = mobjAdditionalCertificateDetailsS

                ' New lines come from the navigator's Add: the grid's own new row throws under
                ' Mono. Only the DetailsItem column added below is shown.
                dgvAdditionalCertificateDetails.AllowUserToAddRows = False
                dgvAdditionalCertificateDetails.AutoGenerateColumns = False

                ' The grid and navigator share the same BindingSource, so navigator Add/Delete and
                ' grid edits act on the same collection and position.
                dgvAdditionalCertificateDetails.DataSource = mbsAdditionalCertificateDetails
                bnAdditionalCertificateDetails.BindingSource = mbsAdditionalCertificateDetails
                dgvAdditionalCertificateDetails.Refresh()
                ' Columns are cleared after binding so that repeated calls leave only the one
                ' column added below.
                dgvAdditionalCertificateDetails.Columns.Clear()
            End If

            mcolAdditionalCertificateDetails = New DataGridViewTextBoxColumn()
            mcolAdditionalCertificateDetails.DataPropertyName = "DetailsItem"
            mcolAdditionalCertificateDetails.HeaderText = "Additional Certificate Details"
            mcolAdditionalCertificateDetails.Name = "DetailsItem"
            ' Typed entries stop at 35 characters; EditingControlShowing also forces them to upper
            ' case.
            mcolAdditionalCertificateDetails.MaxInputLength = 35
            mcolAdditionalCertificateDetails.Width = 600
            dgvAdditionalCertificateDetails.Columns.Add(mcolAdditionalCertificateDetails)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Check_State_Fields()
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Relies on PermitHeader having been set whenever a DeclarationField is present, because the
    ''' header's MessageType and WithCOIndicator are read without a check.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField IsNot Nothing Then
            mobjDeclarationField.ChangeStateCertificateRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
        End If
    End Sub
    Public Sub Bind_Controls()
        Try
            ' The list is bound before state rules run, so any StateChange raised by the rule
            ' finds the BindingSource already in place for Clear_Values.
            Load_List_Choices()
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Control Event Handlers "
    Private Sub dgvAdditionalCertificateDetails_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAdditionalCertificateDetails.RowLeave
        ' Fires when focus leaves a row. More than five grid rows shows the limit message; the
        ' navigator's MouseDown check stops a sixth line at five.
        If dgvAdditionalCertificateDetails.Rows.Count > 5 Then
            MessageBox.Show("Maximum records (5) reached.", "Additional CertificateDetails", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            dgvAdditionalCertificateDetails.AllowUserToAddRows = False
        End If
    End Sub
    Private Sub dgvAdditionalCertificateDetails_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvAdditionalCertificateDetails.CellValidating
        'Disallow to commit if cell is empty and can cancel the edit
        If dgvAdditionalCertificateDetails.Columns(e.ColumnIndex).Name = "DetailsItem" Then
            ' Only blank or whitespace text typed into the DetailsItem cell while editing is
            ' rejected. The edit is rolled back and validation cancelled, so the user must delete
            ' the row or press Esc.
            If dgvAdditionalCertificateDetails.IsCurrentCellInEditMode AndAlso e.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                MessageBox.Show("AdditionalCertificateDetails field cannot be empty.Please use Delete row/Press ESC to continue.", "AdditionalCertificateDetails", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dgvAdditionalCertificateDetails.CancelEdit()
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Besides drawing row numbers, this handler writes derived fields into the bound line each
    ''' time a row is painted. The index check skips grid rows with no matching item in the
    ''' BindingSource.
    ''' </summary>
    Private Sub dgvAdditionalCertificateDetails_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles dgvAdditionalCertificateDetails.RowPostPaint
        If mbsAdditionalCertificateDetails.Count > e.RowIndex Then
            If mbsAdditionalCertificateDetails(e.RowIndex) IsNot Nothing Then
                mobjCurrentAdditionalCertificateDetail = CType(mbsAdditionalCertificateDetails.Item(e.RowIndex), CertificateDetailsOthers)
                If mstrUpdateType <> "Amendment" Then
                    ' Outside amendments the number is the 1-based row position, e.g. the third
                    ' row (index 2) gets 3.
                    mobjCurrentAdditionalCertificateDetail.SequenceNumber = e.RowIndex + 1
                Else 'Always 1 more than the previous row
                    ' In amendments the first row keeps its stored number and each later row is
                    ' one more than the row above. With a first row holding 4, the next rows
                    ' become 5 and 6.
                    If e.RowIndex > 0 Then
                        mobjCurrentAdditionalCertificateDetail.SequenceNumber = CType(mbsAdditionalCertificateDetails.Item(e.RowIndex - 1), CertificateDetailsOthers).SequenceNumber + 1
                    End If
                End If
                mobjCurrentAdditionalCertificateDetail.DetailsType = "ADD"
                ' Blank JobNumber, CRNumber and UserID are filled from the header, so PermitHeader
                ' must be set before the grid paints. These fields are expected not to be Nothing,
                ' since Trim is called on them directly.
                If Len(mobjCurrentAdditionalCertificateDetail.JobNumber.Trim) = 0 Then
                    mobjCurrentAdditionalCertificateDetail.JobNumber = mobjHeader.JobNumber
                End If
                If Len(mobjCurrentAdditionalCertificateDetail.CRNumber.Trim) = 0 Then
                    mobjCurrentAdditionalCertificateDetail.CRNumber = mobjHeader.CRNumber
                End If
                If Len(mobjCurrentAdditionalCertificateDetail.UserID.Trim) = 0 Then
                    mobjCurrentAdditionalCertificateDetail.UserID = mobjHeader.UserID
                End If
            End If
        End If

        'The following draws the row number in the row header
        Using b As SolidBrush = New SolidBrush(dgvAdditionalCertificateDetails.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws the 1-based row number inside the row header, offset 20 pixels right and 4
            ' down from the row's top-left corner. It uses the row's font, or the grid's font when
            ' the row inherits none.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub
    Private Sub dgvAdditionalCertificateDetails_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAdditionalCertificateDetails.DataError
        ' Cancelling marks the data error as handled, so the grid does not raise its default error
        ' dialog for bad bound values.
        e.Cancel = True
    End Sub
    Private Sub dgvAdditionalCertificateDetails_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvAdditionalCertificateDetails.EditingControlShowing
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub
    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        ' MouseDown fires before the Add button's click, so the message appears once five rows
        ' exist.
        If dgvAdditionalCertificateDetails.Rows.Count >= 5 Then
            dgvAdditionalCertificateDetails.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (5) reached.", "Additional CertificateDetails", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

        End If

    End Sub
    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        If mbsAdditionalCertificateDetails Is Nothing OrElse mbsAdditionalCertificateDetails.Count = 0 Then Exit Sub

        ' Only an explicit No aborts; closing the box any other way is not DialogResult.No, so the
        ' lines are still deleted.
        If MessageBox.Show("Are you sure you want to delele all AdditionalCertificateDetails.?", "Delete AdditionalCertificateDetails", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        ' The collection is cleared first, then the grid rows. ResetBindings(False) refreshes the
        ' bound list without signalling a schema change.
        mobjAdditionalCertificateDetailsS.Clear()
        dgvAdditionalCertificateDetails.Rows.Clear()
        mbsAdditionalCertificateDetails.ResetBindings(False)
    End Sub
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If mbsAdditionalCertificateDetails Is Nothing OrElse mbsAdditionalCertificateDetails.Count = 0 Then Exit Sub

        ' Removes the item at the BindingSource's current position, which follows the grid's
        ' selected row.
        mbsAdditionalCertificateDetails.RemoveCurrent()
    End Sub
    ''' <summary>
    ''' The sender carries a "Name=Value" string rather than an object; only the "Certificate" name
    ''' is acted on here.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strText As String
        Dim strName As String
        Dim strValue As String

        Try
            strText = CStr(sender)
            strName = ""
            strValue = ""
            If Len(Trim(strText)) > 0 Then
                ' InStr gives the 1-based position of "=", which equals the 0-based index just
                ' after it. For "Certificate=Disable", InStr returns 12, so the value is
                ' Substring(12) = "Disable" and the name is Substring(0, 11) = "Certificate". A
                ' string without "=" makes the name Substring length -1, which throws and ends in
                ' the Catch below.
                strValue = strText.Substring(InStr(1, strText, "=") - 0)
                strName = strText.Substring(0, InStr(1, strText, "=") - 1)
            End If
            Select Case strName
                Case "Certificate"
                    If strValue = "Disable" Then
                        ' Disabling empties the lines before the control's state is changed.
                        Clear_Values()
                    End If
                    Field.ChangeState(Me, strValue)
            End Select
            strValue = Nothing
            strName = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Certificate02-StateChange: " + ex.Message + ". Error has been logged")
            ' The exception is also logged without a prompt for administrators, while the error
            ' database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub Clear_Values()
        ' Does nothing until Load_List_Choices has created the BindingSource and a collection has
        ' been supplied.
        If Not IsNothing(mbsAdditionalCertificateDetails) AndAlso mobjAdditionalCertificateDetailsS IsNot Nothing Then
            mobjAdditionalCertificateDetailsS.Clear()
            dgvAdditionalCertificateDetails.Rows.Clear()
            mbsAdditionalCertificateDetails.ResetBindings(False)
        End If
    End Sub
#End Region
End Class
