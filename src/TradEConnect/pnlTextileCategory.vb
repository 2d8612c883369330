Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the textile category codes, read from TextileCategoryDC, since no manager
''' keeps them. The codes come with the customs code updates, so the list has no entry form;
''' Delete removes one.
''' </summary>
Public Class pnlTextileCategory
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Textile Category Code"
    End Sub

    Public Sub LoadList()
        Dim dsTextileCategory As DataSet
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("Category Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Country", 70, HorizontalAlignment.Left)
                    .Columns.Add("UOM", 70, HorizontalAlignment.Left)
                    .Columns.Add("Quota", 60, HorizontalAlignment.Left)
                    .Columns.Add("Description", 400, HorizontalAlignment.Left)
                End With
            End If

            dsTextileCategory = New TextileCategoryDC().LoadProxy()
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each drTextileCategory As DataRow In dsTextileCategory.Tables(0).Rows
                item = New ListViewItem(Convert.ToString(drTextileCategory("Category_Code")).Trim)
                ' A category is kept per country, so both make the key.
                item.Tag = New String() {item.Text, Convert.ToString(drTextileCategory("Country")).Trim}
                item.SubItems.Add(Convert.ToString(drTextileCategory("Country")).Trim)
                item.SubItems.Add(Convert.ToString(drTextileCategory("UOM")).Trim)
                item.SubItems.Add(Convert.ToString(drTextileCategory("Quota_Indicator")))
                item.SubItems.Add(Convert.ToString(drTextileCategory("Desc_1")).Trim)
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Textile Category Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Textile Category Code |" & Space(100) & "Total Record Found : " & lvList.Items.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim astrKey() As String
        Try
            If lvList.SelectedItems.Count > 0 Then
                astrKey = CType(lvList.SelectedItems(0).Tag, String())
                If MessageBox.Show("Do you want to delete the " & astrKey(0) & " Textile Category Code?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    Dim objTextileCategory As New TradEConnectUC.TextileCategory(astrKey(0), astrKey(1))
                    objTextileCategory.Delete()
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Textile Category Code Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
