' Edits a list of amendment reasons in a data grid and binding navigator, keeping the list at four
' records or fewer. Callers pass the reasons collection through the constructor or
' PermitAmendmentReasons and the header through PermitHeader, then call Bind_Controls. The first
' call binds the grid and builds its columns, and later calls only refresh it. The grid and
' navigator share one BindingSource over that collection. Row painting stamps each bound item with
' its position and header defaults, while the add, remove and validation handlers limit the count
' and keep Reason text non-blank.
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports QuareVel

Public Class Update10

    ''' <summary>
    ''' The collection being edited. The BindingSource wraps this same object, so grid edits land in
    ''' the caller's collection.
    ''' </summary>
    Private mobjAmendmentReasonsS As UC.AmendmentReasonsS
    ''' <summary>
    ''' Scratch reference reassigned for every painted row, so it holds only the last row painted.
    ''' </summary>
    Private mobjCurrentAmendmentReasons As UC.AmendmentReasons
    Private mbsAmendmentReasons As BindingSource
    ''' <summary>
    ''' Source of default JobNumber, CRNumber and UserID values. It must be set before bound rows
    ''' paint, because RowPostPaint reads it.
    ''' </summary>
    Private mobjHeader As UC.Header

    ''' <summary>
    ''' Set by the first Load_List_Choices call so that later calls refresh the binding instead of
    ''' rebinding.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#Region "Constructors"
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Stores the caller's collection reference, the same as setting PermitAmendmentReasons.
    ''' </summary>
    Sub New(ByRef objAmendmentReasonsS As UC.AmendmentReasonsS)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mobjAmendmentReasonsS = objAmendmentReasonsS
    End Sub

#End Region

#Region "Public Properties"

    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal value As UC.Header)
            mobjHeader = value
        End Set
    End Property
    Public Property PermitAmendmentReasons() As UC.AmendmentReasonsS
        Get
            Return mobjAmendmentReasonsS
        End Get
        Set(ByVal value As UC.AmendmentReasonsS)
            mobjAmendmentReasonsS = value
        End Set
    End Property

#End Region

#Region "Form Events Procedures"

    Private Sub Update10_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


#End Region

#Region "Grid Events Procedures"

    Private Sub dgvAmendmentReasons_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles dgvAmendmentReasons.EditingControlShowing


        ' Only text box editors are forced to upper case, so typed reasons are stored in capitals.
        If TypeOf e.Control Is TextBox Then
            DirectCast(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub dgvAmendmentReasons_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles dgvAmendmentReasons.RowPostPaint

        ' The count check keeps the row index inside the bound list before that list is indexed.
        If mbsAmendmentReasons.Count > e.RowIndex Then


            If mbsAmendmentReasons(e.RowIndex) IsNot Nothing Then

                mobjCurrentAmendmentReasons = DirectCast(mbsAmendmentReasons(e.RowIndex), UC.AmendmentReasons)
                ' The sequence number is taken from display position on every paint. After the
                ' second of three rows is deleted, the former third row gets 2 on the next
                ' repaint.
                mobjCurrentAmendmentReasons.SequenceNumber = e.RowIndex + 1

                ' Only blank fields take header values, so values already set on an item are kept.
                If Len(mobjCurrentAmendmentReasons.JobNumber.Trim) = 0 Then
                    mobjCurrentAmendmentReasons.JobNumber = mobjHeader.JobNumber
                End If

                If Len(mobjCurrentAmendmentReasons.CRNumber.Trim) = 0 Then
                    mobjCurrentAmendmentReasons.CRNumber = mobjHeader.CRNumber
                End If

                If Len(mobjCurrentAmendmentReasons.UserID.Trim) = 0 Then
                    mobjCurrentAmendmentReasons.UserID = mobjHeader.UserID
                End If


                If Len(mobjCurrentAmendmentReasons.Qualifier.Trim) = 0 Then
                    ' Blank qualifiers get the fixed value AME.
                    mobjCurrentAmendmentReasons.Qualifier = "AME"
                End If

            End If

        End If


        Using b As New SolidBrush(dgvAmendmentReasons.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws the 1-based row number in the row header, 20 pixels right and 4 pixels down
            ' from the row's corner. It uses the grid's font when the row style has none.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub

    Private Sub dgvAmendmentReasons_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAmendmentReasons.RowLeave
        ' The grid cannot add rows itself, so Rows.Count tracks records, and leaving a row with
        ' five present shows the limit message.
        If dgvAmendmentReasons.Rows.Count > 4 Then
            dgvAmendmentReasons.AllowUserToAddRows = False
            MessageBox.Show( _
            "Maximum records (" & 4 & ") reached.", "AmendmentReasons", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click


        If mbsAmendmentReasons Is Nothing Then Exit Sub
        ' Deleting is a no-op when nothing is bound or the list is empty. RemoveCurrent takes the
        ' navigator's current item out of the collection.
        If mbsAmendmentReasons.Count = 0 Then Exit Sub
        mbsAmendmentReasons.RemoveCurrent()

    End Sub

    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown

        ' Checked on mouse down, before the Add click. At four records it disables the Add button
        ' and the grid's new row.
        If mbsAmendmentReasons IsNot Nothing AndAlso mbsAmendmentReasons.Count >= 4 Then
            dgvAmendmentReasons.AllowUserToAddRows = False
            BindingNavigatorAddNewItem.Enabled = False
            MessageBox.Show( _
           "Maximum records (" & 4 & ") reached.", "AmendmentReasons", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub

    Private Sub dgvAmendmentReasons_CellValidating(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) _
                                          Handles dgvAmendmentReasons.CellValidating
        ' Matches the Name given to the only column built in Load_List_Choices.
        If dgvAmendmentReasons.Columns(e.ColumnIndex).Name = "Reason" Then
            If dgvAmendmentReasons.IsCurrentCellInEditMode AndAlso _
               Not e.FormattedValue Is Nothing AndAlso _
               String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                MessageBox.Show("AmendmentReasons field cannot be empty.Please use Delete row/Press ESC to continue.", _
                                "AmendmentReasons", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' CancelEdit restores the cell's previous value, and e.Cancel keeps focus in the
                ' cell.
                dgvAmendmentReasons.CancelEdit()
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dgvAmendmentReasons_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvAmendmentReasons.RowsRemoved
        ' Re-enables Add once removals bring the count below four; removing one of four records
        ' leaves three.
        If mbsAmendmentReasons IsNot Nothing AndAlso mbsAmendmentReasons.Count < 4 Then
            BindingNavigatorAddNewItem.Enabled = True
        End If
    End Sub

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click


        If mbsAmendmentReasons Is Nothing Then Exit Sub
        If mbsAmendmentReasons.Count = 0 Then Exit Sub

        If MessageBox.Show("Are you sure you want to delele all AmendmentReasons.?", "Delete AmendmentReasons", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The collection is cleared first, then the grid rows, then the binding is reset so
            ' the grid redraws from the empty list.
            mobjAmendmentReasonsS.Clear()
            dgvAmendmentReasons.Rows.Clear()
            mbsAmendmentReasons.ResetBindings(False)
        End If
    End Sub

    Private Sub dgvAmendmentReasons_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAmendmentReasons.DataError
        ' Cancelling suppresses the grid's default data error dialog.
        e.Cancel = True
    End Sub


#End Region
#Region "Bind Section"
    Public Sub Bind_Controls()

        Try

            Load_List_Choices()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

    Private Sub Load_List_Choices()

        Try

            ' Runs only on the first call; the Else branch handles every later call.
            If mbolListLoaded = False Then

                mbsAmendmentReasons = New BindingSource
                mbsAmendmentReasons.DataSource = mobjAmendmentReasonsS
                ' New reasons come from the navigator's Add: the grid's own new row adds a second
                ' reason and then throws under Mono. Only the Reason column below is shown.
                dgvAmendmentReasons.AllowUserToAddRows = False
                dgvAmendmentReasons.AutoGenerateColumns = False


                ' The grid and navigator share one source, so the navigator's position and the
                ' grid's current row stay in step.
                dgvAmendmentReasons.DataSource = mbsAmendmentReasons
                bnAmendmentReasons.BindingSource = mbsAmendmentReasons

                dgvAmendmentReasons.Refresh()

                ' Columns are cleared after binding, so only the Reason column built below is
                ' shown.
                dgvAmendmentReasons.Columns.Clear()

                Dim txtAmendmentReasonsDesc As New DataGridViewTextBoxColumn
                With txtAmendmentReasonsDesc

                    .DataPropertyName = "Reason"
                    .HeaderText = "Reason"
                    .Name = "Reason"

                    .Width = 700
                    ' MaxInputLength limits typed reasons to 70 characters.
                    .MaxInputLength = 70

                    dgvAmendmentReasons.Columns.Add(txtAmendmentReasonsDesc)
                End With
                Field.ChangeState(dgvAmendmentReasons, True, "Mandatory")
                mbolListLoaded = True

            Else

                ' Later calls refresh the grid from the collection without rebuilding columns.
                ' False signals that the item properties are unchanged.
                mbsAmendmentReasons.ResetBindings(False)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
