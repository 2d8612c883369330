Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Loads the sections that the declaration data classes (InPaymentDC, InNonPaymentDC, OutwardDC,
''' TranshipmentMovementDC, CertificateOfOriginDC) share, each through its own data class. A section
''' with no rows gives an empty array. strMessageType Nothing selects the message and header by the
''' three keys alone.
''' </summary>
Friend Module DeclarationSections

    Private Function LoadEach(Of T)(ByVal dsRecords As DataSet, ByVal strKeyColumn As String, ByVal loadOne As Func(Of Object, T)) As T()
        Dim lstSections As New List(Of T)
        If dsRecords IsNot Nothing AndAlso dsRecords.Tables.Count > 0 Then
            For Each drRecord As DataRow In dsRecords.Tables(0).Rows
                lstSections.Add(loadOne(drRecord(strKeyColumn)))
            Next
        End If
        Return lstSections.ToArray
    End Function

    Friend Function TradeNetMessage(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTradeNetMessage
        Dim objDC As ITradeNetMessage = New TradeNetMessageDC
        If strMessageType Is Nothing Then Return objDC.Load(strJobNumber, strCRNumber, strUserID)
        Return objDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Function

    Friend Function Header(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structHeader
        Dim objDC As IHeader = New HeaderDC
        If strMessageType Is Nothing Then Return objDC.Load(strJobNumber, strCRNumber, strUserID)
        Return objDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Function

    Friend Function HeaderRemarks(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structHeaderRemarks()
        Dim objDC As IHeaderRemarks = New HeaderRemarksDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function HeaderCustomsProcedureCodes(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structHeaderCustomsProcedureCode()
        Dim objDC As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function Certificate(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structCertificate
        Dim objDC As ICertificate = New CertificateDC
        Return objDC.Load(strJobNumber, strCRNumber, strUserID)
    End Function

    Friend Function Cargo(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structCargo
        Dim objDC As ICargo = New CargoDC
        Return objDC.Load(strJobNumber, strCRNumber, strUserID)
    End Function

    Friend Function CargoTransportEquipments(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structCargoTransportEquipment()
        Dim objDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function Transports(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTransport()
        Dim objDC As ITransport = New TransportDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Direction", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToString(k)))
    End Function

    Friend Function Parties(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structParty()
        Dim objDC As IParty = New PartyDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Type", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToString(k)))
    End Function

    Friend Function Licences(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structLicence()
        Dim objDC As ILicence = New LicenceDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function SupportingDocumentReferences(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structSupportingDocumentReference()
        Dim objDC As ISupportingDocRef = New SupportingDocRefDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function Invoices(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structInvoice()
        Dim objDC As IInvoice = New InvoiceDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function Items(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structItem()
        Dim objDC As IItem = New ItemDC
        Return LoadEach(objDC.LoadRecords(strJobNumber, strCRNumber, strUserID), "Sequence_Number", Function(k) objDC.Load(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(k)))
    End Function

    Friend Function Summary(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structSummary
        Dim objDC As ISummary = New SummaryDC
        Return objDC.Load(strJobNumber, strCRNumber, strUserID)
    End Function

End Module
