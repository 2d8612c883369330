Imports QuareVel.Shared
Imports QuareVel.Shared.Structures

''' <summary>
''' Holds one in-payment declaration with its update, refund and supporting-document records, and
''' drives load, save, rollback and delete across them.
''' </summary>
Public Class InPaymentUpdate
    Inherits TradEConnectUC.BusinessBase

    Public Event Errs(obj As Business.Rules.Base.Errors.BusinessErrors)

#Region "Private"
    Private msInPaymentUpdate As structInPaymentUpdate
    Private mobjInPayment As InPayment
    Private mobjUpdate As Update
    Private mobjRefundOnly As Refund
    Private mobjAmendment As QuareVel.UC.Amendment
    Private mobjSupportingDocs As SupportingDocRefs
    Private mstrUpdateType As String = ""
    Private mstrKey As String = ""
#End Region

#Region "Properties"
    ''' <summary>
    ''' The setter marks the object dirty only when not loading, so assignments made during a load
    ''' do not flag a change. The next four properties follow the same rule.
    ''' </summary>
    Public Property InPayment() As InPayment
        Get
            Return mobjInPayment
        End Get
        Set(Value As InPayment)
            mobjInPayment = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property InPaymentUpdate() As Update
        Get
            Return mobjUpdate
        End Get
        Set(Value As Update)
            mobjUpdate = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Refund() As Refund
        Get
            Return mobjRefundOnly
        End Get
        Set(Value As Refund)
            mobjRefundOnly = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Amendment() As QuareVel.UC.Amendment
        Get
            Return mobjAmendment
        End Get
        Set(Value As QuareVel.UC.Amendment)
            mobjAmendment = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property SupportingDocs() As SupportingDocRefs
        Get
            Return mobjSupportingDocs
        End Get
        Set(Value As SupportingDocRefs)
            mobjSupportingDocs = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Selects which records are built, loaded and saved. Only the exact strings "Cancellation" and
    ''' "Refund" are checked, and any other value takes the default path.
    ''' </summary>
    Public Property UpdateType() As String
        Get
            Return mstrUpdateType
        End Get
        Set(Value As String)
            mstrUpdateType = Value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(Value As String)
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' The Header, TradeNetMessage and Summary reads below go straight through InPayment, so they
    ''' throw a NullReferenceException when InPayment is Nothing.
    ''' </summary>
    ReadOnly Property TradeNetMessageStatus() As String
        Get
            Return Me.InPayment.TradeNetMessage.MessageStatus
        End Get
    End Property

    ReadOnly Property HeaderJobNumber() As String
        Get
            Return Me.InPayment.Header.JobNumber
        End Get
    End Property

    ReadOnly Property HeaderCRNumber() As String
        Get
            Return Me.InPayment.Header.CRNumber
        End Get
    End Property

    ReadOnly Property HeaderUserID() As String
        Get
            Return Me.InPayment.Header.UserID
        End Get
    End Property

    ReadOnly Property HeaderMessageReference() As String
        Get
            Return mobjInPayment.HeaderMessageReference
        End Get
    End Property

    ReadOnly Property HeaderUCRID() As String
        Get
            Return Me.InPayment.Header.UCRID
        End Get
    End Property

    ReadOnly Property HeaderUCRDate() As String
        Get
            Return Me.InPayment.Header.UCRDate
        End Get
    End Property

    ReadOnly Property HeaderUCRSequence() As String
        Get
            Return Me.InPayment.Header.UCRSequence
        End Get
    End Property

    ReadOnly Property HeaderDeclarantID() As String
        Get
            Return Me.InPayment.Header.DeclarantID
        End Get
    End Property

    ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            Return Me.InPayment.Header.IssuingAuthorityID
        End Get
    End Property

    ReadOnly Property HeaderMessageType() As String
        Get
            Return Me.InPayment.Header.MessageType
        End Get
    End Property

    ReadOnly Property HeaderDeclarationType() As String
        Get
            Return Me.InPayment.Header.DeclarationType
        End Get
    End Property

    ReadOnly Property HeaderApplicationType() As String
        Get
            Return Me.InPayment.Header.ApplicationType
        End Get
    End Property

    ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            Return Me.InPayment.Header.DeclarationIndicator
        End Get
    End Property

    ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            Return Me.InPayment.Header.PreviousPermitNumber
        End Get
    End Property

    ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            Return Me.InPayment.Header.CertificateAdditionalInformation1
        End Get
    End Property

    ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            Return Me.InPayment.Header.CertificateAdditionalInformation2
        End Get
    End Property

    ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            Return Me.InPayment.Header.CertificateAdditionalInformation3
        End Get
    End Property

    ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            Return Me.InPayment.Header.CertificateAdditionalInformation4
        End Get
    End Property

    ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            Return Me.InPayment.Header.CertificateAdditionalInformation5
        End Get
    End Property

    ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            Return Me.InPayment.Header.AdditionalRecipientID1
        End Get
    End Property

    ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            Return Me.InPayment.Header.AdditionalRecipientID2
        End Get
    End Property

    ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            Return Me.InPayment.Header.AdditionalRecipientID3
        End Get
    End Property

    ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            Return Me.InPayment.Header.BankerGuaranteeCode
        End Get
    End Property

    ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            Return Me.InPayment.Header.CancellationReasonCode
        End Get
    End Property

    ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            Return Me.InPayment.Header.StrategicGoodsIndicator
        End Get
    End Property

    ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return Me.InPayment.Header.CompleteIndicator
        End Get
    End Property

    ReadOnly Property HeaderTaskID() As String
        Get
            Return Me.InPayment.Header.TaskID
        End Get
    End Property

    ReadOnly Property HeaderTimeStamp() As String
        Get
            Return Me.InPayment.Header.TimeStamp
        End Get
    End Property

    ''' <summary>
    ''' Reads through InPaymentUpdate, which the parameterless constructor does not create.
    ''' </summary>
    ReadOnly Property UpdateUpdateIndicator() As String
        Get
            Return Me.InPaymentUpdate.UpdateIndicatorCode
        End Get
    End Property

    ''' <summary>The permit that the update is for, as the update record holds it.</summary>
    ReadOnly Property UpdateUpdatePermitNumber() As String
        Get
            Return Me.InPaymentUpdate.UpdatePermitNumber
        End Get
    End Property

    ReadOnly Property HeaderImporterName() As String
        Get
            Return Me.InPayment.HeaderImporterName
        End Get
    End Property

    ReadOnly Property HeaderExporterName() As String
        Get
            Return Me.InPayment.HeaderExporterName
        End Get
    End Property

    ReadOnly Property HeaderInVesselName() As String
        Get
            Return Me.InPayment.HeaderInVesselName
        End Get
    End Property

    ReadOnly Property HeaderOutVesselName() As String
        Get
            Return Me.InPayment.HeaderOutVesselName
        End Get
    End Property

    ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Return Me.InPayment.HeaderInMAWBOUCROBLNumber
        End Get
    End Property

    ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Return Me.InPayment.HeaderOutMAWBOUCROBLNumber
        End Get
    End Property

    ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Return Me.InPayment.HeaderInHAWBHUCRHBLNumber
        End Get
    End Property

    ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Return Me.InPayment.HeaderOutHAWBHUCRHBLNumber
        End Get
    End Property

    ReadOnly Property HeaderPermitNumber() As String
        Get
            Return Me.InPayment.HeaderPermitNumber
        End Get
    End Property

    ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Return mobjInPayment.HeaderSupplierManufacturerName
        End Get
    End Property

    ReadOnly Property HeaderTotalOuterPackValue() As String
        Get
            Return mobjInPayment.Summary.TotalOuterPackValue
        End Get
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Creates no child records here, so InPayment and InPaymentUpdate must be assigned before
    ''' loading, saving or reading the header properties.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Refund is only created when strUpdateType is "Refund". For any other type it stays Nothing,
    ''' so Update() stops before the refund step. Supporting docs are always created.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   Optional ByVal strUpdateType As String = "")

        MyBase.New()

        mstrUpdateType = strUpdateType

        mobjRules = New TradEConnectUC.BrokenRules()

        mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)

        ' Only the "Refund" branch adds a record not already built above, namely the Refund
        ' object. The other lines rebuild InPayment and Update with the same arguments.
        If strUpdateType = "Cancellation" Then
            mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
            mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        ElseIf strUpdateType = "Refund" Then
            mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
            mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
            mobjRefundOnly = New Refund(strJobNumber, strCRNumber, strUserID, True)
        End If

        mobjSupportingDocs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, True)

        'Do a broken rule other wise it is not considered dirty
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With

    End Sub

    ''' <summary>
    ''' Joins the four identifiers with no separator. For example "J1", "C2", "U3" and "IP" give
    ''' "J1C2U3IP", so the parts cannot be split back out.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.InPayment.TradeNetMessage.JobNumber & _
               Me.InPayment.TradeNetMessage.CRNumber & _
               Me.InPayment.TradeNetMessage.UserID & _
               Me.InPayment.TradeNetMessage.MessageType

    End Function

    ''' <summary>
    ''' The keys are copied onto Update before its parameterless LoadRecord, so it loads the same
    ''' job as InPayment. For "Refund", the supporting docs are replaced by a new collection built
    ''' with True. Otherwise the existing collection is kept, and one is built with False only when
    ''' none exists.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, _
                          ByVal strCRNumber As String, _
                          ByVal strUserID As String)

        mobjInPayment.LoadRecord(strJobNumber, strCRNumber, strUserID)

        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

        ' This path needs mobjRefundOnly to exist, which only the constructor does when given
        ' "Refund". Setting UpdateType to "Refund" later also requires assigning Refund first.
        If mstrUpdateType = "Refund" Then
            mobjRefundOnly.JobNumber = strJobNumber
            mobjRefundOnly.CRNumber = strCRNumber
            mobjRefundOnly.UserID = strUserID
            mobjRefundOnly.LoadRecord()

            'Load Supporting Doc Refs
            mobjSupportingDocs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, True)
        End If

        If mobjSupportingDocs Is Nothing Then
            mobjSupportingDocs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        End If

    End Sub

    ''' <summary>
    ''' Same as the three-key overload, except the message type is also passed to
    ''' InPayment.LoadRecord.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, _
                          ByVal strCRNumber As String, _
                          ByVal strUserID As String, _
                          ByVal strMessageType As String)

        mobjInPayment.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

        If mstrUpdateType = "Refund" Then
            mobjRefundOnly.JobNumber = strJobNumber
            mobjRefundOnly.CRNumber = strCRNumber
            mobjRefundOnly.UserID = strUserID
            mobjRefundOnly.LoadRecord()

            'Load Supporting Doc Refs
            mobjSupportingDocs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, True)
        End If

        If mobjSupportingDocs Is Nothing Then
            mobjSupportingDocs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        End If

    End Sub

    'OT13823
    Sub Rollback(ByVal strJobNumber As String, _
                 ByVal strCRNumber As String, _
                 ByVal strUserID As String)

        ' Only InPayment is rolled back. Update, Refund and supporting docs keep their current
        ' state.
        Me.InPayment.Rollback(strJobNumber, strCRNumber, strUserID)

    End Sub

    Sub Rollback(ByVal strJobNumber As String, _
                 ByVal strCRNumber As String, _
                 ByVal strUserID As String, _
                 ByVal strMessageType As String)

        Me.InPayment.Rollback(strJobNumber, strCRNumber, strUserID, strMessageType)

    End Sub

    ''' <summary>
    ''' Rewrites JobNumber on every record under the InPayment held here and returns that same
    ''' object. If InPayment is Nothing, a new empty InPayment is returned instead.
    ''' </summary>
    Function DuplicateRecord(ByVal strJobNumber As String) As QuareVel.UC.InPayment

        Dim objForm As New QuareVel.UC.InPayment

        'Create a new dcInPayment object based on the original dcInPayment object
        If Not Me.InPayment Is Nothing Then

            objForm = Me.InPayment

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim k As Integer = 0

            '************************************************
            'Begin - Change each Job Number for each record
            '************************************************

            If objForm.TradeNetMessage Is Nothing = False Then
                objForm.TradeNetMessage.JobNumber = strJobNumber
            End If

            If objForm.Header Is Nothing = False Then
                objForm.Header.JobNumber = strJobNumber
            End If

            If objForm.HeaderRemarks Is Nothing = False Then
                For i = 0 To objForm.HeaderRemarks.Count - 1
                    objForm.HeaderRemarks.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.HeaderCustomsProcedureCodes Is Nothing = False Then
                For i = 0 To objForm.HeaderCustomsProcedureCodes.Count - 1
                    objForm.HeaderCustomsProcedureCodes.Item(i).JobNumber = strJobNumber
                    For j = 0 To objForm.HeaderCustomsProcedureCodes.Item(i).HeaderCustomsProcessingCodes.Count - 1
                        objForm.HeaderCustomsProcedureCodes.Item(i).HeaderCustomsProcessingCodes.Item(j).JobNumber = strJobNumber
                    Next
                Next
            End If

            If Not objForm.Cargo Is Nothing Then
                objForm.Cargo.JobNumber = strJobNumber
                ' The packing type is remapped as well: "1", "2" and "4" become "5", "3" becomes
                ' "9", and any other value is left unchanged.
                Select Case objForm.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        objForm.Cargo.CargoPackingType = "5"
                    Case "3"
                        objForm.Cargo.CargoPackingType = "9"
                End Select
            End If

            If objForm.CargoTransportEquipments Is Nothing = False Then
                For i = 0 To objForm.CargoTransportEquipments.Count - 1
                    objForm.CargoTransportEquipments.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.Transports Is Nothing = False Then
                For i = 0 To objForm.Transports.Count - 1
                    objForm.Transports.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.Parties Is Nothing = False Then
                For i = 0 To objForm.Parties.Count - 1
                    objForm.Parties.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.Licences Is Nothing = False Then
                For i = 0 To objForm.Licences.Count - 1
                    objForm.Licences.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.SupportingDocRefs Is Nothing = False Then
                For i = 0 To objForm.SupportingDocRefs.Count - 1
                    objForm.SupportingDocRefs.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.Invoices Is Nothing = False Then
                For i = 0 To objForm.Invoices.Count - 1
                    objForm.Invoices.Item(i).JobNumber = strJobNumber
                Next
            End If

            If objForm.Items Is Nothing = False Then
                For i = 0 To objForm.Items.Count - 1
                    objForm.Items.Item(i).JobNumber = strJobNumber
                    ' Each item's ItemDescriptions, ItemMarksAndNumbers and ItemCASCProducts
                    ' collections, and each product's additionals, must be non-Nothing, because
                    ' these loops read Count with no check.
                    For j = 0 To objForm.Items.Item(i).ItemDescriptions.Count - 1
                        objForm.Items.Item(i).ItemDescriptions.Item(j).JobNumber = strJobNumber
                    Next
                    For k = 0 To objForm.Items.Item(i).ItemMarksAndNumbers.Count - 1
                        objForm.Items.Item(i).ItemMarksAndNumbers.Item(k).JobNumber = strJobNumber
                    Next
                    For j = 0 To objForm.Items.Item(i).ItemCASCProducts.Count - 1
                        objForm.Items.Item(i).ItemCASCProducts.Item(j).JobNumber = strJobNumber
                        For k = 0 To objForm.Items.Item(i).ItemCASCProducts.Item(j).ItemCASCProductAdditionals.Count - 1
                            objForm.Items.Item(i).ItemCASCProducts.Item(j).ItemCASCProductAdditionals.Item(k).JobNumber = strJobNumber
                        Next
                    Next
                Next
            End If
            If objForm.Summary Is Nothing = False Then
                objForm.Summary.JobNumber = strJobNumber
            End If

            '************************************************
            'End - Change each Job Number for each record
            '************************************************


        End If

        Return objForm

    End Function

    ''' <summary>
    ''' Only InPayment is deleted here. Update, Refund and supporting doc records are left as they
    ''' are.
    ''' </summary>
    Public Sub Delete()

        'Delete child objects
        Me.InPayment.Delete()

    End Sub

    ''' <summary>
    ''' InPaymentUpdate is saved before InPayment in every branch. In the "Refund" branch the refund
    ''' and its supporting docs go before InPayment.
    ''' </summary>
    Public Sub Save()

        If mstrUpdateType = "Cancellation" Then
            Me.InPaymentUpdate.Save()
            Me.InPayment.Save()
        ElseIf mstrUpdateType = "Refund" Then
            Me.InPaymentUpdate.Save()
            If Not Me.Refund Is Nothing Then

                Me.Refund.Save()

                'Save Supporting Supporing Doc Refs
                If mobjSupportingDocs Is Nothing = False Then
                    For Each dcSD As SupportingDocRef In mobjSupportingDocs
                        If Not dcSD Is Nothing Then
                            dcSD.Save()
                        End If
                    Next
                End If
            End If
            ' Entries that are Nothing in the collection are skipped rather than saved.
            If Me.Refund Is Nothing AndAlso mobjSupportingDocs Is Nothing = False Then
                For Each dcSD As SupportingDocRef In mobjSupportingDocs
                    If Not dcSD Is Nothing Then
                        dcSD.Save()
                    End If
                Next
            End If

            Me.InPayment.Save()
        Else
            Me.InPaymentUpdate.Save()
            Me.InPayment.Save()
        End If

    End Sub

    ''' <summary>
    ''' Order is InPayment, then InPaymentUpdate, then Refund only when one exists.
    ''' </summary>
    Sub Update()

        Try

            Me.InPayment.Update()
            Me.InPaymentUpdate.Update()

            If Me.Refund Is Nothing Then
                Exit Sub
            End If

            Me.Refund.Update()

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

End Class
