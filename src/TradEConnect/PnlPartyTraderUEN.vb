Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the UEN party/traders, from UENPartyTraderMgr. The codes come with the
''' customs code updates, so the list has no entry form; Delete removes one.
''' </summary>
Public Class PnlPartyTraderUEN
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjUENPartyTraderMgr As UENPartyTraderMgr

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "UEN Party/Trader"
        UENPartyTraderMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objUENPartyTrader As TradEConnectUC.UENPartyTrader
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
                End With
            End If

            mobjUENPartyTraderMgr = UENPartyTraderMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjUENPartyTraderMgr
                objUENPartyTrader = objEntry.Value
                item = New ListViewItem(Convert.ToString(objUENPartyTrader.InhouseShortCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objUENPartyTrader.InhouseShortCode
                item.SubItems.Add(Convert.ToString(objUENPartyTrader.CompanyCRNumber))
                item.SubItems.Add(Convert.ToString(objUENPartyTrader.CompanyName1))
                item.SubItems.Add(Convert.ToString(objUENPartyTrader.CompanyAddress1))
                item.SubItems.Add(Convert.ToString(objUENPartyTrader.CityName))
                item.SubItems.Add(Convert.ToString(objUENPartyTrader.CountryCode))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "UEN Party/Trader Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "UEN Party/Trader |" & Space(100) & "Total Record Found : " & mobjUENPartyTraderMgr.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objUENPartyTrader As TradEConnectUC.UENPartyTrader
        Try
            If lvList.SelectedItems.Count > 0 Then
                objUENPartyTrader = mobjUENPartyTraderMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objUENPartyTrader.InhouseShortCode & " UEN Party/Trader" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objUENPartyTrader.Delete()
                    mobjUENPartyTraderMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "UEN Party/Trader Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
