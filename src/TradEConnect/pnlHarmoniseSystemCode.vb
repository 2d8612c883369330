Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the harmonise system (HS) codes, from HarmoniseSystemCodeMgr. Add and Edit
''' open HarmoniseSystemCode.frmHarmoniseSystemCode, and the list is read again once the form closes.
''' </summary>
Public Class pnlHarmoniseSystemCode
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjHarmoniseSystemCodeMgr As HarmoniseSystemCodeMgr
    Public Property HarmoniseSystemState() As Boolean

    Public Sub LoadTitle()
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Harmonise System Code"
        HarmoniseSystemCodeMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Inhouse/Short Code", 120, HorizontalAlignment.Left)
                    .Columns.Add("HS Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Description", 300, HorizontalAlignment.Left)
                    .Columns.Add("HS UOM", 70, HorizontalAlignment.Left)
                    .Columns.Add("Brand", 100, HorizontalAlignment.Left)
                    .Columns.Add("Model", 100, HorizontalAlignment.Left)
                    .Columns.Add("Duty Rate", 80, HorizontalAlignment.Left)
                    .Columns.Add("Controlled", 70, HorizontalAlignment.Left)
                End With
            End If

            mobjHarmoniseSystemCodeMgr = HarmoniseSystemCodeMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjHarmoniseSystemCodeMgr
                objHarmoniseSystemCode = objEntry.Value
                item = New ListViewItem(Convert.ToString(objHarmoniseSystemCode.InhouseShortCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objHarmoniseSystemCode.InhouseShortCode
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.HSCode))
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.Description1))
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.HSUOM))
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.Brand))
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.Model))
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.DutyRate1Full))
                item.SubItems.Add(Convert.ToString(objHarmoniseSystemCode.ControlledIndicator))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Harmonise System Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Harmonise System Code |" & Space(100) & "Total Record Found : " & mobjHarmoniseSystemCodeMgr.Count
    End Sub

    ''' <summary>Opens the entry form, then reads the list again so a saved change shows.</summary>
    Private Sub ShowEntryForm(ByVal objHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode)
        Dim frmEntry As HarmoniseSystemCode.frmHarmoniseSystemCode
        Try
            Me.Cursor = Cursors.WaitCursor
            frmEntry = New HarmoniseSystemCode.frmHarmoniseSystemCode(objHarmoniseSystemCode)
            frmEntry.ShowDialog()
            frmEntry.Dispose()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Harmonise System Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
            HarmoniseSystemCodeMgr.GetInstanceRefresh()
            LoadList()
        End Try
    End Sub

    Protected Overrides Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowEntryForm(New TradEConnectUC.HarmoniseSystemCode)
    End Sub

    Protected Overrides Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode
        Try
            If lvList.SelectedItems.Count > 0 Then
                objHarmoniseSystemCode = mobjHarmoniseSystemCodeMgr.Item(lvList.SelectedItems(0).Tag)
                objHarmoniseSystemCode.LoadRecord()
                ShowEntryForm(objHarmoniseSystemCode)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Harmonise System Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode
        Try
            If lvList.SelectedItems.Count > 0 Then
                objHarmoniseSystemCode = mobjHarmoniseSystemCodeMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objHarmoniseSystemCode.HSCode & " HS Code" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objHarmoniseSystemCode.Delete()
                    mobjHarmoniseSystemCodeMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Harmonise System Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
