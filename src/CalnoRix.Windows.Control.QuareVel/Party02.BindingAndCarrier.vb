Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports QuareVel.Business.Rules

Partial Public Class Party02
    Inherits PaneCaption
#Region "FIELDS"

#End Region

    ''' <summary>
    ''' The first call loads every party box. Later calls only clear the selection, so changes to
    ''' the party arrays or mtblParty after the first load do not reach the boxes.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try
            If Not mbolListLoaded Then

                cmbOutCarrierShortCode.SelectedIndex = -1
                cmbOutCarrierShortCode.Items.Clear()
                cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
                ' The table source is set only when mtblParty exists. Otherwise the box keeps only
                ' the array source.
                If mtblParty IsNot Nothing Then cmbOutCarrierShortCode.SourceDataTable = mtblParty
                cmbOutCarrierCRNumber.SelectedIndex = -1
                cmbOutCarrierCRNumber.Items.Clear()
                cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then cmbOutCarrierCRNumber.SourceDataTable = mtblParty
                cmbOutCarrierName1.SelectedIndex = -1
                cmbOutCarrierName1.Items.Clear()
                cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbOutCarrierName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then cmbOutCarrierName1.SourceDataTable = mtblParty

                cmbExporterShortCode.SelectedIndex = -1
                cmbExporterShortCode.Items.Clear()
                cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbExporterShortCode.SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then cmbExporterShortCode.SourceDataTable = mtblParty
                cmbExporterCRNumber.SelectedIndex = -1
                cmbExporterCRNumber.Items.Clear()
                cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
                If mtblParty IsNot Nothing Then cmbExporterCRNumber.SourceDataTable = mtblParty
                cmbExporterName1.SelectedIndex = -1
                cmbExporterName1.Items.Clear()
                cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbExporterName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then cmbExporterName1.SourceDataTable = mtblParty

                cmbConsigneeShortCode.SelectedIndex = -1
                cmbConsigneeShortCode.Items.Clear()
                cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then cmbConsigneeShortCode.SourceDataTable = mtblParty
                ' The consignee and ultimate consignee have no CR number box, so only the short
                ' code and name lists are loaded for them.
                cmbConsigneeName1.SelectedIndex = -1
                cmbConsigneeName1.Items.Clear()
                cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                cmbConsigneeName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then cmbConsigneeName1.SourceDataTable = mtblParty

                cmbUltimateConsigneeShortCode.SelectedIndex = -1
                cmbUltimateConsigneeShortCode.Items.Clear()
                cmbUltimateConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                Me.cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
                If mtblParty IsNot Nothing Then cmbUltimateConsigneeShortCode.SourceDataTable = mtblParty
                cmbUltimateConsigneeName1.SelectedIndex = -1
                cmbUltimateConsigneeName1.Items.Clear()
                cmbUltimateConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
                Me.cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
                If mtblParty IsNot Nothing Then cmbUltimateConsigneeName1.SourceDataTable = mtblParty
                mbolListLoaded = True
            Else

                Me.cmbOutCarrierShortCode.SelectedIndex = -1
                Me.cmbOutCarrierCRNumber.SelectedIndex = -1
                Me.cmbOutCarrierName1.SelectedIndex = -1
                Me.cmbExporterShortCode.SelectedIndex = -1
                Me.cmbExporterCRNumber.SelectedIndex = -1
                Me.cmbExporterName1.SelectedIndex = -1
                Me.cmbConsigneeShortCode.SelectedIndex = -1
                Me.cmbConsigneeName1.SelectedIndex = -1
                Me.cmbUltimateConsigneeShortCode.SelectedIndex = -1
                Me.cmbUltimateConsigneeName1.SelectedIndex = -1

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub Init_State()
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Does nothing until a DeclarationField is set. Once one is set, the header, transports and
    ''' cargo objects must all be set.
    ''' </summary>
    Public Sub Check_State_Fields()
        'DIVIETI INTEGRATI MOD2
        If Not mobjDeclarationField Is Nothing Then
            ' Each rule takes the location codes in its own order: this call passes storage,
            ' release, receipt, while the consignee rule passes release, receipt, storage. Keep
            ' each call's argument order as it is.
            mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(Me.mobjHeader.MessageType, Me.mobjHeader.DeclarationType, mobjTransports.OutTransportMode(), mobjCargo.StorageLocationCode, Me.mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode)
            mobjDeclarationField.ChangeStateExporterPartyRule01(Me.mobjHeader.MessageType, mobjHeader.DeclarationType)
            mobjDeclarationField.ChangeStateConsigneePartyRule01(Me.mobjHeader.MessageType, Me.mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode, mobjCargo.StorageLocationCode, mobjTransports.OutTransportMode(), mobjHeader.WithCOIndicator, mobjHeader.StrategicGoodsIndicator, mobjHeader.SeastoreGoodsIndicator)
            mobjDeclarationField.ChangeStateEndUserPartyRule01(Me.mobjHeader.MessageType)

        End If
        'DIVIETI INTEGRATI MOD2
    End Sub

    Public Sub Bind_Controls()

        Try

            ' The lists are reset before the texts are written, because setting SelectedIndex to
            ' -1 would otherwise clear the text just bound.
            Load_List_Choices()
            Init_State()

            ' Bind_Controls reads the four party objects directly, so GetParty must have run
            ' first.
            cmbOutCarrierShortCode.Text = Trim(mobjPartyOutCarrier.ShortCode)
            cmbOutCarrierCRNumber.Text = Trim(mobjPartyOutCarrier.PartyCRNumber)
            cmbOutCarrierName1.Text = Trim(mobjPartyOutCarrier.PartyName1)
            ' The out carrier's second name is trimmed and then capped at 50 characters. Other
            ' party names are capped at 35.
            Dim outcarname2 As String = Trim(mobjPartyOutCarrier.PartyName2)
            If Len(outcarname2) > 50 Then
                outcarname2 = outcarname2.Substring(0, 50)
            End If
            Me.txtOutCarrierName2.Text = outcarname2

            cmbExporterShortCode.Text = Me.mobjPartyExporter.ShortCode
            cmbExporterCRNumber.Text = Me.mobjPartyExporter.PartyCRNumber
            ' Exporter and consignee values are not trimmed, so leading spaces count toward the
            ' 35-character cap. A 40-character name keeps its first 35 characters.
            Dim exname1 As String = mobjPartyExporter.PartyName1
            If Len(exname1) > 35 Then
                exname1 = exname1.Substring(0, 35)
            End If
            Me.cmbExporterName1.Text = exname1
            Dim exname2 As String = mobjPartyExporter.PartyName2
            If Len(exname2) > 35 Then
                exname2 = exname2.Substring(0, 35)
            End If
            Me.txtExporterName2.Text = exname2

            Me.cmbConsigneeShortCode.Text = Me.mobjPartyConsignee.ShortCode
            Dim consname1 As String = Me.mobjPartyConsignee.PartyName1
            If Len(consname1) > 35 Then
                consname1 = consname1.Substring(0, 35)
            End If
            Me.cmbConsigneeName1.Text = consname1
            Dim consname2 As String = Me.mobjPartyConsignee.PartyName2
            If Len(consname2) > 35 Then
                consname2 = consname2.Substring(0, 35)
            End If
            Me.txtConsigneeName2.Text = consname2
            Dim consaddr1 As String = mobjPartyConsignee.PartyAddress1
            ' This uses .Length rather than Len, so the consignee addresses must not be Nothing.
            ' Len would return 0 for Nothing.
            If consaddr1.Length > 35 Then
                consaddr1 = consaddr1.Substring(0, 35)
            End If
            Me.txtConsigneeAddress1.Text = consaddr1

            Dim consaddr2 As String = mobjPartyConsignee.PartyAddress2
            If consaddr2.Length > 35 Then
                consaddr2 = consaddr2.Substring(0, 35)
            End If
            Me.txtConsigneeAddress2.Text = consaddr2

            Me.cmbUltimateConsigneeShortCode.Text = Me.mobjPartyUltimateConsignee.ShortCode
            ' The ultimate consignee's names are shown uncapped. Only its addresses are cut to 35
            ' characters.
            Me.cmbUltimateConsigneeName1.Text = Me.mobjPartyUltimateConsignee.PartyName1
            Me.txtUltimateConsigneeName2.Text = Me.mobjPartyUltimateConsignee.PartyName2
            Dim ultconsaddr1 As String = Me.mobjPartyUltimateConsignee.PartyAddress1
            If Len(ultconsaddr1) > 35 Then
                ultconsaddr1 = ultconsaddr1.Substring(0, 35)
            End If
            Me.txtUltimateConsigneeAddress1.Text = ultconsaddr1
            Dim ultconsaddr2 As String = Me.mobjPartyUltimateConsignee.PartyAddress2
            If Len(ultconsaddr2) > 35 Then
                ultconsaddr2 = ultconsaddr2.Substring(0, 35)
            End If
            Me.txtUltimateConsigneeAddress2.Text = ultconsaddr2


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub GetParty(ByVal objParties As Global.QuareVel.UC.Parties)
        Try
            ' Exceptions from this method are rethrown to the caller, unlike the combo event
            ' handlers, which report and log them.
            If objParties.Count <> 0 Then
                ' The party key is job number, CR number, user ID and the party's type code,
                ' joined with no separator. For example, job "J1", CR "C2" and user "U3" give
                ' "J1C2U3CA" for the out carrier. The result is read without a Nothing check, so
                ' GetItem must return a Party object for every key.
                mobjPartyOutCarrier = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CA")

                For Each obj As Global.QuareVel.UC.Party In objParties
                Next
                ' Key fields are filled from the header only when all four are blank. A party with
                ' any key field already set is left exactly as found. And (not AndAlso) evaluates
                ' every Trim, so none of the four fields may be Nothing.
                If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 And Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 And Len(mobjPartyOutCarrier.UserID.Trim) = 0 And Len(mobjPartyOutCarrier.Type.Trim) = 0 Then
                    If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyOutCarrier.UserID.Trim) = 0 Then
                        mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyOutCarrier.Type.Trim) = 0 Then
                        mobjPartyOutCarrier.Type = "CA"
                    End If
                End If
                mobjPartyExporter = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "EX")
                If Len(mobjPartyExporter.JobNumber.Trim) = 0 And Len(mobjPartyExporter.CRNumber.Trim) = 0 And Len(mobjPartyExporter.UserID.Trim) = 0 And Len(mobjPartyExporter.Type.Trim) = 0 Then

                    If Len(mobjPartyExporter.JobNumber.Trim) = 0 Then
                        mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyExporter.CRNumber.Trim) = 0 Then
                        mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyExporter.UserID.Trim) = 0 Then
                        mobjPartyExporter.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyExporter.Type.Trim) = 0 Then
                        mobjPartyExporter.Type = "EX"
                    End If
                End If
                mobjPartyConsignee = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CN")
                If Len(mobjPartyConsignee.JobNumber.Trim) = 0 And Len(mobjPartyConsignee.CRNumber.Trim) = 0 And Len(mobjPartyConsignee.UserID.Trim) = 0 And Len(mobjPartyConsignee.Type.Trim) = 0 Then

                    If Len(mobjPartyConsignee.JobNumber.Trim) = 0 Then
                        mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyConsignee.CRNumber.Trim) = 0 Then
                        mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyConsignee.UserID.Trim) = 0 Then
                        mobjPartyConsignee.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyConsignee.Type.Trim) = 0 Then
                        mobjPartyConsignee.Type = "CN"
                    End If
                End If
                mobjPartyUltimateConsignee = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "UC")
                If Len(mobjPartyUltimateConsignee.JobNumber.Trim) = 0 And Len(mobjPartyUltimateConsignee.CRNumber.Trim) = 0 And Len(mobjPartyUltimateConsignee.UserID.Trim) = 0 And Len(mobjPartyUltimateConsignee.Type.Trim) = 0 Then

                    If Len(mobjPartyUltimateConsignee.JobNumber.Trim) = 0 Then
                        mobjPartyUltimateConsignee.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyUltimateConsignee.CRNumber.Trim) = 0 Then
                        mobjPartyUltimateConsignee.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyUltimateConsignee.UserID.Trim) = 0 Then
                        mobjPartyUltimateConsignee.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyUltimateConsignee.Type.Trim) = 0 Then
                        mobjPartyUltimateConsignee.Type = "UC"
                    End If
                End If
            Else
                ' With an empty collection, only parties still Nothing are created. Parties kept
                ' from an earlier call keep their existing values.
                If mobjPartyOutCarrier Is Nothing Then

                    mobjPartyOutCarrier = New Global.QuareVel.UC.Party
                    ' A new Party's key fields must not be Nothing, because they are trimmed here
                    ' before the header values are copied in.
                    If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 Then
                        mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyOutCarrier.UserID.Trim) = 0 Then
                        mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyOutCarrier.Type.Trim) = 0 Then
                        mobjPartyOutCarrier.Type = "CA"
                    End If
                End If
                If mobjPartyExporter Is Nothing Then

                    mobjPartyExporter = New Global.QuareVel.UC.Party
                    If Len(mobjPartyExporter.JobNumber.Trim) = 0 Then
                        mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyExporter.CRNumber.Trim) = 0 Then
                        mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyExporter.UserID.Trim) = 0 Then
                        mobjPartyExporter.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyExporter.Type.Trim) = 0 Then
                        mobjPartyExporter.Type = "EX"
                    End If
                End If
                If mobjPartyConsignee Is Nothing Then

                    mobjPartyConsignee = New Global.QuareVel.UC.Party
                    If Len(mobjPartyConsignee.JobNumber.Trim) = 0 Then
                        mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyConsignee.CRNumber.Trim) = 0 Then
                        mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyConsignee.UserID.Trim) = 0 Then
                        mobjPartyConsignee.UserID = mobjHeader.UserID
                    End If
                    If Len(mobjPartyConsignee.Type.Trim) = 0 Then
                        mobjPartyConsignee.Type = "CN"
                    End If
                End If
                If mobjPartyUltimateConsignee Is Nothing Then

                    mobjPartyUltimateConsignee = New Global.QuareVel.UC.Party
                    If Len(mobjPartyUltimateConsignee.JobNumber.Trim) = 0 Then
                        mobjPartyUltimateConsignee.JobNumber = mobjHeader.JobNumber
                    End If
                    If Len(mobjPartyUltimateConsignee.CRNumber.Trim) = 0 Then
                        mobjPartyUltimateConsignee.CRNumber = mobjHeader.CRNumber
                    End If
                    If Len(mobjPartyUltimateConsignee.UserID.Trim) = 0 Then
                        mobjPartyUltimateConsignee.UserID = mobjHeader.UserID
                    End If

                    If Len(mobjPartyUltimateConsignee.Type.Trim) = 0 Then
                        mobjPartyUltimateConsignee.Type = "UC"
                    End If
                End If
            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub cmbOutCarrierShortCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.DropDown
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim tblLocal As DataTable = Nothing
        Try
            ' Non-blank typed text is saved to the party before the list is rebuilt, since
            ' clearing the items and selection below can lose it.
            If Len(objCombo.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.ShortCode = objCombo.Text
            End If
            Dim ootr As IPartyTrader = New PartyTraderDC
            ' The list is reloaded from the trader proxy each time it drops down, using the first
            ' table. mtblParty is not updated by this.
            Dim ds As DataSet = ootr.LoadProxy
            ootr = Nothing
            If tblLocal Is Nothing Then
                tblLocal = ds.Tables(0)
            End If
            cmbOutCarrierShortCode.SelectedIndex = -1
            cmbOutCarrierShortCode.Items.Clear()

            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            cmbOutCarrierShortCode.SourceDataTable = tblLocal
            cmbOutCarrierShortCode.Invalidate()

        Catch ex As Exception
            ' Errors in these handlers are shown and logged here and do not propagate. The
            ' database log always runs, while LogNoPrompt runs only for users in the Administrator
            ' role.
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbOutCarrierShortCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.Validated
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' The text is stored untrimmed, but the blank test uses the trimmed text. A code made
            ' only of spaces therefore clears the details while keeping the spaces as ShortCode.
            mobjPartyOutCarrier.ShortCode = objCombo.Text
            If Len(objCombo.Text.Trim) = 0 Then
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""
                cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                Me.cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                Me.txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            Else
                Dim idc As IPartyTrader = New PartyTraderDC
                Dim objT As TradEConnectShared.Structures.structPartyTrader = idc.LoadRecordByShCd(objCombo.Text)
                idc = Nothing
                ' A trader counts as found only when InhouseShortCode is not Nothing. A missing
                ' trader clears the same fields as a blank code.
                If Not objT.InhouseShortCode Is Nothing Then
                    mobjPartyOutCarrier.PartyCRNumber = objT.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName1 = objT.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = objT.CompanyName2
                    ' PartyName3 is kept on the party even though it is displayed only inside the
                    ' second-name box.
                    mobjPartyOutCarrier.PartyName3 = objT.CompanyName3
                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    ' The third name has no box of its own. It is appended to the second name with
                    ' no separator and the result is capped at 50. For example, 30 characters plus
                    ' 30 characters show as the first 50.
                    Dim outcarn2 As String = mobjPartyOutCarrier.PartyName2 & mobjPartyOutCarrier.PartyName3
                    If Len(outcarn2) > 50 Then
                        outcarn2 = outcarn2.Substring(0, 50)
                    End If

                    txtOutCarrierName2.Text = outcarn2
                Else
                    mobjPartyOutCarrier.PartyCRNumber = ""
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""
                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    Me.cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    Me.txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbOutCarrierCRNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.DropDown
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim tblLocal As DataTable = Nothing

        Try

            If Len(objCombo.Text.Trim) <> 0 Then
                ' Non-blank text goes into PartyCRNumber, not into CRNumber, which is one of the
                ' four fields that make up the party key in GetParty.
                mobjPartyOutCarrier.PartyCRNumber = objCombo.Text
            End If
            Dim ootr As IPartyTrader = New PartyTraderDC
            Dim ds As DataSet = ootr.LoadProxy
            ootr = Nothing
            If tblLocal Is Nothing Then
                tblLocal = ds.Tables(0)
            End If
            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DA_ARRAY
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            cmbOutCarrierCRNumber.SourceDataTable = tblLocal
            cmbOutCarrierCRNumber.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Out Carrier CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
End Class
