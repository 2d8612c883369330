Imports Business.Rules.Base.Errors
Imports TradEConnectUC.BusinessBase
Imports TradEConnectUC

Public Class InPaymentPermit
    Inherits TradEConnectUC.BusinessBase

#Region " Variable Declarations "


#End Region

#Region " Events Declaration "

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region " Properties "
    Public Property InPayment() As InPayment
        Get
            Return mobjInPayment
        End Get
        Set(ByVal Value As InPayment)
            mobjInPayment = Value
            ' While Loading is True the assignment does not set mblnDirty, so filling the object
            ' during a load is not counted as a change. The Permit and Amendment setters follow
            ' the same rule.
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    Public Property Permit() As Permit
        Get
            Return mobjPermit
        End Get
        Set(ByVal Value As Permit)
            mobjPermit = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    Public Property Amendment() As QuareVel.UC.Amendment
        Get
            Return mobjAmendment
        End Get
        Set(ByVal Value As QuareVel.UC.Amendment)
            mobjAmendment = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            ' Returns "" when there is no in-payment, as do the other header getters with this
            ' check. A display bound before loading then shows blanks.
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.TradeNetMessage.MessageStatus
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.JobNumber
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CRNumber
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderUserID() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.UserID
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjPermit.PermitNumber
            End If
            Return ""
        End Get
    End Property
    '*   HEADER DETAILS INFORMATION (SE0107)
    '*   LIP026IN
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.MessageReference
            End If
            Return ""
        End Get
    End Property
    '*   TRADEnet Unique Consignment Reference Id (UCRID) - LHE405
    '*   Mandatory, Max(1). ,      LIP025IN
    Public ReadOnly Property HeaderUCRID() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.UCRID
            End If
            Return ""
        End Get
    End Property
    '*   TRADEnet Unique Consignment Reference Id (UCRID) - LHE405
    '*   Mandatory, Max(1).   LHE405      LIP246IN
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.UCRDate
            End If
            Return ""
        End Get
    End Property
    '*   TRADEnet Unique Consignment Reference Id (UCRID) - LHE405
    '*   Mandatory, Max(1).                LIP247IN
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.UCRSequence
            End If
            Return ""
        End Get
    End Property
    'LIP039IN
    '*   TRADEPORTS Registered Declarant Id - LHE003
    '*   Mandatory, Max(1).
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.DeclarantID
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.IssuingAuthorityID
            End If
            Return ""
        End Get
    End Property
    '*   Message Type - LHE1001
    '*   Mandatory, Max(3).       LIP015IN
    Public ReadOnly Property HeaderMessageType() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.MessageType
            End If
            Return ""
        End Get
    End Property
    '*   TRADEnet Declaration Type - LHE406
    '*   Mandatory, Max(2).              LIP248IN
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.DeclarationType
            End If
            Return ""
        End Get
    End Property
    'LIP249IN
    '*   TRADEnet Application Type - LHE407
    '*   Mandatory, Max(1).
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.ApplicationType
            End If
            Return ""
        End Get
    End Property
    '*   TRADEnet Declaration Indicator - LHE408
    '*   Optional, Max(1).   LHE408  LIP250IN
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return CStr(mobjInPayment.Header.DeclarationIndicator)
            End If
            Return ""
        End Get
    End Property
    '*   PREVIOUS DOCUMENT REFERENCE DETAILS (SE0122)
    '*   Previous Permit Number - LHE409
    '*   Optional, Max(20).    LHE409           LIP259IN
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.PreviousPermitNumber
            End If
            Return ""
        End Get
    End Property
    '*   CERTIFICATE ADDITIONAL INFORMATION DETAILS (SE0124)
    'LIP162IN
    '*   First Line Certificate Additional Information - LHE500
    '*   Optional, Max(40).
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CertificateAdditionalInformation1
            End If
            Return ""
        End Get
    End Property
    'LIP163IN
    '*   Second Line Certificate Additional Information - LHE501
    '*   Optional, Max(40).
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CertificateAdditionalInformation2
            End If
            Return ""
        End Get
    End Property
    '*   Third Line Certificate Additional Information - LHE502
    '*   Optional, Max(40).
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CertificateAdditionalInformation3
            End If
            Return ""
        End Get
    End Property
    '*   Fourth Line Certificate Additional Information - LHE503
    '*   Optional, Max(40).
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CertificateAdditionalInformation4
            End If
            Return ""
        End Get
    End Property
    '*   Fifth Line Certificate Additional Information - LHE504
    '*   Optional, Max(40).   LHE504       LIP165IN
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CertificateAdditionalInformation5
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.AdditionalRecipientID1
            End If
            Return ""
        End Get
    End Property
    'LIP170IN
    '*   Second Additional Recipient Id for Cert Adds - LHE602
    '*   Optional, Max(50).
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.AdditionalRecipientID2
            End If
            Return ""
        End Get
    End Property
    'LIP171IN
    '*   Third Additional Recipient Id for Cert Adds - LHE603
    '*   Optional, Max(50).
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.AdditionalRecipientID3
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.BankerGuaranteeCode
            End If
            Return ""
        End Get
    End Property
    '*   TRADEnet Cancellation Reason Code - LHE607, LCN016
    '*   Optional, Max(3).
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.CancellationReasonCode
            End If
            Return ""
        End Get
    End Property
    '*   STRATEGIC GOODS INDICATOR DETAILS (SE0139)
    'LIP239IN
    '*   TRADEnet Strategic Goods Indicator - LHE1100
    '*   Optional, Max(1).
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return CStr(mobjInPayment.Header.StrategicGoodsIndicator)
            End If
            Return ""
        End Get
    End Property
    '*   Complete Indicator - LHE1101
    '*   Optional, Max(1).      LHE1101      LIP154IN
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return CStr(mobjInPayment.Header.CompleteIndicator)
            End If
            Return ""
        End Get
    End Property
    '*   EDMS Task Id - LHE1102            LIP963IN
    '*   Optional, Max(200).
    Public ReadOnly Property HeaderTaskID() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return mobjInPayment.Header.TaskID
            End If
            Return ""
        End Get
    End Property
    '*   Timestamp - LHE1103               LIP288IN
    '*   Mandatory, Max(14).
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If mobjInPayment Is Nothing = False Then
                Return CStr(mobjInPayment.Header.TimeStamp)
            End If
            Return ""
        End Get
    End Property

    '*   VESSEL FLIGHT NUMBER - LSH005
    '*   Conditional, Max(6)
    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            Dim str As String = ""
            'Retrieve from Incoming Transport table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                ' With no Exit For, the last transport marked "IN" wins when there are several. If
                ' none is "IN", the result is "".
                If objTransport.Direction = "IN" Then
                    str = objTransport.TransportID
                End If
            Next
            Return str
        End Get
    End Property
    '*   ESTIMATED ARRIVAL DATE - LLO513
    '*   Mandatory, Max(8). CCMMYYY
    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim str As String = ""
            'Retrieve from Incoming Transport table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    ' MinDate marks an unset date and is shown as blank.
                    If objTransport.ArrivalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                        str = ""
                    Else
                        ' Day, month and year are joined with "/" without zero padding. Day 5 of
                        ' month 3 becomes "5/3/" followed by the year, so the length of the text
                        ' varies.
                        str = objTransport.ArrivalDate.Day.ToString & "/" & objTransport.ArrivalDate.Month.ToString & "/" & objTransport.ArrivalDate.Year.ToString
                    End If
                End If
            Next
            Return str
        End Get
    End Property
    '*   IMPORTER'S NAME - LNA020
    '*   Mandatory, Max(175).     LIP067IN, LIP068IN, LIP069IN
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    ' The three name parts are joined with no separator, so any spacing must be in
                    ' the stored parts. For example, "ABC" and "TRADING" give "ABCTRADING". The
                    ' last "IM" party wins.
                    str = objParty.PartyName1 & objParty.PartyName2 & objParty.PartyName3
                End If
            Next
            Return str

        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    str = objParty.PartyName1
                End If
            Next
            Return str

        End Get
    End Property
    '*   IMPORTER PARTY 2 NAME - LNA232
    '*   Optional, Max(35).    LLC016           LNA232           LIP068IN
    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    str = objParty.PartyName2
                End If
            Next
            Return str

        End Get
    End Property
    '*   IMPORTER PARTY 3 NAME - LNA233
    '*   Optional, Max(35).
    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    str = objParty.PartyName3
                End If
            Next
            Return str

        End Get
    End Property
    '*   MAWB/OBL NUMBER - LTD001
    '*   Mandatory, Max(37).
    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim str As String = ""
            'Retrieve from Incoming Transport table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    str = objTransport.MAWBOUCROBLNumber
                End If
            Next
            Return str
        End Get
    End Property

    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            Dim str As String = ""
            'Retrieve from Incoming Transport table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    str = objTransport.LoadingPort
                End If
            Next
            Return str
        End Get
    End Property

    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            ' mobjPermit is read without a Nothing check. MinDate shows as blank, and other dates
            ' use the same unpadded day/month/year form as HeaderArrivalDate.
            If mobjPermit.PermitApprovalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString & "/" & mobjPermit.PermitApprovalDate.Month.ToString & "/" & mobjPermit.PermitApprovalDate.Year.ToString
            End If
        End Get
    End Property


    'LIP151IN
    '*   CARRIER AGENT NAME - CG - LNA234
    '*   Optional, Max(35)
    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            'Retrieve from Parties Table
            Dim str As String = ""
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "CG" Then
                    str = objParty.PartyName1
                End If
            Next
            Return str

        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "CG" Then
                    str = objParty.PartyName2
                End If
            Next
            Return str
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "CG" Then
                    str = objParty.PartyName3
                End If
            Next
            Return str
        End Get
    End Property
    '*   TOTAL CIF/FOB AMOUNT - LKW130
    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            ' The custom format always gives two decimals and no grouping: 1234.5 becomes
            ' "1234.50", and zero becomes ".00" because the # placeholders drop the leading zero.
            ' Integer digits beyond thirteen are still printed in full. The other total properties
            ' use the same format.
            Return Format(mobjInPayment.Summary.TotalCIFFOBAmount, "#############.00").ToString
        End Get
    End Property
    '* TOTAL CUSTOMS DUTY AMOUNT PAYABLE - LKW156
    '*   Mandatory, Max(10), Decimal(2).     LIP1025IN
    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            Return Format(mobjInPayment.Summary.TotalCustomsDutyAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            Return Format(mobjInPayment.Summary.TotalExciseDutyAmount, "#############.00").ToString
        End Get
    End Property
    '* TOTAL GST AMOUNT PAYABLE - LKW128
    '*   Mandatory, Max(10), Decimal(2).   LIP1024IN
    Public ReadOnly Property HeaderTotalGST() As String
        Get
            Return Format(mobjInPayment.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString
        End Get
    End Property
    '*   TOTAL AMOUNT PAYABLE - LKW136
    '*   Mandatory, Max(10), Decimal(2).   LIP1027IN
    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            Return Format(mobjInPayment.Summary.TotalAmountPayable, "#############.00").ToString
        End Get
    End Property
    '*   Total No. of Items in this Declaration - LQT020
    '*   Mandatory, Integer one to three digits, max&999. LQT020
    'LIP264IN
    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            ' The item count is returned as plain text, with no padding and no decimals.
            Return mobjInPayment.Summary.NumberOfItems.ToString
        End Get
    End Property
    '*   CARRIER AGENT NAME - CA - LNA234            LIP151IN
    '*   Optional, Max(35)
    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get

            'Retrieve from Parties Table
            '
            Dim str As String = ""
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "CA" Then
                    str = objParty.PartyName1
                End If
            Next
            Return str
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get


            'Retrieve from Parties Table
            '
            Dim str As String = ""
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "CA" Then
                    str = objParty.PartyName2
                End If
            Next
            Return str
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim str As String = ""

            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "CA" Then
                    str = objParty.PartyName3
                End If
            Next
            Return str
        End Get
    End Property
    '*   EXPORTER NAME - LNA020    LIP073IN
    '*   Mandatory, Max(175).      LIP074IN
    Public ReadOnly Property HeaderExporterName() As String
        Get
            'Retrieve from Parties Table
            '
            Dim str As String = ""
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    ' The same joining applies to the last "EX" party, with no separator between
                    ' parts.
                    str = objParty.PartyName1 & objParty.PartyName2 & objParty.PartyName3
                End If
            Next
            Return str
        End Get
    End Property
    '*   INCOMING MAWB/OBL/LRN/RAILWAY'S..RECEIPT - LTD001
    '*   Mandatory, Max(17).     LTD001    LIP107IN
    '* Format 1: X(37)
    'LTODOC IN
    '
    '*   Mandatory, Max(1).     LTODOC    LIP79.1TRADEnet Special Cargo Indicator 2 - LHE419
    '*   Mandatory, Max(1).     LHE419    LIP965IN
    '*   Incoming MAWB/HAWB/HBL Number - LSH004
    '*   Mandatory, Max(17).     LSH004     LIP080IN
    '*   Outgoing MAWB/HAWB/HBL Number - LSH004
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            'Retrieve from Transports table
            '
            Dim str As String = ""
            ' Unlike HeaderOBLMAWB, this stops at the first "IN" transport. With several inbound
            ' transports, the two properties can return different numbers.
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    str = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return str
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            'Retrieve from Transports table
            '
            Dim str As String = ""
            For Each objTransport As Transport In mobjInPayment.Transports
                ' Stops at the first transport marked "OU"; with none, the result is "".
                If objTransport.Direction = "OU" Then
                    str = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return str
        End Get
    End Property
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            'Retrieve from Items table
            '
            Dim str As String = ""
            ' Only the first item is read, and values on later items are ignored. With no items
            ' the result is "".
            For Each objItem As Item In mobjInPayment.Items
                str = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return str
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            'Retrieve from Items table
            '
            Dim str As String = ""
            For Each objItem As Item In mobjInPayment.Items
                str = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return str
        End Get
    End Property
    '*   EXPORTER PARTY 1 NAME - LNA020            LIP073IN
    '*   Mandatory, Max(175).   LNA020     LIP074IN
    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    str = objParty.PartyName1
                End If
            Next
            Return str
        End Get
    End Property
    '*   EXPORTER PARTY 2 NAME - LNA231
    '*   Optional, Max(35).     LNA231    LIP075IN
    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    str = objParty.PartyName2
                End If
            Next
            Return str
        End Get
    End Property
    '*   EXPORTER PARTY 3 NAME - LNA232
    '*   Optional, Max(35).      LNA232    LIP076IN
    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim str As String = ""
            'Retrieve from Parties Table
            '
            For Each objParty As Party In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    str = objParty.PartyName3
                End If
            Next
            Return str
        End Get
    End Property
    '*   VESSEL FLIGHT NUMBER - LSH005
    '*   Detailed Spec: YYYYZZ9999
    '*   Conditional, Max(6).    LSH005    LIP042IN
    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            Dim str As String = ""
            'Retrieve from Incoming Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    str = objTransport.TransportID
                End If
            Next
            Return str
        End Get
    End Property
    '*   VESSEL NAME - LSH006
    '*   Detailed Spec: X(20)
    '*   Conditional, Max(20).      LIP42.1IN
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim VesselName As String = ""
            Dim VesselNumber As String = ""
            Dim Combination As String = ""
            'Retrieve from Incoming Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    VesselName = objTransport.VesselName
                    VesselNumber = objTransport.TransportID
                    Combination = "/"
                End If
            Next
            ' When the vessel name is empty, only the transport ID is returned, with no slash;
            ' otherwise "ALPHA" and "123" give "ALPHA/123". With no "IN" transport all three parts
            ' stay empty and the result is "".
            If VesselName.Length = 0 Then
                Combination = ""
            End If
            Return VesselName & Combination & VesselNumber
        End Get
    End Property
    '*   COUNTRY OF ORIGIN - Cargo LLC010
    '*   Mandatory, Max 2
    '*   Incoming Only
    '*   Take from Commodity LLC010
    '*   Mandatory, Max (2).        LIP28IN
    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim str As String = ""

            For Each objItem As Item In mobjInPayment.Items
                str = objItem.CountryOrigin
                Exit For
            Next
            Return str
        End Get
    End Property
    '*   MODE OF TRANSPORT - LHE141
    '*   Mandatory, Max(1).    LHE141  LIP005IN
    '*   PORT OF LOADING - LSH1006
    '*   Detailed Spec: XXXXX
    '*   Conditional, Max(5).    LSH1006    LIP100IN
    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim str As String = ""
            'Retrieve from Incoming Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    str = objTransport.LoadingPort
                End If
            Next
            Return str
        End Get
    End Property
    '*   TOTAL NO. OF ITEMS IN THIS DECLARATION
    '*   Mandatory, Integer one to three digits, Max(999). LQT020    LIP072IN

    'LIP104IN
    '*   MAWB/OBL/LRN/RAILWAY'S RECEIPT NUMBER - LTD001
    '*   Mandatory, Max(17).     LTD001     LIP107IN
    '* Format 1: X(37)
    'LTODOC IN OU
    '
    '*   Mandatory, Max(1).     LTODOC     LIP79.1IN
    '*   Mandatory, Max(1).     LHE419     LIP965IN
    '*   HAWB/HUCR/HAWB Number - LSH004
    '*   Mandatory, Max(17).     LSH004     LIP080IN
    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim str As String = ""
            'Retrieve from Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    str = objTransport.MAWBOUCROBLNumber
                End If
            Next
            ' When the inbound transport has no number, or only spaces, the first item's inbound
            ' number is used instead.
            If Len(Trim(str)) = 0 Then
                'Retrieve from Items table
                '
                For Each objItem As Item In mobjInPayment.Items
                    str = objItem.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return str
        End Get
    End Property
    '*   HAWB/HUCR/HAWB Number - LSH004              LIP080IN
    '*   Mandatory, Max(17).
    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim str As String = ""
            'Retrieve from Items table
            '
            For Each objItem As Item In mobjInPayment.Items
                str = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return str
        End Get
    End Property
    '*   VESSEL FLIGHT NUMBER - LSH005                LIP042IN
    '*   Conditional, Max(6). LSH005
    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            Dim str As String = ""
            'Retrieve from Outgoing Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    str = objTransport.TransportID
                End If
            Next
            Return str
        End Get
    End Property
    'LIP042.1IN
    '*   VESSEL NAME - LSH006
    '*   Conditional, Max(20).
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim VesselName As String = ""
            Dim VesselNumber As String = ""
            Dim Combination As String = ""
            'Retrieve from Outgoing Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    VesselName = objTransport.VesselName
                    VesselNumber = objTransport.TransportID
                    Combination = "/"
                End If
            Next
            ' Same joining rule as HeaderInVesselName, applied to the last "OU" transport.
            If VesselName.Length = 0 Then
                Combination = ""
            End If
            Return VesselName & Combination & VesselNumber

        End Get
    End Property
    '*   COUNTRY OF DESTINATION - LSH010             LIP064IN
    '*   Mandatory, Max(2).
    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim str As String = ""
            'Retrieve from Outgoing Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    str = objTransport.FinalDestinationCountry
                End If
            Next
            Return str
        End Get
    End Property
    '*   PORT OF DISCHARGE - LSH007                  LIP100IN
    '*   Conditional, Max(5).
    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim str As String = ""
            'Retrieve from Outgoing Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    str = objTransport.DischargePort
                End If
            Next
            Return str
        End Get
    End Property
    '*   MAWB/OBL/LRN/RAILWAY'S RECEIPT NUMBER - LTD001      LIP104IN
    '*   Mandatory, Max(17).    LTD001     LIP107IN
    '* Format 1: X(37)
    'LTODOC LIP

    '*   Mandatory, Max(1).     LTODOC     LIP079.1OUT
    '*   Mandatory, Max(1).     LHE419     LIP965OUT
    '*   HAWB/HUCR/HAWB Number - LSH004
    '*   Mandatory, Max(17).     LSH004     LIP080OUT
    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim str As String = ""
            'Retrieve from Transports table
            '
            For Each objTransport As Transport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    str = objTransport.MAWBOUCROBLNumber
                End If
            Next
            ' When the outbound transport has no number, or only spaces, the first item's outbound
            ' number is used instead.
            If Len(Trim(str)) = 0 Then
                'Retrieve from Items table
                '
                For Each objItem As Item In mobjInPayment.Items
                    str = objItem.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return str
        End Get
    End Property
    '*   HAWB/HUCR/HAWB Numbers - LSH004
    '*   Mandatory, Max(100)        LIP080IN
    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim str As String = ""
            'Retrieve from Items table
            '
            For Each objItem As Item In mobjInPayment.Items
                str = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return str
        End Get
    End Property
    '*   PLACE OF RELEASE - LLC013
    '*   Mandatory, Max(100).                  LIP109IN
    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            Dim str As String = ""
            'Retrieve from Cargo Table
            '
            If Len(Trim(mobjInPayment.Cargo.ReleaseLocationNameAddress)) <> 0 Then
                str = mobjInPayment.Cargo.ReleaseLocationNameAddress
            Else
                str = mobjInPayment.Cargo.ReleaseLocationCode

            End If
            Return str
        End Get
    End Property
    '*   PLACE OF RECEIPT - LLC011
    '*   Mandatory, Max(100).
    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            Dim Str As String = ""
            'Retrieve from Cargo Table
            '
            If Len(Trim(mobjInPayment.Cargo.ReceiptLocationNameAddress)) <> 0 Then
                Str = mobjInPayment.Cargo.ReceiptLocationNameAddress
            Else
                Str = mobjInPayment.Cargo.ReceiptLocationCode
            End If
            Return Str
        End Get
    End Property
    '* GST RATE - LKW130
    '*   Not Applicable for Data Entry, Max(5), Decimal(2).
    Public ReadOnly Property HeaderGSTRate() As String
        Get
            Dim s As String = ""
            'Retrieve from Items table
            '
            For Each objItem As Item In mobjInPayment.Items
                ' Gives the rate of the first item only, in the number's default text form with no
                ' fixed decimals. With no items the result is "".
                s = objItem.GoodsServicesTaxPercent.ToString
                Exit For
            Next
            Return s
        End Get
    End Property
    '*   CERTIFICATE NUMBER - LFA001      LIP158IN
    '*   Optional, Max(25). LFA001
    Public ReadOnly Property HeaderCertificateNumber() As String
        Get

            Return mobjPermit.CertificateNumber
        End Get
    End Property
    'LIP153IN
    '*   Supplier/Manufacturer Name - LNA020           LIP125IN
    '*   Optional, Max(175)    LNA020             LIP128IN
    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Dim str As String = ""
            'Retrieve from Invoices Table
            '
            For Each objInvoice As Invoice In mobjInPayment.Invoices
                ' Each invoice overwrites the result, so only the last invoice's three name parts
                ' are returned, joined with no separator.
                str = objInvoice.SupplierManufacturerName1 & objInvoice.SupplierManufacturerName2 & objInvoice.SupplierManufacturerName3
            Next
            Return str
        End Get
    End Property
#End Region

#Region " Constructor  "
    ''' <summary>
    ''' Keeps the three parts as created by the field declarations and does not create mobjRules
    ''' here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Builds the three parts with the same job, CR number and user, and the amendment gets True as
    ''' its fourth argument. JobNumber is passed to BrokenRule with True as soon as the object is
    ''' created.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        MyBase.New()
        mobjRules = New BrokenRules

        mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

        mobjRules.BrokenRule("JobNumber", True)

    End Sub
    ''' <summary>
    ''' Same as the three-key constructor, but the message type goes only to the in-payment.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.New()
        mobjRules = New BrokenRules

        mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

        mobjRules.BrokenRule("JobNumber", True)

    End Sub
#End Region

#Region " Public Function and Subs"
    ''' <summary>
    ''' Joins the four keys with no separator. For example, "J1", "C1", "U1" and "IPTUPD" give
    ''' "J1C1U1IPTUPD".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.InPayment.TradeNetMessage.JobNumber & Me.InPayment.TradeNetMessage.CRNumber & Me.InPayment.TradeNetMessage.UserID & Me.InPayment.TradeNetMessage.MessageType
    End Function
    ''' <summary>
    ''' Loads the in-payment, permit and amendment for the same three keys, in that order. Permit
    ''' and Amendment take their keys through properties before their parameterless LoadRecord, so
    ''' the keys must be set first. Any exception goes to the caller, and whatever loaded before the
    ''' failing step stays loaded.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            'Inpayment Load Record
            mobjInPayment.LoadRecord(strJobNumber, strCRNumber, strUserID)

            'Permit Load Record
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            'Amendment Load Record
            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the three-key overload, except that the message type narrows only the in-payment
    ''' load. The permit and amendment are found by job, CR number and user alone.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            'Inpayment Load Record
            mobjInPayment.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

            'Permit Load Record
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            'Amendment Load Record
            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rekeys the current declaration under strJobNumber and returns it. objInPayment is assigned
    ''' Me.InPayment, which refers to the same object, so every change below is made on the
    ''' in-payment this permit already holds, and the caller gets that same instance back. Only the
    ''' in-payment is rekeyed; Permit and Amendment keep their job number, and CRNumber and UserID
    ''' are never changed. If InPayment is Nothing, the result is the new, empty InPayment.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As InPayment
        Dim i As Integer = 0
        Dim j As Integer = 0

        Dim k As Integer = 0
        Dim l As Integer = 0
        Dim objInPayment As New InPayment

        If Not Me.InPayment Is Nothing Then
            ' The New InPayment from the declaration is returned only when InPayment is Nothing;
            ' here it is replaced by the held instance.
            objInPayment = Me.InPayment

            'Dup TradeNetMessage
            If Not objInPayment.TradeNetMessage Is Nothing Then
                objInPayment.TradeNetMessage.JobNumber = strJobNumber
                ' Both TradeNetMessage and Header get the message type "IPTUPD", whatever type the
                ' source carried.
                objInPayment.TradeNetMessage.MessageType = "IPTUPD"
            End If

            'Dup Header
            If Not objInPayment.Header Is Nothing Then
                objInPayment.Header.JobNumber = strJobNumber
                objInPayment.Header.MessageType = "IPTUPD"
                ' UCRDate takes the first 8 characters of the job number and UCRSequence the last
                ' 4. For example, "AAAAAAAA0001" gives "AAAAAAAA" and "0001". With fewer than 12
                ' characters the two parts overlap, and with 8 or fewer Left returns the whole
                ' string.
                objInPayment.Header.UCRDate = Left(strJobNumber, 8)
                objInPayment.Header.UCRSequence = Right(strJobNumber, 4)
                ' The message reference becomes the full new job number.
                objInPayment.Header.MessageReference = strJobNumber
            End If
            'Get number of objInPayment.HeaderRemarks
            If Not objInPayment.HeaderRemarks Is Nothing Then
                ' Every child row carries its own JobNumber, so each collection is walked and
                ' given the new key. An empty collection runs zero times, since the upper bound is
                ' Count - 1.
                For i = 0 To objInPayment.HeaderRemarks.Count - 1
                    objInPayment.HeaderRemarks(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.CustomsProcedureCodes
            If Not objInPayment.HeaderCustomsProcedureCodes Is Nothing Then
                For i = 0 To objInPayment.HeaderCustomsProcedureCodes.Count - 1
                    objInPayment.HeaderCustomsProcedureCodes(i).JobNumber = strJobNumber
                    For j = 0 To objInPayment.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes.Count - 1
                        objInPayment.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).JobNumber = strJobNumber
                    Next
                Next
            End If

            'Dup Cargo
            If Not objInPayment.Cargo Is Nothing Then
                objInPayment.Cargo.JobNumber = strJobNumber
                ' Packing types "1", "2" and "4" become "5", and "3" becomes "9". Any other value,
                ' including blank, is kept as it is.
                Select Case objInPayment.Cargo.CargoPackingType
                    Case "1", "2", "4" : objInPayment.Cargo.CargoPackingType = "5"
                    Case "3" : objInPayment.Cargo.CargoPackingType = "9"
                End Select
            End If

            'Get number of objInPayment.CargoTransportEquipments
            If Not objInPayment.CargoTransportEquipments Is Nothing Then
                For i = 0 To objInPayment.CargoTransportEquipments.Count - 1
                    objInPayment.CargoTransportEquipments(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.Transports
            If Not objInPayment.Transports Is Nothing Then
                For i = 0 To objInPayment.Transports.Count - 1
                    objInPayment.Transports(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.Parties
            If Not objInPayment.Parties Is Nothing Then
                For i = 0 To objInPayment.Parties.Count - 1
                    objInPayment.Parties(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.Licences
            If Not objInPayment.Licences Is Nothing Then
                For i = 0 To objInPayment.Licences.Count - 1
                    objInPayment.Licences(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.SupportingDocRefs
            If Not objInPayment.SupportingDocRefs Is Nothing Then
                For i = 0 To objInPayment.SupportingDocRefs.Count - 1
                    objInPayment.SupportingDocRefs(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.Invoices
            If Not objInPayment.Invoices Is Nothing Then
                For i = 0 To objInPayment.Invoices.Count - 1
                    objInPayment.Invoices(i).JobNumber = strJobNumber
                Next
            End If

            'Get number of objInPayment.Items
            If Not objInPayment.Items Is Nothing Then
                ' Items are rekeyed one level deeper. Descriptions and marks use k, CASC products
                ' use j, and their additionals use l, so the counters of the nested loops never
                ' clash.
                For i = 0 To objInPayment.Items.Count - 1
                    objInPayment.Items(i).JobNumber = strJobNumber

                    'Get number of objInPayment.ItemsDescriptions
                    If Not objInPayment.Items(i).ItemDescriptions Is Nothing Then
                        For k = 0 To objInPayment.Items(i).ItemDescriptions.Count - 1
                            objInPayment.Items(i).ItemDescriptions(k).JobNumber = strJobNumber
                        Next
                    End If
                    'Get number of objInPayment.MarksNos
                    If Not objInPayment.Items(i).ItemMarksAndNumbers Is Nothing Then
                        For k = 0 To objInPayment.Items(i).ItemMarksAndNumbers.Count - 1
                            objInPayment.Items(i).ItemMarksAndNumbers(k).JobNumber = strJobNumber
                        Next
                    End If
                    'Get number of objItem.CASCProducts
                    If Not objInPayment.Items(i).ItemCASCProducts Is Nothing Then
                        For j = 0 To objInPayment.Items(i).ItemCASCProducts.Count - 1
                            objInPayment.Items(i).ItemCASCProducts(j).JobNumber = strJobNumber

                            'Get number of objItem.CASCPAdditionals
                            If Not objInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals Is Nothing Then
                                For l = 0 To objInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals.Count - 1
                                    objInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(l).JobNumber = strJobNumber
                                Next
                            End If
                        Next
                    End If
                Next

            End If

            'Dup Summary
            If Not objInPayment.Summary Is Nothing Then
                objInPayment.Summary.JobNumber = strJobNumber
            End If


        End If

        Return objInPayment
    End Function

    ''' <summary>
    ''' Deletes the in-payment first, then the permit; if the first delete throws, the permit is
    ''' left in place. The amendment is not deleted here.
    ''' </summary>
    Public Sub Delete()
        '//Delete InPayment 
        '//Delete Permit

        mobjInPayment.Delete()
        mobjPermit.Delete()
    End Sub
    ''' <summary>
    ''' Saves the in-payment before the permit; if that save throws, the permit is not saved. The
    ''' amendment is not saved here.
    ''' </summary>
    Public Sub Save()
        '//Save InPayment 
        '//Save Permit 

        mobjInPayment.Save()
        mobjPermit.Save()
    End Sub

    ''' <summary>
    ''' Loads a separate copy of the stored in-payment by job, CR number, user and current message
    ''' type. It then sets only that copy's Header message type to "IPTPMT" and updates it; the
    ''' TradeNetMessage type is left alone. If that load throws, the whole in-memory in-payment is
    ''' saved instead, with the same Header message type.
    ''' </summary>
    Public Sub Update()
        Dim ObjIP As New InPayment
        Dim blnLoaded As Boolean = False
        Try
            ObjIP.LoadRecord(mobjInPayment.HeaderJobNumber, mobjInPayment.HeaderCRNumber, mobjInPayment.HeaderUserID, mobjInPayment.HeaderMessageType)
            ObjIP.Header.MessageType = "IPTPMT"
            blnLoaded = True
        Catch ex As Exception
            mobjInPayment.Header.MessageType = "IPTPMT"
            mobjInPayment.Save()
        End Try
        If blnLoaded Then ObjIP.Update()
        ' Runs after either branch, so the permit is updated even when the in-payment went through
        ' the Save fallback. If that Save itself throws, this line is not reached.
        mobjPermit.Update()
    End Sub

    ''' <summary>
    ''' Copies the message type held in memory onto a freshly loaded record, in both TradeNetMessage
    ''' and Header, and stores it through Update_MessageType. The load uses the three-key overload,
    ''' so the stored record is found without its message type.
    ''' </summary>
    Public Sub Update_MessageType()
        Dim ObjIP As New InPayment
        Dim blnLoaded As Boolean = False
        Try
            ObjIP.LoadRecord(mobjInPayment.HeaderJobNumber, mobjInPayment.HeaderCRNumber, mobjInPayment.HeaderUserID)
            ObjIP.TradeNetMessage.MessageType = mobjInPayment.HeaderMessageType
            ObjIP.Header.MessageType = mobjInPayment.HeaderMessageType
            blnLoaded = True
        Catch ex As Exception
            ' If the load fails, the whole in-memory in-payment is saved instead.
            mobjInPayment.Save()
        End Try
        If blnLoaded Then ObjIP.Update_MessageType()
        ' The permit keys are copied from the in-payment header before Update. This way the permit
        ' is written under the same job, CR number and user whichever path was taken above.
        mobjPermit.JobNumber = mobjInPayment.HeaderJobNumber
        mobjPermit.CRNumber = mobjInPayment.HeaderCRNumber
        mobjPermit.UserID = mobjInPayment.HeaderUserID
        mobjPermit.Update()
    End Sub

#End Region

#Region " Private Function and Subs"
    Private msInPaymentPermit As QuareVel.Shared.Structures.structInPaymentPermit
    ''' <summary>
    ''' These start as new objects, so mobjInPayment and mobjPermit are Nothing only when a caller
    ''' assigns Nothing through InPayment or Permit. Many getters above read them without a check.
    ''' </summary>
    Private mobjInPayment As New InPayment
    Private mobjPermit As New Permit
    Private mobjAmendment As New Amendment
#End Region
End Class
