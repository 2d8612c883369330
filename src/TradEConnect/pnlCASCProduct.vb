Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the CA/SC product codes, from CASCProductMgr. The codes come with the customs
''' code updates, so the list has no entry form; Delete removes one.
''' </summary>
Public Class pnlCASCProduct
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjCASCProductMgr As CASCProductMgr
    Public Property CASCProductState() As Boolean

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "CA/SC Product Code"
        CASCProductMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objCASCProduct As TradEConnectUC.CASCProduct
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Product Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Description 1", 250, HorizontalAlignment.Left)
                    .Columns.Add("Description 2", 250, HorizontalAlignment.Left)
                    .Columns.Add("Quantity", 70, HorizontalAlignment.Left)
                    .Columns.Add("UOM", 60, HorizontalAlignment.Left)
                    .Columns.Add("HS Code", 100, HorizontalAlignment.Left)
                End With
            End If

            mobjCASCProductMgr = CASCProductMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjCASCProductMgr
                objCASCProduct = objEntry.Value
                item = New ListViewItem(Convert.ToString(objCASCProduct.CASCProductCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objCASCProduct.CASCProductCode
                item.SubItems.Add(Convert.ToString(objCASCProduct.Description1))
                item.SubItems.Add(Convert.ToString(objCASCProduct.Description2))
                item.SubItems.Add(Convert.ToString(objCASCProduct.CASCProductQuantity))
                item.SubItems.Add(Convert.ToString(objCASCProduct.CASCProductUOM))
                item.SubItems.Add(Convert.ToString(objCASCProduct.HSCode))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "CA/SC Product Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "CA/SC Product Code |" & Space(100) & "Total Record Found : " & mobjCASCProductMgr.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCASCProduct As TradEConnectUC.CASCProduct
        Try
            If lvList.SelectedItems.Count > 0 Then
                objCASCProduct = mobjCASCProductMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objCASCProduct.CASCProductCode & " CA/SC Product Code" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objCASCProduct.Delete()
                    mobjCASCProductMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "CA/SC Product Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
