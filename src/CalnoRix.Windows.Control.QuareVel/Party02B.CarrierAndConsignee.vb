Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.CalnoRixComboBox

Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC

Partial Public Class Party02B
	Inherits Base.PaneCaption

	Private Sub cmbOutCarrierCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.DropDown
		Dim objCmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objdsParty As DataSet
		Dim oRsTrader As IPartyTrader
		Dim objdtParty As DataTable = Nothing

		objCmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Try
			' Non-blank typed text is stored before the list is reloaded. Blank text leaves the
			' stored value as it was.
			If Len(objCmb.Text.Trim) <> 0 Then
				mobjPartyOutCarrier.PartyCRNumber = objCmb.Text
			End If

			' A new data access object is made for each call, and the reference is dropped right
			' after the load.
			oRsTrader = New PartyTraderDC
			objdsParty = oRsTrader.LoadProxy
			oRsTrader = Nothing

			' objdtParty is always Nothing here, so the list is always fed from the first table of
			' the freshly loaded set.
			If objdtParty Is Nothing Then
				objdtParty = objdsParty.Tables(0)
			End If

			' The old items are cleared before the new table source is set. Each drop-down
			' rebuilds the list from the master data loaded just now.
			cmbOutCarrierCRNumber.Items.Clear()
			cmbOutCarrierCRNumber.LoadingType = CaricamentoCombo.DaTable
			cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
			cmbOutCarrierCRNumber.SourceDataTable = objdtParty

			cmbOutCarrierCRNumber.Invalidate()
		Catch ex As Exception
			' The user always sees the error. Administrators also get it through LogNoPrompt, and
			' every error goes to the error database.
			MessageBox.Show("Out Carrier CRNumber: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub cmbOutCarrierCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.Validated
		Dim objCmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objRecordTrader As structPartyTrader
		Dim oRsTrader As IPartyTrader

		objCmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

		Try
			' The typed CR number is stored even when the lookup finds nothing, so a miss clears
			' only the short code and names.
			mobjPartyOutCarrier.PartyCRNumber = objCmb.Text

			If Len(objCmb.Text.Trim) <> 0 Then
				oRsTrader = New PartyTraderDC
				objRecordTrader = oRsTrader.LoadRecordByCRNo(objCmb.Text)
				oRsTrader = Nothing

				' A Nothing CR number in the returned record counts as not found.
				If objRecordTrader.CompanyCRNumber IsNot Nothing Then
					mobjPartyOutCarrier.PartyName1 = objRecordTrader.CompanyName1
					mobjPartyOutCarrier.PartyName2 = objRecordTrader.CompanyName2
					mobjPartyOutCarrier.PartyName3 = objRecordTrader.CompanyName3
					' PartyName3 is kept on the party object but has no field on this screen.
					mobjPartyOutCarrier.ShortCode = objRecordTrader.InhouseShortCode

					cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
					cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
					txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
				Else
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
			MessageBox.Show("Out Carrier CR Number: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub cmbOutCarrierName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.DropDown
		Dim objCmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objdsParty As DataSet
		Dim oRsTrader As IPartyTrader
		Dim objdtParty As DataTable = Nothing

		objCmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Try
			If Len(objCmb.Text.Trim) <> 0 Then
				mobjPartyOutCarrier.PartyName1 = objCmb.Text
			End If

			oRsTrader = New PartyTraderDC
			objdsParty = oRsTrader.LoadProxy
			oRsTrader = Nothing

			If objdtParty Is Nothing Then
				objdtParty = objdsParty.Tables(0)
			End If

			cmbOutCarrierName1.Items.Clear()
			cmbOutCarrierName1.LoadingType = CaricamentoCombo.DaTable
			cmbOutCarrierName1.SourceDataString = mastrPartyName
			cmbOutCarrierName1.SourceDataTable = objdtParty

			cmbOutCarrierName1.Invalidate()
		Catch ex As Exception
			MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub cmbOutCarrierName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.Validated
		Dim objCmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objRecordTrader As structPartyTrader
		Dim oRsTrader As IPartyTrader

		objCmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

		Try
			mobjPartyOutCarrier.PartyName1 = objCmb.Text

			If Len(objCmb.Text.Trim) <> 0 Then
				oRsTrader = New PartyTraderDC
				objRecordTrader = oRsTrader.LoadRecordByNam1(objCmb.Text)
				oRsTrader = Nothing

				' A Nothing Name 1 in the returned record counts as not found.
				If objRecordTrader.CompanyName1 IsNot Nothing Then
					mobjPartyOutCarrier.PartyCRNumber = objRecordTrader.CompanyCRNumber
					mobjPartyOutCarrier.PartyName2 = objRecordTrader.CompanyName2
					mobjPartyOutCarrier.PartyName3 = objRecordTrader.CompanyName3
					mobjPartyOutCarrier.ShortCode = objRecordTrader.InhouseShortCode

					cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
					cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
					txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
				Else
					' Focus leaves the Name 1 box before the prompt. Answering Yes keeps the typed
					' name as a new party, and the short code, CR number and Name 2 keep their
					' earlier values.
					txtOutCarrierName2.Focus()

					' Answering No clears every out carrier field, including the Name 1 box
					' itself.
					If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
						objCmb.Text = ""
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
				' A blank name clears the whole out carrier. The Name 1 box is already blank, so
				' it is not rewritten.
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
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub txtOutCarrierName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOutCarrierName2.Validated
		Dim objTxt As CalnoRix.Windows.Control.Base.CalnoRixTextBox

		objTxt = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

		Try
			' Name 2 is copied as typed, with no master list lookup.
			mobjPartyOutCarrier.PartyName2 = objTxt.Text
		Catch ex As Exception
			MessageBox.Show("Out Carrier Name 2: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub cmbConsigneeShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.DropDown
		Dim objCmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objdsParty As DataSet
		Dim oRsTrader As IPartyTrader
		Dim objdtParty As DataTable = Nothing

		objCmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Try
			If Len(objCmb.Text.Trim) <> 0 Then
				mobjPartyConsignee.ShortCode = objCmb.Text
			End If

			oRsTrader = New PartyTraderDC
			objdsParty = oRsTrader.LoadProxy
			oRsTrader = Nothing

			If objdtParty Is Nothing Then
				objdtParty = objdsParty.Tables(0)
			End If

			cmbConsigneeShortCode.Items.Clear()
			cmbConsigneeShortCode.LoadingType = CaricamentoCombo.DaTable
			cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
			cmbConsigneeShortCode.SourceDataTable = objdtParty

			cmbConsigneeShortCode.Invalidate()
		Catch ex As Exception
			MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub cmbConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.Validated
		Dim cmbBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objRecordPartyTrader As structPartyTrader
		Dim oRsPartyTrader As IPartyTrader

		cmbBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Try
			' The typed short code is stored before the lookup. The not-found and blank branches
			' then reset it to empty.
			mobjPartyConsignee.ShortCode = cmbBox.Text

			If Len(cmbBox.Text.Trim) <> 0 Then
				oRsPartyTrader = New PartyTraderDC
				objRecordPartyTrader = oRsPartyTrader.LoadRecordByShCd(cmbBox.Text)
				oRsPartyTrader = Nothing

				' A Nothing short code in the returned record counts as not found. All consignee
				' fields are then cleared, including the short code box.
				If objRecordPartyTrader.InhouseShortCode IsNot Nothing Then
					mobjPartyConsignee.PartyName1 = objRecordPartyTrader.CompanyName1
					mobjPartyConsignee.PartyName2 = objRecordPartyTrader.CompanyName2
					mobjPartyConsignee.PartyAddress1 = objRecordPartyTrader.CompanyAddress1
					mobjPartyConsignee.PartyAddress2 = objRecordPartyTrader.CompanyAddress2
					mobjPartyConsignee.PartyAddress3 = objRecordPartyTrader.CompanyAddress3
					mobjPartyConsignee.CityName = objRecordPartyTrader.CityName
					mobjPartyConsignee.CountrySubentityCode = objRecordPartyTrader.CountrySubentityCode
					mobjPartyConsignee.CountrySubentity = objRecordPartyTrader.CountrySubentity
					mobjPartyConsignee.PostalZone = objRecordPartyTrader.PostalZone
					mobjPartyConsignee.CountryCode = objRecordPartyTrader.CountryCode

					cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode

					Dim strParty1 As String

					strParty1 = mobjPartyConsignee.PartyName1

					' Only the screen text is cut to 35 characters; the party object keeps the
					' full value. A 40-character name shows its first 35 characters. Len gives 0
					' for Nothing, so a missing name passes through unchanged.
					If Len(strParty1) > 35 Then
						strParty1 = strParty1.Substring(0, 35)
					End If

					cmbConsigneeName1.Text = strParty1

					Dim strParty2 As String

					strParty2 = mobjPartyConsignee.PartyName2

					If Len(strParty2) > 35 Then
						strParty2 = strParty2.Substring(0, 35)
					End If

					txtConsigneeName2.Text = strParty2

					Dim strAddress1 As String
					strAddress1 = mobjPartyConsignee.PartyAddress1
					If strAddress1.Length > 35 Then
						strAddress1 = strAddress1.Substring(0, 35)
					End If

					txtConsigneeAddress1.Text = strAddress1

					Dim strAddress2 As String
					strAddress2 = mobjPartyConsignee.PartyAddress2
					If strAddress2.Length > 35 Then
						strAddress2 = strAddress2.Substring(0, 35)
					End If
					txtConsigneeAddress2.Text = strAddress2
					txtConsigneeCityName.Text = mobjPartyConsignee.CityName
					txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
					txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
					txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
					cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
				Else
					mobjPartyConsignee.ShortCode = ""
					mobjPartyConsignee.PartyName1 = ""
					mobjPartyConsignee.PartyName2 = ""
					mobjPartyConsignee.PartyAddress1 = ""
					mobjPartyConsignee.PartyAddress2 = ""
					mobjPartyConsignee.PartyAddress3 = ""
					mobjPartyConsignee.CityName = ""
					mobjPartyConsignee.CountrySubentityCode = ""
					mobjPartyConsignee.CountrySubentity = ""
					mobjPartyConsignee.PostalZone = ""
					mobjPartyConsignee.CountryCode = ""

					cmbBox.Text = ""
					txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
					txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
					txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
					txtConsigneeCityName.Text = mobjPartyConsignee.CityName
					txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
					txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
					txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
					cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
				End If
			Else
				mobjPartyConsignee.ShortCode = ""
				mobjPartyConsignee.PartyName1 = ""
				mobjPartyConsignee.PartyName2 = ""
				mobjPartyConsignee.PartyAddress1 = ""
				mobjPartyConsignee.PartyAddress2 = ""
				mobjPartyConsignee.PartyAddress3 = ""
				mobjPartyConsignee.CityName = ""
				mobjPartyConsignee.CountrySubentityCode = ""
				mobjPartyConsignee.CountrySubentity = ""
				mobjPartyConsignee.PostalZone = ""
				mobjPartyConsignee.CountryCode = ""

				cmbBox.Text = ""
				txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
				txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
				txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
				txtConsigneeCityName.Text = mobjPartyConsignee.CityName
				txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
				txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
				txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
				cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
			End If

			' The country code becomes mandatory once a consignee name or short code is present.
			' This handler only raises that state and never sets it back.
			If (Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0) Then
				Field.ChangeState(cmbConsigneeCountryCode, "Mandatory")
			End If

		Catch ex As Exception
			MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

	Private Sub cmbConsigneeName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeName1.DropDown
		Dim objCmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		Dim objdsParty As DataSet
		Dim oRsTrader As IPartyTrader
		Dim objdtParty As DataTable = Nothing

		objCmb = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Try
			If Len(objCmb.Text.Trim) <> 0 Then
				mobjPartyConsignee.PartyName1 = objCmb.Text
			End If

			oRsTrader = New PartyTraderDC
			' Unlike the other lists, this one is filled from LoadProxyBy35CompanyName1.
			objdsParty = oRsTrader.LoadProxyBy35CompanyName1
			oRsTrader = Nothing

			If objdtParty Is Nothing Then
				objdtParty = objdsParty.Tables(0)
			End If

			cmbConsigneeName1.Items.Clear()
			cmbConsigneeName1.LoadingType = CaricamentoCombo.DaTable
			cmbConsigneeName1.SourceDataString = mastrPartyName
			cmbConsigneeName1.SourceDataTable = objdtParty

			cmbConsigneeName1.Invalidate()
		Catch ex As Exception
			MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
			If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
				Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
			End If
			ErrorDatabase.LogException(ex)
		End Try
	End Sub

End Class
