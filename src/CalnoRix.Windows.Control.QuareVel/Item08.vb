' A pane that shows a caller-supplied ItemCASCProductAdditionals collection in the grid
' dgvMotorVehicle and the navigator bnMotorVehicle, with both bound to one BindingSource. The
' collection comes in through the constructor or the PermitItemCASCProductAdditionals property,
' and Bind_Controls must be called after that to build the binding and the two code columns. The
' flag mbolListLoaded makes that setup run only once. The add, row-leave and delete handlers
' switch AllowUserToAddRows on or off against a limit of 50 rows.
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base

Public Class Item08
    Inherits PaneCaption

    Private mobjItemCASCProductAdditionals As ItemCASCProductAdditionals

    Private mbsCASCProductAdditionals As BindingSource

    Private mcolCASCCode1 As DataGridViewTextBoxColumn
    Private mcolCASCCode2 As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Once True, later Bind_Controls calls do nothing, even if a different collection is assigned
    ''' through the property.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef objItemCASCProductAdditionals As ItemCASCProductAdditionals)
        ' This call is required by Windows Form Designer.
        InitializeComponent()
        Me.mobjItemCASCProductAdditionals = objItemCASCProductAdditionals
    End Sub

    Public Property PermitItemCASCProductAdditionals() As ItemCASCProductAdditionals
        Get
            Return mobjItemCASCProductAdditionals
        End Get
        Set(ByVal Value As ItemCASCProductAdditionals)
            Me.mobjItemCASCProductAdditionals = Value
        End Set
    End Property

    Private Sub Item08_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then

                mbsCASCProductAdditionals = New BindingSource
                mbsCASCProductAdditionals.DataSource = mobjItemCASCProductAdditionals

                ' For example, a collection of 50 items starts with no new-row placeholder, while
                ' one of 49 items starts with the placeholder shown.
                If mbsCASCProductAdditionals.Count >= 50 Then
                    dgvMotorVehicle.AllowUserToAddRows = False
                Else
                    dgvMotorVehicle.AllowUserToAddRows = True
                End If

                dgvMotorVehicle.DataSource = mbsCASCProductAdditionals

                bnMotorVehicle.BindingSource = mbsCASCProductAdditionals

                dgvMotorVehicle.Refresh()

                ' Binding the grid auto-generates a column per public property, so clearing here
                ' leaves only the two columns defined below.
                dgvMotorVehicle.Columns.Clear()

                mcolCASCCode1 = New DataGridViewTextBoxColumn
                mcolCASCCode1.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                ' DataPropertyName must match a property name on the bound item type, or the
                ' column shows blank.
                mcolCASCCode1.DataPropertyName = "CASCCodeOne"
                mcolCASCCode1.HeaderText = "Engine No"
                mcolCASCCode1.Name = "CASCCodeOne"
                dgvMotorVehicle.Columns.Add(mcolCASCCode1)

                mcolCASCCode2 = New DataGridViewTextBoxColumn
                mcolCASCCode2.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolCASCCode2.DataPropertyName = "CASCCodeTwo"
                mcolCASCCode2.HeaderText = "Chassis No"
                mcolCASCCode2.Name = "CASCCodeTwo"
                dgvMotorVehicle.Columns.Add(mcolCASCCode2)

                mbolListLoaded = True

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()
        Try

            Load_List_Choices()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub dgvMotorVehicle_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMotorVehicle.RowLeave

        ' RowCount includes the new-row placeholder while AllowUserToAddRows is True, so 50 data
        ' rows plus the placeholder gives 51 and trips this check.
        If dgvMotorVehicle.RowCount > 50 Then
            MessageBox.Show("Maximun records (50) reached.")
            dgvMotorVehicle.AllowUserToAddRows = False
        End If

    End Sub

    Private Sub dgvMotorVehicle_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvMotorVehicle.RowsRemoved

    End Sub

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click

        mobjItemCASCProductAdditionals.Clear()
        dgvMotorVehicle.Rows.Clear()
        ' False tells the grid and navigator that only the list contents changed, not the item
        ' properties, so they re-read the now-empty list.
        mbsCASCProductAdditionals.ResetBindings(False)

    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click

        ' Adding is enabled again once a delete drops the count below 50.
        If dgvMotorVehicle.RowCount < 50 Then
            dgvMotorVehicle.AllowUserToAddRows = True
        End If

    End Sub

    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown

        ' MouseDown fires before the button's Click, so the limit is checked before the navigator
        ' handles the add.
        If dgvMotorVehicle.RowCount >= 50 Then
            MessageBox.Show("Maximun records (50) reached.")
            dgvMotorVehicle.AllowUserToAddRows = False
        End If

    End Sub

End Class
