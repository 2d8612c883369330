Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities
Imports QuareVel.UC

Partial Public Class Party02A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Rebuilds the out-carrier name list from the trader master data each time it opens, so
    ''' records added since the last drop-down appear.
    ''' </summary>
    Private Sub cmbOutCarrierName1_DropDown(sender As Object, e As EventArgs) Handles cmbOutCarrierName1.DropDown
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim ld_table As DataTable = Nothing
        Dim lds_dataset As DataSet

        Try
            ' Len returns a number here, and any non-zero length counts as True. Text that is only
            ' spaces therefore counts as empty and is not stored.
            If Len(lobj_CordComboBox.Text.Trim) Then
                mobjPartyOutCarrier.PartyName1 = lobj_CordComboBox.Text
            End If

            lio_PartyTrader = New PartyTraderDC()
            lds_dataset = lio_PartyTrader.LoadProxy()
            lio_PartyTrader = Nothing

            If ld_table Is Nothing Then
                ld_table = lds_dataset.Tables(0)
            End If

            ' The old items are cleared before the table is attached again. Without this, every
            ' opening of the list could add its entries a second time.
            CType(Me.cmbOutCarrierName1, System.Windows.Forms.ComboBox).Items.Clear()

            Me.cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Table
            Me.cmbOutCarrierName1.SourceDataString = mastrPartyName
            Me.cmbOutCarrierName1.SourceDataTable = ld_table
            ' Invalidate forces a repaint so the list shows the new source at once.
            CType(Me.cmbOutCarrierName1, System.Windows.Forms.Control).Invalidate()

        Catch ex As Exception
            ' The user always sees the message, but only administrators also get the local log
            ' entry. Every failure is written to the error database whatever the role.
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the user leaves the name field. A known name fills in the code, CR number and
    ''' second name. An unknown name asks whether it is a new party. A blank name clears the whole
    ''' party.
    ''' </summary>
    Private Sub cmbOutCarrierName1_Validated(sender As Object, e As EventArgs) Handles cmbOutCarrierName1.Validated
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim lst_PartyTrader As structPartyTrader
        Dim lblnShow As Boolean

        Try
            ' The typed text is stored before the lookup, so a new party keeps exactly what the
            ' user entered.
            mobjPartyOutCarrier.PartyName1 = lobj_CordComboBox.Text

            If Len(lobj_CordComboBox.Text.Trim) Then
                lio_PartyTrader = New PartyTraderDC()
                lst_PartyTrader = lio_PartyTrader.LoadRecordByNam1(lobj_CordComboBox.Text)
                lio_PartyTrader = Nothing

                ' The lookup returns a structure, not a reference. A missing record is detected by
                ' its CompanyName1 still being Nothing.
                If lst_PartyTrader.CompanyName1 IsNot Nothing Then
                    mobjPartyOutCarrier.PartyCRNumber = lst_PartyTrader.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName2 = lst_PartyTrader.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = lst_PartyTrader.CompanyName3
                    mobjPartyOutCarrier.ShortCode = lst_PartyTrader.InhouseShortCode
                    Me.cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    Me.cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    Me.txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    ' Focus moves to Name 2 before the prompt, so after a Yes the user carries on
                    ' with the second name line.
                    Me.txtOutCarrierName2.Focus()
                    lblnShow = True
                    If System.Windows.Forms.MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
                        lblnShow = False
                    End If

                    ' The answer No means the entry was a mistake, so all of the carrier's fields
                    ' and boxes are wiped. After Yes, the typed name stays and the other fields
                    ' are left as they were.
                    If lblnShow Then
                        mobjPartyOutCarrier.PartyCRNumber = ""
                        mobjPartyOutCarrier.ShortCode = ""
                        mobjPartyOutCarrier.PartyName1 = ""
                        mobjPartyOutCarrier.PartyName2 = ""
                        mobjPartyOutCarrier.PartyName3 = ""
                        lobj_CordComboBox.Text = ""
                        Me.cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                        Me.cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                        Me.cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                        Me.txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                    End If


                End If
            Else
                ' A blank name resets the party. The name box itself is not changed, so any spaces
                ' in it stay in the box.
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.ShortCode = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""
                Me.cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                Me.cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                Me.txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOutCarrierName2_Validated(sender As Object, e As EventArgs) Handles txtOutCarrierName2.Validated
        Dim lobj_CordTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try
            mobjPartyOutCarrier.PartyName2 = lobj_CordTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same reload pattern as the out-carrier name list, keyed on short code.
    ''' </summary>
    Private Sub cmbExporterShortCode_DropDown(sender As Object, e As EventArgs) Handles cmbExporterShortCode.DropDown
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim ld_table As DataTable = Nothing
        Dim lds_dataset As DataSet

        Try
            If Len(lobj_CordComboBox.Text.Trim) Then
                mobjPartyExporter.ShortCode = lobj_CordComboBox.Text
            End If

            lio_PartyTrader = New PartyTraderDC()
            lds_dataset = lio_PartyTrader.LoadProxy()
            lio_PartyTrader = Nothing

            If ld_table Is Nothing Then
                ld_table = lds_dataset.Tables(0)
            End If

            CType(Me.cmbExporterShortCode, System.Windows.Forms.ComboBox).Items.Clear()

            Me.cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Table
            Me.cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            Me.cmbExporterShortCode.SourceDataTable = ld_table
            CType(Me.cmbExporterShortCode, System.Windows.Forms.Control).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the name fields, an unknown short code gets no confirmation prompt. The code is
    ''' cleared together with the CR number and both names.
    ''' </summary>
    Private Sub cmbExporterShortCode_Validated(sender As Object, e As EventArgs) Handles cmbExporterShortCode.Validated
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim lst_PartyTrader As structPartyTrader

        Try
            mobjPartyExporter.ShortCode = lobj_CordComboBox.Text

            If Len(lobj_CordComboBox.Text.Trim) Then
                lio_PartyTrader = New PartyTraderDC()
                lst_PartyTrader = lio_PartyTrader.LoadRecordByShCd(lobj_CordComboBox.Text)
                lio_PartyTrader = Nothing

                ' A miss is detected by InhouseShortCode being Nothing in the returned structure.
                If lst_PartyTrader.InhouseShortCode IsNot Nothing Then
                    mobjPartyExporter.PartyCRNumber = lst_PartyTrader.CompanyCRNumber
                    mobjPartyExporter.PartyName1 = lst_PartyTrader.CompanyName1
                    mobjPartyExporter.PartyName2 = lst_PartyTrader.CompanyName2

                    Me.cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    ' Only the displayed names are cut to 35 characters, and the Party object
                    ' keeps the full text. For example, a 40-character name shows as its first 35
                    ' characters. If the name field is validated afterwards, those 35 characters
                    ' replace the stored name.
                    Dim ln_value As String = mobjPartyExporter.PartyName1

                    ' Len of Nothing is 0, so a missing name skips the Substring call and is shown
                    ' as empty.
                    If Len(ln_value) > 35 Then
                        ln_value = ln_value.Substring(0, 35)
                    End If
                    Me.cmbExporterName1.Text = ln_value

                    Dim l_value2 As String = mobjPartyExporter.PartyName2

                    If Len(l_value2) > 35 Then
                        l_value2 = l_value2.Substring(0, 35)
                    End If
                    Me.txtExporterName2.Text = l_value2
                Else
                    lobj_CordComboBox.Text = ""
                    mobjPartyExporter.PartyCRNumber = ""
                    mobjPartyExporter.ShortCode = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""

                    Me.cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    Me.cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
                End If
            Else
                lobj_CordComboBox.Text = ""
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""

                Me.cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                Me.cmbExporterName1.Text = mobjPartyExporter.PartyName1
                Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbExporterCRNumber_DropDown(sender As Object, e As EventArgs) Handles cmbExporterCRNumber.DropDown
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim ld_table As DataTable = Nothing
        Dim lds_dataset As DataSet

        Try
            If Len(lobj_CordComboBox.Text.Trim) Then
                mobjPartyExporter.PartyCRNumber = lobj_CordComboBox.Text
            End If

            lio_PartyTrader = New PartyTraderDC()
            lds_dataset = lio_PartyTrader.LoadProxy()
            lio_PartyTrader = Nothing

            If ld_table Is Nothing Then
                ld_table = lds_dataset.Tables(0)
            End If

            CType(Me.cmbExporterCRNumber, System.Windows.Forms.ComboBox).Items.Clear()

            Me.cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Table
            Me.cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            Me.cmbExporterCRNumber.SourceDataTable = ld_table
            CType(Me.cmbExporterCRNumber, System.Windows.Forms.Control).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A known CR number fills in the short code and both names. When nothing matches, only those
    ''' three are cleared and the CR number the user typed is kept.
    ''' </summary>
    Private Sub cmbExporterCRNumber_Validated(sender As Object, e As EventArgs) Handles cmbExporterCRNumber.Validated
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim lst_PartyTrader As structPartyTrader

        Try
            ' The box text is stored as the CR number before any lookup, so the typed number
            ' remains even when no record is found.
            mobjPartyExporter.PartyCRNumber = lobj_CordComboBox.Text

            If Len(lobj_CordComboBox.Text.Trim) Then
                lio_PartyTrader = New PartyTraderDC()
                lst_PartyTrader = lio_PartyTrader.LoadRecordByCRNo(lobj_CordComboBox.Text)
                lio_PartyTrader = Nothing

                If lst_PartyTrader.CompanyCRNumber IsNot Nothing Then
                    mobjPartyExporter.PartyName1 = lst_PartyTrader.CompanyName1
                    mobjPartyExporter.PartyName2 = lst_PartyTrader.CompanyName2
                    mobjPartyExporter.ShortCode = lst_PartyTrader.InhouseShortCode

                    Me.cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    Dim ln_value As String = mobjPartyExporter.PartyName1

                    ' Same 35-character display cut as the short-code lookup. The stored
                    ' PartyName1 is left at full length.
                    If Len(ln_value) > 35 Then
                        ln_value = ln_value.Substring(0, 35)
                    End If
                    Me.cmbExporterName1.Text = ln_value

                    Dim l_value2 As String = mobjPartyExporter.PartyName2

                    If Len(l_value2) > 35 Then
                        l_value2 = l_value2.Substring(0, 35)
                    End If
                    Me.txtExporterName2.Text = l_value2
                Else
                    mobjPartyExporter.ShortCode = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""

                    Me.cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    Me.cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
                End If
            Else
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""

                Me.cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                Me.cmbExporterName1.Text = mobjPartyExporter.PartyName1
                Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This list loads from LoadProxyBy35CompanyName1 instead of LoadProxy, unlike the other
    ''' drop-downs on this panel. The exporter name boxes show at most 35 characters.
    ''' </summary>
    Private Sub cmbExporterName1_DropDown(sender As Object, e As EventArgs) Handles cmbExporterName1.DropDown
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim ld_table As DataTable = Nothing
        Dim lds_dataset As DataSet

        Try
            If Len(lobj_CordComboBox.Text.Trim) Then
                mobjPartyExporter.PartyName1 = lobj_CordComboBox.Text
            End If

            lio_PartyTrader = New PartyTraderDC()
            lds_dataset = lio_PartyTrader.LoadProxyBy35CompanyName1()
            lio_PartyTrader = Nothing

            If ld_table Is Nothing Then
                ld_table = lds_dataset.Tables(0)
            End If

            CType(Me.cmbExporterName1, System.Windows.Forms.ComboBox).Items.Clear()

            Me.cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Table
            Me.cmbExporterName1.SourceDataString = mastrPartyName
            Me.cmbExporterName1.SourceDataTable = ld_table
            CType(Me.cmbExporterName1, System.Windows.Forms.Control).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the out-carrier name handling. A known exporter name fills in the code, CR number
    ''' and second name. An unknown name asks whether it is a new party, and a blank name clears
    ''' everything.
    ''' </summary>
    Private Sub cmbExporterName1_Validated(sender As Object, e As EventArgs) Handles cmbExporterName1.Validated
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim lst_PartyTrader As structPartyTrader
        Dim lblnShow As Boolean

        Try
            mobjPartyExporter.PartyName1 = lobj_CordComboBox.Text

            If Len(lobj_CordComboBox.Text.Trim) Then
                lio_PartyTrader = New PartyTraderDC()
                lst_PartyTrader = lio_PartyTrader.LoadRecordByCompanyName1(lobj_CordComboBox.Text)
                lio_PartyTrader = Nothing

                ' As with the carrier, a miss is recognised by CompanyName1 being Nothing in the
                ' returned structure.
                If lst_PartyTrader.CompanyName1 IsNot Nothing Then
                    mobjPartyExporter.PartyCRNumber = lst_PartyTrader.CompanyCRNumber
                    mobjPartyExporter.PartyName2 = lst_PartyTrader.CompanyName2
                    mobjPartyExporter.ShortCode = lst_PartyTrader.InhouseShortCode

                    Me.cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    Me.cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
                Else
                    Me.txtExporterName2.Focus()
                    lblnShow = True
                    If System.Windows.Forms.MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
                        lblnShow = False
                    End If

                    ' The name box is the sender, so clearing lobj_CordComboBox also empties
                    ' cmbExporterName1.
                    If lblnShow Then
                        lobj_CordComboBox.Text = ""
                        mobjPartyExporter.ShortCode = ""
                        mobjPartyExporter.PartyCRNumber = ""
                        mobjPartyExporter.PartyName1 = ""
                        mobjPartyExporter.PartyName2 = ""

                        Me.cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                        Me.cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                        Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
                    End If
                End If
            Else
                ' A blank name clears every stored exporter field. The name box keeps its text,
                ' which may be only spaces.
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""

                Me.cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                Me.cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                Me.txtExporterName2.Text = mobjPartyExporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the carrier's second name, the stored exporter Name 2 is cut to 35 characters. A
    ''' 50-character entry is stored as its first 35, while the text box still shows all 50.
    ''' </summary>
    Private Sub txtExporterName2_Validated(sender As Object, e As EventArgs) Handles txtExporterName2.Validated
        Dim lobj_CordComboBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Dim l_value As String

        Try
            l_value = lobj_CordComboBox.Text
            ' Len of an empty or Nothing text is 0, so the Substring call is only reached for text
            ' longer than 35 characters.
            If Len(l_value) > 35 Then
                l_value = l_value.Substring(0, 35)
            End If
            mobjPartyExporter.PartyName2 = l_value
        Catch ex As Exception
            MessageBox.Show("Exporter Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The consignee list uses the same short-code array and reload pattern as the exporter
    ''' short-code list.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_DropDown(sender As Object, e As EventArgs) Handles cmbConsigneeShortCode.DropDown
        Dim lobj_CordComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim lio_PartyTrader As IPartyTrader
        Dim ld_table As DataTable = Nothing
        Dim lds_dataset As DataSet

        Try
            If Len(lobj_CordComboBox.Text.Trim) Then
                mobjPartyConsignee.ShortCode = lobj_CordComboBox.Text
            End If

            lio_PartyTrader = New PartyTraderDC()
            lds_dataset = lio_PartyTrader.LoadProxy()
            lio_PartyTrader = Nothing

            If ld_table Is Nothing Then
                ld_table = lds_dataset.Tables(0)
            End If

            CType(Me.cmbConsigneeShortCode, System.Windows.Forms.ComboBox).Items.Clear()

            Me.cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Table
            Me.cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            Me.cmbConsigneeShortCode.SourceDataTable = ld_table
            CType(Me.cmbConsigneeShortCode, System.Windows.Forms.Control).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
