Option Strict Off
Option Explicit On

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Services
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.CustomExceptions
Imports TradEConnectUC
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Errors


''' <summary>
''' Business object pairing an outward declaration with its update record. Header properties read
''' through Outward, so Outward must be set before any of them is used.
''' </summary>
Public Class OutwardUpdate
    Inherits BusinessBase
    'Error Collecctions
    Public Event Errs(ByVal obj As BusinessErrors)

    'Component(s) Data Structure
    Private msOutwardUpdate As structOutwardUpdate

    'local variables for the business fields
    Private mobjOutward As Outward
    Private mobjUpdate As Update
    ''' <summary>
    ''' Starts as an empty string so Add never gets a Nothing key unless a caller assigns one.
    ''' </summary>
    Private mstrKey As String = ""

    ' *********************************************
    '
    ' Component Property
    '
    ' *********************************************

    Public Property Outward() As Outward
        Get
            Return mobjOutward
        End Get
        Set(ByVal Value As Outward)
            ' Setting Outward during a load leaves the dirty flag alone. Any other assignment
            ' marks the object as changed.
            mobjOutward = Value
            ' if it is not from loading, set dirty flag
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property OutwardUpdate() As Update
        Get
            Return mobjUpdate
        End Get
        Set(ByVal Value As Update)
            ' Follows the same rule as Outward: only assignments outside a load mark the object
            ' dirty.
            mobjUpdate = Value
            ' if it is not from loading, set dirty flag
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            ' Changing the key does not mark the object dirty, so it is not treated as a business
            ' field change.
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' These read-only properties need Outward and its TradeNetMessage or Header to exist. The
    ''' parameterless constructor leaves Outward as Nothing, so reading them raises
    ''' NullReferenceException.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            Return Me.Outward.TradeNetMessage.MessageStatus
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            Return Me.Outward.Header.JobNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            Return Me.Outward.Header.CRNumber
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            Return Me.Outward.Header.UserID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageReference() As String
        Get
            Return mobjOutward.HeaderMessageReference
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            Return Me.Outward.Header.UCRID
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            Return Me.Outward.Header.UCRDate
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            Return Me.Outward.Header.UCRSequence
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            Return Me.Outward.Header.DeclarantID
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            Return Me.Outward.Header.IssuingAuthorityID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            Return Me.Outward.Header.MessageType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            Return Me.Outward.Header.DeclarationType
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            Return Me.Outward.Header.ApplicationType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            ' The indicator is converted to text so every header property can be bound as a
            ' String.
            Return CStr(Me.Outward.Header.DeclarationIndicator)
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            Return Me.Outward.Header.PreviousPermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            Return Me.Outward.Header.CertificateAdditionalInformation1
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            Return Me.Outward.Header.CertificateAdditionalInformation2
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            Return Me.Outward.Header.CertificateAdditionalInformation3
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            Return Me.Outward.Header.CertificateAdditionalInformation4
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            Return Me.Outward.Header.CertificateAdditionalInformation5
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            Return Me.Outward.Header.AdditionalRecipientID1
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            Return Me.Outward.Header.AdditionalRecipientID2
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            Return Me.Outward.Header.AdditionalRecipientID3
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            Return Me.Outward.Header.BankerGuaranteeCode
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            Return Me.Outward.Header.CancellationReasonCode
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            Return CStr(Me.Outward.Header.StrategicGoodsIndicator)
        End Get
    End Property


    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return CStr(Me.Outward.Header.CompleteIndicator)
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return Me.Outward.Header.TaskID
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            Return CStr(Me.Outward.Header.TimeStamp)
        End Get
    End Property

    Public ReadOnly Property UpdateUpdateIndicator() As String
        Get
            ' Comes from the update record, not from Outward, so it needs OutwardUpdate to be set.
            Return Me.OutwardUpdate.UpdateIndicatorCode
        End Get
    End Property

    ''' <summary>The permit that the update is for, as the update record holds it.</summary>
    Public ReadOnly Property UpdateUpdatePermitNumber() As String
        Get
            Return Me.OutwardUpdate.UpdatePermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderImporterName() As String
        Get
            Return Me.Outward.HeaderImporterName
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            Return Me.Outward.HeaderExporterName
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Return Me.Outward.HeaderInVesselName
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Return Me.Outward.HeaderOutVesselName
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Return Me.Outward.HeaderInMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Return Me.Outward.HeaderOutMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Return Me.Outward.HeaderInHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Return Me.Outward.HeaderOutHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderTotalOuterPackValue() As String
        Get
            ' Comes from the Summary part, not the header, so it needs Summary to exist as well.
            Return CStr(mobjOutward.Summary.TotalOuterPackValue)
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateType() As String
        Get
            Return mobjOutward.HeaderCertificateType
        End Get
    End Property
    
    ' *********************************************
    '
    ' Component Constructor and Destructor
    '
    ' *********************************************

    Public Sub New()
        ' Leaves Outward, OutwardUpdate and the rules collection unset. Callers must assign them
        ' before reading any header property.
        MyBase.New()

    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.new()
        mobjRules = New BrokenRules
        mobjOutward = New Outward(strJobNumber, strCRNumber, strUserID)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        ' Registers the JobNumber rule with the rules collection as soon as the object is built.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.new()
        mobjRules = New BrokenRules
        mobjOutward = New Outward(strJobNumber, strCRNumber, strUserID, strMessageType)
        ' The update record gets no message type. It is always keyed by job, CR number and user
        ' only.
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ' ***********************************************
    '
    ' Overridable Methods
    ' 
    ' ***********************************************

    ''Overriden Function - return JobNumber+CRNumber+UserID+MessageType as key
    Public Overrides Function ToString() As String

        ' Joins the four parts with no separator, so job "J1", CR "C2", user "U3" and type "M"
        ' give "J1C2U3M".
        Return Me.Outward.TradeNetMessage.JobNumber & _
                Me.Outward.TradeNetMessage.CRNumber & _
                Me.Outward.TradeNetMessage.UserID & _
                Me.Outward.TradeNetMessage.MessageType

    End Function

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        'Load Component of Module
        mobjOutward.LoadRecord(strJobNumber, strCRNumber, strUserID)
        ' Update loads from its own key fields, so they are assigned before LoadRecord runs.
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

    End Sub

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        'Load Component of Module
        mobjOutward.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)
        ' The message type narrows only the Outward load. The update record is loaded the same way
        ' as in the three-argument overload.
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

    End Sub


    'roll back tables without saving
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Rolls back only the Outward tables. The update record is not touched.
        Me.Outward.Rollback(strJobNumber, strCRNumber, strUserID)
    End Sub

    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Outward.Rollback(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub
    'duplicate from existing OutwardUpdate Data
    Public Function DuplicateRecord(ByVal strJobNumber As String) As Outward
        ' This empty Outward is returned only when Me.Outward is Nothing.
        Dim objDuplicatedRecord As Outward = New Outward

        If Not Me.Outward Is Nothing Then

            ' The copy is the same instance as Me.Outward. Every job number set below therefore
            ' also changes this object's own declaration.
            objDuplicatedRecord = Me.Outward

            ' The HeaderRemarks index is reused as the loop counter for every top-level collection
            ' below.
            Dim HeaderRemarksIndex As Integer = 0
            Dim ItemDescriptionIndex As Integer = 0
            Dim ItemMarksAndNumbersIndex As Integer = 0
            Dim ItemCascProductIndex As Integer = 0
            Dim ItemCASCProductAdditionalIndex As Integer = 0
            Dim ItemCertificateDescriptionIndex As Integer = 0

            With objDuplicatedRecord
                If Not .TradeNetMessage Is Nothing Then
                    .TradeNetMessage.JobNumber = strJobNumber
                End If

                If Not .Header Is Nothing Then
                    .Header.JobNumber = strJobNumber
                End If

                If Not .HeaderRemarks Is Nothing Then
                    For HeaderRemarksIndex = 0 To .HeaderRemarks.Count - 1
                        .HeaderRemarks(HeaderRemarksIndex).JobNumber = strJobNumber
                    Next
                End If

                If Not .HeaderCustomsProcedureCodes Is Nothing Then
                    For HeaderRemarksIndex = 0 To .HeaderCustomsProcedureCodes.Count - 1
                        .HeaderCustomsProcedureCodes(HeaderRemarksIndex).JobNumber = strJobNumber
                        For intProcessingIndex As Integer = 0 To .HeaderCustomsProcedureCodes(HeaderRemarksIndex).HeaderCustomsProcessingCodes.Count - 1
                            .HeaderCustomsProcedureCodes(HeaderRemarksIndex).HeaderCustomsProcessingCodes(intProcessingIndex).JobNumber = strJobNumber
                        Next
                    Next
                End If

                If Not .Certificate Is Nothing Then
                    ' When job, CR number and user ID are all empty, the certificate is left as it
                    ' is and is not renumbered. Len returns 0 for Nothing as well as for "".
                    If Len(.Certificate.JobNumber) = 0 And Len(.Certificate.CRNumber) = 0 And Len(.Certificate.UserID) = 0 Then

                    Else
                        .Certificate.JobNumber = strJobNumber

                        If Not .Certificate.CertificateDetails Is Nothing Then
                            For HeaderRemarksIndex = 0 To .Certificate.CertificateDetails.Count - 1
                                .Certificate.CertificateDetails(HeaderRemarksIndex).JobNumber = strJobNumber
                            Next
                        End If

                        If Not .Certificate.CertificateDetailsOthers Is Nothing Then
                            For HeaderRemarksIndex = 0 To .Certificate.CertificateDetailsOthers.Count - 1
                                .Certificate.CertificateDetailsOthers(HeaderRemarksIndex).JobNumber = strJobNumber
                            Next
                        End If
                    End If
                End If

                If Not .Cargo Is Nothing Then
                    .Cargo.JobNumber = strJobNumber

                    ' On a copy, packing types "1", "2" and "4" become "5", and "3" becomes "9".
                    ' Any other value is kept.
                    Select Case .Cargo.CargoPackingType
                        Case "1", "2", "4"
                            .Cargo.CargoPackingType = "5"
                        Case "3"
                            .Cargo.CargoPackingType = "9"
                    End Select
                End If

                If Not .CargoTransportEquipments Is Nothing Then
                    For HeaderRemarksIndex = 0 To .CargoTransportEquipments.Count - 1
                        .CargoTransportEquipments(HeaderRemarksIndex).JobNumber = strJobNumber
                    Next
                End If

                If Not .Transports Is Nothing Then
                    For HeaderRemarksIndex = 0 To .Transports.Count - 1
                        .Transports(HeaderRemarksIndex).JobNumber = strJobNumber
                    Next
                End If

                If Not .Parties Is Nothing Then
                    For HeaderRemarksIndex = 0 To .Parties.Count - 1
                        .Parties(HeaderRemarksIndex).JobNumber = strJobNumber
                    Next
                End If

                If Not .Licences Is Nothing Then
                    For HeaderRemarksIndex = 0 To .Licences.Count - 1
                        .Licences(HeaderRemarksIndex).JobNumber = strJobNumber
                    Next
                End If

                If Not .SupportingDocRefs Is Nothing Then
                    For HeaderRemarksIndex = 0 To .SupportingDocRefs.Count - 1
                        .SupportingDocRefs(HeaderRemarksIndex).JobNumber = strJobNumber
                    Next
                End If

                ' Each item's description, marks and CASC product collections are used without a
                ' Nothing check. Only ItemCertificate and its descriptions are checked.
                If Not .Items Is Nothing Then
                    For HeaderRemarksIndex = 0 To .Items.Count - 1
                        .Items(HeaderRemarksIndex).JobNumber = strJobNumber
                        For ItemDescriptionIndex = 0 To .Items(HeaderRemarksIndex).ItemDescriptions.Count - 1
                            .Items(HeaderRemarksIndex).ItemDescriptions(ItemDescriptionIndex).JobNumber = strJobNumber
                        Next
                        For ItemMarksAndNumbersIndex = 0 To .Items(HeaderRemarksIndex).ItemMarksAndNumbers.Count - 1
                            .Items(HeaderRemarksIndex).ItemMarksAndNumbers(ItemMarksAndNumbersIndex).JobNumber = strJobNumber
                        Next
                        For ItemCascProductIndex = 0 To .Items(HeaderRemarksIndex).ItemCASCProducts.Count - 1
                            .Items(HeaderRemarksIndex).ItemCASCProducts(ItemCascProductIndex).JobNumber = strJobNumber
                            For ItemCASCProductAdditionalIndex = 0 To .Items(HeaderRemarksIndex).ItemCASCProducts(ItemCascProductIndex).ItemCASCProductAdditionals.Count - 1
                                .Items(HeaderRemarksIndex).ItemCASCProducts(ItemCascProductIndex).ItemCASCProductAdditionals(ItemCASCProductAdditionalIndex).JobNumber = strJobNumber
                            Next
                        Next

                        If Not .Items(HeaderRemarksIndex).ItemCertificate Is Nothing Then
                            .Items(HeaderRemarksIndex).ItemCertificate.JobNumber = strJobNumber

                            If Not .Items(HeaderRemarksIndex).ItemCertificate.ItemDescriptions Is Nothing Then
                                For ItemCertificateDescriptionIndex = 0 To .Items(HeaderRemarksIndex).ItemCertificate.ItemDescriptions.Count - 1
                                    .Items(HeaderRemarksIndex).ItemCertificate.ItemDescriptions(ItemCertificateDescriptionIndex).JobNumber = strJobNumber
                                Next
                            End If
                        End If
                    Next
                End If

                If Not .Summary Is Nothing Then
                    .Summary.JobNumber = strJobNumber
                End If


            End With

        End If

        ' Only the job number is changed. CR number, user ID and every other field keep the values
        ' of the source declaration.
        Return objDuplicatedRecord
    End Function

    Public Sub Delete()
        ' Deletes only the Outward declaration. The update record is not deleted here.
        Me.Outward.Delete()
    End Sub

    Public Sub Save()
        ' The update record is saved first, so if it throws, Outward is not saved.
        mobjUpdate.Save()
        Me.Outward.Save()

    End Sub

    Public Sub Update()
        ' Uses the same order as Save: the update record first, then Outward.
        mobjUpdate.Update()
        Me.Outward.Update()
    End Sub

End Class

''' <summary>
''' Collection of OutwardUpdate objects keyed by their Key property. It is shared as a single
''' instance.
''' </summary>
Public Class OutwardUpdateMgr
    Inherits System.Collections.DictionaryBase
    Private Shared mobjOutwardUpdateMgr As OutwardUpdateMgr

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As OutwardUpdateMgr
        ' The arguments are used only when the first instance is created. Later calls return that
        ' instance whatever CR number, user or message type they pass. Use Refresh to reload it.
        If mobjOutwardUpdateMgr Is Nothing Then
            mobjOutwardUpdateMgr = New OutwardUpdateMgr(strCRNumber, strUserID)
        End If

        Return mobjOutwardUpdateMgr
    End Function

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As OutwardUpdateMgr
        If mobjOutwardUpdateMgr Is Nothing Then
            ' Shares the same field as the two-argument overload, so whichever overload runs first
            ' decides what is loaded.
            mobjOutwardUpdateMgr = New OutwardUpdateMgr(strCRNumber, strUserID, strMessageType)
        End If

        Return mobjOutwardUpdateMgr
    End Function

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()

        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.New()

        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Public Sub Add(ByVal obj As OutwardUpdate)
        ' DictionaryBase raises ArgumentException when the key is already present and
        ' ArgumentNullException when the key is Nothing.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As OutwardUpdate
        ' Returns Nothing when the key is absent. The value is cast back from the untyped
        ' dictionary.
        Return CType(Dictionary(Key), OutwardUpdate)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim dtrResult As DataRow = Nothing
        Dim dstResult As DataSet
        Dim objReader As IOutwardUpdate
        Dim objOutwardUpdate As OutwardUpdate

        Try
            objReader = New QuareVel.DC.OutwardUpdateDC
            ' LoadProxy is reached through IBaseInterface here. The three-argument overload calls
            ' it through IOutwardUpdate.
            dstResult = CType(objReader, IBaseInterface).LoadProxy(strCRNumber, strUserID)
            objReader = Nothing

            ' Load Extended Item collection with database values
            For Each dtrResult In dstResult.Tables(0).Rows
            objOutwardUpdate = New OutwardUpdate(Convert.ToString(dtrResult("Job_Number")).Trim, Convert.ToString(dtrResult("CR_Number")).Trim, Convert.ToString(dtrResult("User_ID")).Trim)

            With objOutwardUpdate.Outward
                ' Loading stays True while the row is copied in. It is only reset to False if
                ' every column read succeeds.
                .Loading = True
                ' Key is job, CR number and user run together, for example "J1"+"C2"+"U3" gives
                ' "J1C2U3". The message-type overload adds the type at the end.
                .Key = Convert.ToString(dtrResult("Job_Number")).Trim & _
                            Convert.ToString(dtrResult("CR_Number")).Trim & _
                            Convert.ToString(dtrResult("User_ID")).Trim
                objOutwardUpdate.Key = .Key

                .TradeNetMessage.JobNumber = Convert.ToString(dtrResult("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(dtrResult("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(dtrResult("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(dtrResult("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(dtrResult("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(dtrResult("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(dtrResult("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(dtrResult("Received_Interchange_Number")).Trim

                ' A null date column becomes CalnoRixConstant.MinDate, so these DateTime fields
                ' never hold DBNull.
                If IsDBNull(dtrResult("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(dtrResult("Date_Created"))
                End If

                If IsDBNull(dtrResult("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(dtrResult("Date_Submitted"))
                End If

                If IsDBNull(dtrResult("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(dtrResult("Date_Received"))
                End If

                If IsDBNull(dtrResult("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(dtrResult("Date_Last_Saved"))
                End If

                .TradeNetMessage.UserID = Convert.ToString(dtrResult("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(dtrResult("Task_ID")).Trim
                If IsDBNull(dtrResult("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(dtrResult("Time_Stamp"))
                End If
                .Loading = False
            End With

            '  Add Extended Item To Collection
            Me.Add(objOutwardUpdate)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim dtrResult As DataRow = Nothing
        Dim dstResult As DataSet
        Dim objReader As IOutwardUpdate
        Dim objOutwardUpdate As OutwardUpdate

        Try
            objReader = New QuareVel.DC.OutwardUpdateDC
            dstResult = objReader.LoadProxy(strCRNumber, strUserID, strMessageType)
            objReader = Nothing

            ' Load Extended Item collection with database values
            For Each dtrResult In dstResult.Tables(0).Rows
            objOutwardUpdate = New OutwardUpdate(Convert.ToString(dtrResult("Job_Number")).Trim, Convert.ToString(dtrResult("CR_Number")).Trim, Convert.ToString(dtrResult("User_ID")).Trim, Convert.ToString(dtrResult("Message_Type")).Trim)

            With objOutwardUpdate.Outward
                .Loading = True
                ' The key includes the message type, so the same job, CR number and user under two
                ' message types give two different keys.
                .Key = Convert.ToString(dtrResult("Job_Number")).Trim & _
                       Convert.ToString(dtrResult("CR_Number")).Trim & _
                       Convert.ToString(dtrResult("User_ID")).Trim & _
                       Convert.ToString(dtrResult("Message_Type")).Trim
                objOutwardUpdate.Key = .Key

                .TradeNetMessage.JobNumber = Convert.ToString(dtrResult("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(dtrResult("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(dtrResult("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(dtrResult("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(dtrResult("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(dtrResult("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(dtrResult("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(dtrResult("Received_Interchange_Number")).Trim

                If IsDBNull(dtrResult("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(dtrResult("Date_Created"))
                End If

                If IsDBNull(dtrResult("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(dtrResult("Date_Submitted"))
                End If

                If IsDBNull(dtrResult("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(dtrResult("Date_Received"))
                End If

                If IsDBNull(dtrResult("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(dtrResult("Date_Last_Saved"))
                End If

                .TradeNetMessage.UserID = Convert.ToString(dtrResult("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(dtrResult("Task_ID")).Trim
                If IsDBNull(dtrResult("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(dtrResult("Time_Stamp"))
                End If
                .Loading = False
            End With

            '  Add Extended Item To Collection
            Me.Add(objOutwardUpdate)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        ' The collection is cleared before reloading. If Load then throws, the collection is left
        ' empty.
        Me.Dictionary.Clear()

        Load(strCRNumber, strUserID)
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' Clearing and reloading work the same way as the two-argument Refresh, with the message
        ' type passed through to Load.
        Me.Dictionary.Clear()

        Load(strCRNumber, strUserID, strMessageType)
    End Sub
End Class
