''' <summary>
''' Writes the outgoing declaration messages that the Out-Tray hands to the mail-exchange client,
''' and the report data files that the report viewer loads into a DataSet. Every object becomes
''' a row of the table named after its class (Header, Party, Item ...), see XmlTables.
''' </summary>
Public Module NewTradeNetDeclarationXML

    ''' <summary>
    ''' Writes send.xml in strDirectory: one Interchange row naming the batch, then each message
    ''' with the whole declaration stored under it.
    ''' </summary>
    Public Sub WriteNewTradeNetDeclaration(ByVal strVersion As String, ByVal strSenderMailbox As String, ByVal strRecipientMailbox As String, _
                                           ByVal intCount As Integer, ByVal objTradeNetMessages As TradeNetMessages, _
                                           ByVal strDirectory As String, ByVal strJobNumberID As String)
        Dim ds As DataSet = NewInterchange(strVersion, strSenderMailbox, strRecipientMailbox, intCount, strJobNumberID)
        For Each objTradeNetMessage As TradeNetMessage In objTradeNetMessages
            AddDeclaration(ds, objTradeNetMessage)
        Next
        SaveXml(ds, Path.Combine(strDirectory, "send.xml"))
    End Sub

    ''' <summary>Writes one message that has attachments as &lt;JobNumber&gt;.xml in strDirectory.</summary>
    Public Sub WriteNewTradeNetDeclarationWithAttachment(ByVal strVersion As String, ByVal strSenderMailbox As String, ByVal strRecipientMailbox As String, _
                                                         ByVal intCount As Integer, ByVal objTradeNetMessage As TradeNetMessage, _
                                                         ByVal strDirectory As String, ByVal strJobNumberID As String)
        Dim ds As DataSet = NewInterchange(strVersion, strSenderMailbox, strRecipientMailbox, intCount, strJobNumberID)
        AddDeclaration(ds, objTradeNetMessage)
        SaveXml(ds, Path.Combine(strDirectory, objTradeNetMessage.JobNumber.Trim & ".xml"))
    End Sub

    ''' <summary>
    ''' Data.xml for the permit reports. A cancellation also passes its update indicator and the
    ''' update and replacement permit numbers, written as a row of the Update table.
    ''' </summary>
    Public Sub WriteNewTradeNetDeclarationReport(ByVal objHeader As Header, ByVal objHeaderRemarks As HeaderRemarksS, ByVal objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes, _
                                                 ByVal objCertificate As Certificate, ByVal objCargo As Cargo, ByVal objCargoTransportEquipments As CargoTransportEquipments, _
                                                 ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objLicences As Licences, _
                                                 ByVal objSupportingDocRefs As SupportingDocRefs, ByVal objInvoices As Invoices, ByVal objItems As Items, _
                                                 ByVal objSummary As Summary, ByVal objPermit As Permit, _
                                                 Optional ByVal strUpdateIndicator As String = "", Optional ByVal strUpdatePermitNumber As String = "", _
                                                 Optional ByVal strReplacementPermitNumber As String = "")
        Dim ds As DataSet = NewReport(objHeader, objHeaderRemarks, objHeaderCustomsProcedureCodes, objCertificate, objCargo, objCargoTransportEquipments, _
                                      objTransports, objParties, objLicences, objSupportingDocRefs, objInvoices, objItems, objSummary, objPermit)
        GetTable(ds, GetType(Update))
        If strUpdateIndicator <> "" Then
            AddValues(ds, "Update", "JobNumber", objHeader.JobNumber, "UpdateIndicatorCode", strUpdateIndicator, _
                      "UpdatePermitNumber", strUpdatePermitNumber, "ReplacementPermitNumber", strReplacementPermitNumber)
        End If
        SaveReport(ds, "Data.xml")
    End Sub

    ''' <summary>AmendmentData.xml: the permit report tables with the amendment added.</summary>
    Public Sub WriteNewTradeNetDeclarationUpdateReport(ByVal objHeader As Header, ByVal objHeaderRemarks As HeaderRemarksS, ByVal objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes, _
                                                       ByVal objCertificate As Certificate, ByVal objCargo As Cargo, ByVal objCargoTransportEquipments As CargoTransportEquipments, _
                                                       ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objLicences As Licences, _
                                                       ByVal objSupportingDocRefs As SupportingDocRefs, ByVal objInvoices As Invoices, ByVal objItems As Items, _
                                                       ByVal objSummary As Summary, ByVal objPermit As Permit, ByVal objAmendment As Amendment)
        SaveReport(NewReport(objHeader, objHeaderRemarks, objHeaderCustomsProcedureCodes, objCertificate, objCargo, objCargoTransportEquipments, _
                             objTransports, objParties, objLicences, objSupportingDocRefs, objInvoices, objItems, objSummary, objPermit, objAmendment), _
                   "AmendmentData.xml")
    End Sub

    Public Sub WriteCertificateOfOriginReport(ByVal objHeader As Header, ByVal objHeaderRemarks As HeaderRemarksS, ByVal objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes, _
                                              ByVal objCertificate As Certificate, ByVal objCargo As Cargo, ByVal objCargoTransportEquipments As CargoTransportEquipments, _
                                              ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objLicences As Licences, _
                                              ByVal objSupportingDocRefs As SupportingDocRefs, ByVal objInvoices As Invoices, ByVal objItems As Items, _
                                              ByVal objSummary As Summary, ByVal objPermit As Permit)
        SaveReport(NewReport(objHeader, objHeaderRemarks, objHeaderCustomsProcedureCodes, objCertificate, objCargo, objCargoTransportEquipments, _
                             objTransports, objParties, objLicences, objSupportingDocRefs, objInvoices, objItems, objSummary, objPermit), _
                   "CertificateOfOriginData.xml")
    End Sub

    Public Sub WriteNewTradeNetRefundReport(ByVal objHeader As Header, ByVal objUpdate As Update, ByVal objParties As Parties, _
                                            ByVal objSummary As Summary, ByVal objPermit As Permit)
        SaveReport(NewReport(objHeader, objUpdate, objParties, objSummary, objPermit), "RefundData.xml")
    End Sub

    Public Sub WriteApprovalMessageReport(ByVal objApprovalMessage As ApprovalMessage)
        SaveReport(NewReport(objApprovalMessage), "ApprovalMessageData.xml")
    End Sub

    Public Sub WriteRejectionMessageReport(ByVal objRejectionMessage As RejectionMessage)
        SaveReport(NewReport(objRejectionMessage), "RejectionMessageData.xml")
    End Sub

    Public Sub WriteErrorMessageReport(ByVal objErrorMessage As ErrorMessage)
        SaveReport(NewReport(objErrorMessage), "ErrorMessageData.xml")
    End Sub

    Public Sub WriteFeeMessageReport(ByVal objFeeMessage As FeeMessage)
        SaveReport(NewReport(objFeeMessage), "FeeMessageData.xml")
    End Sub

    Private Function NewInterchange(ByVal strVersion As String, ByVal strSenderMailbox As String, ByVal strRecipientMailbox As String, _
                                    ByVal intCount As Integer, ByVal strJobNumberID As String) As DataSet
        Dim ds As New DataSet("NewTradeNetDeclaration")
        AddValues(ds, "Interchange", "Version", strVersion, "SenderMailbox", strSenderMailbox, "RecipientMailbox", strRecipientMailbox, _
                  "MessageCount", intCount, "JobNumberID", strJobNumberID)
        Return ds
    End Function

    ''' <summary>
    ''' Loads the declaration that the message stands for, by its message type, and adds it with
    ''' everything it holds. A message of another type is added on its own.
    ''' </summary>
    Private Sub AddDeclaration(ByVal ds As DataSet, ByVal objTradeNetMessage As TradeNetMessage)
        Dim objDeclaration As Object
        Select Case objTradeNetMessage.MessageType.Trim
            Case "IPTDEC" : objDeclaration = New InPayment
            Case "IPTUPD" : objDeclaration = New InPaymentUpdate(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, objTradeNetMessage.MessageType)
            Case "INPDEC" : objDeclaration = New InNonPayment
            Case "INPUPD" : objDeclaration = New InNonPaymentUpdate(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, objTradeNetMessage.MessageType)
            Case "OUTDEC" : objDeclaration = New Outward
            Case "OUTUPD" : objDeclaration = New OutwardUpdate(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, objTradeNetMessage.MessageType)
            Case "TNPDEC" : objDeclaration = New TranshipmentMovement
            Case "TNPUPD" : objDeclaration = New TranshipmentMovementUpdate(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, objTradeNetMessage.MessageType)
            Case "COODEC" : objDeclaration = New CertificateOfOrigin
            Case Else
                AddObject(ds, objTradeNetMessage)
                Exit Sub
        End Select
        objDeclaration.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, objTradeNetMessage.MessageType)
        ' An IPTUPD's own supporting document list is loaded from the declaration's rows: they go once.
        If TypeOf objDeclaration Is InPaymentUpdate Then objDeclaration.SupportingDocs = Nothing
        AddObject(ds, objDeclaration)
    End Sub

    Private Function NewReport(ByVal ParamArray aobjParts() As Object) As DataSet
        Dim ds As New DataSet("Report")
        For Each objPart As Object In aobjParts
            AddObject(ds, objPart)
        Next
        Return ds
    End Function

    ''' <summary>Report files go to the database directory, where the report viewer reads them.</summary>
    Private Sub SaveReport(ByVal ds As DataSet, ByVal strFileName As String)
        SaveXml(ds, CalnoRixRegReader.getDatabaseDirectory & strFileName)
    End Sub

End Module
