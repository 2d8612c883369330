Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the exchange rates in force today, from CurrentCurrencyExchangeRateMgr. Add
''' and Edit open CurrencyExchangeRate.frmCurrencyExchangeRate, and the list is read again once the
''' form closes.
''' </summary>
Public Class pnlCurrencyExchangeRate
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjCurrentCurrencyExchangeRateMgr As CurrentCurrencyExchangeRateMgr
    Public Property CurrencyExchangeRateState() As Boolean

    Public Sub LoadTitle()
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Current Exchange Rate"
        CurrentCurrencyExchangeRateMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Currency Code", 90, HorizontalAlignment.Left)
                    .Columns.Add("Description", 200, HorizontalAlignment.Left)
                    .Columns.Add("Country", 60, HorizontalAlignment.Left)
                    .Columns.Add("Exchange Rate", 100, HorizontalAlignment.Left)
                    .Columns.Add("Unit Rate", 70, HorizontalAlignment.Left)
                    .Columns.Add("Issue Date", 130, HorizontalAlignment.Left)
                    .Columns.Add("Start Date", 130, HorizontalAlignment.Left)
                    .Columns.Add("End Date", 130, HorizontalAlignment.Left)
                    .Columns.Add("Remarks", 200, HorizontalAlignment.Left)
                End With
            End If

            mobjCurrentCurrencyExchangeRateMgr = CurrentCurrencyExchangeRateMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjCurrentCurrencyExchangeRateMgr
                objCurrencyExchangeRate = objEntry.Value
                item = New ListViewItem(Convert.ToString(objCurrencyExchangeRate.CurrencyCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objCurrencyExchangeRate.IssueDate.ToString & objCurrencyExchangeRate.StartDate.ToString & objCurrencyExchangeRate.EndDate.ToString & objCurrencyExchangeRate.CurrencyCode
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.CurrencyDescription))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.CountryCode))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.CurrencyExchangeRate))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.UnitRate))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.IssueDate))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.StartDate))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.EndDate))
                item.SubItems.Add(Convert.ToString(objCurrencyExchangeRate.Remarks1))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Current Exchange Rate Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Current Exchange Rate |" & Space(100) & "Total Record Found : " & mobjCurrentCurrencyExchangeRateMgr.Count
    End Sub

    ''' <summary>Opens the entry form, then reads the list again so a saved change shows.</summary>
    Private Sub ShowEntryForm(ByVal objCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate)
        Dim frmEntry As CurrencyExchangeRate.frmCurrencyExchangeRate
        Try
            Me.Cursor = Cursors.WaitCursor
            frmEntry = New CurrencyExchangeRate.frmCurrencyExchangeRate(objCurrencyExchangeRate)
            frmEntry.ShowDialog()
            frmEntry.Dispose()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Current Exchange Rate Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
            CurrentCurrencyExchangeRateMgr.GetInstanceRefresh()
            LoadList()
        End Try
    End Sub

    Protected Overrides Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowEntryForm(New TradEConnectUC.CurrencyExchangeRate)
    End Sub

    Protected Overrides Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate
        Try
            If lvList.SelectedItems.Count > 0 Then
                objCurrencyExchangeRate = mobjCurrentCurrencyExchangeRateMgr.Item(lvList.SelectedItems(0).Tag)
                objCurrencyExchangeRate.LoadRecord()
                ShowEntryForm(objCurrencyExchangeRate)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Current Exchange Rate Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate
        Try
            If lvList.SelectedItems.Count > 0 Then
                objCurrencyExchangeRate = mobjCurrentCurrencyExchangeRateMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objCurrencyExchangeRate.CurrencyCode & " Exchange Rate" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objCurrencyExchangeRate.DeleteNewCurrencyCode()
                    mobjCurrentCurrencyExchangeRateMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Current Exchange Rate Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
