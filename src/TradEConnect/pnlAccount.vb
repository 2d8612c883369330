Imports TradEConnectUC
Imports CalnoRix.Utilities

Public Class pnlAccount
    Inherits CalnoRix.Windows.Control.Base.PaneRight

#Region "Declaration"
    Private WithEvents mobjAccount As TradEConnectUC.Account
    Private mobjAccountMgr As AccountMgr
    Private WithEvents mfrmAccount As Account.frmAccount
    Private mstrAccountCRNumber As String
#End Region

#Region "Properties"
    Dim mbolItemExisted As Boolean = False
    Public WriteOnly Property AccountMgr(ByVal mobjAccountMgr As AccountMgr) As AccountMgr
        Set(ByVal Value As AccountMgr)
            Me.mobjAccountMgr = Value
        End Set
    End Property
    Public WriteOnly Property Account(ByVal mobjAccount As TradEConnectUC.Account) As TradEConnectUC.Account
        Set(ByVal Value As TradEConnectUC.Account)
            Me.mobjAccount = Value
        End Set
    End Property
    Public WriteOnly Property AccountCRNumber() As String
        Set(ByVal Value As String)
            mstrAccountCRNumber = Value
        End Set
    End Property
#End Region

#Region "Panel Sub Proc"

#Region "Add Button Sub Proc"

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Len treats an unset string as length 0, so a missing and an empty CR number both
            ' block adding. Exit Sub still runs the Finally block, which restores the cursor.
            If Len(mstrAccountCRNumber) = 0 Then
                MessageBox.Show("Please Setup Company Profile first.", "Add New Account", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            mobjAccount = New TradEConnectUC.Account
            mobjAccount.AccountTypeForMenu = pstrAccountType
            mfrmAccount = New Account.frmAccount(mobjAccount)
            mfrmAccount.CurrentAccountType = pstrAccountType
            mfrmAccount.CurrentUserID = pstrUserID
            mfrmAccount.AccountCRNumber = mstrAccountCRNumber
            ' ShowDialog blocks until the form closes. Meanwhile the new account is held in the
            ' WithEvents field, so its ObjectChanged events reach ObjectHasChange and a commit
            ' adds the row.
            mfrmAccount.ShowDialog()
            mfrmAccount = Nothing
            ' Clearing the field unhooks ObjectChanged, so this account no longer updates the
            ' list.
            mobjAccount = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & " Error has been logged.", "Account Panel")
            ' Every error is shown and written to the error database. The extra log without a
            ' prompt is only written for Windows administrators.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AddNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem.Click
        ' The menu item runs the button handler so both paths share the CR number check.
        btnAdd_Click(Me.btnAdd, System.EventArgs.Empty)
    End Sub

#End Region

#Region "Edit Button Sub Proc"

    Protected Overrides Sub EditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mobjAcccount As TradEConnectUC.Account
        Try
            ' The form field is reset to Nothing after each dialog, so this guard stops a second
            ' edit form opening while one is in use.
            If mfrmAccount Is Nothing Then
                If lvList.SelectedItems.Count > 0 Then
                    mobjAccountMgr = TradEConnectUC.AccountMgr.GetInstance()
                    mobjAcccount = mobjAccountMgr.Item(lvList.SelectedItems.Item(0).Tag)
                    ' Assigning to the WithEvents field hooks ObjectChanged, so saving the edit
                    ' updates this row through the eUnCommit branch of ObjectHasChange.
                    mobjAccount = mobjAccountMgr.Item(lvList.SelectedItems.Item(0).Tag)
                    ' The full record is loaded before the form opens, since the list is filled
                    ' from the manager's entries.
                    mobjAccount.LoadRecord()
                    mfrmAccount = New Account.frmAccount(mobjAccount)
                    mfrmAccount.AccountCRNumber = mstrAccountCRNumber
                    mfrmAccount.CurrentAccountType = pstrAccountType
                    mfrmAccount.CurrentUserID = pstrUserID
                    mfrmAccount.ShowDialog()
                    mfrmAccount = Nothing
                    mobjAcccount = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & " Error has been logged.", "Account Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        EditButton_Click(Me.btnEdit, System.EventArgs.Empty)
    End Sub

#End Region

#Region "Delete Button Sub Proc"

    Protected Overrides Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dilDeleteUser As DialogResult
        Dim mobjAcccount As TradEConnectUC.Account
        Try
            If lvList.SelectedItems.Count > 0 Then
                ' The row Tag holds the UserID set in LoadList and is the key into the manager.
                mobjAcccount = mobjAccountMgr.Item(lvList.SelectedItems.Item(0).Tag)
                ' Mid takes the first three characters of the role, so any role starting with
                ' "GEN" is denied. Users can never delete their own account, whatever their role.
                If mobjAcccount.UserID = pstrUserID Or Mid(pstrAccountType, 1, 3) = "GEN" Then
                    MessageBox.Show("Access is Denied.", "Delete User Profile", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    dilDeleteUser = MessageBox.Show("Do you want to delete the " & mobjAcccount.UserID & " User ID?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If dilDeleteUser = Windows.Forms.DialogResult.Yes Then
                        ' The record is deleted first. If Delete throws, the manager entry and the
                        ' list row are kept.
                        mobjAcccount.Delete()
                        mobjAccountMgr.Remove(mobjAcccount.UserID)
                        lvList.SelectedItems.Item(0).Remove()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & " Error has been logged.", "Account Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            mobjAcccount = Nothing
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        ' The menu goes through the same handler, so the delete rules apply even when the context
        ' menu is used.
        DeleteButton_Click(Me.btnDelete, System.EventArgs.Empty)
    End Sub


#End Region

#Region "Filters Button Sub Proc"
    Private Sub btnFilters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilters.Click
    End Sub
#End Region

#Region "ContextMenuStrip Event Proc"

    Private Sub lvList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvList.MouseClick
        Dim p As Point
        If lvList.Items.Count = -1 Then Exit Sub
        If e.Button = MouseButtons.Right Then
            p = lvList.DisplayRectangle.Location
            p.X += e.X : p.Y += e.Y
            ContextMenuStrip1.Show(lvList, p)
        End If
    End Sub

#End Region

#End Region

#Region "Panel Form Sub Proc"

#Region  "Load Title"

    Public Sub LoadTitle()
        btnDuplicate.Enabled = False
        btnPrint.Enabled = False
        btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        ' Space(120) pushes the active user and role text to the right of the caption.
        Me.PaneCaption2.Caption = "Account Profile |" & _
          Space(120) & "Active User : " & pstrUserID & " | Role: " & pstrAccountType
    End Sub


#End Region

#Region "Load List"

    Public Sub LoadList()
        Dim e As ColumnClickEventArgs
        Dim mobjAccount As TradEConnectUC.Account
        Dim myDictionaryEntry As DictionaryEntry
        Dim mitmList() As ListViewItem
        Dim mintCount As Integer
        Dim mintIndex As Integer
        Dim myDictionaryEntryEnumerator As IDictionaryEnumerator
        Try
            ' Called before GetInstance so the list is built after the refresh.
            TradEConnectUC.AccountMgr.GetInstanceRefresh()
            lvList.AllowColumnReorder = True
            lvList.Sorting = SortOrder.Ascending
            With lvList
                ' LoadList can run more than once, and columns are only added on the first run.
                If .Columns.Count = 0 Then
                    .Columns.Add("User ID", 100, HorizontalAlignment.Left)
                    .Columns.Add("Name 1", 150, HorizontalAlignment.Left)
                    .Columns.Add("Name 2", 150, HorizontalAlignment.Left)
                    .Columns.Add("Name 3", 150, HorizontalAlignment.Left)
                    .Columns.Add("Address 1", 100, HorizontalAlignment.Left)
                    .Columns.Add("Address 2", 100, HorizontalAlignment.Left)
                    .Columns.Add("Telephone Number", 130, HorizontalAlignment.Left)
                    .Columns.Add("Fax Number", 100, HorizontalAlignment.Left)
                    .Columns.Add("Email", 100, HorizontalAlignment.Left)
                    .Columns.Add("Password Change Date", 160, HorizontalAlignment.Left)
                    .Columns.Add("Role", 100, HorizontalAlignment.Left)
                    .Columns.Add("Department", 100, HorizontalAlignment.Left)
                    .Columns.Add("Nationality", 100, HorizontalAlignment.Left)
                    .Columns.Add("IC Number", 100, HorizontalAlignment.Left)
                    .Columns.Add("Mailbox ID", 100, HorizontalAlignment.Left)
                    .Columns.Add("Registration Date", 100, HorizontalAlignment.Left)
                End If
            End With
            lvList.Items.Clear()
            mobjAccountMgr = TradEConnectUC.AccountMgr.GetInstance()
            ' The array is sized to the manager count. With 0 accounts ReDim(-1) gives an empty
            ' array, and AddRange adds nothing.
            ReDim mitmList(mobjAccountMgr.Count - 1)
            mintIndex = 0
            myDictionaryEntryEnumerator = mobjAccountMgr.GetEnumerator
            Do While myDictionaryEntryEnumerator.MoveNext()
                myDictionaryEntry = CType(myDictionaryEntryEnumerator.Current, DictionaryEntry)
                mobjAccount = myDictionaryEntry.Value
                ' Sub-item 0 is the account's ToString text. The Tag keeps the UserID for lookups
                ' whatever that text shows.
                mitmList(mintIndex) = New ListViewItem(mobjAccount.ToString())
                mitmList(mintIndex).Tag = mobjAccount.UserID
                ' Sub-item indices 1 to 15 must follow the column order above. ObjectHasChange
                ' writes the same indices, so both places must change together.
                mitmList(mintIndex).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Name1))
                mitmList(mintIndex).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Name2))
                mitmList(mintIndex).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Name3))
                mitmList(mintIndex).SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Address1))
                mitmList(mintIndex).SubItems.Insert(5, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Address2))
                mitmList(mintIndex).SubItems.Insert(6, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.TelephoneNumber))
                mitmList(mintIndex).SubItems.Insert(7, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.FaxNumber))
                mitmList(mintIndex).SubItems.Insert(8, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Email))
                ' MinDate means no date was set, so a blank is shown instead of that date.
                If mobjAccount.PasswordChangeDate = CalnoRixConstant.MinDate Then
                    mitmList(mintIndex).SubItems.Insert(9, New ListViewItem.ListViewSubItem(Nothing, " "))
                Else
                    mitmList(mintIndex).SubItems.Insert(9, New ListViewItem.ListViewSubItem(Nothing, CStr(mobjAccount.PasswordChangeDate)))
                End If

                mitmList(mintIndex).SubItems.Insert(10, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Role))
                mitmList(mintIndex).SubItems.Insert(11, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Department))
                mitmList(mintIndex).SubItems.Insert(12, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.Nationality))
                mitmList(mintIndex).SubItems.Insert(13, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.ICNumber))
                mitmList(mintIndex).SubItems.Insert(14, New ListViewItem.ListViewSubItem(Nothing, mobjAccount.MailboxID))
                If mobjAccount.RegistrationDate = CalnoRixConstant.MinDate Then
                    mitmList(mintIndex).SubItems.Insert(15, New ListViewItem.ListViewSubItem(Nothing, " "))
                Else
                    mitmList(mintIndex).SubItems.Insert(15, New ListViewItem.ListViewSubItem(Nothing, CStr(mobjAccount.RegistrationDate)))
                End If
                mintIndex += 1
            Loop
            lvList.BeginUpdate()
            lvList.Items.AddRange(mitmList)
            lvList.EndUpdate()
            ' A click on column 0 is simulated so the list is sorted the same way a user click
            ' would sort it.
            e = New ColumnClickEventArgs(0)
            lvList_ColumnClick(lvList, e)
            ' General users get no add or delete button.
            If Mid(pstrAccountType, 1, 3) = "GEN" Then
                btnAdd.Enabled = False
                btnDelete.Enabled = False
            Else
                btnAdd.Enabled = True
                btnDelete.Enabled = True
            End If
            mintCount = 0
            ' The list was cleared before AddRange, so its count equals the array length. The
            ' array holds the same item objects, so selecting through it marks the logged-in
            ' user's row even after sorting has reordered the view.
            For mintCount = 0 To lvList.Items.Count - 1
                If mitmList(mintCount).Tag.ToString = pstrUserID Then
                    mitmList(mintCount).Selected = True
                    mintCount = 0
                    Exit For
                End If
            Next
            lvList.Focus()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & " Error has been logged.", "Account Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
        End Try
    End Sub

#End Region

#Region "Object Has Change Sub Proc"

    ''' <summary>
    ''' Handles changes raised by the account held in the WithEvents field. eCommit adds a new row
    ''' and the manager entry. eUnCommit rewrites the matching row. ePreCommit and any other change
    ''' are ignored.
    ''' </summary>
    Public Sub ObjectHasChange(ByVal sender As Object, ByVal e As TradEConnectUC.ChangedEventArgs)
        Dim mobjAccount As TradEConnectUC.Account
        Dim mitmList As ListViewItem
        Try
            mobjAccount = CType(sender, TradEConnectUC.Account)
            ' The record is reloaded so the row shows what was stored, not just what the form
            ' holds.
            mobjAccount.LoadRecord()
            Select Case e.Change
                Case ChangedEventArgs.eChange.eCommit
                    mobjAccountMgr.Add(mobjAccount)
                    mitmList = New ListViewItem(mobjAccount.ToString())
                    mitmList.Tag = mobjAccount.UserID
                    mitmList.SubItems.Add(mobjAccount.Name1)
                    mitmList.SubItems.Add(mobjAccount.Name2)
                    mitmList.SubItems.Add(mobjAccount.Name3)
                    mitmList.SubItems.Add(mobjAccount.Address1)
                    mitmList.SubItems.Add(mobjAccount.Address2)
                    mitmList.SubItems.Add(mobjAccount.TelephoneNumber)
                    mitmList.SubItems.Add(mobjAccount.FaxNumber)
                    mitmList.SubItems.Add(mobjAccount.Email)
                    mitmList.SubItems.Add(CStr(mobjAccount.PasswordChangeDate))
                    mitmList.SubItems.Add(mobjAccount.Role)
                    mitmList.SubItems.Add(mobjAccount.Department)
                    mitmList.SubItems.Add(mobjAccount.Nationality)
                    mitmList.SubItems.Add(mobjAccount.ICNumber)
                    mitmList.SubItems.Add(mobjAccount.MailboxID)
                    mitmList.SubItems.Add(CStr(mobjAccount.RegistrationDate))
                    lvList.Items.Add(mitmList)
                Case ChangedEventArgs.eChange.ePreCommit
                Case ChangedEventArgs.eChange.eUnCommit
                    ' Rows are matched by Tag against the UserID. Only the first match is updated.
                    For Each mitmList In lvList.Items
                        If Convert.ToString(mitmList.Tag) = mobjAccount.UserID Then
                            mitmList.SubItems.Item(1).Text = mobjAccount.Name1
                            mitmList.SubItems.Item(2).Text = mobjAccount.Name2
                            mitmList.SubItems.Item(3).Text = mobjAccount.Name3
                            mitmList.SubItems.Item(4).Text = mobjAccount.Address1
                            mitmList.SubItems.Item(5).Text = mobjAccount.Address2
                            mitmList.SubItems.Item(6).Text = mobjAccount.TelephoneNumber
                            mitmList.SubItems.Item(7).Text = mobjAccount.FaxNumber
                            mitmList.SubItems.Item(8).Text = mobjAccount.Email
                            mitmList.SubItems.Item(9).Text = Convert.ToDateTime(mobjAccount.PasswordChangeDate).ToString()
                            mitmList.SubItems.Item(10).Text = mobjAccount.Role
                            mitmList.SubItems.Item(11).Text = mobjAccount.Department
                            mitmList.SubItems.Item(12).Text = mobjAccount.Nationality
                            mitmList.SubItems.Item(13).Text = mobjAccount.ICNumber
                            mitmList.SubItems.Item(14).Text = mobjAccount.MailboxID
                            mitmList.SubItems.Item(15).Text = Convert.ToDateTime(mobjAccount.RegistrationDate).ToString()
                            Exit For
                        End If
                    Next
                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & " Error has been logged.", "Account Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Object Event Sub Proc"

    ''' <summary>
    ''' Fires only for the account currently assigned to mobjAccount.
    ''' </summary>
    Private Sub mobjAccount_ObjectChanged(ByVal sender As Object, ByVal e As TradEConnectUC.ChangedEventArgs) Handles mobjAccount.ObjectChanged
        ObjectHasChange(sender, e)
    End Sub

#End Region

End Class
