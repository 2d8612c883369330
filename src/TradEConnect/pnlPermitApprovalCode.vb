Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the CA/SC permit condition codes, from PermitApprovalCodeMgr. The codes come
''' with the customs code updates, so the list has no entry form; Delete removes one.
''' </summary>
Public Class pnlPermitApprovalCode
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjPermitApprovalCodeMgr As PermitApprovalCodeMgr

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Permit Condition Code"
        PermitApprovalCodeMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objPermitApprovalCode As TradEConnectUC.PermitApprovalCode
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Permit Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Permit Condition", 500, HorizontalAlignment.Left)
                End With
            End If

            mobjPermitApprovalCodeMgr = PermitApprovalCodeMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjPermitApprovalCodeMgr
                objPermitApprovalCode = objEntry.Value
                item = New ListViewItem(Convert.ToString(objPermitApprovalCode.CASCPermitCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objPermitApprovalCode.CASCPermitCode
                item.SubItems.Add(Convert.ToString(objPermitApprovalCode.CASCPermitCondition))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Permit Condition Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Permit Condition Code |" & Space(100) & "Total Record Found : " & mobjPermitApprovalCodeMgr.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objPermitApprovalCode As TradEConnectUC.PermitApprovalCode
        Try
            If lvList.SelectedItems.Count > 0 Then
                objPermitApprovalCode = mobjPermitApprovalCodeMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objPermitApprovalCode.CASCPermitCode & " Permit Condition Code" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objPermitApprovalCode.Delete()
                    mobjPermitApprovalCodeMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Permit Condition Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
