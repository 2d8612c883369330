#Region " Imports "
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports QuareVel
Imports QuareVel.Business.Rules
Imports QuareVel.UC
Imports ACP = QuareVel.UC.ImportComInvoice
Imports APP = QuareVel.UC.ImportPackagingList

Imports TradEConnectDC
Imports TradEConnectShared

Imports CustomsProcedureCode.Business.Rules
Imports CustomsProcedureCode.Business.UC
Imports CustomsProcedureCode.Business.Utilities

Imports TradEConnectShared.CommonUtils
#End Region ' Imports


''' <summary>
''' Panel that edits the amendment reasons collection through a grid and navigator, keeping it to at
''' most four reasons.
''' </summary>
Public Class Update09
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Members "
    ' Class 
    Private mobjAmendmentReasonsS As AmendmentReasonsS
    Private mobjCurrentAmendmentReasons As Global.QuareVel.UC.AmendmentReasons

    Private mbsAmendmentReasons As BindingSource

    Private mbolListLoaded As Boolean = False

    ' String
    Private mstrUpdateType As String = ""

#End Region ' Members

#Region " Constructors "
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objAmendmentReasonsS As AmendmentReasonsS)

        ' This call is required by Win Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mobjAmendmentReasonsS = objAmendmentReasonsS
    End Sub
#End Region ' Constructors

#Region " Properties "
    Public Property PermitAmendmentReasons() As AmendmentReasonsS
        Get
            Return Me.mobjAmendmentReasonsS
        End Get
        Set(ByVal Value As AmendmentReasonsS)
            Me.mobjAmendmentReasonsS = Value
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal Value As String)
            mstrUpdateType = Value
        End Set
    End Property
#End Region ' Properties

#Region " Form Events "
    ''' <summary>
    ''' handles the load event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>includes actions that need to be executed when the form is Loaded</remarks>
    Private Sub Update09_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region ' Form Events


#Region " Methods "
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Bind the reasons grid.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_List_Choices()

        Try

            ' The first call builds the binding and the single column. Later calls only refresh
            ' the existing binding, so the columns are not rebuilt.
            If mbolListLoaded = False Then

                mbsAmendmentReasons = New BindingSource
                mbsAmendmentReasons.DataSource = mobjAmendmentReasonsS


                ' New reasons come from the navigator's Add alone: with the grid's own new row, Add
                ' throws under Mono. Only the Reason column below is shown.
                dgvAmendmentReasons.AllowUserToAddRows = False
                dgvAmendmentReasons.AutoGenerateColumns = False

                dgvAmendmentReasons.DataSource = mbsAmendmentReasons
                bnAmendmentReasons.BindingSource = mbsAmendmentReasons

                dgvAmendmentReasons.Refresh()

                ' Binding creates columns from the data source, so these are cleared first to
                ' leave only the Reason column added below.
                dgvAmendmentReasons.Columns.Clear()


                Dim col As New DataGridViewTextBoxColumn
                col.DataPropertyName = "Reason"
                col.HeaderText = "Reason"
                col.Name = "Reason"
                col.Width = 700
                ' Typed reasons are cut off at 70 characters.
                col.MaxInputLength = 70

                dgvAmendmentReasons.Columns.Add(col)


                mbolListLoaded = True
            Else
                mbsAmendmentReasons.ResetBindings(False)
            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub dgvAmendmentReasons_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvAmendmentReasons.EditingControlShowing

        If TypeOf e.Control Is TextBox Then
            ' The editing control is set to upper case each time it is shown, so reasons are
            ' always entered in upper case.
            DirectCast(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub dgvAmendmentReasons_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvAmendmentReasons.RowPostPaint
        ' This also fires for the new-row placeholder, whose index equals Count, so that row is
        ' skipped here.
        If (mbsAmendmentReasons.Count > e.RowIndex) Then
            If mbsAmendmentReasons(e.RowIndex) IsNot Nothing Then
                ' Outside Amendment mode, sequence numbers follow row position and are redone on
                ' every paint. For example, row index 2 gets 3, and rows after a deleted one move
                ' up by one.
                mobjCurrentAmendmentReasons = DirectCast(mbsAmendmentReasons(e.RowIndex), Global.QuareVel.UC.AmendmentReasons)
                If mstrUpdateType <> "Amendment" Then
                    mobjCurrentAmendmentReasons.SequenceNumber = e.RowIndex + 1
                Else
                    ' In Amendment mode the row position is not used. A reason after the first is
                    ' numbered one more than the reason before; the first keeps its own.
                    If e.RowIndex > 0 Then
                        mobjCurrentAmendmentReasons.SequenceNumber = (DirectCast(mbsAmendmentReasons(e.RowIndex - 1), Global.QuareVel.UC.AmendmentReasons).SequenceNumber + 1)
                    End If
                End If
            End If
        End If


        Using b As SolidBrush = New SolidBrush(dgvAmendmentReasons.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws the 1-based row number in the row header.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub

    Private Sub dgvAmendmentReasons_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAmendmentReasons.RowLeave
        ' Rows.Count includes the new-row placeholder, so more than four means four reasons plus
        ' that row.
        If (dgvAmendmentReasons.Rows.Count > 4) Then
            dgvAmendmentReasons.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (4) reached.", "ExtensionReasons", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        If Not (mbsAmendmentReasons Is Nothing OrElse mbsAmendmentReasons.Count = 0) Then
            If MessageBox.Show("Are you sure you want to delele all ExtentionReasons.?", "Delete ExtentionReasons", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' The collection, the rows and then the binding are cleared, so the navigator count
            ' drops to zero.
            mobjAmendmentReasonsS.Clear()
            dgvAmendmentReasons.Rows.Clear()
            mbsAmendmentReasons.ResetBindings(False)
        End If
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If Not (mbsAmendmentReasons Is Nothing OrElse mbsAmendmentReasons.Count = 0) Then
            ' The designer sets the navigator's DeleteItem to Nothing, so only this handler
            ' removes the reason. It runs only when reasons exist.
            mbsAmendmentReasons.RemoveCurrent()
        End If
    End Sub

    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown

        ' This runs on MouseDown, before the navigator's own add on Click.
        If (mbsAmendmentReasons IsNot Nothing AndAlso mbsAmendmentReasons.Count >= 4) Then
            dgvAmendmentReasons.AllowUserToAddRows = False
            BindingNavigatorAddNewItem.Enabled = False
            MessageBox.Show("Maximum records (4) reached.", "ExtensionReasons", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub dgvAmendmentReasons_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvAmendmentReasons.CellValidating
        ' Only a cell that is being edited is checked, so moving through cells without editing is
        ' not blocked.
        If dgvAmendmentReasons.Columns(e.ColumnIndex).Name = "Reason" AndAlso dgvAmendmentReasons.IsCurrentCellInEditMode Then
            ' A reason of only spaces counts as empty. The edit is cancelled and focus stays in
            ' the cell.
            If e.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                MessageBox.Show("ExtensionReasons field cannot be empty.Please use Delete row/Press ESC to continue.", "ExtensionReasons", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dgvAmendmentReasons.CancelEdit()
                e.Cancel = True
                Exit Sub
            End If

        End If
    End Sub

    Private Sub dgvAmendmentReasons_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvAmendmentReasons.RowsRemoved
        If mbsAmendmentReasons IsNot Nothing AndAlso mbsAmendmentReasons.Count < 4 Then
            BindingNavigatorAddNewItem.Enabled = True
        End If
    End Sub

    Private Sub dgvAmendmentReasons_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvAmendmentReasons.DataError
        ' Every data error is written to the error database. Administrators also get it through
        ' the no-prompt logger.
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(e.Exception)
        ErrorDatabase.LogException(e.Exception)
        e.Cancel = True
    End Sub


#End Region ' Methods

End Class
