Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the party/trader profiles, from PartyTraderMgr. Add and Edit open
''' PartyTrader.frmPartyTrader, and the list is read again once the form closes.
''' </summary>
Public Class pnlPartyTrader
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjPartyTraderMgr As PartyTraderMgr

    Public Sub LoadTitle()
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Party/Trader Profile"
        PartyTraderMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objPartyTrader As TradEConnectUC.PartyTrader
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Inhouse/Short Code", 120, HorizontalAlignment.Left)
                    .Columns.Add("CR Number", 100, HorizontalAlignment.Left)
                    .Columns.Add("Company Name", 250, HorizontalAlignment.Left)
                    .Columns.Add("Address", 250, HorizontalAlignment.Left)
                    .Columns.Add("City", 100, HorizontalAlignment.Left)
                    .Columns.Add("Country", 60, HorizontalAlignment.Left)
                    .Columns.Add("Contact Person", 150, HorizontalAlignment.Left)
                    .Columns.Add("Telephone", 100, HorizontalAlignment.Left)
                    .Columns.Add("Email", 150, HorizontalAlignment.Left)
                End With
            End If

            mobjPartyTraderMgr = PartyTraderMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjPartyTraderMgr
                objPartyTrader = objEntry.Value
                item = New ListViewItem(Convert.ToString(objPartyTrader.InhouseShortCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objPartyTrader.InhouseShortCode
                item.SubItems.Add(Convert.ToString(objPartyTrader.CompanyCRNumber))
                item.SubItems.Add(Convert.ToString(objPartyTrader.CompanyName1))
                item.SubItems.Add(Convert.ToString(objPartyTrader.CompanyAddress1))
                item.SubItems.Add(Convert.ToString(objPartyTrader.CityName))
                item.SubItems.Add(Convert.ToString(objPartyTrader.CountryCode))
                item.SubItems.Add(Convert.ToString(objPartyTrader.ContactPersonName1))
                item.SubItems.Add(Convert.ToString(objPartyTrader.ContactPersonTelephoneNumber))
                item.SubItems.Add(Convert.ToString(objPartyTrader.ContactPersonEmail))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Party/Trader Profile Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Party/Trader Profile |" & Space(100) & "Total Record Found : " & mobjPartyTraderMgr.Count
    End Sub

    ''' <summary>Opens the entry form, then reads the list again so a saved change shows.</summary>
    Private Sub ShowEntryForm(ByVal objPartyTrader As TradEConnectUC.PartyTrader)
        Dim frmEntry As PartyTrader.frmPartyTrader
        Try
            Me.Cursor = Cursors.WaitCursor
            frmEntry = New PartyTrader.frmPartyTrader(objPartyTrader)
            frmEntry.ShowDialog()
            frmEntry.Dispose()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Party/Trader Profile Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
            PartyTraderMgr.GetInstanceRefresh()
            LoadList()
        End Try
    End Sub

    Protected Overrides Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowEntryForm(New TradEConnectUC.PartyTrader)
    End Sub

    Protected Overrides Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objPartyTrader As TradEConnectUC.PartyTrader
        Try
            If lvList.SelectedItems.Count > 0 Then
                objPartyTrader = mobjPartyTraderMgr.Item(lvList.SelectedItems(0).Tag)
                objPartyTrader.LoadRecord()
                ShowEntryForm(objPartyTrader)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Party/Trader Profile Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objPartyTrader As TradEConnectUC.PartyTrader
        Try
            If lvList.SelectedItems.Count > 0 Then
                objPartyTrader = mobjPartyTraderMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objPartyTrader.InhouseShortCode & " Party/Trader" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objPartyTrader.Delete()
                    mobjPartyTraderMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Party/Trader Profile Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
