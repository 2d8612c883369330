' Checks whether required input is missing on the transhipment movement declaration form and
' handles its Save, Exit and menu-state actions. One overload of RequiredMandatory walks a tab
' page's controls two levels deep, and the other overloads hand the check to a user control's own
' RequiredMandatory; every overload writes its answer to the shared field mbolRequiredMandatory
' before returning it. Saving first lets Check_TranshipmentMovement_CompleteIndicator run, then
' picks a partial or complete status, stores the record by Save or Update according to
' mstrRecordType, removes the job's invalid HS code file, marks the form saved and closes it.
' ChangeState_MenuItem enables or disables drop-down menu entries by their caption and can turn
' the Save toolbar button on.
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base.Others

Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

#Region " Mandatory Check - UserControls "

    ''' <summary>
    ''' Returns True as soon as one mandatory control on the tab page is found empty, and False
    ''' otherwise. The tab page's direct children are each cast to PaneCaption, so the page is
    ''' expected to hold only PaneCaption panes. Inside each pane the editors are checked, as are
    ''' the editors one level down inside a GroupBox or Panel.
    ''' </summary>
    Private Function RequiredMandatory(ByVal tabpageControl As TabPage) As Boolean
        ' Reset first so that a True left by an earlier call cannot carry over into this result.
        mbolRequiredMandatory = False
        For Each objControl As PaneCaption In tabpageControl.Controls
            ' The flag is checked at the top of both loops because each Exit For below leaves only
            ' the innermost loop, so the outer loops must stop on their own.
            If mbolRequiredMandatory = True Then Exit For
            For Each c As Control In objControl.Controls
                If mbolRequiredMandatory = True Then Exit For
                If TypeOf c Is CalnoRixCheckBox Or TypeOf c Is CalnoRixComboBox Or TypeOf c Is CalnoRixNullableDateTimePicker Or _
                    TypeOf c Is CalnoRixMaskedTextBox Or TypeOf c Is CalnoRixNumericTextBox Or TypeOf c Is CalnoRixTextBox Or TypeOf c Is GroupBox Or TypeOf c Is Panel Then
                    ' A mandatory check box directly on a pane never sets the flag, so check boxes
                    ' at this level never block a save.
                    If TypeOf c Is CalnoRixCheckBox Then
                        If CType(c, CalnoRixCheckBox).Mandatory Then
                        End If
                    End If

                    If TypeOf c Is CalnoRixComboBox Then
                        If CType(c, CalnoRixComboBox).Mandatory AndAlso c.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If

                    If TypeOf c Is CalnoRixNullableDateTimePicker Then
                        ' A mandatory date counts as unset when it equals CalnoRixConstant.MinDate
                        ' or the date 1/1/0001.
                        If CType(c, CalnoRixNullableDateTimePicker).Mandatory AndAlso (CDate(CType(c, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or CDate(CType(c, CalnoRixNullableDateTimePicker).Value) = "1/1/0001") Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If

                    If TypeOf c Is CalnoRixMaskedTextBox Then
                        If CType(c, CalnoRixMaskedTextBox).Mandatory AndAlso c.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If

                    If TypeOf c Is CalnoRixNumericTextBox Then
                        ' A numeric box counts as empty when Val of its text is 0, so "", "0",
                        ' "0.00" and non-numeric text such as "abc" all fail, while "12abc" gives
                        ' 12 and passes.
                        If CType(c, CalnoRixNumericTextBox).Mandatory AndAlso Val(c.Text) = 0 Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If

                    If TypeOf c Is CalnoRixTextBox Then
                        If CType(c, CalnoRixTextBox).Mandatory AndAlso c.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If

                    ' Controls inside a group box get the same tests, except that a mandatory
                    ' check box here fails when its caption text is empty, not by whether it is
                    ' ticked. An Exit For in this block leaves only the group box loop, and the
                    ' flag checks in the outer loops end the rest of the search.
                    If TypeOf c Is GroupBox Then
                        For Each gbC As Control In c.Controls
                            If TypeOf gbC Is CalnoRixCheckBox Or TypeOf gbC Is CalnoRixComboBox Or TypeOf gbC Is CalnoRixNullableDateTimePicker Or _
                                    TypeOf gbC Is CalnoRixMaskedTextBox Or TypeOf gbC Is CalnoRixNumericTextBox Or TypeOf gbC Is CalnoRixTextBox Then
                                If TypeOf gbC Is CalnoRixCheckBox Then
                                    If CType(gbC, CalnoRixCheckBox).Mandatory AndAlso gbC.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If

                                If TypeOf gbC Is CalnoRixComboBox Then
                                    If CType(gbC, CalnoRixComboBox).Mandatory AndAlso gbC.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If

                                If TypeOf gbC Is CalnoRixNullableDateTimePicker Then
                                    If CType(gbC, CalnoRixNullableDateTimePicker).Mandatory AndAlso (CDate(CType(gbC, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or CDate(CType(gbC, CalnoRixNullableDateTimePicker).Value) = "1/1/0001") Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If

                                If TypeOf gbC Is CalnoRixMaskedTextBox Then
                                    If CType(gbC, CalnoRixMaskedTextBox).Mandatory AndAlso gbC.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If

                                If TypeOf gbC Is CalnoRixNumericTextBox Then
                                    If CType(gbC, CalnoRixNumericTextBox).Mandatory AndAlso Val(gbC.Text) = 0 Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If

                                If TypeOf gbC Is CalnoRixTextBox Then
                                    If CType(gbC, CalnoRixTextBox).Mandatory AndAlso gbC.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' Only combo boxes are checked inside a panel, and any other editor placed in
                    ' a panel is not checked at all.
                    If TypeOf c Is Panel Then
                        For Each pnlC As Control In c.Controls
                            If TypeOf pnlC Is CalnoRixComboBox Then
                                If CType(pnlC, CalnoRixComboBox).Mandatory AndAlso pnlC.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Next

        Return mbolRequiredMandatory
    End Function

    ''' <summary>
    ''' The remaining overloads pick the right check from the type of the argument, and each one
    ''' returns the user control's own RequiredMandatory result. Each also stores that result in
    ''' mbolRequiredMandatory, so the field always holds the outcome of the most recent check of any
    ''' kind.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As UC.CargoTransportEquipments) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            ' Any exception from the user control's check goes back to the caller, and the field
            ' stays False in that case.
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objSupportingDocRef As UC.SupportingDocRefs) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objSupportingDocRef.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objCASCProductref As UC.ItemCASCProducts) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCASCProductref.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objCASCProductAddtnlref As UC.ItemCASCProductAdditionals) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objCASCProductAddtnlref.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objItemDescriptions As UC.ItemDescriptions) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objItemDescriptions.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function RequiredMandatory(ByVal objHeaderCustomsProcedureCodes As UC.HeaderCustomsProcedureCodes) As Boolean
        mbolRequiredMandatory = False
        Try
            mbolRequiredMandatory = objHeaderCustomsProcedureCodes.RequiredMandatory
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds three sample items with fixed job, CR and user values, each carrying one goods
    ''' description, into a local UC.Items collection. Items 2 and 3 share the same HS code and
    ''' invoice number but differ in quantity, origin country and CIF/FOB amount (23 and 24, AU and
    ''' SG, 2000 and 3000).
    ''' </summary>
    Private Sub ItemTestData()
        Dim objItems As New UC.Items("20060806001", "11080890000N", "V10T001", True)

        Dim objItemDescriptions As New UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 1, "GDS", True)
        Dim objItemDescription As New UC.ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 1
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "PRISON VANS OVER 2500 TO 3000 CC DI"
        objItemDescription.Description2 = "ESEL DRIVEN (NMB)"
        objItemDescriptions.Add(objItemDescription)

        Dim objItem As New UC.Item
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

        ' A new ItemDescriptions is created for each item, so each item holds its own description
        ' collection and does not share the previous item's one.
        objItemDescriptions = New UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 2, "GDS", True)
        objItemDescription = New UC.ItemDescription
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

        objItem = New UC.Item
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

        objItemDescriptions = New UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 3, "GDS", True)
        objItemDescription = New UC.ItemDescription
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

        objItem = New UC.Item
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

    Private Sub mnuTranshipmentMovement_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuTranshipmentMovement.ItemClicked
    End Sub

    ''' <summary>
    ''' Saves the declaration and always closes the form afterwards, whatever the outcome of the
    ''' save.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Check_TranshipmentMovement_CompleteIndicator()
        'set partial save
        If mobjTranshipmentMovement.Header.DeclarationIndicator = False Then mobjTranshipmentMovement.TradeNetMessage.MessageStatus = "I"

        ' "New" records are inserted with Save and "Edit" records are written with Update. A
        ' status other than "I" or "C" after storing shows no message.
        Select Case mstrRecordType
            Case Is = "New"
                mobjTranshipmentMovement.Save()

                Select Case mobjTranshipmentMovement.TradeNetMessage.MessageStatus
                    Case "I" : MessageBox.Show("Partial Saved Successful.", "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C" : MessageBox.Show("Saved Successful.", "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            Case Is = "Edit"
                mobjTranshipmentMovement.Update()

                Select Case mobjTranshipmentMovement.TradeNetMessage.MessageStatus
                    Case "I" : MessageBox.Show("Partial Saved Successful.", "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C" : MessageBox.Show("Saved Successful.", "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            ' For any other record type nothing is stored, but the file cleanup, the saved flag
            ' and the close below still run.
            Case Else : MessageBox.Show("Saved Un-successful.", "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' The job's "<JobNumber>-objInvalidHSCode.dat" file in the system directory is deleted
        ' when it exists, so a later session of the same job does not pick it up. For example, job
        ' 20060806001 uses "20060806001-objInvalidHSCode.dat".
        If IO.File.Exists(CalnoRixRegReader.getSystemDirectory & mobjTranshipmentMovement.Header.JobNumber & "-objInvalidHSCode.dat") Then
            IO.File.Delete(CalnoRixRegReader.getSystemDirectory & mobjTranshipmentMovement.Header.JobNumber & "-objInvalidHSCode.dat")
        End If
        Me.Cursor = Cursors.Default
        ' Set before Close so that code handling the form's closing can tell a save happened.
        mbolSaved = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles both the Exit menu item and the Exit toolbar button, so both close the form in the
    ''' same way.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Me.Close()
    End Sub

#End Region

#Region " View Menu "

    ''' <summary>
    ''' Enables or disables every second-level drop-down entry whose displayed text equals
    ''' strMenuItem, so two entries with the same caption both change. Top-level items and their
    ''' drop-down items are cast to ToolStripMenuItem, so every entry at both levels is expected to
    ''' be a menu item.
    ''' </summary>
    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        For Each menuItem As ToolStripMenuItem In mnuTranshipmentMovement.Items
            For Each cMenuItem As ToolStripMenuItem In menuItem.DropDownItems
                If cMenuItem.Text = strMenuItem Then cMenuItem.Enabled = bolEnabled
            Next
        Next

        ' Enabling any entry also turns the Save toolbar button on, but disabling an entry leaves
        ' the button as it is. For example, ChangeState_MenuItem("Save", False) leaves tsbtnSave
        ' enabled if it already was.
        If bolEnabled = True Then
            tsbtnSave.Enabled = True
        End If
    End Sub

#End Region
End Class
