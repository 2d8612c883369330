' A Windows Forms panel that lists Singapore place codes held by the SingaporePlaceMgr singleton
' in a ListView. The user can add, edit, duplicate and delete them through modal frmSingaporePlace
' dialogs. LoadList rebuilds every row from the manager and tags each row with InhouseShortCode
' plus PlaceCode so later handlers can find the record again. Records opened for add or edit sit
' in the WithEvents field mobjSingaporePlace, so their ObjectChanged events reach ObjectHasChange,
' which updates the manager and the list in place. Duplicates use local objects and show up only
' through a full reload. Context-menu entries call the matching button handlers.
Imports TradEConnectUC
Imports TradEConnectDC

Public Class pnlSingaporePlace

#Region "Global Variable"
    ''' <summary>
    ''' Because it is WithEvents, whichever object is assigned here raises ObjectChanged into
    ''' mobjSingaporePlace_ObjectChanged. btnAdd_Click and EditButton_Click assign to it before
    ''' showing the dialog so the dialog's saves reach ObjectHasChange.
    ''' </summary>
    Private WithEvents mobjSingaporePlace As TradEConnectUC.SingaporePlace
    Private mobjSingaporePlaceMgr As SingaporePlaceMgr
    ''' <summary>
    ''' Held while a dialog is open. EditButton_Click only opens a new editor when this is Nothing,
    ''' and both the Closed handler and the callers clear it afterwards.
    ''' </summary>
    Private WithEvents mfrmSingaporePlace As SingaporePlace.frmSingaporePlace
    ''' <summary>
    ''' Set by ObjectHasChange when an Add fails. btnAdd_Click reads it after its dialog closes to
    ''' reopen an empty form once, then clears it.
    ''' </summary>
    Private mbolItemExisted As Boolean = False
    ''' <summary>
    ''' A standalone bar until MainProgressBar supplies another one. LoadList drives whichever
    ''' instance is held here.
    ''' </summary>
    Private mobjProgressBar As New ProgressBar
#End Region

#Region "Property"
    Public WriteOnly Property SingaporePlace(ByVal mobjSingaporePlace As TradEConnectUC.SingaporePlace) As TradEConnectUC.SingaporePlace
        Set(ByVal Value As TradEConnectUC.SingaporePlace)
            Me.mobjSingaporePlace = Value
        End Set
    End Property
    Public WriteOnly Property SingaporePlaceMgr(ByVal mobjSingaporePlaceMgr As SingaporePlaceMgr) As SingaporePlaceMgr
        Set(ByVal Value As SingaporePlaceMgr)
            Me.mobjSingaporePlaceMgr = Value
        End Set
    End Property
    ''' <summary>
    ''' Lets the host replace the default bar so LoadList's progress shows on the host's bar.
    ''' </summary>
    Public WriteOnly Property MainProgressBar() As ProgressBar
        Set(ByVal Value As ProgressBar)
            mobjProgressBar = Value
        End Set
    End Property
#End Region

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try

            Me.Cursor = Cursors.WaitCursor

            ' A fresh object is created each time so the dialog starts blank. Assigning it to the
            ' WithEvents field wires its Add event to ObjectHasChange.
            mobjSingaporePlace = New TradEConnectUC.SingaporePlace
            mfrmSingaporePlace = New SingaporePlace.frmSingaporePlace(mobjSingaporePlace)
            ' ShowDialog blocks until the form closes, so any Add raised while it is open has
            ' already run through ObjectHasChange, and set the retry flag if needed, before the
            ' next line.
            mfrmSingaporePlace.ShowDialog()
            mfrmSingaporePlace = Nothing

            'Reset to null
            mobjSingaporePlace = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Singapore Place Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
            ' Retry path for a rejected Add. For example, the first save fails and the flag
            ' becomes True, so the form reopens once. The flag is reset to False after that second
            ' dialog, so even a second failure does not open a third form.
            If mbolItemExisted = True Then
                Me.Cursor = Cursors.WaitCursor
                mobjSingaporePlace = New TradEConnectUC.SingaporePlace
                mfrmSingaporePlace = New SingaporePlace.frmSingaporePlace(mobjSingaporePlace)
                mfrmSingaporePlace.ShowDialog()
                mfrmSingaporePlace = Nothing
                mbolItemExisted = False
                Me.Cursor = Cursors.Default
            End If
        End Try
    End Sub

    Private Sub AddNewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNewToolStripMenuItem.Click
        ' The context-menu entry reuses the button handler, so both paths share the same dialog
        ' and retry behaviour.
        btnAdd_Click(btnAdd, EventArgs.Empty)
    End Sub

    Protected Overrides Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Skips opening another editor while one is still referenced by the field.
            If mfrmSingaporePlace Is Nothing Then
                If lvList.SelectedItems.Count > 0 Then

                    ' The tag is the InhouseShortCode followed by the PlaceCode, for example "ABC"
                    ' and "X1" give "ABCX1", the key SingaporePlaceMgr holds the place under.
                    ' Delete, Duplicate and the Update match in ObjectHasChange rely on this form.
                    mobjSingaporePlace = mobjSingaporePlaceMgr.Item(lvList.SelectedItems(0).Tag)
                    ' LoadRecord is called on the instance the manager already holds, so the
                    ' editor sees the full record. As that instance is now the WithEvents field,
                    ' an Update raised by the form reaches ObjectHasChange and rewrites the
                    ' matching row.
                    mobjSingaporePlace.LoadRecord()
                    mfrmSingaporePlace = New SingaporePlace.frmSingaporePlace(mobjSingaporePlace)
                    mfrmSingaporePlace.ShowDialog()
                    mfrmSingaporePlace = Nothing

                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Singapore Place Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        EditButton_Click(btnEdit, EventArgs.Empty)
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objSingaporePlace As TradEConnectUC.SingaporePlace
        Dim deleteResult As DialogResult
        Try
            If lvList.SelectedItems.Count > 0 Then
                ' Nothing happens without a selected row. Only the first selected row is used even
                ' if several are selected.
                objSingaporePlace = mobjSingaporePlaceMgr.Item(lvList.SelectedItems(0).Tag)
                deleteResult = MessageBox.Show("Do you want to delete the " & objSingaporePlace.InhouseShortCode & " Place?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If deleteResult = Windows.Forms.DialogResult.Yes Then
                    ' Delete runs first. If it throws, the catch leaves both the manager entry and
                    ' the row in place, so the list stays in step with the manager.
                    objSingaporePlace.Delete()
                    mobjSingaporePlaceMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()

                    ' The count is read from the manager after Remove, so it matches the rows left
                    ' in the list.
                    Me.PaneCaption2.Caption = "Singapore Place Code |                                                                                                   Total Record Found : " & mobjSingaporePlaceMgr.Count
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Singapore Place Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        DeleteButton_Click(btnDelete, EventArgs.Empty)
    End Sub

    Private Sub btnFilters_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilters.Click

    End Sub

    Private Sub btnDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDuplicate.Click
        Try
            ' A new object is built from the selected record's InhouseShortCode and loaded, rather
            ' than reusing the manager's instance. With no selected row, SelectedItems(0) throws
            ' and the error is reported, but the Finally block still reloads.
            Dim objSingaporePlace As New TradEConnectUC.SingaporePlace(mobjSingaporePlaceMgr.Item(lvList.SelectedItems(0).Tag).InhouseShortCode)
            Dim objSingaporePlacedup As TradEConnectUC.SingaporePlace
            Dim frmSingaporePlace As SingaporePlace.frmSingaporePlace
            objSingaporePlace.LoadRecord()
            ' The copy and its form are locals, not the WithEvents field, so changes saved from
            ' this dialog never reach ObjectHasChange.
            objSingaporePlacedup = objSingaporePlace.DuplicateRecord(objSingaporePlace.InhouseShortCode, objSingaporePlace.PlaceCode)
            frmSingaporePlace = New SingaporePlace.frmSingaporePlace(objSingaporePlacedup)
            frmSingaporePlace.TaskName = "Duplicate"
            frmSingaporePlace.ShowDialog()
            frmSingaporePlace = Nothing
            objSingaporePlace = Nothing
            objSingaporePlacedup = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Singapore Place Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Runs whether or not the duplicate succeeded. The manager is fetched again and
            ' refreshed, and the whole list is rebuilt, because nothing updated the rows while the
            ' dialog was open.
            mobjSingaporePlaceMgr = TradEConnectUC.SingaporePlaceMgr.GetInstance
            mobjSingaporePlaceMgr.Refresh()
            LoadList()
        End Try
    End Sub

    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuplicateToolStripMenuItem.Click
        btnDuplicate_Click(btnDuplicate, EventArgs.Empty)
    End Sub

    Private Sub lvList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvList.MouseClick
        If lvList.Items.Count = -1 Then
            Exit Sub
        End If

        ' Only a right click opens the context menu. The click point is offset by the display
        ' rectangle origin so the menu appears at the pointer within lvList.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim startingPoint As Point
            startingPoint = lvList.DisplayRectangle.Location
            startingPoint.X = startingPoint.X + e.X
            startingPoint.Y = startingPoint.Y + e.Y

            ContextMenuStrip1.Show(lvList, startingPoint)
        End If
    End Sub

    Public Sub LoadTitle()
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Singapore Place Code"
        TradEConnectUC.SingaporePlaceMgr.GetInstanceRefresh()
    End Sub

    ''' <summary>
    ''' Items are built into an array first and added with one AddRange between BeginUpdate and
    ''' EndUpdate, so the control repaints once rather than once per row.
    ''' </summary>
    Public Sub LoadList()
        Dim item As ListViewItem()
        Dim lvLoop As Integer
        Dim objSingaporePlace As TradEConnectUC.SingaporePlace
        Dim enumCollection As Collections.IDictionaryEnumerator
        Dim enumEntry As Collections.DictionaryEntry
        Try

            mobjProgressBar.Visible = True
            mobjProgressBar.Step = 1
            mobjProgressBar.Value = 0

            lvList.AllowColumnReorder = True
            lvList.Sorting = SortOrder.Ascending

            ' Columns are added only on the first load. Later reloads keep them, along with any
            ' reordering the user made, since AllowColumnReorder is on.
            If lvList.Columns.Count = 0 Then

                With lvList
                    ' This column order must match the subitem order built below and the
                    ' SubItems(1) to SubItems(13) indexes used in ObjectHasChange.
                    .Columns.Add("Inhouse/Short Code", 120, HorizontalAlignment.Left)
                    .Columns.Add("Code", 120, HorizontalAlignment.Left)
                    .Columns.Add("Description", 550, HorizontalAlignment.Left)
                    .Columns.Add("Name/Address 1", 250, HorizontalAlignment.Left)
                    .Columns.Add("Name/Address 2", 250, HorizontalAlignment.Left)
                    .Columns.Add("Name/Address 3", 250, HorizontalAlignment.Left)
                    .Columns.Add("Category", 120, HorizontalAlignment.Left)
                    .Columns.Add("ReleaseNumber", 100, HorizontalAlignment.Left)
                    .Columns.Add("ReleaseDate", 100, HorizontalAlignment.Left)
                    .Columns.Add("PreviousReleaseNumber", 100, HorizontalAlignment.Left)
                    .Columns.Add("PreviousReleaseDate", 100, HorizontalAlignment.Left)
                    .Columns.Add("ReferenceID", 150, HorizontalAlignment.Left)
                    .Columns.Add("EffectiveDate", 100, HorizontalAlignment.Left)
                    .Columns.Add("ExpiryDate", 100, HorizontalAlignment.Left)
                End With

            End If

            lvList.Items.Clear()

            mobjSingaporePlaceMgr = TradEConnectUC.SingaporePlaceMgr.GetInstance
            ' Maximum equals the record count, so one PerformStep per record fills the bar
            ' exactly.
            mobjProgressBar.Maximum = mobjSingaporePlaceMgr.Count
            ' The array is sized to the manager count, so 3 records give indexes 0 to 2. With 0
            ' records, ReDim item(-1) yields an empty array and AddRange adds nothing.
            ReDim item(mobjSingaporePlaceMgr.Count - 1)
            lvLoop = 0

            enumCollection = mobjSingaporePlaceMgr.GetEnumerator
            While enumCollection.MoveNext
                enumEntry = enumCollection.Current
                objSingaporePlace = enumEntry.Value

                ' Column 0 shows the record's ToString, not a named field. The Tag built next is
                ' the lookup key used by Edit, Delete and Duplicate.
                item(lvLoop) = New ListViewItem(objSingaporePlace.ToString)
                item(lvLoop).Tag = objSingaporePlace.InhouseShortCode & objSingaporePlace.PlaceCode
                item(lvLoop).SubItems.Add(objSingaporePlace.PlaceCode)
                item(lvLoop).SubItems.Add(objSingaporePlace.PlaceDescription)
                item(lvLoop).SubItems.Add(objSingaporePlace.PlaceNameAddress1)
                item(lvLoop).SubItems.Add(objSingaporePlace.PlaceNameAddress2)
                item(lvLoop).SubItems.Add(objSingaporePlace.PlaceNameAddress3)
                item(lvLoop).SubItems.Add(objSingaporePlace.PlaceCategory)
                item(lvLoop).SubItems.Add(objSingaporePlace.ReleaseNumber)
                item(lvLoop).SubItems.Add(objSingaporePlace.ReleaseDate)
                item(lvLoop).SubItems.Add(objSingaporePlace.PreviousReleaseNumber)
                item(lvLoop).SubItems.Add(objSingaporePlace.PreviousReleaseDate)
                item(lvLoop).SubItems.Add(objSingaporePlace.ReferenceID)
                item(lvLoop).SubItems.Add(objSingaporePlace.EffectiveDate)
                item(lvLoop).SubItems.Add(objSingaporePlace.ExpiryDate)
                lvLoop = lvLoop + 1
                mobjProgressBar.PerformStep()
            End While

            lvList.BeginUpdate()
            lvList.Items.AddRange(item)
            lvList.EndUpdate()
            Dim temp As New ColumnClickEventArgs(0)
            ' Passes column 0 to lvList_ColumnClick as if the first header had been clicked, so
            ' that handler's ordering is applied after every reload.
            lvList_ColumnClick(lvList, temp)

            mobjProgressBar.Visible = False
            lvList.Focus()
            Me.PaneCaption2.Caption = "Singapore Place Code |                                                                                                   Total Record Found : " & mobjSingaporePlaceMgr.Count
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Singapore Place Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles change events from the record in mobjSingaporePlace. Add puts the record in the
    ''' manager and appends a row built the same way as in LoadList. Update rewrites the cells of
    ''' the row whose Tag matches.
    ''' </summary>
    Public Sub ObjectHasChange(ByVal sender As Object, ByVal e As ChangedEventArgs)
        Dim objSingaporePlace As TradEConnectUC.SingaporePlace
        Dim item As ListViewItem
        Try
            objSingaporePlace = CType(sender, TradEConnectUC.SingaporePlace)

            Select Case e.Change
                Case ChangedEventArgs.eChange.Add
                    ' The manager Add comes before the row is built. If it throws, no row is added
                    ' and the catch below sets the retry flag instead.
                    mobjSingaporePlaceMgr.Add(objSingaporePlace)
                    item = New ListViewItem(objSingaporePlace.ToString)
                    item.Tag = objSingaporePlace.InhouseShortCode & objSingaporePlace.PlaceCode
                    item.SubItems.Add(objSingaporePlace.PlaceCode)
                    item.SubItems.Add(objSingaporePlace.PlaceDescription)
                    item.SubItems.Add(objSingaporePlace.PlaceNameAddress1)
                    item.SubItems.Add(objSingaporePlace.PlaceNameAddress2)
                    item.SubItems.Add(objSingaporePlace.PlaceNameAddress3)
                    item.SubItems.Add(objSingaporePlace.PlaceCategory)
                    item.SubItems.Add(objSingaporePlace.ReleaseNumber)
                    item.SubItems.Add(objSingaporePlace.ReleaseDate)
                    item.SubItems.Add(objSingaporePlace.PreviousReleaseNumber)
                    item.SubItems.Add(objSingaporePlace.PreviousReleaseDate)
                    item.SubItems.Add(objSingaporePlace.ReferenceID)
                    item.SubItems.Add(objSingaporePlace.EffectiveDate)
                    item.SubItems.Add(objSingaporePlace.ExpiryDate)

                    lvList.Items.Add(item)
                Case ChangedEventArgs.eChange.Update
                    For Each item In lvList.Items
                        ' Matching uses the same key as the Tag. Only the first match is
                        ' updated. Column 0 text is not rewritten.
                        If Convert.ToString(item.Tag) = objSingaporePlace.InhouseShortCode & objSingaporePlace.PlaceCode Then
                            item.SubItems(1).Text = objSingaporePlace.PlaceCode
                            item.SubItems(2).Text = objSingaporePlace.PlaceDescription
                            item.SubItems(3).Text = objSingaporePlace.PlaceNameAddress1
                            item.SubItems(4).Text = objSingaporePlace.PlaceNameAddress2
                            item.SubItems(5).Text = objSingaporePlace.PlaceNameAddress3
                            item.SubItems(6).Text = objSingaporePlace.PlaceCategory
                            item.SubItems(7).Text = objSingaporePlace.ReleaseNumber
                            item.SubItems(8).Text = objSingaporePlace.ReleaseDate
                            item.SubItems(9).Text = objSingaporePlace.PreviousReleaseNumber
                            item.SubItems(10).Text = objSingaporePlace.PreviousReleaseDate
                            item.SubItems(11).Text = objSingaporePlace.ReferenceID
                            item.SubItems(12).Text = objSingaporePlace.EffectiveDate
                            item.SubItems(13).Text = objSingaporePlace.ExpiryDate

                            Exit For
                        End If
                    Next item
            End Select

            ' The caption is refreshed for both cases. After an Update the count is unchanged;
            ' after an Add it includes the new record.
            Me.PaneCaption2.Caption = "Singapore Place Code |                                                                                                   Total Record Found : " & mobjSingaporePlaceMgr.Count
        Catch ex As Exception
            ' A failed Add, such as the manager rejecting it, is not shown here. It only sets
            ' the flag that makes btnAdd_Click reopen the form. Other failures are reported.
            If e.Change = ChangedEventArgs.eChange.Add Then
                mbolItemExisted = True
                Exit Sub
            End If
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Singapore Place Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub mfrmSingaporePlace_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mfrmSingaporePlace.Closed
        ' Clears the field once the dialog closes, so EditButton_Click can open the editor again.
        mfrmSingaporePlace = Nothing
    End Sub

    Private Sub mobjSingaporePlace_ObjectChanged(ByVal sender As Object, ByVal e As TradEConnectUC.ChangedEventArgs) Handles mobjSingaporePlace.ObjectChanged
        ' Forwards events raised by whichever object currently sits in the WithEvents field, so
        ' reassigning that field in Add or Edit switches which record is listened to.
        ObjectHasChange(sender, e)
    End Sub

End Class
