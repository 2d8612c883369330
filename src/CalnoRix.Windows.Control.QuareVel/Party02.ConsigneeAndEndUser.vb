Imports QuareVel.UC
Imports TradEConnectShared
Partial Public Class Party02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Private data"
#End Region

#Region "Consignee"
    ''' <summary>
    ''' Looks up the typed short code in the party master and fills the name and address boxes. A
    ''' miss or a blank code blanks them but keeps the code.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeShortCode.Validated
        Dim objPartyBRL As Interfaces.IPartyTrader
        Dim objPartyShCd As Structures.structPartyTrader
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        Try
            ' The typed code is stored before the lookup. When no record matches, ShortCode keeps
            ' the typed text while the names and addresses are blanked.
            mobjPartyConsignee.ShortCode = objCalnoRixComboBox.Text
            ' The length of the trimmed text is the test, so a code of only spaces counts as
            ' empty. The lookup below still uses the untrimmed text.
            If Len(objCalnoRixComboBox.Text.Trim) Then
                objPartyBRL = New TradEConnectDC.PartyTraderDC
                objPartyShCd = objPartyBRL.LoadRecordByShCd(objCalnoRixComboBox.Text)
                objPartyBRL = Nothing
                ' A record counts as found only when InhouseShortCode is not Nothing.
                If objPartyShCd.InhouseShortCode IsNot Nothing Then
                    mobjPartyConsignee.PartyName1 = objPartyShCd.CompanyName1
                    mobjPartyConsignee.PartyName2 = objPartyShCd.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = objPartyShCd.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = objPartyShCd.CompanyAddress2
                    ' PartyAddress3 is kept on the party, though no box on this pane shows it.
                    mobjPartyConsignee.PartyAddress3 = objPartyShCd.CompanyAddress3

                    ' ShortCode holds the typed text, not a code from the master, so this writes
                    ' back what the user entered. Setting Text from code does not raise Validated,
                    ' so the handler does not run again.
                    cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                    Dim strRagSoc As String
                    strRagSoc = mobjPartyConsignee.PartyName1
                    ' Len returns 0 for Nothing, so a missing master name passes through
                    ' unchanged. The box shows at most 35 characters: a 42-character name shows
                    ' characters 1 to 35, while PartyName1 keeps all 42.
                    If Len(strRagSoc) > 35 Then strRagSoc = strRagSoc.Substring(0, 35)
                    cmbConsigneeName1.Text = strRagSoc
                    Dim strPivaCes As String
                    strPivaCes = mobjPartyConsignee.PartyName2
                    If Len(strPivaCes) > 35 Then strPivaCes = strPivaCes.Substring(0, 35)
                    txtConsigneeName2.Text = strPivaCes
                    Dim strPartyAddr1 As String
                    strPartyAddr1 = mobjPartyConsignee.PartyAddress1
                    ' PartyAddress1 must not be Nothing here. Len treats Nothing as length 0, but
                    ' .Length on Nothing raises, and the Catch then runs with the names already
                    ' filled in.
                    If strPartyAddr1.Length > 35 Then strPartyAddr1 = strPartyAddr1.Substring(0, 35)
                    txtConsigneeAddress1.Text = strPartyAddr1
                    Dim strPartyAddr2 As String
                    strPartyAddr2 = mobjPartyConsignee.PartyAddress2
                    If strPartyAddr2.Length > 35 Then strPartyAddr2 = strPartyAddr2.Substring(0, 35)
                    txtConsigneeAddress2.Text = strPartyAddr2
                Else
                    mobjPartyConsignee.PartyName1 = ""
                    mobjPartyConsignee.PartyName2 = ""
                    mobjPartyConsignee.PartyAddress1 = ""
                    mobjPartyConsignee.PartyAddress2 = ""
                    mobjPartyConsignee.PartyAddress3 = ""
                    cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                    txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                    txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                    txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                End If
            Else
                mobjPartyConsignee.PartyName1 = ""
                mobjPartyConsignee.PartyName2 = ""
                mobjPartyConsignee.PartyAddress1 = ""
                mobjPartyConsignee.PartyAddress2 = ""
                mobjPartyConsignee.PartyAddress3 = ""
                cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
            ' Only users in the Administrator role get the local log entry. Every exception goes
            ' to the error database.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the name list from the party master each time it opens.
    ''' </summary>
    Private Sub cmbConsigneeName1_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeName1.DropDown
        Dim rdsPartyBRL As DataSet
        Dim objPartyBRL As Interfaces.IPartyTrader
        Dim rdtPartyCB As DataTable
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        rdtPartyCB = Nothing
        Try
            ' Whatever is typed when the list opens is kept as PartyName1 before the list is
            ' rebuilt. Blank text leaves PartyName1 as it was.
            If Len(objCalnoRixComboBox.Text.Trim) Then mobjPartyConsignee.PartyName1 = objCalnoRixComboBox.Text
            objPartyBRL = New TradEConnectDC.PartyTraderDC
            ' Consignee names come from LoadProxyBy35CompanyName1, while both ultimate consignee
            ' lists use LoadProxy.
            rdsPartyBRL = objPartyBRL.LoadProxyBy35CompanyName1
            objPartyBRL = Nothing
            If rdtPartyCB Is Nothing Then rdtPartyCB = rdsPartyBRL.Tables(0)
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            cmbConsigneeName1.SourceDataString = mastrPartyName
            cmbConsigneeName1.SourceDataTable = rdtPartyCB
            cmbConsigneeName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reverse lookup by Name 1 fills the short code and the rest of the party from the master, or
    ''' asks whether the name is a new party.
    ''' </summary>
    Private Sub cmbConsigneeName1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeName1.Validated
        Dim objPartyBL As Interfaces.IPartyTrader
        Dim objPartyNam1 As Structures.structPartyTrader
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        Try
            ' The typed name is stored first. On a failed lookup answered Yes, it stays as the new
            ' party's name.
            mobjPartyConsignee.PartyName1 = objCalnoRixComboBox.Text
            If Len(objCalnoRixComboBox.Text.Trim) Then
                objPartyBL = New TradEConnectDC.PartyTraderDC
                objPartyNam1 = objPartyBL.LoadRecordByCompanyName1(objCalnoRixComboBox.Text)
                objPartyBL = Nothing
                ' Found is judged on CompanyName1 here, not on InhouseShortCode as in the short
                ' code lookup.
                If objPartyNam1.CompanyName1 IsNot Nothing Then
                    mobjPartyConsignee.ShortCode = objPartyNam1.InhouseShortCode
                    mobjPartyConsignee.PartyName2 = objPartyNam1.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = objPartyNam1.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = objPartyNam1.CompanyAddress2
                    mobjPartyConsignee.PartyAddress3 = objPartyNam1.CompanyAddress3

                    cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                    ' On this path Name 2 is shown at full length; only the addresses are cut to
                    ' 35.
                    txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                    Dim strPartyAddr1 As String
                    strPartyAddr1 = mobjPartyConsignee.PartyAddress1
                    If strPartyAddr1.Length > 35 Then strPartyAddr1 = strPartyAddr1.Substring(0, 35)
                    txtConsigneeAddress1.Text = strPartyAddr1
                    Dim strPartyAddr2 As String
                    strPartyAddr2 = mobjPartyConsignee.PartyAddress2
                    If strPartyAddr2.Length > 35 Then strPartyAddr2 = strPartyAddr2.Substring(0, 35)
                    txtConsigneeAddress2.Text = strPartyAddr2
                Else
                    ' Focus moves to Name 2 before the prompt. Answering Yes keeps the typed name
                    ' as PartyName1 and leaves the other fields as they were.
                    txtConsigneeName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        ' Answering No blanks the name and every other consignee field, including
                        ' PartyCRNumber.
                        objCalnoRixComboBox.Text = ""
                        mobjPartyConsignee.ShortCode = ""
                        mobjPartyConsignee.PartyCRNumber = ""
                        mobjPartyConsignee.PartyName1 = ""
                        mobjPartyConsignee.PartyName2 = ""
                        mobjPartyConsignee.PartyAddress1 = ""
                        mobjPartyConsignee.PartyAddress2 = ""
                        mobjPartyConsignee.PartyAddress3 = ""
                        cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                        txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                        txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                        txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                    End If
                End If
            Else
                ' An empty name clears the rest of the party. PartyName1 already holds the blank
                ' text from above.
                mobjPartyConsignee.ShortCode = ""
                mobjPartyConsignee.PartyCRNumber = ""
                mobjPartyConsignee.PartyName2 = ""
                mobjPartyConsignee.PartyAddress1 = ""
                mobjPartyConsignee.PartyAddress2 = ""
                mobjPartyConsignee.PartyAddress3 = ""
                cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtConsigneeName2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeName2.Validated
        Dim strRagSoc As String
        Dim objCalnoRixTextBox As Base.CalnoRixTextBox
        objCalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            mobjPartyConsignee.PartyName2 = objCalnoRixTextBox.Text
            ' Only the stored value is cut to 35; the box keeps what was typed. With 50 typed
            ' characters, PartyName2 holds 35 and the screen shows 50.
            If Len(mobjPartyConsignee.PartyName2) > 35 Then
                strRagSoc = mobjPartyConsignee.PartyName2.Substring(0, 35)
                mobjPartyConsignee.PartyName2 = strRagSoc
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeAddress1.Validated
        Dim objCalnoRixTextBox As Base.CalnoRixTextBox
        objCalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            ' Addresses typed by hand are stored at full length. The 35-character cut applies only
            ' when they are filled from the party master.
            mobjPartyConsignee.PartyAddress1 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeAddress2.Validated
        Dim objCalnoRixTextBox As Base.CalnoRixTextBox
        objCalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            mobjPartyConsignee.PartyAddress2 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Ultimate Consignee"
    Private Sub cmbUltimateConsigneeShortCode_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUltimateConsigneeShortCode.DropDown
        Dim rdsPartyBL As DataSet
        Dim objPartyBL As Interfaces.IPartyTrader
        Dim rdtPartyCB As DataTable
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        rdtPartyCB = Nothing
        Try
            If Len(objCalnoRixComboBox.Text.Trim) Then mobjPartyUltimateConsignee.ShortCode = objCalnoRixComboBox.Text
            objPartyBL = New TradEConnectDC.PartyTraderDC
            ' This list and the ultimate consignee name list both load LoadProxy. They differ only
            ' in the array given as SourceDataString.
            rdsPartyBL = objPartyBL.LoadProxy
            objPartyBL = Nothing
            If rdtPartyCB Is Nothing Then rdtPartyCB = rdsPartyBL.Tables(0)
            cmbUltimateConsigneeShortCode.Items.Clear()
            cmbUltimateConsigneeShortCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
            cmbUltimateConsigneeShortCode.SourceDataTable = rdtPartyCB
            cmbUltimateConsigneeShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbUltimateConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUltimateConsigneeShortCode.Validated
        Dim objPartyBL As Interfaces.IPartyTrader
        Dim objPartyShCd As Structures.structPartyTrader
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        Try
            ' As for the consignee, the typed code is kept on a failed lookup while the other
            ' fields are blanked.
            mobjPartyUltimateConsignee.ShortCode = objCalnoRixComboBox.Text
            If Len(objCalnoRixComboBox.Text.Trim) Then
                objPartyBL = New TradEConnectDC.PartyTraderDC
                objPartyShCd = objPartyBL.LoadRecordByShCd(objCalnoRixComboBox.Text)
                objPartyBL = Nothing
                ' Name 1 and Name 2 are shown at full length here and only the addresses are cut
                ' to 35, unlike the consignee short code lookup.
                If objPartyShCd.InhouseShortCode IsNot Nothing Then
                    mobjPartyUltimateConsignee.PartyName1 = objPartyShCd.CompanyName1
                    mobjPartyUltimateConsignee.PartyName2 = objPartyShCd.CompanyName2
                    mobjPartyUltimateConsignee.PartyAddress1 = objPartyShCd.CompanyAddress1
                    mobjPartyUltimateConsignee.PartyAddress2 = objPartyShCd.CompanyAddress2
                    mobjPartyUltimateConsignee.PartyAddress3 = objPartyShCd.CompanyAddress3

                    cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
                    txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                    Dim strPartyAddr1 As String
                    strPartyAddr1 = mobjPartyUltimateConsignee.PartyAddress1
                    If Len(strPartyAddr1) > 35 Then strPartyAddr1 = strPartyAddr1.Substring(0, 35)
                    txtUltimateConsigneeAddress1.Text = strPartyAddr1
                    Dim strPartyAddr2 As String
                    strPartyAddr2 = mobjPartyUltimateConsignee.PartyAddress2
                    If Len(strPartyAddr2) > 35 Then strPartyAddr2 = strPartyAddr2.Substring(0, 35)
                    txtUltimateConsigneeAddress2.Text = strPartyAddr2
                Else
                    mobjPartyUltimateConsignee.PartyName1 = ""
                    mobjPartyUltimateConsignee.PartyName2 = ""
                    mobjPartyUltimateConsignee.PartyAddress1 = ""
                    mobjPartyUltimateConsignee.PartyAddress2 = ""
                    mobjPartyUltimateConsignee.PartyAddress3 = ""
                    cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
                    txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                    txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                    txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
                End If
            Else
                mobjPartyUltimateConsignee.PartyName1 = ""
                mobjPartyUltimateConsignee.PartyName2 = ""
                mobjPartyUltimateConsignee.PartyAddress1 = ""
                mobjPartyUltimateConsignee.PartyAddress2 = ""
                mobjPartyUltimateConsignee.PartyAddress3 = ""
                cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
                txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
            End If
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbUltimateConsigneeName1_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUltimateConsigneeName1.DropDown
        Dim rdsPartyBL As DataSet
        Dim objPartyBL As Interfaces.IPartyTrader
        Dim rdtPartyCB As DataTable
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        rdtPartyCB = Nothing
        Try
            If Len(objCalnoRixComboBox.Text.Trim) Then mobjPartyUltimateConsignee.PartyName1 = objCalnoRixComboBox.Text
            objPartyBL = New TradEConnectDC.PartyTraderDC
            rdsPartyBL = objPartyBL.LoadProxy
            objPartyBL = Nothing
            If rdtPartyCB Is Nothing Then rdtPartyCB = rdsPartyBL.Tables(0)
            cmbUltimateConsigneeName1.Items.Clear()
            cmbUltimateConsigneeName1.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
            cmbUltimateConsigneeName1.SourceDataTable = rdtPartyCB
            cmbUltimateConsigneeName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbUltimateConsigneeName1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUltimateConsigneeName1.Validated
        Dim objPartyBL As Interfaces.IPartyTrader
        Dim objPartyNam1 As Structures.structPartyTrader
        Dim objCalnoRixComboBox As Base.CalnoRixComboBox
        objCalnoRixComboBox = DirectCast(sender, Base.CalnoRixComboBox)
        Try
            mobjPartyUltimateConsignee.PartyName1 = objCalnoRixComboBox.Text
            If Len(objCalnoRixComboBox.Text.Trim) Then
                objPartyBL = New TradEConnectDC.PartyTraderDC
                objPartyNam1 = objPartyBL.LoadRecordByNam1(objCalnoRixComboBox.Text)
                objPartyBL = Nothing
                ' Found is judged on CompanyName1. A miss asks whether this is a new party, as for
                ' the consignee.
                If objPartyNam1.CompanyName1 IsNot Nothing Then
                    mobjPartyUltimateConsignee.ShortCode = objPartyNam1.InhouseShortCode
                    mobjPartyUltimateConsignee.PartyName2 = objPartyNam1.CompanyName2
                    mobjPartyUltimateConsignee.PartyAddress1 = objPartyNam1.CompanyAddress1
                    mobjPartyUltimateConsignee.PartyAddress2 = objPartyNam1.CompanyAddress2
                    mobjPartyUltimateConsignee.PartyAddress3 = objPartyNam1.CompanyAddress3

                    cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                    txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                    Dim strPartyAddr1 As String
                    strPartyAddr1 = mobjPartyUltimateConsignee.PartyAddress1
                    If Len(strPartyAddr1) > 35 Then strPartyAddr1 = strPartyAddr1.Substring(0, 35)
                    txtUltimateConsigneeAddress1.Text = strPartyAddr1
                    Dim strPartyAddr2 As String
                    strPartyAddr2 = mobjPartyUltimateConsignee.PartyAddress2
                    If Len(strPartyAddr2) > 35 Then strPartyAddr2 = strPartyAddr2.Substring(0, 35)
                    txtUltimateConsigneeAddress2.Text = strPartyAddr2
                Else
                    txtUltimateConsigneeName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        objCalnoRixComboBox.Text = ""
                        mobjPartyUltimateConsignee.ShortCode = ""
                        mobjPartyUltimateConsignee.PartyName1 = ""
                        mobjPartyUltimateConsignee.PartyName2 = ""
                        mobjPartyUltimateConsignee.PartyAddress1 = ""
                        mobjPartyUltimateConsignee.PartyAddress2 = ""
                        mobjPartyUltimateConsignee.PartyAddress3 = ""
                        cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                        txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                        txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                        txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
                    End If
                End If
            Else
                ' An empty name clears the rest of the party. PartyName1 already holds the blank
                ' text from above.
                mobjPartyUltimateConsignee.ShortCode = ""
                mobjPartyUltimateConsignee.PartyName2 = ""
                mobjPartyUltimateConsignee.PartyAddress1 = ""
                mobjPartyUltimateConsignee.PartyAddress2 = ""
                mobjPartyUltimateConsignee.PartyAddress3 = ""
                cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
            End If
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stored at full length, without the 35-character cut applied to the consignee's Name 2.
    ''' </summary>
    Private Sub txtUltimateConsigneeName2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtUltimateConsigneeName2.Validated
        Dim objCalnoRixTextBox As Base.CalnoRixTextBox
        objCalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.PartyName2 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtUltimateConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtUltimateConsigneeAddress1.Validated
        Dim objCalnoRixTextBox As Base.CalnoRixTextBox
        objCalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.PartyAddress1 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtUltimateConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtUltimateConsigneeAddress2.Validated
        Dim objCalnoRixTextBox As Base.CalnoRixTextBox
        objCalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.PartyAddress2 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

End Class
