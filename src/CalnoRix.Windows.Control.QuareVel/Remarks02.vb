' Shows a collection of amendment reasons in a grid with a navigator bar, through one shared
' BindingSource. The collection comes in through the constructor or PermitAmendmentReasons, and
' Load_List_Choices binds it and builds the single Reason column. Row painting numbers each row
' header and also writes SequenceNumber on the bound items, using a rule chosen by the string
' given to UpdateType. Editing forces upper case and rejects blank reasons, and a delete-all
' command empties the collection after the user confirms.
#Region " Import"
Imports QuareVel.UC
Imports QuareVel
Imports System
Imports System.Drawing
Imports System.Windows.Forms
#End Region 'Import

Partial Public Class Remarks02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Properties"
    Public Property PermitAmendmentReasons() As AmendmentReasonsS
        Get
            Return mobjAmendmentReasonsS
        End Get
        Set(ByVal value As AmendmentReasonsS)
            mobjAmendmentReasonsS = value
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            Me.mstrUpdateType = value
        End Set
    End Property
#End Region
#Region "Events"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub 'New

    Public Sub New(ByRef objAmendmentReasonsS As AmendmentReasonsS)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjAmendmentReasonsS = objAmendmentReasonsS

    End Sub

    Private Sub Remarks02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub


#End Region
#Region "Method"
    Private Sub Load_List_Choices()
        Try
            ' Only the first call creates the binding and the column, so the column is never added
            ' twice. Later calls just refresh the grid from the collection.
            If mbolListLoaded = False Then
                Me.mbsAmendmentReasons = New BindingSource()
                Me.mbsAmendmentReasons.DataSource = Me.mobjAmendmentReasonsS
                dgvAmendmentReasons.DataSource = mbsAmendmentReasons
                bnAmendmentReasons.BindingSource = Me.mbsAmendmentReasons
                dgvAmendmentReasons.Columns.Clear()

                Dim objcolumn As New DataGridViewTextBoxColumn
                objcolumn.DataPropertyName = "Reason"
                objcolumn.HeaderText = "Reason"
                objcolumn.Name = "Reason"
                ' Caps typed input at 700 characters. The width of 70 is only the starting display
                ' width.
                objcolumn.MaxInputLength = 700
                objcolumn.Width = 70

                dgvAmendmentReasons.Columns.Add(objcolumn)
                mbolListLoaded = True
            Else
                mbsAmendmentReasons.ResetBindings(False)
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub dgvAmendmentReasons_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvAmendmentReasons.EditingControlShowing
        If TypeOf (e.Control) Is TextBox Then
            ' Only text-box editors are changed, so every reason typed into the grid is stored in
            ' upper case.
            DirectCast(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If

    End Sub


    Private Sub dgvAmendmentReasons_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvAmendmentReasons.RowPostPaint
        ' Paint events can fire before binding or for the new-row placeholder, whose index is past
        ' the end of the source. The count check skips those rows.
        If mbsAmendmentReasons IsNot Nothing AndAlso mbsAmendmentReasons.Count > e.RowIndex Then
            If Not mbsAmendmentReasons(e.RowIndex) Is Nothing Then
                mobjCurrentAmendmentReasons = mbsAmendmentReasons(e.RowIndex)
                ' Outside "Amendment" mode, the sequence is the 1-based row position, so row index
                ' 2 gets 3.
                If Not mstrUpdateType = "Amendment" Then
                    mobjCurrentAmendmentReasons.SequenceNumber = e.RowIndex + 1
                Else
                    If dgvAmendmentReasons.Rows.Count > 1 Then
                        ' In "Amendment" mode, the first cell of the last displayed row is read
                        ' and incremented. If that cell holds 5, the item's sequence becomes 6.
                        ' This only runs when the grid has more than one row.
                        mobjCurrentAmendmentReasons.SequenceNumber = Convert.ToInt32(dgvAmendmentReasons.Rows(dgvAmendmentReasons.Rows.GetLastRow(DataGridViewElementStates.Displayed)).Cells(0).Value) + 1
                    End If
                End If
            End If
        End If

        Using brush As New SolidBrush(dgvAmendmentReasons.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws the 1-based row number 20 pixels right and 4 pixels down from the row's
            ' top-left corner. It uses the row's font, or the grid's font when the row has none.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), brush, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using


    End Sub


    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        If Not mbsAmendmentReasons Is Nothing AndAlso mbsAmendmentReasons.Count <> 0 Then
            ' Answering No leaves everything untouched.
            If MessageBox.Show("Are you sure you want to delele all Item Description.?", "Delete Description", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
            ' Clears the source collection first, then the grid rows, then resets the bindings so
            ' the grid redraws from the now-empty collection.
            Me.mobjAmendmentReasonsS.Clear()
            Me.dgvAmendmentReasons.Rows.Clear()
            Me.mbsAmendmentReasons.ResetBindings(False)
        End If
    End Sub

    Private Sub dgvAmendmentReasons_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAmendmentReasons.DataError
        ' Cancelling here stops the grid from showing its default error dialog for a bad value.
        e.Cancel = True
    End Sub

    Private Sub dgvAmendmentReasons_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvAmendmentReasons.CellValidating
        If dgvAmendmentReasons.Columns(e.ColumnIndex).Name = "Reason" Then
            ' The check only applies while the cell is being edited and the text is empty or only
            ' spaces. CancelEdit restores the previous value, and e.Cancel keeps focus on the
            ' cell.
            If dgvAmendmentReasons.IsCurrentCellInEditMode AndAlso e.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString().Trim()) Then
                MessageBox.Show("AmendmentReasons field cannot be empty.Please use Delete row/Press ESC to continue.", "AmendmentReasons", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.dgvAmendmentReasons.CancelEdit()
                e.Cancel = True
            End If
        End If

    End Sub
#End Region
#Region "Variables"
    Private mobjAmendmentReasonsS As AmendmentReasonsS
    Private mobjCurrentAmendmentReasons As AmendmentReasons
    Private mbsAmendmentReasons As BindingSource
    ''' <summary>
    ''' Set once the first binding is built, which switches Load_List_Choices into refresh-only
    ''' mode.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Compared against "Amendment" during row painting to pick the sequence-number rule.
    ''' </summary>
    Private mstrUpdateType As String = ""

#End Region
End Class
