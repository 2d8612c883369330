#Region " Imports "

Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Windows.Control.Base
Imports System.Windows.Forms
Imports QuareVel.UC
Imports QuareVel.Business.Rules

Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC
Imports System.Data
#End Region

Partial Public Class Party02C
    Inherits PaneCaption

#Region " --- Method --- "
#Region " --- Private --- "
#Region " --- Validated --- "
    ''' <summary>
    ''' Runs when focus leaves the out-carrier Name 1 box. It looks the party up by that name and
    ''' fills the short code, CR number and Name 2 from the master, or asks whether this is a new
    ''' party.
    ''' </summary>
    Private Sub cmbOutCarrierName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.Validated
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Dim objIPartyTrader As IPartyTrader
        Dim objsPartyTrader As structPartyTrader

        Try
            ' The typed name is stored before the lookup, so it is kept in the party even if the
            ' lookup throws.
            mobjPartyOutCarrier.PartyName1 = objCombo.Text

            If (Len(objCombo.Text.Trim) <> 0) Then

                objIPartyTrader = New PartyTraderDC
                objsPartyTrader = objIPartyTrader.LoadRecordByNam1(objCombo.Text)
                objIPartyTrader = Nothing

                ' A match means InhouseShortCode is not Nothing. Name 1 keeps the text the user
                ' typed, not the master's CompanyName1, and Name 3 goes into the party only, with
                ' no box on this panel.
                If (Not objsPartyTrader.InhouseShortCode Is Nothing) Then
                    mobjPartyOutCarrier.ShortCode = objsPartyTrader.InhouseShortCode
                    mobjPartyOutCarrier.PartyCRNumber = objsPartyTrader.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName2 = objsPartyTrader.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = objsPartyTrader.CompanyName3

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    ' Focus moves to Name 2 before the prompt so that, on Yes, editing carries on
                    ' in Name 2 for the new party. The typed Name 1 stays in the box and in the
                    ' party.
                    txtOutCarrierName2.Focus()

                    ' On No, every out-carrier field is blanked both in the party and on screen,
                    ' Name 1 included. On Yes, nothing is filled in, and the short code and CR
                    ' number keep whatever they held before.
                    If (MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No) Then
                        objCombo.Text = ""
                        mobjPartyOutCarrier.ShortCode = ""
                        mobjPartyOutCarrier.PartyCRNumber = ""
                        mobjPartyOutCarrier.PartyName1 = ""
                        mobjPartyOutCarrier.PartyName2 = ""
                        mobjPartyOutCarrier.PartyName3 = ""
                        cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                        cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                        cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                        txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                    End If
                End If

            Else
                ' Blank Name 1 (empty or only spaces) clears the other out-carrier fields.
                ' PartyName1 already holds the blank text from above, and the Name 1 box is left
                ' as typed.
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
            MessageBox.Show("Out Carrier Name 1: " + ex.Message + ". Error has been logged")
            ' Every failure is shown to the user and written by ErrorDatabase.LogException.
            ' LogNoPrompt runs in addition only for members of the Windows Administrators role.
            ' The exception is swallowed here, so the party may be left partly updated.
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Name 2 is free text with no lookup. A later match on Name 1 overwrites it with the master's
    ''' CompanyName2.
    ''' </summary>
    Private Sub txtOutCarrierName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutCarrierName2.Validated
        Dim objTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        Try

            mobjPartyOutCarrier.PartyName2 = objTextBox.Text

        Catch ex As Exception
            MessageBox.Show("Out Carrier Name 2: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region ' --- Validated --- 

#Region " --- DropDown --- "
    ''' <summary>
    ''' Reloads the exporter short-code list each time it drops down.
    ''' </summary>
    Private Sub cmbExporterShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterShortCode.DropDown
        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objTable As DataTable = Nothing

        Dim objIPartyTrader As IPartyTrader
        Dim objDataSet As DataSet

        Try
            ' Non-blank typed text is kept in the party before the list is replaced. Blank text
            ' leaves the stored short code unchanged.
            If (Len(objComboBox.Text.Trim) <> 0) Then
                mobjPartyExporter.ShortCode = objComboBox.Text
            End If

            ' The list is rebuilt from a fresh LoadProxy call on every drop-down rather than
            ' cached, so each opening costs one load.
            objIPartyTrader = New PartyTraderDC
            objDataSet = objIPartyTrader.LoadProxy
            objIPartyTrader = Nothing
            If (objTable Is Nothing) Then
                ' Only the first table of the returned set is used. A set with no tables makes
                ' Tables(0) throw, which the handler below reports.
                objTable = objDataSet.Tables(0)
            End If

            cmbExporterShortCode.Items.Clear()
            cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            cmbExporterShortCode.SourceDataTable = objTable
            cmbExporterShortCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("xporter Short Code: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region ' --- DropDown ---

#Region " --- Validated --- "
    ''' <summary>
    ''' Runs when focus leaves the exporter short-code box. On a match it fills the CR number, names
    ''' and address from the master; otherwise it blanks them.
    ''' </summary>
    Private Sub cmbExporterShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterShortCode.Validated
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Dim objIPartyTrader As IPartyTrader
        Dim objsPartyTrader As structPartyTrader

        Try
            ' The typed code is stored first, so it is kept in the party even if the lookup below
            ' throws.
            mobjPartyExporter.ShortCode = objCombo.Text

            ' Text made only of spaces counts as blank. The lookup itself is given the untrimmed
            ' text.
            If (Len(objCombo.Text.Trim) <> 0) Then

                objIPartyTrader = New PartyTraderDC
                objsPartyTrader = objIPartyTrader.LoadRecordByShCd(objCombo.Text)
                objIPartyTrader = Nothing

                ' For this lookup, a match means CompanyCRNumber is not Nothing, a different field
                ' from the one the CR-number and name lookups test.
                If (Not objsPartyTrader.CompanyCRNumber Is Nothing) Then

                    mobjPartyExporter.PartyCRNumber = objsPartyTrader.CompanyCRNumber
                    mobjPartyExporter.PartyName1 = objsPartyTrader.CompanyName1
                    mobjPartyExporter.PartyName2 = objsPartyTrader.CompanyName2
                    mobjPartyExporter.PartyAddress1 = objsPartyTrader.CompanyAddress1
                    mobjPartyExporter.PartyAddress2 = objsPartyTrader.CompanyAddress2
                    mobjPartyExporter.PartyAddress3 = objsPartyTrader.CompanyAddress3
                    mobjPartyExporter.CityName = objsPartyTrader.CityName
                    mobjPartyExporter.CountrySubentity = objsPartyTrader.CountrySubentity
                    mobjPartyExporter.CountrySubentityCode = objsPartyTrader.CountrySubentityCode
                    mobjPartyExporter.PostalZone = objsPartyTrader.PostalZone
                    mobjPartyExporter.CountryCode = objsPartyTrader.CountryCode

                    ' Setting Text from code does not raise Validated on these boxes, so filling
                    ' the CR number here does not start a second lookup by CR number.
                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode

                    Dim tmpPartyName1 As String
                    tmpPartyName1 = mobjPartyExporter.PartyName1
                    ' Only the displayed text is cut to 35 characters, and the party keeps the
                    ' full value. A 40-character name shows its first 35 characters while
                    ' PartyName1 still holds all 40. Len gives 0 for Nothing, so a missing name
                    ' skips the cut.
                    If (Len(tmpPartyName1) > 35) Then
                        tmpPartyName1 = tmpPartyName1.Substring(0, 35)
                    End If

                    cmbExporterName1.Text = tmpPartyName1

                    Dim strPartyName2 As String
                    strPartyName2 = mobjPartyExporter.PartyName2
                    If (Len(strPartyName2) > 35) Then
                        strPartyName2 = strPartyName2.Substring(0, 35)
                    End If

                    txtExporterName2.Text = strPartyName2

                    Dim strPartyAddress1 As String
                    strPartyAddress1 = mobjPartyExporter.PartyAddress1
                    If (strPartyAddress1.Length > 35) Then
                        strPartyAddress1 = strPartyAddress1.Substring(0, 35)
                    End If
                    txtExporterAddress1.Text = strPartyAddress1

                    Dim strPartyAddress2 As String
                    strPartyAddress2 = mobjPartyExporter.PartyAddress2
                    If (strPartyAddress2.Length > 35) Then
                        strPartyAddress2 = strPartyAddress2.Substring(0, 35)
                    End If
                    txtExporterAddress2.Text = strPartyAddress2

                    txtExporterCityName.Text = mobjPartyExporter.CityName
                    txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                    txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                    txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                    cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
                Else
                    ' No match by short code: every exporter detail and every exporter box is
                    ' blanked, including the short-code box itself.
                    mobjPartyExporter.ShortCode = ""
                    mobjPartyExporter.PartyCRNumber = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""
                    mobjPartyExporter.PartyAddress1 = ""
                    mobjPartyExporter.PartyAddress2 = ""
                    mobjPartyExporter.PartyAddress3 = ""
                    mobjPartyExporter.CityName = ""
                    mobjPartyExporter.CountrySubentityCode = ""
                    mobjPartyExporter.CountrySubentity = ""
                    mobjPartyExporter.PostalZone = ""
                    mobjPartyExporter.CountryCode = ""
                    objCombo.Text = ""
                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterCityName.Text = mobjPartyExporter.CityName
                    txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                    txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                    txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                    cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
                End If

            Else
                ' Blank short code gets the same clearing as a failed lookup.
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""
                mobjPartyExporter.PartyAddress1 = ""
                mobjPartyExporter.PartyAddress2 = ""
                mobjPartyExporter.PartyAddress3 = ""
                mobjPartyExporter.CityName = ""
                mobjPartyExporter.CountrySubentityCode = ""
                mobjPartyExporter.CountrySubentity = ""
                mobjPartyExporter.PostalZone = ""
                mobjPartyExporter.CountryCode = ""
                objCombo.Text = ""
                cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                cmbExporterName1.Text = mobjPartyExporter.PartyName1
                txtExporterName2.Text = mobjPartyExporter.PartyName2
                txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                txtExporterCityName.Text = mobjPartyExporter.CityName
                txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
            End If

        Catch ex As Exception
            MessageBox.Show("Exporter Short Code: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region ' --- Validated --- 

#Region " --- DropDown --- "
    Private Sub cmbExporterCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterCRNumber.DropDown
        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objTable As DataTable = Nothing

        Dim objIPartyTrader As IPartyTrader
        Dim objDataSet As DataSet

        Try
            If (Len(objComboBox.Text.Trim) <> 0) Then
                mobjPartyExporter.PartyCRNumber = objComboBox.Text
            End If

            objIPartyTrader = New PartyTraderDC
            objDataSet = objIPartyTrader.LoadProxy
            objIPartyTrader = Nothing
            If (objTable Is Nothing) Then
                objTable = objDataSet.Tables(0)
            End If

            cmbExporterCRNumber.Items.Clear()
            cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            cmbExporterCRNumber.SourceDataTable = objTable
            cmbExporterCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region ' --- DropDown ---

#Region " --- Validated --- "
    ''' <summary>
    ''' Runs when focus leaves the exporter CR-number box. On a match it fills the short code, names
    ''' and address from the master; otherwise it blanks them.
    ''' </summary>
    Private Sub cmbExporterCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterCRNumber.Validated
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Dim objIPartyTrader As IPartyTrader
        Dim objsPartyTrader As structPartyTrader

        Try
            mobjPartyExporter.PartyCRNumber = objCombo.Text

            If (Len(objCombo.Text.Trim) <> 0) Then

                objIPartyTrader = New PartyTraderDC
                objsPartyTrader = objIPartyTrader.LoadRecordByCRNo(objCombo.Text)
                objIPartyTrader = Nothing

                If (Not objsPartyTrader.InhouseShortCode Is Nothing) Then
                    mobjPartyExporter.ShortCode = objsPartyTrader.InhouseShortCode
                    mobjPartyExporter.PartyName1 = objsPartyTrader.CompanyName1
                    mobjPartyExporter.PartyName2 = objsPartyTrader.CompanyName2
                    mobjPartyExporter.PartyAddress1 = objsPartyTrader.CompanyAddress1
                    mobjPartyExporter.PartyAddress2 = objsPartyTrader.CompanyAddress2
                    mobjPartyExporter.PartyAddress3 = objsPartyTrader.CompanyAddress3
                    mobjPartyExporter.CityName = objsPartyTrader.CityName
                    mobjPartyExporter.CountrySubentity = objsPartyTrader.CountrySubentity
                    mobjPartyExporter.CountrySubentityCode = objsPartyTrader.CountrySubentityCode
                    mobjPartyExporter.PostalZone = objsPartyTrader.PostalZone
                    mobjPartyExporter.CountryCode = objsPartyTrader.CountryCode

                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode

                    Dim tmpPartyName1 As String
                    tmpPartyName1 = mobjPartyExporter.PartyName1
                    If (Len(tmpPartyName1) > 35) Then
                        tmpPartyName1 = tmpPartyName1.Substring(0, 35)
                    End If

                    cmbExporterName1.Text = tmpPartyName1

                    Dim strPartyName2 As String
                    strPartyName2 = mobjPartyExporter.PartyName2
                    If (Len(strPartyName2) > 35) Then
                        strPartyName2 = strPartyName2.Substring(0, 35)
                    End If

                    txtExporterName2.Text = strPartyName2

                    Dim strPartyAddress1 As String
                    strPartyAddress1 = mobjPartyExporter.PartyAddress1
                    If (strPartyAddress1.Length > 35) Then
                        strPartyAddress1 = strPartyAddress1.Substring(0, 35)
                    End If
                    txtExporterAddress1.Text = strPartyAddress1

                    Dim strPartyAddress2 As String
                    strPartyAddress2 = mobjPartyExporter.PartyAddress2
                    If (strPartyAddress2.Length > 35) Then
                        strPartyAddress2 = strPartyAddress2.Substring(0, 35)
                    End If
                    txtExporterAddress2.Text = strPartyAddress2

                    txtExporterCityName.Text = mobjPartyExporter.CityName
                    txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                    txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                    txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                    cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
                Else
                    ' No match by CR number: the details are blanked, but the CR number box and
                    ' PartyCRNumber keep what the user typed. The short-code lookup differs here,
                    ' because it also empties its own box.
                    mobjPartyExporter.ShortCode = ""
                    mobjPartyExporter.PartyName1 = ""
                    mobjPartyExporter.PartyName2 = ""
                    mobjPartyExporter.PartyAddress1 = ""
                    mobjPartyExporter.PartyAddress2 = ""
                    mobjPartyExporter.PartyAddress3 = ""
                    mobjPartyExporter.CityName = ""
                    mobjPartyExporter.CountrySubentityCode = ""
                    mobjPartyExporter.CountrySubentity = ""
                    mobjPartyExporter.PostalZone = ""
                    mobjPartyExporter.CountryCode = ""
                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    cmbExporterName1.Text = mobjPartyExporter.PartyName1
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                    txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                    txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                    txtExporterCityName.Text = mobjPartyExporter.CityName
                    txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                    txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                    txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                    cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
                End If

            Else
                ' Blank CR number gets the same clearing as a failed lookup, and the blank text
                ' stays in PartyCRNumber.
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyName1 = ""
                mobjPartyExporter.PartyName2 = ""
                mobjPartyExporter.PartyAddress1 = ""
                mobjPartyExporter.PartyAddress2 = ""
                mobjPartyExporter.PartyAddress3 = ""
                mobjPartyExporter.CityName = ""
                mobjPartyExporter.CountrySubentityCode = ""
                mobjPartyExporter.CountrySubentity = ""
                mobjPartyExporter.PostalZone = ""
                mobjPartyExporter.CountryCode = ""
                cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                cmbExporterName1.Text = mobjPartyExporter.PartyName1
                txtExporterName2.Text = mobjPartyExporter.PartyName2
                txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                txtExporterCityName.Text = mobjPartyExporter.CityName
                txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
            End If

        Catch ex As Exception
            MessageBox.Show("Exporter CR Number: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region ' --- Validated --- 

#Region " --- DropDown --- "
    Private Sub cmbExporterName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName1.DropDown
        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objTable As DataTable = Nothing

        Dim objIPartyTrader As IPartyTrader
        Dim objDataSet As DataSet

        Try
            ' Non-blank typed text is kept in the party before the list is replaced. Blank text
            ' leaves the stored Name 1 unchanged.
            If (Len(objComboBox.Text.Trim) <> 0) Then
                mobjPartyExporter.PartyName1 = objComboBox.Text
            End If

            objIPartyTrader = New PartyTraderDC
            ' The name list comes from LoadProxyBy35CompanyName1, a different load from the one
            ' behind the short-code and CR-number lists.
            objDataSet = objIPartyTrader.LoadProxyBy35CompanyName1
            objIPartyTrader = Nothing
            If (objTable Is Nothing) Then
                objTable = objDataSet.Tables(0)
            End If

            cmbExporterName1.Items.Clear()
            cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbExporterName1.SourceDataString = mastrPartyName
            cmbExporterName1.SourceDataTable = objTable
            cmbExporterName1.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Exporter Name 1: " + ex.Message + ". Error has been logged")
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True) Then
                LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub
#End Region ' --- DropDown ---
#End Region ' --- Private ---
#End Region ' --- Method ---

#Region " --- Field --- "

#End Region ' --- Field ---

End Class
