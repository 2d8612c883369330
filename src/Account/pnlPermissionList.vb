' Shows an account-type combo box and a read-only grid with a navigator that lists the menu
' functions granted to the chosen type. The host sets the account, the binding source and the
' combo's list data through properties, then calls Bind_Controls. Bind_Controls builds the grid
' once and copies the account's menu type into the combo. Validation, a selection change, the
' account-type dialog button and Refresh_Access_Rights_List all end in cmbAccountType_Validated.
' That handler writes the combo text back to the account and replaces the binding source's data
' with a fresh UIMenus list for that type.
Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

Public Class pnlPermissionList
    Inherits CalnoRix.Windows.Control.Base.PaneControlBase
    ''' <summary>
    ''' Bind_Controls reads AccountTypeForMenu from this account into the combo, and every
    ''' validation overwrites it with the combo text. Set it through CodeAccount before either runs,
    ''' because neither checks for Nothing.
    ''' </summary>
    Private WithEvents mobjAccount As TradEConnectUC.Account

    ''' <summary>
    ''' Shared by the grid and the navigator. The host can supply it through
    ''' BindingSourceAccessRights, and Load_Access_Rights_List swaps only its DataSource, so
    ''' bindings made to this instance keep working.
    ''' </summary>
    Private mbsAccessRights As BindingSource
    ''' <summary>
    ''' Most recent menu list built for the selected type. Each reload replaces it with a new
    ''' instance rather than updating it.
    ''' </summary>
    Private mobjAccessRights As UIMenus
    Private mcolDescription As DataGridViewTextBoxColumn
    Private mcolChecked As DataGridViewCheckBoxColumn
    Private mcolUserID As DataGridViewTextBoxColumn
    Private mcolMenuID As DataGridViewTextBoxColumn
    Private mcolMenuUnderID As DataGridViewTextBoxColumn
    Private mcolMenuOrder As DataGridViewTextBoxColumn
    Private mcolMenuCaption As DataGridViewTextBoxColumn
    Private mcolMenuName As DataGridViewTextBoxColumn
    Private mcolMenuShortcut As DataGridViewTextBoxColumn
    Private mcolEnabled As DataGridViewCheckBoxColumn
    Private mcolGroupNumber As DataGridViewTextBoxColumn
    Private mcolForUserMaintenance As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The combo's list data is read only when Load_List_Choices or Reload_Account_Type runs, so a
    ''' value set later shows up only after one of them runs again.
    ''' </summary>
    Private mtblAccountType As DataTable
    Private mastrAccountType() As String
    Private mdaAccountType As CalnoRixDataAccess
    ''' <summary>
    ''' Guards the one-time combo and column setup in Load_List_Choices. Once it is True, later
    ''' calls only refresh the bindings.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Holds the last combo text passed to the account-type dialog by LoadAccountType.
    ''' Reload_Account_Type declares a local with the same name, which hides this field there.
    ''' </summary>
    Private strAccountType As String = ""

    Public Property CodeAccount() As TradEConnectUC.Account
        Get
            Return mobjAccount
        End Get
        Set(ByVal Value As TradEConnectUC.Account)
            mobjAccount = Value
        End Set
    End Property

    Public ReadOnly Property AccessRights() As UIMenus
        Get
            ' Returns Nothing when the DataSource is empty. It throws if no binding source has
            ' been set or created yet, and it fails the cast if the DataSource is not a UIMenus.
            Return CType(mbsAccessRights.DataSource, UIMenus)
        End Get
    End Property

    Public Property BindingSourceAccessRights() As BindingSource
        Get
            Return mbsAccessRights
        End Get
        Set(ByVal Value As BindingSource)
            mbsAccessRights = Value
        End Set
    End Property
    Public WriteOnly Property AccountTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblAccountType = Value
        End Set
    End Property
    Public WriteOnly Property AccountTypeDataString() As String()
        Set(ByVal Value As String())
            mastrAccountType = Value
        End Set
    End Property
    Public WriteOnly Property AccountTypeDataAccess() As CalnoRixDataAccess
        Set(ByVal Value As CalnoRixDataAccess)
            mdaAccountType = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the combo and builds the grid columns only on the first call. Later calls just make
    ''' bound controls re-read the binding source's current list.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If mbolListLoaded = False Then
                ' Clear existing content
                cmbAccountType.SelectedIndex = -1
                cmbAccountType.Items.Clear()

                ' Load Account Type list
                cmbAccountType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ArrayString
                ' The string array is loaded first, and a data table is assigned on top of it only
                ' when one was supplied.
                cmbAccountType.SourceDataString = mastrAccountType
                If Not mtblAccountType Is Nothing Then
                    cmbAccountType.SourceDataTable = mtblAccountType
                End If
                ' The grid and navigator bind to whatever BindingSource the field holds at this
                ' moment. If it is Nothing here, the one that Load_Access_Rights_List creates
                ' later is not attached to them.
                dgvPermission.DataSource = mbsAccessRights
                bnPermissionList.BindingSource = mbsAccessRights

                ' Customize columns for grid 
                dgvPermission.Columns.Clear()

                ' Description is the only visible text column and has a fixed width. The check box
                ' column after it completes the visible pair.
                mcolDescription = New DataGridViewTextBoxColumn()
                mcolDescription.Width = 400
                mcolDescription.DataPropertyName = "Description" 'Binding Property
                mcolDescription.HeaderText = "Function"
                mcolDescription.Name = "Description"
                mcolDescription.ReadOnly = True
                dgvPermission.Columns.Add(mcolDescription)

                ' Although it is shown as a check box, the column is read-only, so access is
                ' displayed here but not toggled in the grid.
                mcolChecked = New DataGridViewCheckBoxColumn()
                mcolChecked.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolChecked.DataPropertyName = "GotAccess" 'Binding Property
                mcolChecked.HeaderText = "Enable"
                mcolChecked.Name = "GotAccess"
                mcolChecked.ReadOnly = True
                dgvPermission.Columns.Add(mcolChecked)

                ' The hidden columns keep the other row properties bound without showing them. The
                ' field mcolUserID holds the AccountType column.
                mcolUserID = New DataGridViewTextBoxColumn()
                mcolUserID.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolUserID.DataPropertyName = "AccountType" 'Binding Property
                mcolUserID.HeaderText = "Account Type"
                mcolUserID.Name = "AccountType"
                mcolUserID.ReadOnly = True
                mcolUserID.Visible = False
                dgvPermission.Columns.Add(mcolUserID)

                mcolMenuID = New DataGridViewTextBoxColumn()
                mcolMenuID.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolMenuID.DataPropertyName = "MenuID" 'Binding Property
                mcolMenuID.HeaderText = "Menu ID"
                mcolMenuID.Name = "MenuID"
                mcolMenuID.ReadOnly = True
                mcolMenuID.Visible = False
                dgvPermission.Columns.Add(mcolMenuID)

                mcolMenuUnderID = New DataGridViewTextBoxColumn()
                mcolMenuUnderID.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolMenuUnderID.DataPropertyName = "MenuUnderID" 'Binding Property
                mcolMenuUnderID.HeaderText = "Menu Under ID"
                mcolMenuUnderID.Name = "MenuUnderID"
                mcolMenuUnderID.ReadOnly = True
                mcolMenuUnderID.Visible = False
                dgvPermission.Columns.Add(mcolMenuUnderID)

                mcolMenuOrder = New DataGridViewTextBoxColumn()
                mcolMenuOrder.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolMenuOrder.DataPropertyName = "MenuOrder" 'Binding Property
                mcolMenuOrder.HeaderText = "Menu Order"
                mcolMenuOrder.Name = "MenuOrder"
                mcolMenuOrder.ReadOnly = True
                mcolMenuOrder.Visible = False
                dgvPermission.Columns.Add(mcolMenuOrder)

                mcolMenuCaption = New DataGridViewTextBoxColumn()
                mcolMenuCaption.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolMenuCaption.DataPropertyName = "MenuCaption" 'Binding Property
                mcolMenuCaption.HeaderText = "Menu Caption"
                mcolMenuCaption.Name = "MenuCaption"
                mcolMenuCaption.ReadOnly = True
                mcolMenuCaption.Visible = False
                dgvPermission.Columns.Add(mcolMenuCaption)

                mcolMenuName = New DataGridViewTextBoxColumn()
                mcolMenuName.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolMenuName.DataPropertyName = "MenuName" 'Binding Property
                mcolMenuName.HeaderText = "Menu Name"
                mcolMenuName.Name = "MenuName"
                mcolMenuName.ReadOnly = True
                mcolMenuName.Visible = False
                dgvPermission.Columns.Add(mcolMenuName)

                mcolMenuShortcut = New DataGridViewTextBoxColumn()
                mcolMenuShortcut.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolMenuShortcut.DataPropertyName = "MenuShortcut" 'Binding Property
                mcolMenuShortcut.HeaderText = "Menu Shortcut"
                mcolMenuShortcut.Name = "MenuShortcut"
                mcolMenuShortcut.ReadOnly = True
                mcolMenuShortcut.Visible = False
                dgvPermission.Columns.Add(mcolMenuShortcut)

                mcolEnabled = New DataGridViewCheckBoxColumn()
                mcolEnabled.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolEnabled.DataPropertyName = "Enabled" 'Binding Property
                mcolEnabled.HeaderText = "Enabled"
                mcolEnabled.Name = "Enabled"
                mcolEnabled.ReadOnly = True
                mcolEnabled.Visible = False
                dgvPermission.Columns.Add(mcolEnabled)

                mcolGroupNumber = New DataGridViewTextBoxColumn()
                mcolGroupNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolGroupNumber.DataPropertyName = "GroupNumber" 'Binding Property
                mcolGroupNumber.HeaderText = "Group Number"
                mcolGroupNumber.Name = "GroupNumber"
                mcolGroupNumber.ReadOnly = True
                mcolGroupNumber.Visible = False
                dgvPermission.Columns.Add(mcolGroupNumber)

                mcolForUserMaintenance = New DataGridViewTextBoxColumn()
                mcolForUserMaintenance.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                mcolForUserMaintenance.DataPropertyName = "ForUserMaintenance" 'Binding Property
                mcolForUserMaintenance.HeaderText = "For User Maintenance"
                ' This Name contains spaces and differs from its DataPropertyName, so lookups by
                ' column name must use the spaced form.
                mcolForUserMaintenance.Name = "For User Maintenance"
                mcolForUserMaintenance.ReadOnly = True
                mcolForUserMaintenance.Visible = False
                dgvPermission.Columns.Add(mcolForUserMaintenance)

                mbolListLoaded = True
            Else
                ' Passing False refreshes values only, because the columns built on the first call
                ' stay valid.
                mbsAccessRights.ResetBindings(False)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The host calls this after setting the properties. It loads the choices, shows the account's
    ''' stored menu type, marks the combo mandatory, then calls the validation handler directly so
    ''' the grid fills without waiting for focus to leave the combo.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Load Choices
            Load_List_Choices()
            ' Select Item
            With mobjAccount
                ' Select Account Type
                cmbAccountType.Text = .AccountTypeForMenu

            End With
            ' Control all mandatory fields
            cmbAccountType.Mandatory = True
            ' Validate Account Code
            cmbAccountType_Validated(cmbAccountType, EventArgs.Empty)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnAccountType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccountType.Click
        LoadAccountType()
    End Sub

    ''' <summary>
    ''' Opens the account-type dialog with the current combo text. The Finally block reloads the
    ''' access-rights list, so the grid reflects any changes made in the dialog even when opening it
    ''' failed.
    ''' </summary>
    Private Sub LoadAccountType()
        Dim frmAccountType As AccountType.frmAccountType

        Try
            ' Set Cursor to hourglass
            Me.Cursor = Cursors.WaitCursor
            strAccountType = cmbAccountType.Text
            frmAccountType = New AccountType.frmAccountType(strAccountType)
            ' ShowDialog blocks until the dialog closes. Dispose is then called because a form
            ' shown modally is not disposed when it closes.
            frmAccountType.ShowDialog()
            frmAccountType.Dispose()

        Catch ex As Exception
            frmAccountType = Nothing
            ' The exception is not rethrown. It is written to the exception event log only for
            ' users in the Windows Administrator role, while the error database always receives
            ' it.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            frmAccountType = Nothing
            ' Set Cursor back to normal
            Me.Cursor = Cursors.Default
            Me.Refresh_Access_Rights_List()
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the combo items from the current array and table while keeping what the user had
    ''' chosen. The text is saved before the clear and restored afterwards. The grid is not reloaded
    ''' here.
    ''' </summary>
    Public Sub Reload_Account_Type()
        Dim strAccountType As String = ""
        ' Clear existing content
        strAccountType = cmbAccountType.Text
        cmbAccountType.SelectedIndex = -1
        cmbAccountType.Items.Clear()

        ' Load Account Type list
        cmbAccountType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ArrayString
        cmbAccountType.SourceDataString = mastrAccountType
        If Not mtblAccountType Is Nothing Then
            cmbAccountType.SourceDataTable = mtblAccountType
        End If
        cmbAccountType.Text = strAccountType
    End Sub

    ''' <summary>
    ''' Reruns the validation handler with the combo's current text, which rebuilds and rebinds the
    ''' menu list for that type.
    ''' </summary>
    Public Sub Refresh_Access_Rights_List()
        Me.cmbAccountType_Validated(cmbAccountType, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Assigns a new UIMenus built for the given type as the DataSource. It creates a BindingSource
    ''' only when none exists yet, and controls already bound to the old instance are unaffected.
    ''' </summary>
    Public Sub Load_Access_Rights_List(ByVal strAccountType As String)
        If mbsAccessRights Is Nothing Then
            mbsAccessRights = New BindingSource()
        End If
        mobjAccessRights = New UIMenus(True, strAccountType)
        mbsAccessRights.DataSource = mobjAccessRights
    End Sub

    ''' <summary>
    ''' Also called directly from Bind_Controls, Refresh_Access_Rights_List and
    ''' SelectedIndexChanged. The sender must be a CalnoRixComboBox, or the cast throws.
    ''' </summary>
    Private Sub cmbAccountType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    cmbAccountType.Validated
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        ' The cast assumes the sender is the account-type combo, which is what every direct caller
        ' in this class passes.
        cmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            ' The text is written back before the list loads, so the account keeps the new type
            ' even if loading fails. An empty text is stored and loaded unchanged.
            mobjAccount.AccountTypeForMenu = cmb.Text
            Load_Access_Rights_List(cmb.Text)
            ' Refresh only repaints the grid, because the new rows arrive through the DataSource
            ' change above.
            dgvPermission.Refresh()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A selection change reloads the list at once instead of waiting for focus to leave the combo.
    ''' </summary>
    Private Sub cmbAccountType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAccountType.SelectedIndexChanged
        Me.cmbAccountType_Validated(cmbAccountType, EventArgs.Empty)
    End Sub

End Class
