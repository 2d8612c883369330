Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Maintenance list of the units of measurement, from UnitOfMeasurementMgr. The codes come with the
''' customs code updates, so the list has no entry form; Delete removes one.
''' </summary>
Public Class pnlUnitOfMeasurement
    Inherits CalnoRix.Windows.Control.Base.PaneRight

    Private mobjUnitOfMeasurementMgr As UnitOfMeasurementMgr

    Public Sub LoadTitle()
        Me.btnAdd.Enabled = False
        Me.btnEdit.Enabled = False
        Me.btnDuplicate.Enabled = False
        Me.btnPrint.Enabled = False
        Me.btnFilters.Enabled = False
        Me.PaneCaption1.Caption = "Maintenance"
        Me.PaneCaption2.Caption = "Unit of Measurement"
        UnitOfMeasurementMgr.GetInstanceRefresh()
    End Sub

    Public Sub LoadList()
        Dim objUnitOfMeasurement As TradEConnectUC.UnitOfMeasurement
        Dim item As ListViewItem
        Try
            ' Columns are made on the first load only, so a column order the user set is kept.
            If lvList.Columns.Count = 0 Then
                With lvList
                    .Columns.Add("UOM Code", 100, HorizontalAlignment.Left)
                    .Columns.Add("Description", 300, HorizontalAlignment.Left)
                End With
            End If

            mobjUnitOfMeasurementMgr = UnitOfMeasurementMgr.GetInstance
            lvList.BeginUpdate()
            lvList.Items.Clear()
            For Each objEntry As DictionaryEntry In mobjUnitOfMeasurementMgr
                objUnitOfMeasurement = objEntry.Value
                item = New ListViewItem(Convert.ToString(objUnitOfMeasurement.UOMCode))
                ' The same key the manager holds the record under, for Edit and Delete.
                item.Tag = objUnitOfMeasurement.UOMCode
                item.SubItems.Add(Convert.ToString(objUnitOfMeasurement.UOMDescription))
                lvList.Items.Add(item)
            Next
            lvList.EndUpdate()
            ShowCount()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Unit of Measurement Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ShowCount()
        Me.PaneCaption2.Caption = "Unit of Measurement |" & Space(100) & "Total Record Found : " & mobjUnitOfMeasurementMgr.Count
    End Sub

    Protected Overrides Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objUnitOfMeasurement As TradEConnectUC.UnitOfMeasurement
        Try
            If lvList.SelectedItems.Count > 0 Then
                objUnitOfMeasurement = mobjUnitOfMeasurementMgr.Item(lvList.SelectedItems(0).Tag)
                If MessageBox.Show("Do you want to delete the " & objUnitOfMeasurement.UOMCode & " Unit of Measurement" & "?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' The stored record goes first; the list keeps the row if that fails.
                    objUnitOfMeasurement.Delete()
                    mobjUnitOfMeasurementMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                    ShowCount()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged", "Unit of Measurement Panel")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
