Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the country codes, from CountryMgr. Add and Edit open Country.frmCountry,
''' and the list is read again once the form closes.
''' </summary>
Public Class pnlCountry
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjCountryMgr As CountryMgr
    Public Property CountryState() As Boolean

    Public Sub LoadTitle()
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Country Code"
        CountryMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objCountry As TradEConnectUC.Country
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Country Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Country Name", 250, HorizontalAlignment.Left)
                    .Columns.Add("PO Import", 70, HorizontalAlignment.Left)
                    .Columns.Add("PO Export", 70, HorizontalAlignment.Left)
                    .Columns.Add("PO Both", 70, HorizontalAlignment.Left)
                    .Columns.Add("PO Description", 200, HorizontalAlignment.Left)
                    .Columns.Add("Release Number", 100, HorizontalAlignment.Left)
                    .Columns.Add("Effective Date", 130, HorizontalAlignment.Left)
                    .Columns.Add("Expiry Date", 130, HorizontalAlignment.Left)
                End With
            End If

            mobjCountryMgr = CountryMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjCountryMgr
                objCountry = objEntry.Value
                item = New ListViewItem(Convert.ToString(objCountry.CountryCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objCountry.CountryCode
                item.SubItems.Add(Convert.ToString(objCountry.CountryName))
                item.SubItems.Add(Convert.ToString(objCountry.POImportIndicator))
                item.SubItems.Add(Convert.ToString(objCountry.POExportIndicator))
                item.SubItems.Add(Convert.ToString(objCountry.POBothIndicator))
                item.SubItems.Add(Convert.ToString(objCountry.PODescription))
                item.SubItems.Add(Convert.ToString(objCountry.ReleaseNumber))
                item.SubItems.Add(Convert.ToString(objCountry.EffectiveDate))
                item.SubItems.Add(Convert.ToString(objCountry.ExpiryDate))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Country Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Country Code |" & Space(100) & "Total Record Found : " & mobjCountryMgr.Count
    End Sub

    ''' <summary>Opens the entry form, then reads the list again so a saved change shows.</summary>
    Private Sub ShowEntryForm(ByVal objCountry As TradEConnectUC.Country)
        Dim frmEntry As Country.frmCountry
        Try
            Me.Cursor = Cursors.WaitCursor
            frmEntry = New Country.frmCountry(objCountry)
            frmEntry.ShowDialog()
            frmEntry.Dispose()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Country Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
            CountryMgr.GetInstanceRefresh()
            LoadList()
        End Try
    End Sub

    Protected Overrides Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowEntryForm(New TradEConnectUC.Country)
    End Sub

    Protected Overrides Sub EditButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCountry As TradEConnectUC.Country
        Try
            If lvList.SelectedItems.Count > 0 Then
                objCountry = mobjCountryMgr.Item(lvList.SelectedItems(0).Tag)
                objCountry.LoadRecord()
                ShowEntryForm(objCountry)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Country Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCountry As TradEConnectUC.Country
        Try
            If lvList.SelectedItems.Count > 0 Then
                objCountry = mobjCountryMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objCountry.CountryCode & " Country Code" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objCountry.Delete()
                    mobjCountryMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Country Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
