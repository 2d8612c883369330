Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the international port codes, from InternationalPortMgr. Add and Edit open
''' InternationalPort.frmInternationalPort, and the list is read again once the form closes.
''' </summary>
Public Class pnlInternationalPort
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjInternationalPortMgr As InternationalPortMgr
    Public Property InternationalPortState() As Boolean

    Public Sub LoadTitle()
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "International Port Code"
        InternationalPortMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objInternationalPort As TradEConnectUC.InternationalPort
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Port Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Port Name", 250, HorizontalAlignment.Left)
                    .Columns.Add("PO Import", 70, HorizontalAlignment.Left)
                    .Columns.Add("PO Export", 70, HorizontalAlignment.Left)
                    .Columns.Add("PO Both", 70, HorizontalAlignment.Left)
                    .Columns.Add("PO Description", 200, HorizontalAlignment.Left)
                    .Columns.Add("Release Number", 100, HorizontalAlignment.Left)
                    .Columns.Add("Effective Date", 130, HorizontalAlignment.Left)
                    .Columns.Add("Expiry Date", 130, HorizontalAlignment.Left)
                End With
            End If

            mobjInternationalPortMgr = InternationalPortMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjInternationalPortMgr
                objInternationalPort = objEntry.Value
                item = New ListViewItem(Convert.ToString(objInternationalPort.PortCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objInternationalPort.PortCode
                item.SubItems.Add(Convert.ToString(objInternationalPort.PortName))
                item.SubItems.Add(Convert.ToString(objInternationalPort.POImportIndicator))
                item.SubItems.Add(Convert.ToString(objInternationalPort.POExportIndicator))
                item.SubItems.Add(Convert.ToString(objInternationalPort.POBothIndicator))
                item.SubItems.Add(Convert.ToString(objInternationalPort.PODescription))
                item.SubItems.Add(Convert.ToString(objInternationalPort.ReleaseNumber))
                item.SubItems.Add(Convert.ToString(objInternationalPort.EffectiveDate))
                item.SubItems.Add(Convert.ToString(objInternationalPort.ExpiryDate))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "International Port Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "International Port Code |" & Space(100) & "Total Record Found : " & mobjInternationalPortMgr.Count
    End Sub

    ''' <summary>Opens the entry form, then reads the list again so a saved change shows.</summary>
    Private Sub ShowEntryForm(ByVal objInternationalPort As TradEConnectUC.InternationalPort)
        Dim frmEntry As InternationalPort.frmInternationalPort
        Try
            Me.Cursor = Cursors.WaitCursor
            frmEntry = New InternationalPort.frmInternationalPort(objInternationalPort)
            frmEntry.ShowDialog()
            frmEntry.Dispose()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "International Port Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
            InternationalPortMgr.GetInstanceRefresh()
            LoadList()
        End Try
    End Sub

    Protected Overrides Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowEntryForm(New TradEConnectUC.InternationalPort)
    End Sub

    Protected Overrides Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objInternationalPort As TradEConnectUC.InternationalPort
        Try
            If lvList.SelectedItems.Count > 0 Then
                objInternationalPort = mobjInternationalPortMgr.Item(lvList.SelectedItems(0).Tag)
                objInternationalPort.LoadRecord()
                ShowEntryForm(objInternationalPort)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "International Port Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objInternationalPort As TradEConnectUC.InternationalPort
        Try
            If lvList.SelectedItems.Count > 0 Then
                objInternationalPort = mobjInternationalPortMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objInternationalPort.PortCode & " Port Code" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objInternationalPort.Delete()
                    mobjInternationalPortMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "International Port Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
