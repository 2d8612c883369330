' Gathers a transhipment movement, its permit and an amendment under one set of keys (job number,
' CR number and user ID) and exposes their contents as flat, read-only strings. The getters reach
' into the movement's header, transports, parties, items, cargo and summary. They pick records by
' the direction codes "IN" and "OU" or by party type codes, and take either the first or the last
' match. A keyed constructor or LoadRecord fills the three objects. Save, Delete and both Update
' methods then act on the movement before the permit. DuplicateRecord rewrites the job number
' through the movement's child records, on the instance this class already holds.
Option Explicit On 

Imports TradEConnectUC
Imports Business.Rules.Base
Imports QuareVel.DC
Imports QuareVel.Shared
Imports System.Windows.Forms
Imports CalnoRix.Utilities.CalnoRixConstant


''' <summary>
''' Inherits BusinessBase, which supplies the Loading flag, the mblnDirty field and the mobjRules
''' field used below; none of them is declared in this class. The Header getters hold no state of
''' their own: each one recomputes its value from the held objects on every read, so a change made
''' to the movement or permit shows up in the next read without any refresh call.
''' </summary>
Public Class TranshipmentMovementPermit
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msTranshipmentMovementPermit As Structures.structTranshipmentMovementPermit

    ''' <summary>
    ''' Source for nearly every Header getter. After the parameterless constructor it stays Nothing
    ''' until LoadRecord or the TranshipmentMovement setter assigns it. Until then, only the getters
    ''' that test for Nothing return ""; the getters that walk Transports, Parties, Items, Cargo or
    ''' Summary, and ToString, raise a NullReferenceException instead.
    ''' </summary>
    Private mobjTranshipmentMovement As TranshipmentMovement
    ''' <summary>
    ''' Read by HeaderPermitNumber, HeaderApprovalDate and HeaderCertificateNumber, and only
    ''' HeaderPermitNumber tests it for Nothing. Save, Delete, Update and Update_MessageType each
    ''' act on it after the movement, so a failure on the movement stops the permit step.
    ''' </summary>
    Private mobjPermit As Permit
    ''' <summary>
    ''' Created at declaration, so even the parameterless constructor leaves an Amendment in place;
    ''' the keyed constructors replace it with one built from their keys. LoadRecord sets its keys
    ''' and loads it with no Nothing test. Assigning Nothing through the Amendment property
    ''' therefore makes the next LoadRecord raise an exception after the movement and permit have
    ''' already been reloaded.
    ''' </summary>
    Private mobjAmendment As New Amendment

    ''' <summary>
    ''' Replacing the movement changes the source for every Header getter at once. The previously
    ''' held movement is neither saved nor deleted here, so unsaved changes on it are simply dropped
    ''' from this wrapper.
    ''' </summary>
    Public Property TranshipmentMovement() As TranshipmentMovement
        Get
            Return mobjTranshipmentMovement
        End Get
        Set(ByVal Value As TranshipmentMovement)
            mobjTranshipmentMovement = Value
            ' The empty Then branch leaves mblnDirty untouched while the base class reports
            ' Loading; any assignment made outside loading sets mblnDirty to True. The Permit and
            ' Amendment setters below follow exactly the same rule.
            If Loading Then
            Else
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Permit() As Permit
        Get
            Return mobjPermit
        End Get
        Set(ByVal Value As Permit)
            ' Swapping the permit changes what HeaderPermitNumber, HeaderApprovalDate and
            ' HeaderCertificateNumber report, and which permit Save, Delete and Update act on.
            mobjPermit = Value
            If Loading Then
            Else
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Amendment() As Amendment
        Get
            Return mobjAmendment
        End Get
        Set(ByVal Value As Amendment)
            mobjAmendment = Value
            If Loading Then
            Else
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' From here through HeaderTimeStamp each getter follows one pattern: it returns "" when no
    ''' movement is held, otherwise it passes one field through unchanged. A blank stored field and
    ''' a missing movement therefore look the same to the caller. HeaderPermitNumber is the one
    ''' exception, as it tests the permit instead.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: TradeNetMessageStatus
            ' Purpose	: Get MessageStatus
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                ' Reads TradeNetMessage rather than Header, so it needs that child object as well
                ' as the movement; the Nothing test covers only the movement itself.
                Return mobjTranshipmentMovement.TradeNetMessage.MessageStatus
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderJobNumber
            ' Purpose	: Get JobNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                ' DuplicateRecord rewrites Header.JobNumber on the held movement, so after it runs
                ' this getter reports the new job number.
                Return mobjTranshipmentMovement.Header.JobNumber
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCRNumber
            ' Purpose	: Get CRNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CRNumber
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderUserID
            ' Purpose	: Get UserID
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                ' Update passes this value, with the job number, CR number and message type, as a
                ' lookup key, so changing it in memory changes which stored record Update probes
                ' for.
                Return mobjTranshipmentMovement.Header.UserID
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderPermitNumber
            ' Purpose	: Get MESSAGE REFERENCE ('DM' Message Reference Number)
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjPermit Is Nothing Then
                Return ""
            Else
                ' Tests mobjPermit, not the movement. With a permit but no movement it can return
                ' a number while the movement getters around it return "", and the reverse.
                Return mobjPermit.PermitNumber
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderUCRID
            ' Purpose	: Get UCRID
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.UCRID
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderUCRDate
            ' Purpose	: Get UCRDate
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                ' After DuplicateRecord this holds the first 8 characters of the new job number,
                ' cut by Left.
                Return mobjTranshipmentMovement.Header.UCRDate
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderUCRSequence
            ' Purpose	: Get UCRSequence
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                ' After DuplicateRecord this holds the last 4 characters of the new job number,
                ' cut by Right.
                Return mobjTranshipmentMovement.Header.UCRSequence
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderDeclarantID
            ' Purpose	: Get DeclarantID
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.DeclarantID
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderIssuingAuthorityID
            ' Purpose	: Get IssuingAuthorityID
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.IssuingAuthorityID
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderMessageType
            ' Purpose	: Get MessageType
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                ' DuplicateRecord sets this to "TNPUPD". Update uses it as the fourth lookup key,
                ' and Update_MessageType copies it onto the record it loads.
                Return mobjTranshipmentMovement.Header.MessageType
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderDeclarationType
            ' Purpose	: Get DeclarationType
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.DeclarationType
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderApplicationType
            ' Purpose	: Get ApplicationType
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.ApplicationType
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderDeclarationIndicator
            ' Purpose	: Get DeclarationIndicator
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.DeclarationIndicator
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderPreviousPermitNumber
            ' Purpose	: Get PreviousPermitNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.PreviousPermitNumber
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCertificateAdditionalInformation1
            ' Purpose	: Get CertificateAdditionalInformation1
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation1
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCertificateAdditionalInformation2
            ' Purpose	: Get CertificateAdditionalInformation2
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation2
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCertificateAdditionalInformation3
            ' Purpose	: Get CertificateAdditionalInformation3
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation3
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCertificateAdditionalInformation4
            ' Purpose	: Get CertificateAdditionalInformation4
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation4
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCertificateAdditionalInformation5
            ' Purpose	: Get CertificateAdditionalInformation5
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation5
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderAdditionalRecipientID1
            ' Purpose	: Get AdditionalRecipientID1
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.AdditionalRecipientID1
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderAdditionalRecipientID2
            ' Purpose	: Get AdditionalRecipientID2
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.AdditionalRecipientID2
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderAdditionalRecipientID3
            ' Purpose	: Get AdditionalRecipientID3
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.AdditionalRecipientID3
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderBankerGuaranteeCode
            ' Purpose	: Get BankerGuaranteeCode
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.BankerGuaranteeCode
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCancellationReasonCode
            ' Purpose	: Get CancellationReasonCode
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CancellationReasonCode
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderStrategicGoodsIndicator
            ' Purpose	: Get StrategicGoodsIndicator
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.StrategicGoodsIndicator
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCompleteIndicator
            ' Purpose	: Get CompleteIndicator
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.CompleteIndicator
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTaskID
            ' Purpose	: Get TaskID
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.TaskID
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTimeStamp
            ' Purpose	: Get TimeStamp
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjTranshipmentMovement Is Nothing Then
                Return ""
            Else
                Return mobjTranshipmentMovement.Header.TimeStamp
            End If
        End Get
    End Property

    ''' <summary>
    ''' No getter from here on that reads the movement tests it for Nothing, so they need a loaded
    ''' movement. The loop never exits early, so the last "IN" transport wins. With IN transports A
    ''' then B, B's TransportID is returned; with no IN transport the result is "".
    ''' HeaderInVesselFlightNumber gives the same result.
    ''' </summary>
    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderVesselFlightNumber
            ' Purpose	: Get TransportID
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strVesselFlightNumber As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strVesselFlightNumber = objTransports.TransportID
                End If
            Next

            Return strVesselFlightNumber
        End Get
    End Property

    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderArrivalDate
            ' Purpose	: Get Transhipment header / Arrival Date
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strDate As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    ' MinDate() marks an unset arrival date and yields "". Because the loop does
                    ' not stop, a later IN transport without a date can blank a date found on an
                    ' earlier one.
                    If objTransports.ArrivalDate = MinDate() Then
                        strDate = ""
                    Else
                        ' The string is assembled from Day, Month and Year in that fixed order,
                        ' independent of the current culture, and without zero padding. Day 5 and
                        ' month 3 therefore come out as "5/3/" followed by the four-digit year,
                        ' not "05/03/".
                        strDate = objTransports.ArrivalDate.Day.ToString & _
                                    "/" & objTransports.ArrivalDate.Month.ToString & _
                                    "/" & objTransports.ArrivalDate.Year.ToString
                    End If
                End If
            Next

            Return strDate
        End Get
    End Property

    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderImporterPartyName1
            ' Purpose	: Get  Importer Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strImporterPartyName1 As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Last party of type "IM" wins. HeaderImporterName stops at the first such party
                ' instead, so with two "IM" parties the name lines here and that combined name can
                ' come from different parties.
                If objParties.Type = "IM" Then
                    strImporterPartyName1 = objParties.PartyName1
                End If
            Next

            Return strImporterPartyName1
        End Get
    End Property

    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderImporterPartyName2
            ' Purpose	: Get  Importer Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strImporterPartyName2 As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Same last-match scan as HeaderImporterPartyName1, reading the second name line.
                ' With no "IM" party the result is "".
                If objParties.Type = "IM" Then
                    strImporterPartyName2 = objParties.PartyName2
                End If
            Next

            Return strImporterPartyName2
        End Get
    End Property

    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderImporterPartyName3
            ' Purpose	: Get  Importer Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strImporterPartyName3 As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Same last-match scan, reading the third name line. Reading the three lines
                ' separately repeats the scan three times; they stay consistent because each one
                ' picks the same last "IM" party.
                If objParties.Type = "IM" Then
                    strImporterPartyName3 = objParties.PartyName3
                End If
            Next

            Return strImporterPartyName3
        End Get
    End Property

    ''' <summary>
    ''' Returns the last IN transport's MAWBOUCROBLNumber with no fallback. HeaderInMAWBOBL adds a
    ''' fallback to the first item when this value is blank. HeaderInMAWBOUCROBLNumber takes the
    ''' first IN transport instead of the last. With a single IN transport that has a non-blank
    ''' number, all three agree.
    ''' </summary>
    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOBLMAWB
            ' Purpose	: Get MAWBOUCROBLNumber 
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strHeaderOBLMAWB As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strHeaderOBLMAWB = objTransports.MAWBOUCROBLNumber
                End If
            Next

            Return strHeaderOBLMAWB
        End Get
    End Property

    ''' <summary>
    ''' Same result as HeaderInPortOfLoading: the LoadingPort of the last IN transport, or "" if
    ''' there is none.
    ''' </summary>
    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderLoadingPort
            ' Purpose	: Get LoadingPort
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strLoadingPort As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strLoadingPort = objTransports.LoadingPort
                End If
            Next

            Return strLoadingPort
        End Get
    End Property

    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderApprovalDate
            ' Purpose	: Get ApprovalDate
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If mobjPermit.PermitApprovalDate = MinDate() Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString & _
                            "/" & mobjPermit.PermitApprovalDate.Month.ToString & _
                            "/" & mobjPermit.PermitApprovalDate.Year.ToString
            End If
        End Get
    End Property

    ' ----- added in v1.0.0.6 ------------------------start
    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInCarrierAgentName1
            ' Purpose	: Get Transhipment Importer Name & Address
            ' Created	: 11/05/2006
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Matches party type "CG" and keeps the last match, the same scan pattern as the
                ' importer and exporter name lines.
                If objParties.Type = "CG" Then
                    strValue = objParties.PartyName1
                End If
            Next

            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInCarrierAgentName2
            ' Purpose	: Get Transhipment Importer Name & Address
            ' Created	: 11/05/2006
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                If objParties.Type = "CG" Then
                    ' Second name line of the last "CG" party; "" when no such party exists.
                    strValue = objParties.PartyName2
                End If
            Next

            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInCarrierAgentName3
            ' Purpose	: Get Transhipment Importer Name & Address
            ' Created	: 11/05/2006
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                If objParties.Type = "CG" Then
                    ' Third name line of the last "CG" party, found by a separate full scan of
                    ' Parties.
                    strValue = objParties.PartyName3
                End If
            Next

            Return strValue
        End Get
    End Property

    ' ----- added in v1.0.0.6 ------------------------end

    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTotalCIFFOB
            ' Purpose	: Get TotalCIFFOBAmount (Transhipment Summary)
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return Format(mobjTranshipmentMovement.Summary.TotalCIFFOBAmount, "#############.00").ToString
        End Get
    End Property

    ''' <summary>
    ''' The pattern "#############.00" always shows two decimals but suppresses a leading zero. So
    ''' 1234.5 gives "1234.50", 0.5 gives ".50" and 0 gives ".00". HeaderTotalCIFFOB,
    ''' HeaderTotalExciseDutyAmount, HeaderTotalGST and HeaderTotalAmountPaid use the same pattern
    ''' on their own Summary fields.
    ''' </summary>
    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTotalCustomsDutyAmount
            ' Purpose	: Get TotalCustomsDutyAmount (Transhipment Summary)
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return Format(mobjTranshipmentMovement.Summary.TotalCustomsDutyAmount, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTotalExciseDutyAmount
            ' Purpose	: Get TotalExciseDutyAmount (Transhipment Summary)
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return Format(mobjTranshipmentMovement.Summary.TotalExciseDutyAmount, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalGST() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTotalGST
            ' Purpose	: Get TotalGoodsServicesTaxAmount (Transhipment Summary)
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return Format(mobjTranshipmentMovement.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString
        End Get
    End Property

    ''' <summary>
    ''' Despite the getter's name, the value comes from Summary.TotalAmountPayable.
    ''' </summary>
    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTotalAmountPaid
            ' Purpose	: Get TotalAmountPayable (Transhipment Summary)
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return Format(mobjTranshipmentMovement.Summary.TotalAmountPayable, "#############.00").ToString
        End Get
    End Property

    ''' <summary>
    ''' Converted with plain ToString and no numeric pattern, unlike the money totals above, so no
    ''' decimals are added.
    ''' </summary>
    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderTotalNumberOfItems
            ' Purpose	: Get NumberOfItems
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return mobjTranshipmentMovement.Summary.NumberOfItems.ToString
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutCarrierAgentName1
            ' Purpose	: Get Transhipment Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strCarrierAgent As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Matches party type "CA" and keeps the last match. With no such party, all three
                ' getters in this group return "".
                If objParties.Type = "CA" Then
                    strCarrierAgent = objParties.PartyName1
                End If
            Next

            Return strCarrierAgent
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutCarrierAgentName2
            ' Purpose	: Get Transhipment Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strCarrierAgent As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Second name line of the last "CA" party.
                If objParties.Type = "CA" Then
                    strCarrierAgent = objParties.PartyName2
                End If
            Next

            Return strCarrierAgent
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutCarrierAgentName3
            ' Purpose	: Get Transhipment Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strCarrierAgent As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Third name line of the last "CA" party.
                If objParties.Type = "CA" Then
                    strCarrierAgent = objParties.PartyName3
                End If
            Next

            Return strCarrierAgent
        End Get
    End Property

    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderExporterPartyName1
            ' Purpose	: Get Transhipment Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strExporterPartyName1 As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Last party of type "EX" wins here. HeaderExporterName stops at the first, so the
                ' two can disagree when more than one "EX" party exists.
                If objParties.Type = "EX" Then
                    strExporterPartyName1 = objParties.PartyName1
                End If
            Next

            Return strExporterPartyName1
        End Get
    End Property

    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderExporterPartyName2
            ' Purpose	: Get Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strExporterPartyName2 As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Second name line of the last "EX" party; "" when none exists.
                If objParties.Type = "EX" Then
                    strExporterPartyName2 = objParties.PartyName2
                End If
            Next

            Return strExporterPartyName2
        End Get
    End Property

    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderExporterPartyName3
            ' Purpose	: Get Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strExporterPartyName3 As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                ' Third name line of the last "EX" party.
                If objParties.Type = "EX" Then
                    strExporterPartyName3 = objParties.PartyName3
                End If
            Next

            Return strExporterPartyName3
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInVesselFlightNumber
            ' Purpose	: Get Transhipment Header / 'IN' Vessel Flight Number
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strVesselFlightNumber As String = ""
            Dim objTransports As Transport

            ' Same scan as HeaderVesselFlightNumber: the last IN transport's TransportID, or ""
            ' with none.
            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strVesselFlightNumber = objTransports.TransportID
                End If
            Next

            Return strVesselFlightNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInCountryOfOrigin
            ' Purpose	: Get Transhipment Header / Country of Origin
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strCountryOfOrigin As String = ""
            Dim objItems As Item

            ' Exit For takes CountryOrigin from the first item only. Later items with other
            ' countries are ignored, and with no items the result is "". Transports are not
            ' consulted.
            For Each objItems In mobjTranshipmentMovement.Items
                strCountryOfOrigin = objItems.CountryOrigin
                Exit For
            Next

            Return strCountryOfOrigin
        End Get
    End Property

    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInPortOfLoading
            ' Purpose	: Get Transhipment Header / Port of Loading
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strPortOfLoading As String = ""
            Dim objTransports As Transport

            ' The last IN transport's LoadingPort, as in HeaderLoadingPort.
            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strPortOfLoading = objTransports.LoadingPort
                End If
            Next

            Return strPortOfLoading
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInMAWBOBL
            ' Purpose	: Get Transhipment Header / MAWBOUCROBLNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strMAWBOUCROBLNumber As String = ""
            Dim objTransports As Transport
            Dim objItems As Item

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strMAWBOUCROBLNumber = objTransports.MAWBOUCROBLNumber
                End If
            Next

            ' Len(Trim(...)) = 0 treats a value made only of spaces as blank. If the IN transport
            ' holds "   " and the first item's inward number is "X1", the result is "X1". If the
            ' transport holds "M9", the items are not read. With a blank transport value and no
            ' items, the blank value itself is returned, spaces included.
            If Len(Trim(strMAWBOUCROBLNumber)) = 0 Then
                For Each objItems In mobjTranshipmentMovement.Items
                    strMAWBOUCROBLNumber = objItems.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return strMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInHAWBHBL
            ' Purpose	: Get Transhipment Header / HAWBHUCRHBLNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strHAWBHUCRHBLNumber As String = ""
            Dim objItems As Item
            ' Inward house number from the first item only; transports are not consulted.
            ' HeaderInHAWBHUCRHBLNumber returns the same value.
            For Each objItems In mobjTranshipmentMovement.Items
                strHAWBHUCRHBLNumber = objItems.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return strHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutVesselFlightNumber
            ' Purpose	: Get Transhipment Header / 'OUT' VesselFlightNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strVesselFlightNumber As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                ' Same last-match scan as the inward flight number but on direction "OU"; "" when
                ' there is no outward transport.
                If objTransports.Direction = "OU" Then
                    strVesselFlightNumber = objTransports.TransportID
                End If
            Next

            Return strVesselFlightNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutCountryOfDestination
            ' Purpose	: Get Transhipment Header / Final Destination Country
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strCountryOfDestination As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                ' Destination comes from the last OU transport's FinalDestinationCountry.
                ' HeaderInCountryOfOrigin reads items rather than transports.
                If objTransports.Direction = "OU" Then
                    strCountryOfDestination = objTransports.FinalDestinationCountry
                End If
            Next

            Return strCountryOfDestination
        End Get
    End Property

    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutPortOfDischarge
            ' Purpose	: Get Transhipment Header / Port Of Discharge
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strPortOfDischarge As String = ""
            Dim objTransports As Transport

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "OU" Then
                    ' The last OU transport's DischargePort, or "" when there is none.
                    strPortOfDischarge = objTransports.DischargePort
                End If
            Next

            Return strPortOfDischarge
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutMAWBOBL
            ' Purpose	: Get Transhipment Header / MAWBOUCROBLNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strMAWBOUCROBLNumber As String = ""
            Dim objTransports As Transport
            Dim objItems As Item

            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "OU" Then
                    strMAWBOUCROBLNumber = objTransports.MAWBOUCROBLNumber
                End If
            Next

            ' Mirror of HeaderInMAWBOBL for the outward leg. A blank or all-space OU transport
            ' number falls back to the first item's OutMAWBOUCROBLNumber; a non-blank one is
            ' returned as is.
            If Len(Trim(strMAWBOUCROBLNumber)) = 0 Then
                For Each objItems In mobjTranshipmentMovement.Items
                    strMAWBOUCROBLNumber = objItems.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If

            Return strMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutHAWBHBL
            ' Purpose	: Get Transhipment Header / HAWBHUCRHBLNumber
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strHAWBHBLNumber As String = ""
            Dim objItems As Item
            ' Outward house number from the first item only, the same value as
            ' HeaderOutHAWBHUCRHBLNumber.
            For Each objItems In mobjTranshipmentMovement.Items
                strHAWBHBLNumber = objItems.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return strHAWBHBLNumber
        End Get
    End Property

    ''' <summary>
    ''' Prefers the release location's name and address. Only when that value is empty or all spaces
    ''' does it return ReleaseLocationCode, which may itself be empty. Trim is applied only to the
    ''' test, so a returned name keeps any leading or trailing spaces. Cargo is read without a
    ''' Nothing test.
    ''' </summary>
    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderPlaceOfRelease
            ' Purpose	: Get ReleaseLocationNameAddress
            ' Created	: 23/08/2004
            ' Modified  : 23/06/2007
            '             Place of Release changes to Location of Goods
            ' When		Who		Brief description of changes
            ' 23/06/2007                    Place of Release changes to Location of Goods
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If Len(Trim(mobjTranshipmentMovement.Cargo.ReleaseLocationNameAddress)) <> 0 Then
                Return mobjTranshipmentMovement.Cargo.ReleaseLocationNameAddress
            Else
                Return mobjTranshipmentMovement.Cargo.ReleaseLocationCode
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same rule for the receipt location: a non-blank ReceiptLocationNameAddress is returned
    ''' untrimmed; otherwise ReceiptLocationCode is returned.
    ''' </summary>
    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderPlaceOfReceipt
            ' Purpose	: Get ReceiptLocationNameAddress
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            If Len(Trim(mobjTranshipmentMovement.Cargo.ReceiptLocationNameAddress)) <> 0 Then
                Return mobjTranshipmentMovement.Cargo.ReceiptLocationNameAddress
            Else
                Return mobjTranshipmentMovement.Cargo.ReceiptLocationCode
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderGSTRate() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderGSTRate
            ' Purpose	: Get GST Rate
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strGSTRate As String = ""
            Dim objItem As Item
            ' The rate comes from the first item's GoodsServicesTaxPercent, converted with plain
            ' ToString. Other items' rates are not compared, and with no items the result is "".
            For Each objItem In mobjTranshipmentMovement.Items
                strGSTRate = objItem.GoodsServicesTaxPercent.ToString
                Exit For
            Next
            Return strGSTRate
        End Get
    End Property

    ''' <summary>
    ''' Passes the permit's CertificateNumber through with no Nothing test, so a permit must be
    ''' held.
    ''' </summary>
    Public ReadOnly Property HeaderCertificateNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderCertificateNumber
            ' Purpose	: Get Certificate Number
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Return mobjPermit.CertificateNumber
        End Get
    End Property

    ' ----- added in v1.0.0.6 ------------------------start
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	    : HeaderInMAWBOUCROBLNumber
            ' Purpose       : Get Transhipment Inwards MAWBOUCROBL Number
            ' Created       : 11/05/2006
            ' </history>
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim objTransports As Transport

            ' Exit For makes the first IN transport win. HeaderOBLMAWB instead keeps scanning and
            ' returns the last. Neither getter falls back to the items when the value is blank.
            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strValue = objTransports.MAWBOUCROBLNumber
                    Exit For
                End If
            Next

            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	    : HeaderOutMAWBOUCROBLNumber
            ' Purpose       : Get Transhipment Outwards MAWBOUCROBL Number
            ' Created       : 11/05/2006
            ' </history>
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim objTransports As Transport

            ' First OU transport's number, with no item fallback. This differs from
            ' HeaderOutMAWBOBL, which keeps the last OU value and falls back to the first item
            ' when it is blank.
            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "OU" Then
                    strValue = objTransports.MAWBOUCROBLNumber
                    Exit For
                End If
            Next

            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	    : HeaderInHAWBHUCRHBLNumber
            ' Purpose       : Get Transhipment Inwards HAWBHUCRHBL Number
            ' Created       : 11/05/2006
            ' </history>
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim oItem As Item

            ' Same result as HeaderInHAWBHBL: the first item's inward house number, or "" with no
            ' items.
            For Each oItem In mobjTranshipmentMovement.Items
                strValue = oItem.InHAWBHUCRHBLNumber
                Exit For
            Next

            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	    : HeaderOutHAWBHUCRHBLNumber
            ' Purpose       : Get Transhipment Outwards HAWBHUCRHBL Number
            ' Created       : 11/05/2006
            ' </history>
            '---------------------------------------------------------------------------------------
            Dim strValue As String = ""
            Dim oItem As Item

            ' Same result as HeaderOutHAWBHBL: the first item's outward house number, or "" with
            ' no items.
            For Each oItem In mobjTranshipmentMovement.Items
                strValue = oItem.OutHAWBHUCRHBLNumber
                Exit For
            Next

            Return strValue
        End Get
    End Property
    ' ----- added in v1.0.0.6 ------------------------end

    Public ReadOnly Property HeaderImporterName() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderImporterName
            ' Purpose	: Get Importer Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strBuff As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                If objParties.Type = "IM" Then
                    ' The three name lines are joined with no separator, so "A", "B" and "C" give
                    ' "ABC". Exit For keeps the first "IM" party, whereas HeaderImporterPartyName1
                    ' to 3 keep the last.
                    strBuff = objParties.PartyName1 & _
                                objParties.PartyName2 & _
                                objParties.PartyName3
                    Exit For
                End If
            Next
            Return strBuff
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderInVesselName
            ' Purpose	: Get Transhipment Vessel Name
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strVsl As String = ""
            Dim strID As String = ""
            Dim strSlash As String = ""
            Dim objTransports As Transport
            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "IN" Then
                    strVsl = objTransports.VesselName
                    strID = objTransports.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next
            ' The slash is kept only when a vessel name was found. Vessel "SHIPX" with TransportID
            ' "V1" gives "SHIPX/V1". An empty vessel name gives "V1", and no IN transport gives
            ' "". A vessel name made of spaces has non-zero length and so still gets the slash.
            If strVsl.Length = 0 Then
                strSlash = ""
            End If
            Return strVsl & strSlash & strID
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderExporterName
            ' Purpose	: Get Exporter Name & Address
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strBuff As String = ""
            Dim objParties As Party

            For Each objParties In mobjTranshipmentMovement.Parties
                If objParties.Type = "EX" Then
                    ' Same first-match join as HeaderImporterName, for the first "EX" party; the
                    ' lines run together with no separator.
                    strBuff = objParties.PartyName1 & _
                                objParties.PartyName2 & _
                                objParties.PartyName3
                    Exit For
                End If
            Next
            Return strBuff
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            '---------------------------------------------------------------------------------------
            ' Procedure	: HeaderOutVesselName
            ' Purpose	: Get Transhipment Outwards Vessel Name
            ' Created	: 23/08/2004
            ' History	: 
            ' When		Who		Brief description of changes
            ' dd/mm/yyyy    xxx             
            '---------------------------------------------------------------------------------------
            Dim strVsl As String = ""
            Dim strID As String = ""
            Dim strSlash As String = ""
            Dim objTransports As Transport
            For Each objTransports In mobjTranshipmentMovement.Transports
                If objTransports.Direction = "OU" Then
                    strVsl = objTransports.VesselName
                    strID = objTransports.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next
            ' Outward counterpart of HeaderInVesselName: the first OU transport's name and ID
            ' joined by "/", with the slash dropped when the name is empty.
            If strVsl.Length = 0 Then
                strSlash = ""
            End If
            Return strVsl & strSlash & strID
        End Get
    End Property

    ''' <summary>
    ''' Leaves the movement and permit as Nothing and does not assign mobjRules; only the Amendment
    ''' from the field initializer exists. LoadRecord creates the missing movement and permit, so
    ''' call it before reading any getter that lacks a Nothing test.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        'Call New().
        MyBase.New()
        ' mobjRules must exist before BrokenRule is called below, which is why it is created
        ' first.
        mobjRules = New BrokenRules

        '-----------------------------------------------------------------------
        ' Create New instances.
        '-----------------------------------------------------------------------
        mobjTranshipmentMovement = New TranshipmentMovement(strJobNumber, strCRNumber, strUserID)
        ' Builds fresh movement, permit and amendment objects from the three keys, replacing the
        ' Amendment made at declaration. Nothing is read from storage here; LoadRecord does that.
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)
        '-----------------------------------------------------------------------
        ' Mark the Class as broken until it has passed validation.
        '-----------------------------------------------------------------------
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' No MyBase.New call is written, so VB runs the base class's parameterless constructor
        ' implicitly before this line. Apart from that, this differs from the three-key
        ' constructor only in passing strMessageType to the TranshipmentMovement constructor; the
        ' permit and amendment still get only the three keys.
        mobjRules = New BrokenRules

        '-----------------------------------------------------------------------
        ' Create New instances.
        '-----------------------------------------------------------------------
        mobjTranshipmentMovement = New TranshipmentMovement(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)
        '-----------------------------------------------------------------------
        ' Mark the Class as broken until it has passed validation.
        '-----------------------------------------------------------------------
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Public Overrides Function ToString() As String
        ' Joins job number, CR number, user ID and message type from TradeNetMessage with no
        ' separators. For example, "J1", "C2", "U3" and "TNPUPD" give "J1C2U3TNPUPD". It raises an
        ' exception when no movement is held, unlike the Header getters, which return "".
        Return Me.TranshipmentMovement.TradeNetMessage.JobNumber & Me.TranshipmentMovement.TradeNetMessage.CRNumber & Me.TranshipmentMovement.TradeNetMessage.UserID & Me.TranshipmentMovement.TradeNetMessage.MessageType
    End Function

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Loads in a fixed order: movement, then permit, then amendment, creating the movement or
        ' permit if it is missing. The Catch only rethrows, so nothing is rolled back. If the
        ' permit or amendment load fails, the earlier objects have already been refreshed from
        ' storage and the caller receives the exception.
        Try
            If mobjTranshipmentMovement Is Nothing Then
                mobjTranshipmentMovement = New TranshipmentMovement
            End If
            mobjTranshipmentMovement.LoadRecord(strJobNumber, strCRNumber, strUserID)
            If mobjPermit Is Nothing Then
                mobjPermit = New Permit
            End If
            ' The permit is keyed through its properties and then loaded with no arguments, so all
            ' three keys must be assigned before its LoadRecord runs.
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            ' The amendment is not recreated here; the instance from declaration or from a keyed
            ' constructor is rekeyed and reloaded.
            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()
        Catch oEx As System.Exception
            Throw oEx
        End Try
    End Sub

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try

            If mobjTranshipmentMovement Is Nothing Then
                mobjTranshipmentMovement = New TranshipmentMovement
            End If
            ' strMessageType reaches only the movement's LoadRecord. The permit and amendment are
            ' keyed and loaded exactly as in the three-key overload.
            mobjTranshipmentMovement.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)
            If mobjPermit Is Nothing Then
                mobjPermit = New Permit
            End If
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()
        Catch oEx As System.Exception
            Throw oEx
        End Try
    End Sub

    Public Function DuplicateRecord(ByVal strJobNumber As String) As TranshipmentMovement
        ' Objects are references, so no copy is made. objTransshipmentMovement becomes this
        ' wrapper's own movement, the instance created on the Dim line is dropped, and every
        ' change below is visible through TranshipmentMovement and the Header getters. With no
        ' movement held, that new, empty TranshipmentMovement is returned untouched. The permit
        ' and amendment keep the old job number.
        Dim objTransshipmentMovement As New TranshipmentMovement

        If Not Me.TranshipmentMovement Is Nothing Then
            objTransshipmentMovement = Me.TranshipmentMovement
            Dim intRC As Integer = 0
            Dim intHAWB As Integer = 0
            Dim intI As Integer = 0
            Dim intM As Integer = 0
            Dim intII As Integer = 0
            With objTransshipmentMovement

                If Not .TradeNetMessage Is Nothing Then
                    .TradeNetMessage.JobNumber = strJobNumber
                    ' "TNPUPD" is written to both TradeNetMessage and Header, so ToString and
                    ' HeaderMessageType report the same message type afterwards.
                    .TradeNetMessage.MessageType = "TNPUPD"
                End If

                If Not .Header Is Nothing Then
                    .Header.JobNumber = strJobNumber
                    .Header.MessageType = "TNPUPD"
                    ' UCR date and sequence are cut from the new job number: its first 8 and last
                    ' 4 characters. "ABCDEFGH0007" gives "ABCDEFGH" and "0007". Left and Right
                    ' return the whole string when it is shorter than asked, so a 6-character job
                    ' number fills both fields with all 6 characters.
                    .Header.UCRDate = Left(strJobNumber, 8)
                    .Header.UCRSequence = Right(strJobNumber, 4)
                    .Header.MessageReference = strJobNumber 'v1.0.0.2
                End If

                If Not .HeaderRemarks Is Nothing Then
                    ' Each child record carries its own job number field, so every collection is
                    ' walked and rewritten. A collection left out of this sequence would keep the
                    ' old number after duplication. An empty collection gives Count - 1 = -1, and
                    ' the loop body does not run.
                    For intRC = 0 To .HeaderRemarks.Count - 1
                        .HeaderRemarks(intRC).JobNumber = strJobNumber
                    Next
                End If

                If Not .HeaderCustomsProcedureCodes Is Nothing Then
                    For intRC = 0 To .HeaderCustomsProcedureCodes.Count - 1
                        .HeaderCustomsProcedureCodes(intRC).JobNumber = strJobNumber

                        ' The inner processing-code collection is used without a Nothing test, so
                        ' each procedure code record must have one, even if it is empty.
                        For intI = 0 To .HeaderCustomsProcedureCodes(intRC).HeaderCustomsProcessingCodes.Count - 1
                            .HeaderCustomsProcedureCodes(intRC).HeaderCustomsProcessingCodes(intI).JobNumber = strJobNumber
                        Next

                    Next
                End If

                If Not .Cargo Is Nothing Then
                    .Cargo.JobNumber = strJobNumber
                    ' Packing type codes are remapped: "1", "2" and "4" become "5", and "3"
                    ' becomes "9". Any other value, including "5" or "9", is left as it is, so
                    ' running DuplicateRecord twice gives the same packing type as running it
                    ' once.
                    Select Case .Cargo.CargoPackingType
                        Case "1", "2", "4"
                            .Cargo.CargoPackingType = "5"
                        Case "3"
                            .Cargo.CargoPackingType = "9"
                    End Select
                End If

                If Not .CargoTransportEquipments Is Nothing Then
                    For intRC = 0 To .CargoTransportEquipments.Count - 1
                        .CargoTransportEquipments(intRC).JobNumber = strJobNumber
                    Next
                End If

                If Not .Transports Is Nothing Then
                    For intRC = 0 To .Transports.Count - 1
                        .Transports(intRC).JobNumber = strJobNumber
                    Next
                End If

                If Not .Parties Is Nothing Then
                    For intRC = 0 To .Parties.Count - 1
                        .Parties(intRC).JobNumber = strJobNumber
                    Next
                End If

                If Not .Licences Is Nothing Then
                    For intRC = 0 To .Licences.Count - 1
                        .Licences(intRC).JobNumber = strJobNumber
                    Next
                End If

                If Not .SupportingDocRefs Is Nothing Then
                    For intRC = 0 To .SupportingDocRefs.Count - 1
                        .SupportingDocRefs(intRC).JobNumber = strJobNumber
                    Next
                End If

                If Not .Items Is Nothing Then
                    For intRC = 0 To .Items.Count - 1
                        .Items(intRC).JobNumber = strJobNumber
                        ' The item sub-collections (descriptions, marks and numbers, CASC products
                        ' and their additionals) are each used without a Nothing test, so all of
                        ' them must exist on every item.
                        For intI = 0 To .Items(intRC).ItemDescriptions.Count - 1
                            .Items(intRC).ItemDescriptions(intI).JobNumber = strJobNumber
                        Next
                        For intM = 0 To .Items(intRC).ItemMarksAndNumbers.Count - 1
                            .Items(intRC).ItemMarksAndNumbers(intM).JobNumber = strJobNumber
                        Next
                        For intHAWB = 0 To .Items(intRC).ItemCASCProducts.Count - 1
                            .Items(intRC).ItemCASCProducts(intHAWB).JobNumber = strJobNumber
                            For intII = 0 To .Items(intRC).ItemCASCProducts(intHAWB).ItemCASCProductAdditionals.Count - 1
                                .Items(intRC).ItemCASCProducts(intHAWB).ItemCASCProductAdditionals(intII).JobNumber = strJobNumber
                            Next

                        Next
                    Next
                End If


                If Not .Summary Is Nothing Then
                    ' Summary is the last object renumbered. The amounts and item count in it are
                    ' not changed, so the duplicate keeps the original totals.
                    .Summary.JobNumber = strJobNumber
                End If

            End With
        End If

        Return objTransshipmentMovement
    End Function

    Public Sub Delete()
        ' Deletes the movement before the permit. If the movement delete throws, the permit is
        ' left in place. The amendment is not deleted here.
        mobjTranshipmentMovement.Delete()
        mobjPermit.Delete()
    End Sub

    Public Shadows Sub Save()
        ' Saves the movement, then the permit. If the movement save throws, the permit is not
        ' saved. The amendment is never saved by this method.
        mobjTranshipmentMovement.Save()
        mobjPermit.Save()
    End Sub

    ''' <summary>
    ''' Loads the stored movement under the current four keys and, when it is found, updates that
    ''' record from the in-memory mobjTranshipmentMovement. A failed load sends control to the Catch,
    ''' which saves the in-memory movement instead; a failed update reaches the caller.
    ''' Shadows, as with Save, means only a call through this type reaches this version.
    ''' </summary>
    Public Shadows Sub Update()
        Dim objTransshipmentMovement As New TranshipmentMovement
        Dim blnLoaded As Boolean = False
        Try
            ' The four keys come from the in-memory movement. The probe object is used only to
            ' learn whether a stored record exists; none of its loaded values are read afterwards.
            objTransshipmentMovement.LoadRecord(mobjTranshipmentMovement.HeaderJobNumber, mobjTranshipmentMovement.HeaderCRNumber, mobjTranshipmentMovement.HeaderUserID, mobjTranshipmentMovement.HeaderMessageType)


            blnLoaded = True
        Catch oEx As System.Exception
            ' The exception is swallowed here and replaced by the fallback Save, so blnLoaded
            ' stays False and the Update below is skipped.
            mobjTranshipmentMovement.Save()
        End Try
        ' Exactly one of Save or Update is attempted on the movement, depending on whether the
        ' probe succeeded. The permit is updated on both paths, unless the fallback Save itself
        ' throws and ends the method early.
        If blnLoaded Then mobjTranshipmentMovement.Update()
        mobjPermit.Update()
    End Sub
    ''' <summary>
    ''' Follows the same pattern as Update, with two differences. The stored record is loaded by job
    ''' number, CR number and user ID only. The message type is then copied to both TradeNetMessage
    ''' and Header before Update_MessageType writes it. A failed load again falls back to a full
    ''' Save, and the permit is updated afterwards.
    ''' </summary>
    Public Shadows Sub Update_MessageType()
        Dim objTransshipmentMovement As New TranshipmentMovement
        Dim blnLoaded As Boolean = False
        Try
            ' Only three keys are used, so this lookup does not depend on the stored message type.
            ' The value written is taken from the in-memory movement's header.
            objTransshipmentMovement.LoadRecord(mobjTranshipmentMovement.HeaderJobNumber, mobjTranshipmentMovement.HeaderCRNumber, mobjTranshipmentMovement.HeaderUserID)
            objTransshipmentMovement.TradeNetMessage.MessageType = mobjTranshipmentMovement.HeaderMessageType
            objTransshipmentMovement.Header.MessageType = mobjTranshipmentMovement.HeaderMessageType
            blnLoaded = True
        Catch oEx As System.Exception
            mobjTranshipmentMovement.Save()
        End Try
        ' Update_MessageType runs on the loaded copy, not on mobjTranshipmentMovement, so other
        ' unsaved edits in the in-memory movement are not written on this path. On the fallback
        ' path, Save writes all of them.
        If blnLoaded Then objTransshipmentMovement.Update_MessageType()
        mobjPermit.Update()
    End Sub

End Class
