' Edits a handful of settings on a TradEConnectUC.Configuration object through a panel of text
' boxes and one rate combo. The host passes in the configuration and the combo's source data
' through the write-only properties, then calls Bind_Controls, which fills the combo and copies
' each setting into its control. After that, each control's Validated handler writes the edited
' value back to that same configuration object, so the panel and the host share one instance. The
' rate combo also reads GSTRate.xml from the directory returned by
' CalnoRixRegReader.getXMLDirectory, and may add rows to it.
Imports CalnoRix.Utilities
Imports TradEConnectDC
Public Class pnlCustomsValue
    ''' <summary>
    ''' Shared with the host. It must be set through Configuration before Bind_Controls or any
    ''' Validated handler runs, because each of them dereferences it.
    ''' </summary>
    Private WithEvents mobjConfiguration As TradEConnectUC.Configuration
    ''' <summary>
    ''' Passed to the combo as SourceDataString. RefreshGSTRate replaces it with the single column
    ''' name GSTRate_Value.
    ''' </summary>
    Private mastrGSTRate() As String
    ''' <summary>
    ''' Optional row source for the combo. Load_List_Choices skips it when it is Nothing, while
    ''' RefreshGSTRate replaces it with the first table read from GSTRate.xml.
    ''' </summary>
    Private mtblGSTRate As DataTable

    Public WriteOnly Property Configuration() As TradEConnectUC.Configuration
        Set(ByVal Value As TradEConnectUC.Configuration)
            mobjConfiguration = Value
        End Set
    End Property

    Public WriteOnly Property GSTRateDataString() As String()
        Set(ByVal value As String())
            mastrGSTRate = Value
        End Set
    End Property

    Public WriteOnly Property GSTRateDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblGSTRate = Value
        End Set
    End Property

#Region "Local Methods"
    Private Sub Load_List_Choices()
        Try
            ' The selection and the items are reset before the sources are reassigned, so old
            ' entries don't remain alongside the newly loaded ones.
            cmbGSTRate.SelectedIndex = -1
            cmbGSTRate.Items.Clear()
            cmbGSTRate.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbGSTRate.SourceDataString = mastrGSTRate
            If mtblGSTRate IsNot Nothing Then cmbGSTRate.SourceDataTable = mtblGSTRate
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()
        Try


            ' The list is loaded before any values are copied. This keeps the selection and item
            ' reset inside Load_List_Choices from running after cmbGSTRate.Text is set.
            Me.Load_List_Choices()

            Me.txtCompanyGSTRegistrationNumber.Text = mobjConfiguration.CompanyGSTRegistrationNumber
            ' Numbers are shown with ToString under the current culture. The Validated handlers
            ' parse them back with Convert, which also follows the current culture.
            Me.txtGSTReliefAmount.Text = mobjConfiguration.GSTReliefAmount.ToString
            Me.txtIBGLimit.Text = mobjConfiguration.IBGLimit.ToString
            Me.txtCargoRemovalDurationExport.Text = mobjConfiguration.CargoRemovalDurationExport.ToString
            Me.txtCargoRemovalDurationImport.Text = mobjConfiguration.CargoRemovalDurationImport.ToString
            Me.cmbGSTRate.Text = mobjConfiguration.GSTRate.ToString

            Me.cmbGSTRate.Mandatory = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed text. A failure is shown to the user, passed to CalnoRixExceptionEvent
    ''' only when the current user is in the Administrator role, and always passed to ErrorDatabase.
    ''' </summary>
    Private Sub txtCompanyGSTRegistrationNumber_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyGSTRegistrationNumber.Validated
        Dim txtcell As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjConfiguration.CompanyGSTRegistrationNumber = Trim(txtcell.Text)
        Catch ex As Exception
            MessageBox.Show("Company GST Registration Number: " + ex.Message + ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtGSTReliefAmount_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGSTReliefAmount.Validated
        Dim txtcell As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            ' Len returns the character count, and a nonzero count converts to True, so any
            ' non-blank text is parsed. For example, "12.5" gives 12.5, while "abc" throws and
            ' reaches the Catch.
            If Len(Trim(txtcell.Text)) Then
                mobjConfiguration.GSTReliefAmount = Convert.ToDouble(txtcell.Text)
            Else
                ' Blank input becomes 0 both on screen and in the configuration; for example, "
                ' " trims to length 0 and ends up as 0.
                txtcell.Text = "0"
                mobjConfiguration.GSTReliefAmount = Convert.ToDouble(txtcell.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("GST Relieft Amount: " + ex.Message + ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#Region " GSTRate "

    Private Sub cmbGSTRate_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGSTRate.DropDown
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim intGSTRate As Integer

        ' Runs when the list opens. A typed whole number that differs from the stored rate and
        ' isn't "0" is saved before the user picks from the list. With a stored rate of 7 and the
        ' text "9", the rate becomes 9; the text "9.5" fails TryParse and nothing changes.
        If Integer.TryParse(cmb.Text, intGSTRate) AndAlso (mobjConfiguration.GSTRate <> intGSTRate And Trim(cmb.Text) <> "0") Then
            mobjConfiguration.GSTRate = intGSTRate
        End If
    End Sub

    ''' <summary>
    ''' Runs after focus leaves the combo. A whole-number rate other than zero is looked up in
    ''' GSTRate.xml, and if it is absent the user is asked whether to append it to the file. The
    ''' rate is written to the configuration when it is found or the user accepts it.
    ''' </summary>
    Private Sub cmbGSTRate_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGSTRate.Validated
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim strGSTRate As String = Trim(cmb.Text)
        Dim strNewItem As String
        Dim blnFound As Boolean = False
        Dim objDataset As DataSet
        Dim objData_Access As CalnoRixDataAccess
        Try

            strNewItem = strGSTRate
            ' Blank and zero are turned away here. Only the exact string "0" is compared, so "00"
            ' passes this test.
            If Len(Trim(strNewItem)) <> 0 And Trim(strNewItem) <> "0" Then
                ' Convert.ToInt32 throws on text such as "7.5" or "abc". Control then jumps to the
                ' Catch, which shows the message through erpMain and leaves the text as typed.
                Dim intNewRate As Integer = Convert.ToInt32(strNewItem)
                'check whether text exists
                objDataset = New DataSet
                objData_Access = New CalnoRixDataAccess
                objData_Access.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "GSTRate.xml"
                objDataset = objData_Access.GetData
                ' Column index 0 is searched for the typed text, and the result decides whether
                ' the new-rate prompt appears.
                blnFound = objData_Access.IsFound(objDataset, strNewItem, 0)
                If Not blnFound Then
                    If MessageBox.Show("System detected that you have entered new GST Rate - " & strNewItem & ". " + vbNewLine + "Do you want to proceed?", "GST Rate", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                        ' The configuration is updated before the file is written. A failure while
                        ' saving therefore leaves the new rate in the configuration but not in
                        ' GSTRate.xml.
                        mobjConfiguration.GSTRate = intNewRate
                        Dim objGSTRateRow As DataRow = objDataset.Tables(0).NewRow
                        ' This is the same column name that RefreshGSTRate supplies as
                        ' SourceDataString.
                        objGSTRateRow("GSTRate_Value") = Convert.ToInt32(strNewItem)
                        objDataset.Tables(0).Rows.Add(objGSTRateRow)
                        objDataset.AcceptChanges()
                        objData_Access.SaveData(objDataset)
                        'refresh combo list
                        Me.cmbGSTRate.Items.Clear()
                        Me.cmbGSTRate.SourceDataTable = objDataset.Tables(0)
                        Me.cmbGSTRate.Invalidate()
                    Else
                        ' On Cancel, the stored rate is written back into the combo at the end of
                        ' the method, which discards the typed value.
                        strNewItem = mobjConfiguration.GSTRate.ToString
                    End If
                ElseIf mobjConfiguration.GSTRate <> intNewRate Then
                    mobjConfiguration.GSTRate = intNewRate
                End If
            Else
                MessageBox.Show("Value cannot be empty/zero. Please enter value.", "GST Rate", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                strNewItem = mobjConfiguration.GSTRate.ToString
            End If

            ' Every path that gets here writes text back, so the combo shows either the accepted
            ' rate or the previous one, and the error marker is cleared.
            Me.cmbGSTRate.Text = strNewItem
            erpMain.SetError(cmb, "")
        Catch ex As Exception
            ' The error text is cleared before the new message is applied, so only the current
            ' exception's message is shown for the combo.
            erpMain.SetError(cmb, "")
            erpMain.SetError(cmb, ex.Message)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Sub
#End Region
    Private Sub txtIBGLimit_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIBGLimit.Validated
        Dim txtcell As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Len(Trim(txtcell.Text)) Then
                ' Follows the same blank-to-zero rule as txtGSTReliefAmount_Validate and parses
                ' the value as Double.
                mobjConfiguration.IBGLimit = Convert.ToDouble(txtcell.Text)
            Else
                txtcell.Text = "0"
                mobjConfiguration.IBGLimit = Convert.ToDouble(txtcell.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("IBG Limit: " + ex.Message + ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCargoRemovalDurationExport_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCargoRemovalDurationExport.Validated
        Dim txtcell As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Len(Trim(txtcell.Text)) Then
                ' Parsed with Convert.ToInt32, so decimal text such as "2.5" throws and is
                ' reported rather than rounded.
                mobjConfiguration.CargoRemovalDurationExport = Convert.ToInt32(txtcell.Text)
            Else
                txtcell.Text = "0"
                mobjConfiguration.CargoRemovalDurationExport = Convert.ToInt32(txtcell.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("Cargo Removal Duration Export: " + ex.Message + ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCargoRemovalDurationImport_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCargoRemovalDurationImport.Validated
        Dim txtcell As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Len(Trim(txtcell.Text)) Then
                ' Like the export duration, only whole numbers are accepted, and blank input is
                ' stored as 0.
                mobjConfiguration.CargoRemovalDurationImport = Convert.ToInt32(txtcell.Text)
            Else
                txtcell.Text = "0"
                mobjConfiguration.CargoRemovalDurationImport = Convert.ToInt32(txtcell.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("Cargo Removal Duration Import: " + ex.Message + ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Re-reads GSTRate.xml and replaces both combo sources with its first table and the
    ''' GSTRate_Value column name. It resets the combo the same way Load_List_Choices does.
    ''' </summary>
    Private Function RefreshGSTRate() As Boolean

        Dim objData_Access As New CalnoRix.Utilities.CalnoRixDataAccess
        Dim objDataset As New DataSet
        mtblGSTRate = New DataTable

        objData_Access.XMLFileName = CalnoRixRegReader.getXMLDirectory() + "GSTRate.xml"
        objDataset = objData_Access.GetData

        mtblGSTRate = objDataset.Tables(0)

        Me.mastrGSTRate = New String(0) {"GSTRate_Value"}

        Me.cmbGSTRate.SelectedIndex = -1
        Me.cmbGSTRate.Items.Clear()
        Me.cmbGSTRate.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbGSTRate.SourceDataString = mastrGSTRate
        Me.cmbGSTRate.SourceDataTable = mtblGSTRate
    End Function

#End Region

#Region "Tooltip"

    Private Sub cmbGSTRate_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGSTRate.MouseHover
        ' Shown on each hover. The text refers to the Validated handler's offer to add a rate that
        ' isn't listed.
        ToolTip1.Show("Info: Please use existing rate or add New rate by enter to a list.", cmbGSTRate)
    End Sub

#End Region

End Class
