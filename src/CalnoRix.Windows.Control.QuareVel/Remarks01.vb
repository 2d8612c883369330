' Lets the user edit a header's remarks in a grid bound through a BindingSource and navigator,
' with a cap on how many remarks may be added. Callers set PermitHeader, pass the remarks
' collection through the constructor or PermitHeaderRemarks, then call Bind_Controls.
' Bind_Controls works out the cap from the header's message type and binds the grid. An attached
' DeclarationFieldChanged can later replace the cap through its ValueChanged event. Each row paint
' renumbers the row and fills its blank job, CR and user fields from the header.
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectDC


Public Class Remarks01

#Region "Constructors"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Keeps the caller's collection. Load_List_Choices binds the grid to it, so rows added or
    ''' removed in the grid change that same collection.
    ''' </summary>
    Public Sub New(ByRef objHeaderRemarks As HeaderRemarksS)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjHeaderRemarks = objHeaderRemarks

    End Sub

#End Region


#Region "Properties"

    ''' <summary>
    ''' Check_State_Fields reads this header's message type and CO indicator. RowPostPaint copies
    ''' its job, CR and user values into blank remarks.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitHeaderRemarks() As HeaderRemarksS
        Get
            Return mobjHeaderRemarks
        End Get
        Set(ByVal value As HeaderRemarksS)
            mobjHeaderRemarks = value
        End Set
    End Property
    Public WriteOnly Property DeclarationFieldChanged() As DeclarationFieldChanged
        Set(ByVal value As DeclarationFieldChanged)
            mobjDeclarationFieldChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Any value set here is replaced when Bind_Controls runs Check_State_Fields, because every
    ''' branch there assigns the cap.
    ''' </summary>
    Public WriteOnly Property RemarksCount() As Integer
        Set(ByVal value As Integer)
            mintRemarksCount = value
        End Set
    End Property

    ''' <summary>
    ''' The value "Amendment" switches RowPostPaint to numbering each row from the row above it
    ''' instead of from its index.
    ''' </summary>
    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

#End Region

#Region "Member Variables"

    Dim mobjHeader As Header
    Dim mobjHeaderRemarks As HeaderRemarksS

    ''' <summary>
    ''' Holds the item that RowPostPaint last worked on; it is only used inside that handler.
    ''' </summary>
    Dim mobjCurrentHeaderRemarks As HeaderRemarks

    Dim mbsHeaderRemarks As BindingSource
    Dim mcolRemarks As DataGridViewTextBoxColumn 'Create Remarks Items Columns
    Dim WithEvents mobjDeclarationFieldChanged As DeclarationFieldChanged
    ''' <summary>
    ''' Stays 0 until Bind_Controls runs, so before then the add button's check (Rows.Count &gt;= 0)
    ''' always shows the limit message.
    ''' </summary>
    Dim mintRemarksCount As Integer = 0
    ''' <summary>
    ''' Set once the grid's binding and column exist; later loads only refresh the data.
    ''' </summary>
    Dim mbolListLoaded As Boolean = False
    Dim mstrUpdateType As String = ""

#End Region

#Region "Functions Processing"
    Private Sub Remarks01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' On the first call this wires the grid and navigator to one BindingSource and builds the
    ''' single column. After that, ResetBindings(False) re-reads the list without rebuilding the
    ''' columns.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try
            If Not mbolListLoaded Then
                mbsHeaderRemarks = New BindingSource
                mbsHeaderRemarks.DataSource = mobjHeaderRemarks
                ' New remarks come from the navigator's add button alone: with the grid's own new
                ' row, Add throws under Mono. Only the Remarks column below is shown.
                dgvHeaderRemarks.AllowUserToAddRows = False
                dgvHeaderRemarks.AutoGenerateColumns = False
                dgvHeaderRemarks.DataSource = mbsHeaderRemarks
                bnHeaderRemarks.BindingSource = mbsHeaderRemarks

                'Create Remarks Items Columns

                'Add Remarks Item 
                dgvHeaderRemarks.Columns.Clear()
                dgvHeaderRemarks.Refresh()

                ' Binds to each item's Remarks property; MaxInputLength stops typing beyond 512
                ' characters.
                mcolRemarks = New DataGridViewTextBoxColumn
                mcolRemarks.Width = 700
                mcolRemarks.MaxInputLength = 512

                mcolRemarks.DataPropertyName = "Remarks"
                mcolRemarks.HeaderText = "Remarks"
                mcolRemarks.Name = "Remarks"

                dgvHeaderRemarks.Columns.Add(mcolRemarks)

                mbolListLoaded = True
            Else
                mbsHeaderRemarks.ResetBindings(False)
            End If

        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try

            Call Check_State_Fields()

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Sets both the label and the cap from the first three characters of MessageType. "OUT" gives
    ''' 5 with the CO indicator and 2 without it; every other prefix gives 2; no header gives 5. For
    ''' example, "OUT…" with WithCOIndicator True shows "[max 5]".
    ''' </summary>
    Public Sub Check_State_Fields()

        Try

            If Not mobjDeclarationFieldChanged Is Nothing Then
                ' A RemarksCount that this call delivers synchronously through ValueChanged is
                ' overwritten by the Select Case below.
                mobjDeclarationFieldChanged.ChangeValueRemarksCountRule01(mobjHeader.MessageType(), mobjHeader.WithCOIndicator)
            End If

            If Not Me.mobjHeader Is Nothing Then

                Select Case Mid(mobjHeader.MessageType, 1, 3)

                    Case "OUT"

                        If mobjHeader.WithCOIndicator Then
                            Me.lblRemarks.Text = "[max 5]"
                            mintRemarksCount = 5
                        Else
                            Me.lblRemarks.Text = "[max 2]"
                            mintRemarksCount = 2
                        End If

                    Case "IPT"

                        Me.lblRemarks.Text = "[max 2]"
                        mintRemarksCount = 2

                    Case "INP"

                        Me.lblRemarks.Text = "[max 2]"
                        mintRemarksCount = 2

                    Case "TNP"

                        Me.lblRemarks.Text = "[max 2]"
                        mintRemarksCount = 2

                    Case Else

                        Me.lblRemarks.Text = "[max 2]"
                        mintRemarksCount = 2

                End Select

            Else
                Me.lblRemarks.Text = "[max 5]"
                mintRemarksCount = 5
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Calling this again recomputes the cap and, because the list is already loaded, only
    ''' refreshes the grid.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            ' Init_State sets mintRemarksCount, the cap that the add button checks.
            Call Init_State()
            Call Load_List_Choices()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Text typed into a Remarks cell is turned to upper case as it is entered.
    ''' </summary>
    Private Sub dgvHeaderRemarks_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvHeaderRemarks.EditingControlShowing

        If TypeOf e.Control Is TextBox Then

            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If

    End Sub

    ''' <summary>
    ''' Runs on every repaint of a row, so sequence numbers and default fields are reapplied each
    ''' time a row is drawn. The Count check skips rows with no bound item.
    ''' </summary>
    Private Sub dgvHeaderRemarks_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvHeaderRemarks.RowPostPaint

        Dim strRowNumber As String

        If (Me.mbsHeaderRemarks.Count > e.RowIndex()) Then

            If mbsHeaderRemarks(e.RowIndex) IsNot Nothing Then

                ' Normal mode numbers rows from their index: row 2 gets 3. In amendment mode row 0
                ' keeps its number and each later row takes the one above plus 1. For example, if
                ' row 0 holds 4, row 1 becomes 5.
                If mstrUpdateType <> "Amendment" Then

                    mobjCurrentHeaderRemarks = Me.mbsHeaderRemarks(e.RowIndex)

                    mobjCurrentHeaderRemarks.SequenceNumber = e.RowIndex + 1

                Else

                    mobjCurrentHeaderRemarks = Me.mbsHeaderRemarks(e.RowIndex)

                    If dgvHeaderRemarks.Rows.Count > 1 AndAlso e.RowIndex > 0 Then

                        mobjCurrentHeaderRemarks.SequenceNumber = CType(Me.mbsHeaderRemarks(e.RowIndex - 1), HeaderRemarks).SequenceNumber + 1

                    End If

                End If

                ' Only empty or blank fields are filled, so values already on a remark are kept.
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

        ' Draws the 1-based row number in the row header, offset 20 and 4 pixels, using the row's
        ' font or, if that is null, the grid's font.
        Using b As SolidBrush = New SolidBrush(Me.dgvHeaderRemarks.RowHeadersDefaultCellStyle.ForeColor)

            strRowNumber = (e.RowIndex() + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture())
            e.Graphics.DrawString(strRowNumber, If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)

        End Using

    End Sub


    Private Sub dgvHeaderRemarks_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvHeaderRemarks.Leave


    End Sub


    Private Sub dgvHeaderRemarks_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvHeaderRemarks.DefaultValuesNeeded

    End Sub


    ''' <summary>
    ''' The sender is a "Name=Value" string. For "RemarksCount=3", InStr finds "=" at position 13,
    ''' Substring(13) gives "3" and Substring(0, 12) gives "RemarksCount". Other names are ignored.
    ''' A string without "=" makes the name Substring throw, which lands in the Catch.
    ''' </summary>
    Private Sub Value_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged

        Dim strFieldName As String
        Dim strFieldValue As String
        Dim strCommand As String

        Try

            strCommand = CType(sender, String)

            strFieldName = ""
            strFieldValue = ""

            If Len(Trim(strCommand)) > 0 Then
                strFieldValue = strCommand.Substring(InStr(1, strCommand, "="))

                strFieldName = strCommand.Substring(0, InStr(1, strCommand, "=") - 1)

            End If

            Select Case strFieldName

                Case "RemarksCount"

                    mintRemarksCount = CInt(strFieldValue)

            End Select

            strFieldValue = Nothing
            strFieldName = Nothing
        Catch ex As Exception

            ' Failures are shown to the user and always logged to ErrorDatabase; they are also
            ' sent to CalnoRixExceptionEvent when the user is an administrator.
            MessageBox.Show("TradEConnect Error at Remarks01-Value_Changed: " + ex.Message + ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation only when there are remarks. Answering Yes empties the bound
    ''' collection, clears the grid rows and refreshes the binding.
    ''' </summary>
    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click

        If Not mbsHeaderRemarks Is Nothing Then

            If Not Me.mbsHeaderRemarks.Count = 0 Then

                Dim dlgResult As DialogResult = MessageBox.Show("Are you sure you want to delele all Remarks.?", "Delete Remarks", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If dlgResult = DialogResult.No Then
                    ' cancel deletion if user chooses No 
                    Exit Sub
                End If


                'delete all remarks
                mobjHeaderRemarks.Clear()
                dgvHeaderRemarks.Rows.Clear()
                mbsHeaderRemarks.ResetBindings(False)

            End If

        End If
    End Sub

    ''' <summary>
    ''' Logs grid data errors the same way Value_Changed does, without a message box, then sets
    ''' Cancel on the event.
    ''' </summary>
    Private Sub dgvHeaderRemarks_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvHeaderRemarks.DataError

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(e.Exception)
        End If

        ErrorDatabase.LogException(e.Exception)

        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Because the grid shows no new-row placeholder, Rows.Count equals the number of bound
    ''' remarks. With a cap of 2 and two rows, the limit message appears.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown

        If dgvHeaderRemarks.Rows.Count >= mintRemarksCount Then

            dgvHeaderRemarks.AllowUserToAddRows = False

            MessageBox.Show("Maximum records ( " & mintRemarksCount & " ) reached.", "Remarks", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub

    ''' <summary>
    ''' Uses &gt; rather than &gt;=, so this fires only once the count is already over the cap: with
    ''' a cap of 2, only at 3 rows.
    ''' </summary>
    Private Sub dgvHeaderRemarks_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvHeaderRemarks.RowLeave
        If dgvHeaderRemarks.Rows.Count > mintRemarksCount Then
            dgvHeaderRemarks.AllowUserToAddRows = False
            MessageBox.Show("Maximum records ( " & mintRemarksCount & " ) reached.", "Remarks", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Removing the current item through the BindingSource also removes it from the bound
    ''' collection; no confirmation is asked.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If Not mbsHeaderRemarks Is Nothing Then
            If Not Me.mbsHeaderRemarks.Count = 0 Then
                ' delete current row from datagridview
                Me.mbsHeaderRemarks.RemoveCurrent()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Applies only while a Remarks cell is being edited. A blank or whitespace-only value shows a
    ''' warning, CancelEdit restores the cell's earlier value, and e.Cancel keeps focus in the cell.
    ''' </summary>
    Private Sub dgvHeaderRemarks_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvHeaderRemarks.CellValidating

        If Me.dgvHeaderRemarks.Columns(e.ColumnIndex).Name = "Remarks" Then

            Dim strHeaderRemarks As String

            If Me.dgvHeaderRemarks.IsCurrentCellInEditMode Then
                If e.FormattedValue IsNot Nothing Then
                    strHeaderRemarks = e.FormattedValue.ToString
                    If (String.IsNullOrEmpty(strHeaderRemarks.Trim)) Then

                        MessageBox.Show("HeaderRemarks field cannot be empty.Please use Delete row/Press ESC to continue.", "HeaderRemarks", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        dgvHeaderRemarks.CancelEdit()
                        e.Cancel = True

                    End If
                End If
            End If

        End If
    End Sub


End Class
