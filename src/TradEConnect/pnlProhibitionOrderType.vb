Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the prohibition order types, from ProhibitionOrderTypeMgr. The codes come with
''' the customs code updates, so the list has no entry form; Delete removes one.
''' </summary>
Public Class pnlProhibitionOrderType
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjProhibitionOrderTypeMgr As ProhibitionOrderTypeMgr

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Prohibition Order Type"
        ProhibitionOrderTypeMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objProhibitionOrderType As TradEConnectUC.ProhibitionOrderType
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("PO Type Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Description", 400, HorizontalAlignment.Left)
                End With
            End If

            mobjProhibitionOrderTypeMgr = ProhibitionOrderTypeMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjProhibitionOrderTypeMgr
                objProhibitionOrderType = objEntry.Value
                item = New ListViewItem(Convert.ToString(objProhibitionOrderType.POTypeCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objProhibitionOrderType.POTypeCode
                item.SubItems.Add(Convert.ToString(objProhibitionOrderType.POTypeDescription))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Prohibition Order Type Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Prohibition Order Type |" & Space(100) & "Total Record Found : " & mobjProhibitionOrderTypeMgr.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objProhibitionOrderType As TradEConnectUC.ProhibitionOrderType
        Try
            If lvList.SelectedItems.Count > 0 Then
                objProhibitionOrderType = mobjProhibitionOrderTypeMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objProhibitionOrderType.POTypeCode & " Prohibition Order Type" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objProhibitionOrderType.Delete()
                    mobjProhibitionOrderTypeMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Prohibition Order Type Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
