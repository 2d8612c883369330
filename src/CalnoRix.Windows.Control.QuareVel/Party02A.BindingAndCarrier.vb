Imports CalnoRix.Windows.Control
Imports CalnoRix.Windows.Control.Base
Imports System.Drawing
Imports System.Windows.Forms
Imports QuareVel.UC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC
Imports QuareVel.Business.Rules
Partial Public Class Party02A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Private Methods"

#Region "Load_List_Choices"
    Private Sub Load_List_Choices()
        Try
            ' The lists are bound to the trader table only on the first call. Later calls just
            ' clear the selection, so a table assigned after the first call does not reach these
            ' combos through here.
            If Not mbolListLoaded Then
                '    OutCarrier Short Code
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierShortCode.Items.Clear()
                cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
                ' When no trader table is held, the combo keeps whatever source table it had,
                ' though the source string above is still set.
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierShortCode.SourceDataTable = mtblParty
                End If
                '   OutCarrier CRNumber
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierCRNumber.Items.Clear()
                cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierCRNumber.SourceDataTable = mtblParty
                End If
                '   OutCarrier Name1
                cmbOutCarrierName1.SelectedIndex = -1
                cmbOutCarrierName1.Items.Clear()
                cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbOutCarrierName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbOutCarrierName1.SourceDataTable = mtblParty
                End If
                '   Exporter Short Code
                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterShortCode.Items.Clear()
                cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbExporterShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbExporterShortCode.SourceDataTable = mtblParty
                End If
                '   Exporter CRNumber
                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterCRNumber.Items.Clear()
                cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
                If Not mtblParty Is Nothing Then
                    cmbExporterCRNumber.SourceDataTable = mtblParty
                End If
                '   Exporter Name1
                cmbExporterName1.SelectedIndex = -1
                cmbExporterName1.Items.Clear()
                cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbExporterName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbExporterName1.SourceDataTable = mtblParty
                End If
                ' Consignee Short Code
                cmbConsigneeShortCode.SelectedIndex = -1
                ' The consignee has a short code and a name list but no CR number list.
                cmbConsigneeShortCode.Items.Clear()
                cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If Not mtblParty Is Nothing Then
                    cmbConsigneeShortCode.SourceDataTable = mtblParty
                End If
                '   Consignee Name1
                cmbConsigneeName1.SelectedIndex = -1
                cmbConsigneeName1.Items.Clear()
                cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
                cmbConsigneeName1.SourceDataString = mastrPartyName
                If Not mtblParty Is Nothing Then
                    cmbConsigneeName1.SourceDataTable = mtblParty
                End If

                mbolListLoaded = True
            Else
                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierName1.SelectedIndex = -1
                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterName1.SelectedIndex = -1
                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeName1.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "Init_State"
    Private Sub Init_State()
        Check_State_Fields()
    End Sub
#End Region

#End Region

#Region "Public Methods"

#Region "Check_State_Fields"
    Public Sub Check_State_Fields()
        Try
            ' Nothing happens until the declaration field rules object is set. Header and
            ' transports must be set too, and cargo as well unless the type starts with "COO".
            If Not mobjDeclarationField Is Nothing Then
                ' Only the first three characters of the message type choose the branch, so every
                ' type starting with "COO" takes the first case.
                Select Case Mid(mobjHeader.MessageType, 1, 3)
                    Case "COO"

                        ' For these types the location codes are passed as empty strings, so cargo
                        ' locations never change the carrier or consignee field states, and
                        ' mobjCargo is not read in this branch.
                        mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.OutTransportMode, "", "", "")
                        mobjDeclarationField.ChangeStateConsigneePartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, "", "", "", mobjTransports.OutTransportMode, mobjHeader.WithCOIndicator, mobjHeader.StrategicGoodsIndicator, mobjHeader.SeastoreGoodsIndicator)
                    Case Else

                        mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.OutTransportMode, mobjCargo.StorageLocationCode, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
                        mobjDeclarationField.ChangeStateConsigneePartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode, mobjCargo.StorageLocationCode, mobjTransports.OutTransportMode, mobjHeader.WithCOIndicator, mobjHeader.StrategicGoodsIndicator, mobjHeader.SeastoreGoodsIndicator)
                End Select
                ' Exporter state depends only on message and declaration type and is applied after
                ' the switch for every type.
                mobjDeclarationField.ChangeStateExporterPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "Bind_Controls"
    Public Sub Bind_Controls()
        Try
            ' Lists are loaded and field states applied before any value is written, so the values
            ' below land on controls already in their final state. GetParty must have run first so
            ' that all three parties exist.
            Load_List_Choices()
            Init_State()
            ' Out carrier values are written as stored, with no 35-character cut.
            cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
            cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
            cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
            txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2

            cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
            cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
            '  Exporter Name1
            Dim strString1 As String
            Dim strString2 As String
            Dim strString3 As String
            Dim strString4 As String

            strString1 = mobjPartyExporter.PartyName1
            ' Names are cut to 35 characters for display, so a 40-character name shows its first
            ' 35. Len gives 0 for Nothing, so a missing name passes through.
            If Len(strString1) > 35 Then
                strString1 = strString1.Substring(0, 35)
            End If

            cmbExporterName1.Text = strString1


            '   exporter name2
            strString1 = mobjPartyExporter.PartyName2
            If Len(strString1) > 35 Then
                strString1 = strString1.Substring(0, 35)
            End If
            txtExporterName2.Text = strString1

            '   cmbConsigneeShortCode
            cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode

            '   Consignee Name1
            strString1 = mobjPartyConsignee.PartyName1

            If Len(strString1) > 35 Then
                strString1 = strString1.Substring(0, 35)
            End If
            cmbConsigneeName1.Text = strString1


            '   Consignee Name2
            strString2 = mobjPartyConsignee.PartyName2
            If Len(strString2) > 35 Then
                strString2 = strString2.Substring(0, 35)
            End If
            txtConsigneeName2.Text = strString2

            '   Consignee Address1
            strString3 = mobjPartyConsignee.PartyAddress1
            ' The addresses are measured with .Length, so both must be non-null strings here.
            If strString3.Length > 35 Then
                strString3 = strString3.Substring(0, 35)
            End If
            txtConsigneeAddress1.Text = strString3

            '   Consignee Address2
            strString4 = mobjPartyConsignee.PartyAddress2
            If strString4.Length > 35 Then
                strString4 = strString4.Substring(0, 35)
            End If

            txtConsigneeAddress2.Text = strString4

            '   Consignee City Name
            txtConsigneeCityName.Text = mobjPartyConsignee.CityName
            txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
            txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
            txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
            cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "GetParty"
    Public Sub GetParty(ByVal objParties As Parties)
        Try
            If objParties.Count <> 0 Then
                ' The lookup key is the header's job number, CR number and user ID joined with no
                ' separator, then the party type. For example "J01", "C22" and "U7" give
                ' "J01C22U7CA".
                mobjPartyOutCarrier = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CA")

                ' Only a party whose four key fields are all blank is stamped with the header keys
                ' and its type. A stored party keeps its own keys.
                If Len(mobjPartyOutCarrier.JobNumber.Trim()) = 0 And Len(mobjPartyOutCarrier.CRNumber.Trim()) = 0 _
                   And Len(mobjPartyOutCarrier.UserID.Trim()) = 0 And Len(mobjPartyOutCarrier.Type.Trim()) = 0 Then

                    If Len(mobjPartyOutCarrier.JobNumber.Trim()) = 0 Then
                        mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyOutCarrier.CRNumber.Trim()) = 0 Then
                        mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyOutCarrier.UserID.Trim()) = 0 Then
                        mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyOutCarrier.Type.Trim()) = 0 Then
                        mobjPartyOutCarrier.Type = "CA"
                    End If

                End If


                mobjPartyExporter = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "EX")

                If Len(mobjPartyExporter.JobNumber.Trim()) = 0 And Len(mobjPartyExporter.CRNumber.Trim()) = 0 _
                   And Len(mobjPartyExporter.UserID.Trim()) = 0 And Len(mobjPartyExporter.Type.Trim()) = 0 Then

                    If Len(mobjPartyExporter.JobNumber.Trim()) = 0 Then
                        mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyExporter.CRNumber.Trim()) = 0 Then
                        mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyExporter.UserID.Trim()) = 0 Then
                        mobjPartyExporter.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyExporter.Type.Trim()) = 0 Then
                        mobjPartyExporter.Type = "EX"
                    End If

                End If


                mobjPartyConsignee = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CN")

                If Len(mobjPartyConsignee.JobNumber.Trim()) = 0 And Len(mobjPartyConsignee.CRNumber.Trim()) = 0 _
                   And Len(mobjPartyConsignee.UserID.Trim()) = 0 And Len(mobjPartyConsignee.Type.Trim()) = 0 Then

                    If Len(mobjPartyConsignee.JobNumber.Trim()) = 0 Then
                        mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyConsignee.CRNumber.Trim()) = 0 Then
                        mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyConsignee.UserID.Trim()) = 0 Then
                        mobjPartyConsignee.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyConsignee.Type.Trim()) = 0 Then
                        mobjPartyConsignee.Type = "CN"
                    End If

                End If

            Else
                ' With an empty collection, a party already held from an earlier call is kept as
                ' it is. Only a missing one is created and stamped.
                If mobjPartyOutCarrier Is Nothing Then
                    mobjPartyOutCarrier = New Party()
                    If Len(mobjPartyOutCarrier.JobNumber.Trim()) = 0 Then
                        mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyOutCarrier.CRNumber.Trim()) = 0 Then
                        mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyOutCarrier.UserID.Trim()) = 0 Then
                        mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyOutCarrier.Type.Trim()) = 0 Then
                        mobjPartyOutCarrier.Type = "CA"
                    End If

                End If

                If mobjPartyExporter Is Nothing Then
                    mobjPartyExporter = New Party()

                    If Len(mobjPartyExporter.JobNumber.Trim()) = 0 Then
                        mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyExporter.CRNumber.Trim()) = 0 Then
                        mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyExporter.UserID.Trim()) = 0 Then
                        mobjPartyExporter.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyExporter.Type.Trim()) = 0 Then
                        mobjPartyExporter.Type = "EX"
                    End If
                End If

                If mobjPartyConsignee Is Nothing Then
                    mobjPartyConsignee = New Party()
                    If Len(mobjPartyConsignee.JobNumber.Trim()) = 0 Then
                        mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjPartyConsignee.CRNumber.Trim()) = 0 Then
                        mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjPartyConsignee.UserID.Trim()) = 0 Then
                        mobjPartyConsignee.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyConsignee.Type.Trim()) = 0 Then
                        mobjPartyConsignee.Type = "CN"
                    End If
                End If

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "Required_Mandatory"
    Public Function Required_Mandatory() As Boolean
        Dim blnReturnValue As Boolean = False
        ' Returns True when a mandatory field is empty, not when all are filled. Checks stop at
        ' the first hit, and text of only spaces counts as empty. Short codes, second names and
        ' consignee address 2 are never checked here.
        If cmbOutCarrierCRNumber.Mandatory AndAlso Len(cmbOutCarrierCRNumber.Text.Trim()) = 0 Then
            blnReturnValue = True
        ElseIf cmbOutCarrierName1.Mandatory AndAlso Len(cmbOutCarrierName1.Text.Trim()) = 0 Then
            blnReturnValue = True
        ElseIf cmbExporterCRNumber.Mandatory AndAlso Len(cmbExporterCRNumber.Text.Trim()) = 0 Then
            blnReturnValue = True
        ElseIf cmbExporterName1.Mandatory AndAlso Len(cmbExporterName1.Text.Trim()) = 0 Then
            blnReturnValue = True
        ElseIf cmbConsigneeName1.Mandatory AndAlso Len(cmbConsigneeName1.Text.Trim()) = 0 Then
            blnReturnValue = True
        ElseIf txtConsigneeAddress1.Mandatory AndAlso Len(txtConsigneeAddress1.Text.Trim()) = 0 Then
            blnReturnValue = True
        End If

        Return blnReturnValue
    End Function
#End Region

#End Region

#Region "Events..."
    ''' <summary>
    ''' Each time the list opens, the trader table is fetched again and rebound, so the list shows
    ''' the current traders. Text typed beforehand is stored on the party first.
    ''' </summary>
    Private Sub cmbOutCarrierShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.DropDown
        Dim ctlComboBox As CalnoRixComboBox = sender
        Dim dstDataSet As DataSet
        Dim iPartyTrader As IPartyTrader
        Dim dtbSource As DataTable = Nothing

        Try
            If Len(ctlComboBox.Text.Trim()) <> 0 Then mobjPartyOutCarrier.ShortCode = ctlComboBox.Text

            iPartyTrader = New PartyTraderDC
            dstDataSet = iPartyTrader.LoadProxy
            iPartyTrader = Nothing

            ' Only the first table of the returned set feeds the list.
            If dtbSource Is Nothing Then dtbSource = dstDataSet.Tables(0)

            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            cmbOutCarrierShortCode.SourceDataTable = dtbSource
            cmbOutCarrierShortCode.Invalidate()

        Catch ex As Exception
            ' Errors in this handler are shown and logged rather than rethrown, so a failed lookup
            ' leaves the form open. The local log is written only for administrators, while the
            ' error database always gets the entry.
            MessageBox.Show("Out Carrier Short Code: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)

            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbOutCarrierShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.Validated
        Dim ctlComboBox As CalnoRixComboBox = sender
        Dim iPartyTrader As IPartyTrader
        Dim structPartyTrader As structPartyTrader

        Try
            ' The typed code is stored before the lookup, so the party keeps it if the lookup
            ' below throws.
            mobjPartyOutCarrier.ShortCode = ctlComboBox.Text

            If Len(ctlComboBox.Text.Trim()) <> 0 Then
                iPartyTrader = New PartyTraderDC
                structPartyTrader = iPartyTrader.LoadRecordByShCd(ctlComboBox.Text)
                iPartyTrader = Nothing

                ' A trader counts as found when its in-house short code is not Nothing. Its CR
                ' number and three names then replace the party's.
                If Not structPartyTrader.InhouseShortCode Is Nothing Then
                    mobjPartyOutCarrier.PartyCRNumber = structPartyTrader.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName1 = structPartyTrader.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = structPartyTrader.CompanyName2
                    ' The third name is kept on the party but is not shown in any control here.
                    mobjPartyOutCarrier.PartyName3 = structPartyTrader.CompanyName3

                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2

                Else
                    ' An unknown code clears the code and all dependent fields, so the party never
                    ' keeps a short code without trader data.
                    ctlComboBox.Text = ""
                    mobjPartyOutCarrier.PartyCRNumber = ""
                    mobjPartyOutCarrier.ShortCode = ""
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""
                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            Else
                ' A blank code clears the same fields as an unknown one.
                ctlComboBox.Text = ""
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.ShortCode = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2

            End If


        Catch ex As Exception
            MessageBox.Show("Out Carrier Short Code: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)

            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbOutCarrierCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.DropDown
        Dim ctlComboBox As CalnoRixComboBox = sender
        Dim dstDataSet As DataSet
        Dim iPartyTrader As IPartyTrader
        Dim dtbSource As DataTable = Nothing

        Try
            If Len(ctlComboBox.Text.Trim()) <> 0 Then mobjPartyOutCarrier.PartyCRNumber = ctlComboBox.Text

            iPartyTrader = New PartyTraderDC
            dstDataSet = iPartyTrader.LoadProxy
            iPartyTrader = Nothing

            If dtbSource Is Nothing Then dtbSource = dstDataSet.Tables(0)

            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DO_NOT_LOAD_ON_DESIGNER
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            cmbOutCarrierCRNumber.SourceDataTable = dtbSource
            cmbOutCarrierCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Out Carrier CR Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)

            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbOutCarrierCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.Validated
        Dim ctlComboBox As CalnoRixComboBox = sender
        Dim iPartyTrader As IPartyTrader
        Dim structPartyTrader As structPartyTrader

        Try
            ' The CR number is stored before the lookup. Unlike the short code handler, it is kept
            ' even when no trader matches, and only the short code and names are cleared.
            mobjPartyOutCarrier.PartyCRNumber = ctlComboBox.Text

            If Len(ctlComboBox.Text.Trim()) <> 0 Then
                iPartyTrader = New PartyTraderDC
                structPartyTrader = iPartyTrader.LoadRecordByCRNo(ctlComboBox.Text)
                iPartyTrader = Nothing

                ' A trader counts as found when its company CR number is not Nothing. The short
                ' code then comes from the trader record.
                If Not structPartyTrader.CompanyCRNumber Is Nothing Then
                    mobjPartyOutCarrier.PartyName1 = structPartyTrader.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = structPartyTrader.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = structPartyTrader.CompanyName3
                    mobjPartyOutCarrier.ShortCode = structPartyTrader.InhouseShortCode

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
            MessageBox.Show("Out Carrier CR Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)

            ErrorDatabase.LogException(ex)
        End Try

    End Sub
#End Region
End Class
