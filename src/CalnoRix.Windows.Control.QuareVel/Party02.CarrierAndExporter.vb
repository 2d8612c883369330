Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports CalnoRix.Windows.Control.Base


Partial Public Class Party02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Events "
#Region " Cmb Out Carrier - Events "
    ''' <summary>
    ''' Looks up the out carrier by CR number when the box is validated and fills the short code and
    ''' name boxes from the record.
    ''' </summary>
    Private Sub cmbOutCarrierCRNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.Validated
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objStructPartyTrader As structPartyTrader

        cmbTemp = CType(sender, CalnoRixComboBox)

        Try
            'Checks if there are matching records on Load by CR No. Item for specified CR No. from Party DB File.
            mobjPartyOutCarrier.PartyCRNumber = cmbTemp.Text

            ' Text of only spaces counts as blank, so no lookup is made and the other fields are
            ' cleared. The raw text has already been stored as PartyCRNumber.
            If Len(cmbTemp.Text.Trim) <> 0 Then
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objStructPartyTrader = objPartyTrader.LoadRecordByCRNo(cmbTemp.Text)
                objPartyTrader = Nothing

                ' A miss on the CR number lookup is recognised by CompanyCRNumber being Nothing.
                ' The name lookups test InhouseShortCode instead.
                If Not objStructPartyTrader.CompanyCRNumber Is Nothing Then
                    mobjPartyOutCarrier.ShortCode = objStructPartyTrader.InhouseShortCode
                    mobjPartyOutCarrier.PartyName1 = objStructPartyTrader.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = objStructPartyTrader.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = objStructPartyTrader.CompanyName3

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1

                    ' Name 2 and Name 3 are joined and cut to 50 characters for the one text box.
                    ' For example, 30 + 30 characters gives 60, and the last 10 characters of Name
                    ' 3 are not shown. The party object still holds both parts in full until
                    ' txtOutCarrierName2 is validated, which then stores the box's text as
                    ' PartyName2.
                    Dim strTemp As String = mobjPartyOutCarrier.PartyName2 & mobjPartyOutCarrier.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)

                    txtOutCarrierName2.Text = strTemp
                Else
                    ' On a miss the typed CR number stays in the party and in its box, while the
                    ' short code and names are cleared. No prompt is shown, unlike a miss on Name
                    ' 1.
                    mobjPartyOutCarrier.ShortCode = ""
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            Else
                mobjPartyOutCarrier.ShortCode = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            ' The message box is modal, so the logging calls below run only after the user closes
            ' it. The local log is written only for users in the Administrator role, while the
            ' error database call is made for every user.
            MessageBox.Show("Out Carrier CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refills the out carrier Name 1 list from the party register each time it opens.
    ''' </summary>
    Private Sub cmbOutCarrierName1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.DropDown
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objDataTable As DataTable
        Dim objDataSet As DataSet

        cmbTemp = CType(sender, CalnoRixComboBox)
        objDataTable = Nothing
        Try
            ' Only non-blank text is copied before the list is reloaded, so opening the list on an
            ' empty box keeps the name already stored.
            If Len(cmbTemp.Text.Trim) <> 0 Then mobjPartyOutCarrier.PartyName1 = cmbTemp.Text

            'Loads data base trades from System Data File to Out Carrier Name 1 Item.
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDataSet = CType(objPartyTrader, Interfaces.IBaseInterface).LoadProxy
            objPartyTrader = Nothing

            ' objDataTable is always Nothing at this point, so the first table of the returned
            ' data set is always bound. A data set with no tables, or a Nothing result from the
            ' load, throws and is reported by the Catch below.
            If objDataTable Is Nothing Then objDataTable = objDataSet.Tables(0)

            ' The list is cleared and rebound from the party register each time it drops down, so
            ' every opening makes a fresh load.
            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.ADO_Binding

            cmbOutCarrierName1.SourceDataString() = mastrPartyName
            cmbOutCarrierName1.SourceDataTable = objDataTable

            cmbOutCarrierName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the out carrier by Name 1 and asks on a miss whether this is a new party.
    ''' </summary>
    Private Sub cmbOutCarrierName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.Validated
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objStructPartyTrader As structPartyTrader

        cmbTemp = CType(sender, CalnoRixComboBox)

        Try
            mobjPartyOutCarrier.PartyName1 = cmbTemp.Text
            If Len(cmbTemp.Text.Trim) <> 0 Then
                'Checks if there are matching records on Load by Name 1 Item for specified Name 1 from Party DB File.
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objStructPartyTrader = objPartyTrader.LoadRecordByNam1(cmbTemp.Text)
                objPartyTrader = Nothing

                ' PartyName1 is not replaced from the record, so it keeps the exact text that was
                ' typed or picked.
                If Not objStructPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyOutCarrier.ShortCode = objStructPartyTrader.InhouseShortCode
                    mobjPartyOutCarrier.PartyCRNumber = objStructPartyTrader.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName2 = objStructPartyTrader.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = objStructPartyTrader.CompanyName3

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber

                    Dim strTemp As String = mobjPartyOutCarrier.PartyName2 & mobjPartyOutCarrier.PartyName3
                    If Len(strTemp) > 50 Then strTemp = strTemp.Substring(0, 50)

                    txtOutCarrierName2.Text = strTemp
                Else
                    ' Focus moves to Name 2 before the prompt. Answering Yes leaves the typed name
                    ' in place so the rest of the new party can be entered, and the short code and
                    ' CR number keep whatever they held before.
                    txtOutCarrierName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        ' Answering No blanks this combo and every field of the party, including
                        ' PartyName3, which has no box on this panel.
                        cmbTemp.Text = ""
                        mobjPartyOutCarrier.ShortCode = ""
                        mobjPartyOutCarrier.PartyCRNumber = ""
                        mobjPartyOutCarrier.PartyName1 = ""
                        mobjPartyOutCarrier.PartyName2 = ""
                        mobjPartyOutCarrier.PartyName3 = ""

                        cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                        cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                        txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                    End If
                End If
            Else
                mobjPartyOutCarrier.ShortCode = ""
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps PartyName2 equal to whatever the Name 2 box holds after editing.
    ''' </summary>
    Private Sub txtOutCarrierName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutCarrierName2.Validated
        Dim txtTemp As CalnoRixTextBox

        txtTemp = CType(sender, CalnoRixTextBox)
        Try
            ' Name 2 is stored as typed, with no length limit in this handler.
            mobjPartyOutCarrier.PartyName2 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region " Cmb Exporter - ShortCode Events "
    ''' <summary>
    ''' Refills the exporter short code list from the party register each time it opens.
    ''' </summary>
    Private Sub cmbExporterShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterShortCode.DropDown
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objDataTable As DataTable
        Dim objDataSet As DataSet

        cmbTemp = CType(sender, CalnoRixComboBox)
        objDataTable = Nothing
        Try
            If Len(cmbTemp.Text.Trim) <> 0 Then mobjPartyExporter.ShortCode = cmbTemp.Text

            'Loads data base trades from System Data File to Exporter Short Code Item.
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDataSet = CType(objPartyTrader, Interfaces.IBaseInterface).LoadProxy
            objPartyTrader = Nothing

            If objDataTable Is Nothing Then objDataTable = objDataSet.Tables(0)

            cmbExporterShortCode.Items.Clear()
            cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ADO_Binding

            cmbExporterShortCode.SourceDataString() = mastrPartyShortCode
            cmbExporterShortCode.SourceDataTable = objDataTable

            cmbExporterShortCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the exporter by short code and fills the CR number and name boxes from the record.
    ''' </summary>
    Private Sub cmbExporterShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterShortCode.Validated
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objStructPartyTrader As structPartyTrader

        cmbTemp = CType(sender, CalnoRixComboBox)

        Try
            ' The typed short code is stored before the lookup and is kept on a miss. Only the CR
            ' number and names are cleared.
            mobjPartyExporter.ShortCode = cmbTemp.Text
            If Len(cmbTemp.Text.Trim) <> 0 Then
                'Checks if there are matching records on Load by Short Code Item for specified Short Code from Party DB File.
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objStructPartyTrader = objPartyTrader.LoadRecordByShCd(cmbTemp.Text)
                objPartyTrader = Nothing

                If Not objStructPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyExporter.PartyCRNumber = objStructPartyTrader.CompanyCRNumber
                    mobjPartyExporter.PartyName1 = objStructPartyTrader.CompanyName1
                    mobjPartyExporter.PartyName2 = objStructPartyTrader.CompanyName2

                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber

                    ' Name 1 and Name 2 are each cut to 35 characters for display only. For
                    ' example, a 40-character Name 1 shows its first 35 characters while the party
                    ' keeps all 40.
                    Dim strTemp As String = mobjPartyExporter.PartyName1
                    If Len(strTemp) > 35 Then strTemp = strTemp.Substring(0, 35)
                    cmbExporterName1.Text = strTemp

                    Dim strTemp2 As String = mobjPartyExporter.PartyName2
                    If Len(mobjPartyExporter.PartyName2) > 35 Then strTemp2 = mobjPartyExporter.PartyName2.Substring(0, 35)
                    txtExporterName2.Text = strTemp2
                Else
                    mobjPartyExporter.PartyCRNumber = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""

                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                End If
            Else
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""

                cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                cmbExporterName1.Text = mobjPartyExporter.PartyName1
                txtExporterName2.Text = mobjPartyExporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region " Cmb Exporter - CR Number Events "
    ''' <summary>
    ''' Refills the exporter CR number list from the party register each time it opens.
    ''' </summary>
    Private Sub cmbExporterCRNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterCRNumber.DropDown
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objDataTable As DataTable
        Dim objDataSet As DataSet

        cmbTemp = CType(sender, CalnoRixComboBox)
        objDataTable = Nothing
        Try
            If Len(cmbTemp.Text.Trim) <> 0 Then mobjPartyExporter.PartyCRNumber = cmbTemp.Text

            'Loads data base trades from System Data File to Exporter CR Number Item.
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDataSet = CType(objPartyTrader, Interfaces.IBaseInterface).LoadProxy
            objPartyTrader = Nothing

            If objDataTable Is Nothing Then objDataTable = objDataSet.Tables(0)

            cmbExporterCRNumber.Items.Clear()
            cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.ADO_Binding

            cmbExporterCRNumber.SourceDataString() = mastrPartyCRNumber
            cmbExporterCRNumber.SourceDataTable = objDataTable

            cmbExporterCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the exporter by CR number and fills the short code and name boxes from the record.
    ''' </summary>
    Private Sub cmbExporterCRNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterCRNumber.Validated
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objStructPartyTrader As structPartyTrader

        cmbTemp = CType(sender, CalnoRixComboBox)

        Try
            mobjPartyExporter.PartyCRNumber = cmbTemp.Text
            If Len(cmbTemp.Text.Trim) <> 0 Then
                'Checks if there are matching records on Load by CR No. Item for specified CR No. from Party DB File.
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                objStructPartyTrader = objPartyTrader.LoadRecordByCRNo(cmbTemp.Text)
                objPartyTrader = Nothing

                ' A miss here is recognised by CompanyCRNumber being Nothing. It clears the short
                ' code and names but keeps the typed number.
                If Not objStructPartyTrader.CompanyCRNumber Is Nothing Then
                    mobjPartyExporter.ShortCode = objStructPartyTrader.InhouseShortCode
                    mobjPartyExporter.PartyName1 = objStructPartyTrader.CompanyName1
                    mobjPartyExporter.PartyName2 = objStructPartyTrader.CompanyName2

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode

                    Dim strTemp As String = mobjPartyExporter.PartyName1
                    If Len(strTemp) > 35 Then strTemp = strTemp.Substring(0, 35)
                    cmbExporterName1.Text = strTemp

                    Dim strTemp2 As String = mobjPartyExporter.PartyName2
                    If Len(mobjPartyExporter.PartyName2) > 35 Then strTemp2 = mobjPartyExporter.PartyName2.Substring(0, 35)
                    txtExporterName2.Text = strTemp2
                Else
                    mobjPartyExporter.ShortCode = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                End If
            Else
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""

                cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                cmbExporterName1.Text = mobjPartyExporter.PartyName1
                txtExporterName2.Text = mobjPartyExporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region " Cmb Exporter - Name 1 Events "
    ''' <summary>
    ''' Refills the exporter Name 1 list each time it opens.
    ''' </summary>
    Private Sub cmbExporterName1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterName1.DropDown
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objDataTable As DataTable
        Dim objDataSet As DataSet

        cmbTemp = CType(sender, CalnoRixComboBox)
        objDataTable = Nothing
        Try
            If Len(cmbTemp.Text.Trim) <> 0 Then mobjPartyExporter.PartyName1 = cmbTemp.Text

            'Loads data base trades from System Data File to Exporter Name 1 Item.
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ' This list comes from LoadProxyBy35CompanyName1 rather than the LoadProxy used by the
            ' other lists on this panel.
            objDataSet = objPartyTrader.LoadProxyBy35CompanyName1
            objPartyTrader = Nothing

            If objDataTable Is Nothing Then objDataTable = objDataSet.Tables(0)

            cmbExporterName1.Items.Clear()
            cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.ADO_Binding

            cmbExporterName1.SourceDataString() = mastrPartyName
            cmbExporterName1.SourceDataTable = objDataTable

            cmbExporterName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the exporter by Name 1 and asks on a miss whether this is a new party.
    ''' </summary>
    Private Sub cmbExporterName1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbExporterName1.Validated
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objStructPartyTrader As structPartyTrader

        cmbTemp = CType(sender, CalnoRixComboBox)

        Try
            mobjPartyExporter.PartyName1 = cmbTemp.Text
            If Len(cmbTemp.Text.Trim) <> 0 Then
                'Checks if there are matching records on Load by Name 1 Item for specified Name 1 from Party DB File.
                objPartyTrader = New TradEConnectDC.PartyTraderDC
                ' The exporter name lookup uses LoadRecordByCompanyName1, while the out carrier
                ' name lookup uses LoadRecordByNam1.
                objStructPartyTrader = objPartyTrader.LoadRecordByCompanyName1(cmbTemp.Text)
                objPartyTrader = Nothing

                ' Unlike the short code and CR number lookups, Name 2 is shown here without the
                ' 35-character cut. The cut is applied to the stored value when txtExporterName2
                ' is validated.
                If Not objStructPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyExporter.ShortCode = objStructPartyTrader.InhouseShortCode
                    mobjPartyExporter.PartyCRNumber = objStructPartyTrader.CompanyCRNumber
                    mobjPartyExporter.PartyName2 = objStructPartyTrader.CompanyName2
                    mobjPartyExporter.PartyName3 = objStructPartyTrader.CompanyName3

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                Else
                    txtExporterName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        cmbTemp.Text = ""
                        mobjPartyExporter.ShortCode = ""
                        mobjPartyExporter.PartyCRNumber = ""
                        mobjPartyExporter.PartyName1 = ""
                        mobjPartyExporter.PartyName2 = ""

                        cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                        cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                        txtExporterName2.Text = mobjPartyExporter.PartyName2
                    End If
                End If
            Else
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""

                cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                txtExporterName2.Text = mobjPartyExporter.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region " Cmb Exporter - Name 2 Events "
    ''' <summary>
    ''' Stores the exporter Name 2 from its box, limited to 35 characters.
    ''' </summary>
    Private Sub txtExporterName2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExporterName2.Validated
        Dim txtTemp As CalnoRixTextBox
        Dim strTemp As String

        txtTemp = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyName2 = txtTemp.Text
            ' The stored Name 2 is cut to 35 characters but the box keeps what was typed. For
            ' example, 40 typed characters leave 35 in the party and 40 on screen.
            If Len(mobjPartyExporter.PartyName2) > 35 Then
                strTemp = mobjPartyExporter.PartyName2.Substring(0, 35)
                mobjPartyExporter.PartyName2 = strTemp
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region " Cmb Consignee - Short Code Events "
    ''' <summary>
    ''' Refills the consignee short code list from the party register each time it opens, using the
    ''' same short code columns as the exporter list.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.DropDown
        Dim cmbTemp As CalnoRixComboBox
        Dim objPartyTrader As Interfaces.IPartyTrader
        Dim objDataTable As DataTable
        Dim objDataSet As DataSet

        cmbTemp = CType(sender, CalnoRixComboBox)
        objDataTable = Nothing
        Try
            If Len(cmbTemp.Text.Trim) <> 0 Then mobjPartyConsignee.ShortCode = cmbTemp.Text

            'Loads data base trades from System Data File to Consignee Short Code Item.
            objPartyTrader = New TradEConnectDC.PartyTraderDC
            objDataSet = CType(objPartyTrader, Interfaces.IBaseInterface).LoadProxy
            objPartyTrader = Nothing

            If objDataTable Is Nothing Then objDataTable = objDataSet.Tables(0)

            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ADO_Binding

            cmbConsigneeShortCode.SourceDataString() = mastrPartyShortCode
            cmbConsigneeShortCode.SourceDataTable = objDataTable

            cmbConsigneeShortCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#End Region

End Class
