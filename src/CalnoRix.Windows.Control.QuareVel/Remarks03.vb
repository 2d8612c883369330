Imports System.Windows.Forms
Imports QuareVel.UC

Public Class Remarks03

#Region " Member Variables"

    Private mobjAmendmentReasonsS As AmendmentReasonsS
    Private mobjCurrentAmendmentReasons As AmendmentReasons
    Private mbsExtensionReasons As BindingSource
    Private mcolReason As DataGridViewTextBoxColumn
    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""

#End Region

#Region " Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The grid binds to this same collection, so edits go straight into the caller's object.
    ''' </summary>
    Public Sub New(ByRef objAmendmentReasonsS As AmendmentReasonsS)
        InitializeComponent()

        mobjAmendmentReasonsS = objAmendmentReasonsS
    End Sub

#End Region

#Region " Properties "

    Public Property PermitAmendmentReasons() As AmendmentReasonsS
        Get
            Return mobjAmendmentReasonsS
        End Get
        Set(ByVal objAmendmentReasonsSs As AmendmentReasonsS)
            mobjAmendmentReasonsS = objAmendmentReasonsSs
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal strUpdateType As String)
            mstrUpdateType = strUpdateType
        End Set
    End Property

#End Region

#Region " Event Handlers "

    Private Sub Remarks03_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        Load_List_Choices()
    End Sub

#End Region

#Region " Public Methods"

    ''' <summary>
    ''' Binding is set up only once, so assigning a new PermitAmendmentReasons afterwards does not
    ''' rebind the grid or navigator.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            ' To stop this function from firing off more than once
            If Not mbolListLoaded Then

                ' Prepare the databinding
                mbsExtensionReasons = New BindingSource()
                mbsExtensionReasons.DataSource = mobjAmendmentReasonsS
                dgvExtensionReasons.DataSource = mbsExtensionReasons
                bnExtensionReasons.BindingSource = mbsExtensionReasons

                ' Clearing removes the columns generated from the binding, so only the Reason
                ' column below is shown.
                dgvExtensionReasons.Columns.Clear()

                ' Prepare the Reason column
                mcolReason = New DataGridViewTextBoxColumn()
                ' This must match the property name on AmendmentReasons or the cell stays unbound.
                mcolReason.DataPropertyName = "Reason"
                mcolReason.HeaderText = "Reason"
                mcolReason.Name = "Reason"
                mcolReason.Width = 700
                ' Entries are limited to 70 characters.
                mcolReason.MaxInputLength = 70
                dgvExtensionReasons.Columns.Add(mcolReason)

                mbolListLoaded = True

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " DataGridView Event Handling"

    Private Sub dgvExtensionReasons_EditingControlShowing(ByVal sender As System.Object, _
                                                 ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) _
                                                 Handles dgvExtensionReasons.EditingControlShowing

        Dim ValueTextBox As TextBox = TryCast(e.Control, TextBox)

        If ValueTextBox IsNot Nothing Then
            ValueTextBox.CharacterCasing = CharacterCasing.Upper
        End If

    End Sub

    Private Sub dgvExtensionReasons_RowPostPaint(ByVal sender As Object, _
                                                 ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) _
                                                 Handles dgvExtensionReasons.RowPostPaint

        ' Display each row with its line number
        If mbsExtensionReasons.Count > e.RowIndex Then
            If mbsExtensionReasons(e.RowIndex) IsNot Nothing Then

                ' Any update type other than exactly "Amendment" (case-sensitive) renumbers each
                ' row from its position as it is painted, so row index 2 gets SequenceNumber 3.
                ' Rows that are never painted are not renumbered.
                mobjCurrentAmendmentReasons = DirectCast(mbsExtensionReasons(e.RowIndex), AmendmentReasons)
                If mstrUpdateType <> "Amendment" Then
                    mobjCurrentAmendmentReasons.SequenceNumber = e.RowIndex + 1
                Else
                    ' In "Amendment" mode a row after the first is numbered one more than the row
                    ' before, so one after a 3 gets 4; the first keeps its own.
                    If e.RowIndex > 0 Then
                        Dim intNextRow As Integer
                        intNextRow = DirectCast(mbsExtensionReasons(e.RowIndex - 1), AmendmentReasons).SequenceNumber + 1
                        mobjCurrentAmendmentReasons.SequenceNumber = intNextRow
                    End If
                End If

            End If
        End If

        Using dgvSolidBrush As SolidBrush = New SolidBrush(dgvExtensionReasons.RowHeadersDefaultCellStyle.ForeColor)
            ' The row header always shows index plus one, whatever SequenceNumber holds.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), dgvSolidBrush, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    Private Sub dgvExtensionReasons_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) _
        Handles dgvExtensionReasons.DataError

        ' Suppress error message.
        e.Cancel = True
    End Sub

    Private Sub dgvExtensionReasons_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
        Handles dgvExtensionReasons.CellValidating

        ' Validate Reason Column
        If dgvExtensionReasons.Columns(e.ColumnIndex).Name = "Reason" Then
            If dgvExtensionReasons.IsCurrentCellInEditMode Then
                If e.FormattedValue IsNot Nothing Then
                    If String.IsNullOrEmpty(e.FormattedValue.ToString().Trim()) Then

                        MessageBox.Show("ExtensionReasons field cannot be empty.Please use Delete row/Press ESC to continue.", "AmendmentReasons", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' The old value is restored first, then e.Cancel keeps the cell current,
                        ' so a blank reason is never committed.
                        dgvExtensionReasons.CancelEdit()
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " Navigator Button Event Handling "

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BindingNavigatorDeleteAllItem.Click

        If mbsExtensionReasons IsNot Nothing Then

            Dim intResult As DialogResult

            ' An empty list returns without asking.
            If mbsExtensionReasons.Count = 0 Then
                Return
            End If

            intResult = MessageBox.Show("Are you sure you want to delele all AmendmentReasons.?", "Delete AmendmentReasons", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If intResult = DialogResult.No Then
                Return
            End If

            ' The collection is emptied before the grid, and ResetBindings then refreshes the
            ' navigator count.
            mobjAmendmentReasonsS.Clear()
            dgvExtensionReasons.Rows.Clear()

            mbsExtensionReasons.ResetBindings(False)
        End If

    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles BindingNavigatorDeleteItem.Click

        If mbsExtensionReasons IsNot Nothing Then
            If mbsExtensionReasons.Count = 0 Then
                Return
            End If

            ' The designer sets the navigator's DeleteItem to Nothing, so removal happens only
            ' here. The guard above avoids calling RemoveCurrent on an empty list.
            mbsExtensionReasons.RemoveCurrent()
        End If
    End Sub

#End Region

End Class
