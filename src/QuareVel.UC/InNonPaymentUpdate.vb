Imports System.Exception
Imports CalnoRix.Utilities
Imports QuareVel.DC
Imports QuareVel.Shared
Imports TradEConnectUC
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors

''' <summary>
''' Pairs a non-payment declaration with its update record so the two load, save, roll back and
''' delete together. The header and summary properties read through to InNonPayment and throw
''' NullReferenceException while it is Nothing.
''' </summary>
Public Class InNonPaymentUpdate
    Inherits BusinessBase

#Region " Declarations "

    Public Event Errs(ByVal obj As BusinessErrors)

    Private msInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate

    Private mobjInNonPayment As InNonPayment
    Private mobjUpdate As Update
    Private mobjAmendment As Amendment

    Private mstrKey As String = ""

#End Region

#Region " Methods "

#Region " Properties "

    ''' <summary>
    ''' Assigning the declaration, update record or amendment marks the object dirty unless Loading
    ''' is set, so assignments made during a load do not count as edits.
    ''' </summary>
    Property InNonPayment() As InNonPayment
        Get
            Return mobjInNonPayment
        End Get
        Set(ByVal Value As InNonPayment)
            mobjInNonPayment = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Property InNonPaymentUpdate() As Update
        Get
            Return mobjUpdate
        End Get
        Set(ByVal Value As Update)
            mobjUpdate = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Property Amendment() As Amendment
        Get
            Return mobjAmendment
        End Get
        Set(ByVal Value As Amendment)
            mobjAmendment = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, changing Key leaves the dirty flag alone. The manager stores each
    ''' instance under this value, so it must be unique within the manager.
    ''' </summary>
    Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            Return InNonPayment.TradeNetMessage.MessageStatus
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            Return InNonPayment.Header.JobNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            Return InNonPayment.Header.CRNumber
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            Return InNonPayment.Header.UserID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageReference() As String
        Get
            Return mobjInNonPayment.HeaderMessageReference
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            Return InNonPayment.Header.UCRID
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            Return InNonPayment.Header.UCRDate
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            Return InNonPayment.Header.UCRSequence
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            Return InNonPayment.Header.DeclarantID
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            Return InNonPayment.Header.IssuingAuthorityID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            Return InNonPayment.Header.MessageType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            Return InNonPayment.Header.DeclarationType
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            Return InNonPayment.Header.ApplicationType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            Return InNonPayment.Header.DeclarationIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            Return InNonPayment.Header.PreviousPermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            Return InNonPayment.HeaderPermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            Return InNonPayment.Header.CertificateAdditionalInformation1
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            Return InNonPayment.Header.CertificateAdditionalInformation2
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            Return InNonPayment.Header.CertificateAdditionalInformation3
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            Return InNonPayment.Header.CertificateAdditionalInformation4
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            Return InNonPayment.Header.CertificateAdditionalInformation5
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            Return InNonPayment.Header.AdditionalRecipientID1
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            Return InNonPayment.Header.AdditionalRecipientID2
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            Return InNonPayment.Header.AdditionalRecipientID3
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            Return InNonPayment.Header.BankerGuaranteeCode
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            Return InNonPayment.Header.CancellationReasonCode
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            Return InNonPayment.Header.StrategicGoodsIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return InNonPayment.Header.CompleteIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return InNonPayment.Header.TaskID
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            Return InNonPayment.Header.TimeStamp
        End Get
    End Property

    ''' <summary>
    ''' Read from the update record, not the declaration.
    ''' </summary>
    Public ReadOnly Property UpdateUpdateIndicator() As String
        Get
            Return Me.InNonPaymentUpdate.UpdateIndicatorCode
        End Get
    End Property

    ''' <summary>The permit that the update is for, as the update record holds it.</summary>
    Public ReadOnly Property UpdateUpdatePermitNumber() As String
        Get
            Return Me.InNonPaymentUpdate.UpdatePermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderImporterName() As String
        Get
            Return InNonPayment.HeaderImporterName
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            Return InNonPayment.HeaderExporterName
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Return InNonPayment.HeaderInVesselName
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Return InNonPayment.HeaderOutVesselName
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Return InNonPayment.HeaderInMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Return InNonPayment.HeaderOutMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Return InNonPayment.HeaderInHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Return InNonPayment.HeaderOutHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Return InNonPayment.HeaderSupplierManufacturerName
        End Get
    End Property


    Public ReadOnly Property HeaderTotalOuterPackValue() As String
        Get
            Return mobjInNonPayment.Summary.TotalOuterPackValue
        End Get
    End Property

#End Region

#Region " Construction "

    ''' <summary>
    ''' Leaves the rules, the declaration and the update record unset. InNonPayment and InNonPaymentUpdate
    ''' must be assigned before the read-through properties or the record methods are used.
    ''' </summary>
    Public Sub New()
        ' ** Do Nothing
    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                    ByVal strUserID As String)
        mobjRules = New BrokenRules

        mobjInNonPayment = New InNonPayment(strJobNumber, strCRNumber, strUserID)
        ' The update record gets the same job number, CR number and user ID as the declaration.
        ' Those three values are what keep the pair matched.
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)

        ' Every new instance starts with the JobNumber rule flagged. The four-argument overload
        ' does the same.
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                    ByVal strUserID As String, ByVal strMessageType As String)
        mobjRules = New BrokenRules

        ' The message type goes only to the declaration. The update record is identified by the
        ' first three values alone.
        mobjInNonPayment = New InNonPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)

        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' The fields are joined with no separator. Job "J1", CR "C2", user "U3" and type "T" give
    ''' "J1C2U3T".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return InNonPayment.TradeNetMessage.JobNumber & _
        InNonPayment.TradeNetMessage.CRNumber & _
        InNonPayment.TradeNetMessage.UserID & _
        InNonPayment.TradeNetMessage.MessageType
    End Function

    ''' <summary>
    ''' The declaration loads itself from the arguments. The update record first takes the same
    ''' identity and then loads, so both sides come from the same job.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjInNonPayment.LoadRecord(strJobNumber, strCRNumber, strUserID)
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()
    End Sub

    ''' <summary>
    ''' The message type narrows only the declaration load. The update record is found by job, CR
    ''' number and user.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        mobjInNonPayment.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()
    End Sub

    ''' <summary>
    ''' The update record rolls back using the identity it already holds, not these arguments, so
    ''' the two must already match.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        InNonPayment.Rollback(strJobNumber, strCRNumber, strUserID)
        Me.InNonPaymentUpdate.Rollback()
    End Sub

    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        InNonPayment.Rollback(strJobNumber, strCRNumber, strUserID, strMessageType)
        Me.InNonPaymentUpdate.Rollback()
    End Sub

    ''' <summary>
    ''' The copy is made in place: InNonPayment is a reference type, so objInNonPayment1 points at
    ''' this object's own declaration and every renumbering below changes it. The object returned is
    ''' the same instance, not a separate one.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As InNonPayment
        Dim objInNonPayment1 As New InNonPayment
        Dim intIdxI As Integer = 0
        Dim intIdxJ As Integer = 0
        Dim intIdxK As Integer = 0
        Dim intIdxL As Integer = 0
        Dim intCount As Integer = 0

        ' When InNonPayment is Nothing, the empty object created above is returned with no job
        ' number or other field set.
        If Not Me.InNonPayment Is Nothing Then
            objInNonPayment1 = Me.InNonPayment

            If Not objInNonPayment1.TradeNetMessage Is Nothing Then
                objInNonPayment1.TradeNetMessage.JobNumber = strJobNumber
                objInNonPayment1.TradeNetMessage.MessageType = "INPUPD"
            End If

            ' The message type becomes "INPUPD" in both the message and the header, so the copy is
            ' always an update message, whatever type it was loaded as.
            If Not objInNonPayment1.Header Is Nothing Then
                objInNonPayment1.Header.JobNumber = strJobNumber
                objInNonPayment1.Header.MessageType = "INPUPD"
                ' The header UCR fields are cut from the new job number. For "ABCDEFGH1234" the
                ' UCR date is "ABCDEFGH" and the sequence is "1234". Left and Right return the
                ' whole string when it is shorter than the count.
                objInNonPayment1.Header.UCRDate = Left(strJobNumber, 8)
                objInNonPayment1.Header.UCRSequence = Right(strJobNumber, 4)
                objInNonPayment1.Header.MessageReference = strJobNumber
            End If

            ' Every child collection carries its own job number, so each one is renumbered here. A
            ' child list left out would still point at the old job after saving.
            If Not objInNonPayment1.HeaderRemarks Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.HeaderRemarks.Count - 1
                    objInNonPayment1.HeaderRemarks(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.HeaderCustomsProcedureCodes Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.HeaderCustomsProcedureCodes.Count - 1
                    objInNonPayment1.HeaderCustomsProcedureCodes(intIdxI).JobNumber = strJobNumber
                    For intIdxJ = 0 To objInNonPayment1.HeaderCustomsProcedureCodes(intIdxI).HeaderCustomsProcessingCodes.Count - 1
                        objInNonPayment1.HeaderCustomsProcedureCodes(intIdxI).HeaderCustomsProcessingCodes(intIdxJ).JobNumber = strJobNumber
                    Next
                Next
            End If

            If Not objInNonPayment1.Cargo Is Nothing Then
                objInNonPayment1.Cargo.JobNumber = strJobNumber
                ' The packing type is remapped for the copy: "1", "2" and "4" become "5", "3"
                ' becomes "9", and any other value is kept.
                Select Case objInNonPayment1.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        objInNonPayment1.Cargo.CargoPackingType = "5"
                    Case "3"
                        objInNonPayment1.Cargo.CargoPackingType = "9"
                    Case Else
                End Select
            End If

            If Not objInNonPayment1.CargoTransportEquipments Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.CargoTransportEquipments.Count - 1
                    objInNonPayment1.CargoTransportEquipments(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.Transports Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.Transports.Count - 1
                    objInNonPayment1.Transports(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.Parties Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.Parties.Count - 1
                    objInNonPayment1.Parties(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.Licences Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.Licences.Count - 1
                    objInNonPayment1.Licences(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.SupportingDocRefs Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.SupportingDocRefs.Count - 1
                    objInNonPayment1.SupportingDocRefs(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.Invoices Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.Invoices.Count - 1
                    objInNonPayment1.Invoices(intIdxI).JobNumber = strJobNumber
                Next
            End If

            If Not objInNonPayment1.Items Is Nothing Then
                For intIdxI = 0 To objInNonPayment1.Items.Count - 1
                    objInNonPayment1.Items(intIdxI).JobNumber = strJobNumber
                    If Not objInNonPayment1.Items(intIdxI).ItemDescriptions Is Nothing Then
                        For intIdxJ = 0 To objInNonPayment1.Items(intIdxI).ItemDescriptions.Count - 1
                            objInNonPayment1.Items(intIdxI).ItemDescriptions(intIdxJ).JobNumber = strJobNumber
                        Next
                    End If
                    If Not objInNonPayment1.Items(intIdxI).ItemMarksAndNumbers Is Nothing Then
                        For intIdxK = 0 To objInNonPayment1.Items(intIdxI).ItemMarksAndNumbers.Count - 1
                            objInNonPayment1.Items(intIdxI).ItemMarksAndNumbers(intIdxK).JobNumber = strJobNumber
                        Next
                    End If

                    ' intCount is the loop index over the CASC products of item intIdxI. intIdxL
                    ' walks each product's additional entries.
                    If Not objInNonPayment1.Items(intIdxI).ItemCASCProducts Is Nothing Then
                        For intCount = 0 To objInNonPayment1.Items(intIdxI).ItemCASCProducts.Count - 1
                            objInNonPayment1.Items(intIdxI).ItemCASCProducts(intCount).JobNumber = strJobNumber
                            If Not objInNonPayment1.Items(intIdxI).ItemCASCProducts(intCount).ItemCASCProductAdditionals Is Nothing Then
                                For intIdxL = 0 To objInNonPayment1.Items(intIdxI).ItemCASCProducts(intCount).ItemCASCProductAdditionals.Count - 1
                                    objInNonPayment1.Items(intIdxI).ItemCASCProducts(intCount).ItemCASCProductAdditionals(intIdxL).JobNumber = strJobNumber
                                Next
                            End If
                        Next
                    End If
                Next
            End If

            If Not objInNonPayment1.Summary Is Nothing Then
                objInNonPayment1.Summary.JobNumber = strJobNumber
            End If
        End If
        Return objInNonPayment1
    End Function

    ''' <summary>
    ''' The declaration is deleted first. If that call throws, the update record is not deleted.
    ''' </summary>
    Public Sub Delete()
        InNonPayment.Delete()
        Me.InNonPaymentUpdate.Delete()
    End Sub

    ''' <summary>
    ''' Save runs in the opposite order from Delete and Update: the update record first, then the
    ''' declaration. An exception from the first call leaves the second unsaved.
    ''' </summary>
    Public Sub Save()
        Me.InNonPaymentUpdate.Save()
        InNonPayment.Save()
    End Sub

    ''' <summary>
    ''' Declaration first, then the update record. An exception from the first call skips the
    ''' second.
    ''' </summary>
    Public Sub Update()
        InNonPayment.Update()
        Me.InNonPaymentUpdate.Update()
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Holds the InNonPaymentUpdate objects loaded for one CR number and user, keyed by
''' InNonPaymentUpdate.Key. One shared instance serves the whole process.
''' </summary>
Public Class InNonPaymentUpdateMgr
    Inherits Collections.DictionaryBase

#Region "Declarations"

    Private Shared mobjInNonPaymentUpdateMgr As InNonPaymentUpdateMgr

#End Region

#Region "Methods"

#Region "Construction"

    ''' <summary>
    ''' The arguments are used only when the shared manager is first created. Later calls return the
    ''' existing manager unchanged, whatever CR number or user they pass. Use Refresh to reload.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As InNonPaymentUpdateMgr
        If mobjInNonPaymentUpdateMgr Is Nothing Then
            mobjInNonPaymentUpdateMgr = New InNonPaymentUpdateMgr(strCRNumber, strUserID)
        End If

        Return mobjInNonPaymentUpdateMgr
    End Function

    ''' <summary>
    ''' Shares the same field as the two-argument overload, so whichever overload runs first decides
    ''' how the manager is loaded.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As InNonPaymentUpdateMgr
        If mobjInNonPaymentUpdateMgr Is Nothing Then
            mobjInNonPaymentUpdateMgr = New InNonPaymentUpdateMgr(strCRNumber, strUserID, strMessageType)
        End If

        Return mobjInNonPaymentUpdateMgr
    End Function

    ''' <summary>
    ''' Protected so instances come only from GetInstance. Loading happens inside construction: if
    ''' Load throws, the shared field stays Nothing and the next GetInstance call tries again.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' DictionaryBase throws ArgumentException for a key already present and ArgumentNullException
    ''' for a Nothing key.
    ''' </summary>
    Public Sub Add(ByVal obj As InNonPaymentUpdate)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A missing key returns Nothing rather than throwing.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As InNonPaymentUpdate
        Return CType(Dictionary.Item(Key), InNonPaymentUpdate)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Builds an InNonPaymentUpdate and copies the message fields across, then adds it to the
    ''' manager. Any exception is passed on to the caller.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim dtaRow As DataRow = Nothing
        Dim dtaSet As DataSet
        Dim dcInNonPaymentUpdate As Interfaces.IInNonPaymentUpdate
        Dim objInNonPaymentUpdate As InNonPaymentUpdate

        Try
            dcInNonPaymentUpdate = New InNonPaymentUpdateDC
            ' This overload reaches LoadProxy through IBaseInterface. The three-argument load
            ' calls it on IInNonPaymentUpdate directly.
            dtaSet = CType(dcInNonPaymentUpdate, Interfaces.IBaseInterface).LoadProxy(strCRNumber, strUserID)
            dcInNonPaymentUpdate = Nothing

            For Each dtaRow In dtaSet.Tables(0).Rows

            objInNonPaymentUpdate = New InNonPaymentUpdate(CType(dtaRow("Job_Number"), String).Trim(), _
                                                            CType(dtaRow("CR_Number"), String).Trim(), _
                                                            CType(dtaRow("User_ID"), String).Trim())

            With objInNonPaymentUpdate.InNonPayment
                ' Loading is raised while the fields are copied, so the assignments count as a
                ' load rather than as edits. It is reset only on success: if a read throws,
                ' Loading stays True.
                .Loading = True

                ' The declaration key is job, CR number and user joined with no separator, the
                ' same order ToString uses.
                .Key = CType(dtaRow("Job_Number"), String).Trim() & CType(dtaRow("CR_Number"), String).Trim() & _
                CType(dtaRow("User_ID"), String).Trim()
                objInNonPaymentUpdate.Key = .Key

                ' Casting DBNull to String throws InvalidCastException, so every string column
                ' read this way must be non-null. Only the date columns are checked.
                .TradeNetMessage.JobNumber = CType(dtaRow("Job_Number"), String).Trim()
                .TradeNetMessage.CRNumber = CType(dtaRow("CR_Number"), String).Trim()
                .TradeNetMessage.UserID = CType(dtaRow("User_ID"), String).Trim()
                .TradeNetMessage.MessageType = CType(dtaRow("Message_Type"), String).Trim()
                .TradeNetMessage.MessageStatus = CType(dtaRow("Message_Status"), String).Trim()
                .TradeNetMessage.DocumentStatus = CType(dtaRow("Document_Status"), String).Trim()
                .TradeNetMessage.SentInterchangeNumber = CType(dtaRow("Sent_Interchange_Number"), String).Trim()
                .TradeNetMessage.ReceivedInterchangeNumber = CType(dtaRow("Received_Interchange_Number"), String).Trim()

                ' A null date is stored as CalnoRixConstant.MinDate, so callers test against that
                ' value instead of Nothing.
                If IsDBNull(dtaRow("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = CType(dtaRow("Date_Created"), Date)
                End If

                If IsDBNull(dtaRow("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = CType(dtaRow("Date_Submitted"), Date)
                End If

                If IsDBNull(dtaRow("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = CType(dtaRow("Date_Received"), Date)
                End If

                If IsDBNull(dtaRow("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = CType(dtaRow("Date_Last_Saved"), Date)
                End If

                .TradeNetMessage.UserID = CType(dtaRow("User_ID"), String).Trim()
                .TradeNetMessage.TaskID = CType(dtaRow("Task_ID"), String).Trim()

                If IsDBNull(dtaRow("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = CType(dtaRow("Time_Stamp"), Date)
                End If

                .Loading = False
            End With

            Add(objInNonPaymentUpdate)
            Next

        Catch objException As Exception
            ' Exceptions go to the caller. During construction this means GetInstance fails and no
            ' manager is kept.
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the three-argument load, with the message type passed to the data layer and
    ''' the constructor.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim dtaRow As DataRow = Nothing
        Dim dtaSet As DataSet
        Dim dcInNonPaymentUpdate As Interfaces.IInNonPaymentUpdate
        Dim objInNonPaymentUpdate As InNonPaymentUpdate

        Try
            dcInNonPaymentUpdate = New InNonPaymentUpdateDC
            dtaSet = dcInNonPaymentUpdate.LoadProxy(strCRNumber, strUserID, strMessageType)
            dcInNonPaymentUpdate = Nothing

            For Each dtaRow In dtaSet.Tables(0).Rows

            objInNonPaymentUpdate = New InNonPaymentUpdate(CType(dtaRow("Job_Number"), String).Trim(), _
                                                            CType(dtaRow("CR_Number"), String).Trim(), _
                                                            CType(dtaRow("User_ID"), String).Trim(), _
                                                            CType(dtaRow("Message_Type"), String).Trim())

            With objInNonPaymentUpdate.InNonPayment
                .Loading = True

                ' Here the message type is appended to the key, so keys built by the two overloads
                ' differ for the same job.
                .Key = CType(dtaRow("Job_Number"), String).Trim() & CType(dtaRow("CR_Number"), String).Trim() & _
                CType(dtaRow("User_ID"), String).Trim() & CType(dtaRow("Message_Type"), String).Trim()
                objInNonPaymentUpdate.Key = .Key

                .TradeNetMessage.JobNumber = CType(dtaRow("Job_Number"), String).Trim()
                .TradeNetMessage.CRNumber = CType(dtaRow("CR_Number"), String).Trim()
                .TradeNetMessage.UserID = CType(dtaRow("User_ID"), String).Trim()
                .TradeNetMessage.MessageType = CType(dtaRow("Message_Type"), String).Trim()
                .TradeNetMessage.MessageStatus = CType(dtaRow("Message_Status"), String).Trim()
                .TradeNetMessage.DocumentStatus = CType(dtaRow("Document_Status"), String).Trim()
                .TradeNetMessage.SentInterchangeNumber = CType(dtaRow("Sent_Interchange_Number"), String).Trim()
                .TradeNetMessage.ReceivedInterchangeNumber = CType(dtaRow("Received_Interchange_Number"), String).Trim()

                If IsDBNull(dtaRow("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = CType(dtaRow("Date_Created"), Date)
                End If

                If IsDBNull(dtaRow("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = CType(dtaRow("Date_Submitted"), Date)
                End If

                If IsDBNull(dtaRow("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = CType(dtaRow("Date_Received"), Date)
                End If

                If IsDBNull(dtaRow("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = CType(dtaRow("Date_Last_Saved"), Date)
                End If

                .TradeNetMessage.UserID = CType(dtaRow("User_ID"), String).Trim()
                .TradeNetMessage.TaskID = CType(dtaRow("Task_ID"), String).Trim()

                If IsDBNull(dtaRow("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = CType(dtaRow("Time_Stamp"), Date)
                End If

                .Loading = False
            End With

            Add(objInNonPaymentUpdate)
            Next

        Catch objException As Exception
            Throw objException
        End Try
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' The dictionary is cleared before reloading. If Load throws, the manager is left empty.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

#End Region

#End Region

End Class
