Imports CalnoRix.Windows.Control.Base.Interfaces
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports QuareVel.Cancel
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base.Constants
Imports CalnoRix.Windows.Control.Base.Base
Imports System.IO.File

Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The field is reset to False first, so it stays False if reading the property throws.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCASCProductAddtnlref As ItemCASCProductAdditionals) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCASCProductAddtnlref.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This works like the overload above, but it reads the flag from the customs procedure codes.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objHeaderCustomsProcedureCodes.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This builds three sample items under one job, CR number and user. Each item has its own
    ''' description list, and its item number matches the item's SequenceNumber (1, 2, 3).
    ''' </summary>
    Private Sub ItemTestData()
        Dim objItems As Items
        Dim objItem As Item
        Dim objItemDescription As ItemDescription
        Dim objItemDescriptions As ItemDescriptions

        objItems = New Items("20060806001", "11080890000N", "V10T001", True)
        objItemDescriptions = New ItemDescriptions("20060806001", "11080890000N", "V10T001", 1, "GDS", True)
        objItemDescription = New ItemDescription()
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 1
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        ' Long descriptions are split across Description1 to Description3, and a word may break
        ' across two lines.
        objItemDescription.Description1 = "PRISON VANS OVER 2500 TO 3000 CC DI"
        objItemDescription.Description2 = "ESEL DRIVEN (NMB)"

        objItemDescriptions.Add(objItemDescription)
        objItem = New Item()
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 1
        objItem.HSCode = "87033314"
        objItem.ItemQuantity = 12
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "PH"
        objItem.ItemDescriptions = objItemDescriptions
        objItem.ItemInvoiceNumber = "INV000"
        objItem.CIFFOBAmount = 1000
        objItems.Add(objItem)

        objItemDescription = Nothing
        objItemDescriptions = Nothing
        objItem = Nothing

        objItemDescriptions = New ItemDescriptions("20060806001", "11080890000N", "V10T001", 2, "GDS", True)
        objItemDescription = New ItemDescription()
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 2
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objItemDescription.Description3 = " DRIVEN IN CKD (NMB)"
        objItemDescriptions.Add(objItemDescription)
        objItem = New Item()
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 2
        objItem.HSCode = "87033326"
        objItem.ItemQuantity = 23
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "AU"
        objItem.ItemDescriptions = objItemDescriptions
        objItem.ItemInvoiceNumber = "INV001"
        objItem.CIFFOBAmount = 2000
        objItems.Add(objItem)

        objItemDescription = Nothing
        objItemDescriptions = Nothing
        objItem = Nothing

        objItemDescriptions = New ItemDescriptions("20060806001", "11080890000N", "V10T001", 3, "GDS", True)
        objItemDescription = New ItemDescription()
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 3
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objItemDescription.Description3 = " DRIVEN IN CKD (NMB)"
        objItemDescriptions.Add(objItemDescription)
        objItem = New Item()
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 3
        objItem.HSCode = "87033326"
        objItem.ItemQuantity = 24
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "SG"
        objItem.ItemDescriptions = objItemDescriptions
        objItem.ItemInvoiceNumber = "INV001"
        objItem.CIFFOBAmount = 3000
        objItems.Add(objItem)

        objItemDescription = Nothing
        objItemDescriptions = Nothing
        objItem = Nothing
    End Sub

    Private Sub mnuOutward_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuOutward.ItemClicked

    End Sub

    ''' <summary>
    ''' Save runs the completeness check first. A declaration that is not marked complete is then
    ''' forced to status "I", so the saved status decides which message the user sees.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Check_OutwardUpdate_CompleteIndicator()
        ' This runs after Check_OutwardUpdate_CompleteIndicator so that the check can set
        ' DeclarationIndicator before the status is read.
        If Not mobjOutwardUpdate.Outward.Header.DeclarationIndicator Then
            mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "I"
        End If

        ' "New" inserts through Save and "Edit" writes through Update. Any other record type saves
        ' nothing, but the form still deletes the file, sets mbolSaved and closes.
        Select Case mstrRecordType
            Case "New"
                mobjOutwardUpdate.Save()
                ' A message appears only for status "I" (partial) or "C" (complete). Any other
                ' status gives no message.
                Select Case mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful.", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Case "C"
                        MessageBox.Show("Saved Successful.", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case "Edit"
                mobjOutwardUpdate.Update()
                Select Case mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful.", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Case "C"
                        MessageBox.Show("Saved Successful.", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case Else
                MessageBox.Show("Saved Un-successful.", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' The file name is the system directory, then the job number, then a fixed suffix. For job
        ' "20060806001" the suffix "20060806001-objInvalidHSCode.dat" is added directly to the
        ' directory string. The file is deleted only if it exists.
        If Exists(CalnoRixRegReader.getSystemDirectory() & mobjOutwardUpdate.Outward.Header.JobNumber & "-objInvalidHSCode.dat") Then
            Delete(CalnoRixRegReader.getSystemDirectory() & mobjOutwardUpdate.Outward.Header.JobNumber & "-objInvalidHSCode.dat")
        End If
        Cursor = Cursors.Default
        ' This is set before Close so it already holds while the form is closing.
        mbolSaved = True
        Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Close()
    End Sub
    ''' <summary>
    ''' Every top-level menu item and every drop-down item must be a ToolStripMenuItem. Otherwise
    ''' the typed For Each throws InvalidCastException.
    ''' </summary>
    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        For Each item As ToolStripMenuItem In Me.mnuOutward.Items
            For Each pitem As ToolStripMenuItem In item.DropDownItems
                ' Matching is by exact display text, so every drop-down item with that text in any
                ' menu changes state.
                If pitem.Text = strMenuItem Then
                    pitem.Enabled = bolEnabled
                End If
            Next
        Next
        ' Enabling a menu item also enables the Save toolbar button. Disabling one never disables
        ' it.
        If bolEnabled Then
            tsbtnSave.Enabled = True
        End If
    End Sub

End Class
