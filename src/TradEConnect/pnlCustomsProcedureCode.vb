Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the customs procedure codes, from CustomsProcedureCodeMgr. The codes come
''' with the customs code updates, so the list has no entry form; Delete removes one.
''' </summary>
Public Class pnlCustomsProcedureCode
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjCustomsProcedureCodeMgr As CustomsProcedureCodeMgr

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Customs Procedure Code"
        CustomsProcedureCodeMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objCustomsProcedureCodeLinkHS As TradEConnectUC.CustomsProcedureCodeLinkHS
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Inhouse/Short Code", 120, HorizontalAlignment.Left)
                    .Columns.Add("Additional Procedure", 120, HorizontalAlignment.Left)
                    .Columns.Add("Procedure Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Description", 400, HorizontalAlignment.Left)
                    .Columns.Add("Effective Date", 130, HorizontalAlignment.Left)
                    .Columns.Add("Expiry Date", 130, HorizontalAlignment.Left)
                End With
            End If

            mobjCustomsProcedureCodeMgr = CustomsProcedureCodeMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjCustomsProcedureCodeMgr
                objCustomsProcedureCodeLinkHS = objEntry.Value
                item = New ListViewItem(Convert.ToString(objCustomsProcedureCodeLinkHS.InhouseShortCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objCustomsProcedureCodeLinkHS.InhouseShortCode & objCustomsProcedureCodeLinkHS.AdditionalProcedureCode & objCustomsProcedureCodeLinkHS.CustomsProcedureCode
                item.SubItems.Add(Convert.ToString(objCustomsProcedureCodeLinkHS.AdditionalProcedureCode))
                item.SubItems.Add(Convert.ToString(objCustomsProcedureCodeLinkHS.CustomsProcedureCode))
                item.SubItems.Add(Convert.ToString(objCustomsProcedureCodeLinkHS.Description))
                item.SubItems.Add(Convert.ToString(objCustomsProcedureCodeLinkHS.EffectiveDate))
                item.SubItems.Add(Convert.ToString(objCustomsProcedureCodeLinkHS.ExpiryDate))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Customs Procedure Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Customs Procedure Code |" & Space(100) & "Total Record Found : " & mobjCustomsProcedureCodeMgr.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCustomsProcedureCodeLinkHS As TradEConnectUC.CustomsProcedureCodeLinkHS
        Try
            If lvList.SelectedItems.Count > 0 Then
                objCustomsProcedureCodeLinkHS = mobjCustomsProcedureCodeMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objCustomsProcedureCodeLinkHS.CustomsProcedureCode & " Customs Procedure Code" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objCustomsProcedureCodeLinkHS.Delete()
                    mobjCustomsProcedureCodeMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Customs Procedure Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
