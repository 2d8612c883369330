' Wraps a transhipment movement and its update record as a single business object, so that callers
' load, save and update both together through one key set of job number, CR number and user ID
' (plus message type in the overloads). Most read-only properties pass straight through to the
' movement or its Header, so they need a movement to be set first. The parameterised constructors
' build both parts and mark the "JobNumber" rule broken. After that, LoadRecord fills them from
' storage. Save and Update write the update record before the movement, while Delete and Rollback
' touch only the movement. DuplicateRecord re-stamps every part of the held movement with a new
' job number.
Imports QuareVel.Shared.Structures

Public Class TranshipmentMovementUpdate
    Inherits TradEConnectUC.BusinessBase

#Region " Events "

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

    Private msTranshipmentMovementUpdate As structTranshipmentMovementUpdate
    ''' <summary>
    ''' The movement that the Header* pass-through properties read from. It is created by the
    ''' parameterised constructors, or it is assigned through TranshipmentMovement.
    ''' </summary>
    Private mobjTranshipmentMovement As TranshipmentMovement
    ''' <summary>
    ''' The update record paired with the movement. It is built with the same job, CR and user
    ''' values, and it is saved and updated ahead of the movement.
    ''' </summary>
    Private mobjUpdate As Update

#Region " Properties "

    ''' <summary>
    ''' Swapping the movement marks this object dirty only when Loading is False, so assignments
    ''' made during a load do not count as user changes.
    ''' </summary>
    Public Property TranshipmentMovement() As TranshipmentMovement
        Get
            Return mobjTranshipmentMovement
        End Get
        Set(ByVal Value As TranshipmentMovement)

            mobjTranshipmentMovement = Value
            If Not Loading Then
                mblnDirty = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' Follows the same dirty rule as TranshipmentMovement. Setting it while Loading is True leaves
    ''' mblnDirty unchanged.
    ''' </summary>
    Public Property TranshipmentMovementUpdate() As Update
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

    Private mstrKey As String = ""
    ''' <summary>
    ''' Used by TranshipmentMovementUpdateMgr.Add as the dictionary key. Setting it does not mark
    ''' the object dirty. The manager copies it from the movement's Key after loading each row.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)

            mstrKey = Value

        End Set
    End Property

    ''' <summary>
    ''' Reads the status from the movement's TradeNetMessage, not its Header. A
    ''' NullReferenceException follows if either object is Nothing.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            Return Me.TranshipmentMovement.TradeNetMessage.MessageStatus
        End Get
    End Property

    ''' <summary>
    ''' This and the Header* properties below read the movement's Header directly. None of them
    ''' checks for a missing movement or header.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            Return Me.TranshipmentMovement.Header.JobNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            Return Me.TranshipmentMovement.Header.CRNumber
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            Return Me.TranshipmentMovement.Header.UserID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageReference() As String
        Get
            ' Reads the field instead of the TranshipmentMovement property. Both return the same
            ' object, so the result does not differ.
            Return mobjTranshipmentMovement.HeaderMessageReference
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            Return Me.TranshipmentMovement.Header.UCRID
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            Return Me.TranshipmentMovement.Header.UCRDate
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            Return Me.TranshipmentMovement.Header.UCRSequence
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            Return Me.TranshipmentMovement.Header.DeclarantID
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            Return Me.TranshipmentMovement.Header.IssuingAuthorityID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            Return Me.TranshipmentMovement.Header.MessageType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            Return Me.TranshipmentMovement.Header.DeclarationType
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            Return Me.TranshipmentMovement.Header.ApplicationType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            Return Me.TranshipmentMovement.Header.DeclarationIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            Return Me.TranshipmentMovement.Header.PreviousPermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            Return Me.TranshipmentMovement.Header.CertificateAdditionalInformation1
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            Return Me.TranshipmentMovement.Header.CertificateAdditionalInformation2
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            Return Me.TranshipmentMovement.Header.CertificateAdditionalInformation3
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            Return Me.TranshipmentMovement.Header.CertificateAdditionalInformation4
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            Return Me.TranshipmentMovement.Header.CertificateAdditionalInformation5
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            Return Me.TranshipmentMovement.Header.AdditionalRecipientID1
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            Return Me.TranshipmentMovement.Header.AdditionalRecipientID2
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            Return Me.TranshipmentMovement.Header.AdditionalRecipientID3
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            Return Me.TranshipmentMovement.Header.BankerGuaranteeCode
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            Return Me.TranshipmentMovement.Header.CancellationReasonCode
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            Return Me.TranshipmentMovement.Header.StrategicGoodsIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return Me.TranshipmentMovement.Header.CompleteIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return Me.TranshipmentMovement.Header.TaskID
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            Return Me.TranshipmentMovement.Header.TimeStamp
        End Get
    End Property

    ''' <summary>
    ''' Reads the indicator code from TranshipmentMovementUpdate, not from the movement header.
    ''' </summary>
    Public ReadOnly Property UpdateUpdateIndicator() As String
        Get
            Return Me.TranshipmentMovementUpdate.UpdateIndicatorCode
        End Get
    End Property

    Public ReadOnly Property HeaderImporterName() As String
        Get
            ' Unlike the earlier Header* properties, this group reads members of the movement
            ' itself rather than its Header object.
            Return Me.TranshipmentMovement.HeaderImporterName
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            Return Me.TranshipmentMovement.HeaderExporterName
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Return Me.TranshipmentMovement.HeaderInVesselName
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Return Me.TranshipmentMovement.HeaderOutVesselName
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Return Me.TranshipmentMovement.HeaderInMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Return Me.TranshipmentMovement.HeaderOutMAWBOUCROBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Return Me.TranshipmentMovement.HeaderInHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Return Me.TranshipmentMovement.HeaderOutHAWBHUCRHBLNumber
        End Get
    End Property

    Public ReadOnly Property HeaderTotalOuterPackValue() As String
        Get
            ' Reads the value from the movement's Summary part, not its Header.
            Return mobjTranshipmentMovement.Summary.TotalOuterPackValue
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Leaves the movement, the update and mobjRules unset. They must be assigned before any
    ''' pass-through property, Save, Update or Delete is used.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Builds a fresh movement and update for the given keys. The update is created with True as
    ''' its fourth argument.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        mobjRules = New TradEConnectUC.BrokenRules()


        mobjTranshipmentMovement = New TranshipmentMovement(strJobNumber, strCRNumber, strUserID)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        ' Flags the JobNumber rule as broken on every new instance, so the object starts out
        ' invalid until other code clears that rule.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Same as the three-key constructor, except that the movement also receives the message type.
    ''' The update is still built from the three keys only.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        mobjRules = New TradEConnectUC.BrokenRules()


        mobjTranshipmentMovement = New TranshipmentMovement(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    Public Overrides Function ToString() As String

        ' Concatenates four values with no separator. For example, job "J1", CR "C2", user "U3"
        ' and type "T" give "J1C2U3T".
        Return Me.TranshipmentMovement.TradeNetMessage.JobNumber & Me.TranshipmentMovement.TradeNetMessage.CRNumber & Me.TranshipmentMovement.TradeNetMessage.UserID & Me.TranshipmentMovement.TradeNetMessage.MessageType

    End Function

    ''' <summary>
    ''' Loads the movement by its keys. It then copies the same keys onto the existing update
    ''' object, because Update.LoadRecord takes no arguments and reads them from its own properties.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Me.TranshipmentMovement.LoadRecord(strJobNumber, strCRNumber, strUserID)
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

    End Sub

    ''' <summary>
    ''' The message type goes only to the movement. The update is still keyed by job, CR and user
    ''' alone.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Me.TranshipmentMovement.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

    End Sub

    ''' <summary>
    ''' Rolls back the movement only. TranshipmentMovementUpdate keeps whatever values it holds.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Me.TranshipmentMovement.Rollback(strJobNumber, strCRNumber, strUserID)

    End Sub


    ''' <summary>
    ''' Like the three-key Rollback, this reverts only the movement and passes the message type
    ''' through.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Me.TranshipmentMovement.Rollback(strJobNumber, strCRNumber, strUserID, strMessageType)

    End Sub

    ''' <summary>
    ''' Re-stamps the held movement and every child record with strJobNumber, then returns it. If
    ''' TranshipmentMovement is Nothing, it returns the new empty movement created on the next line
    ''' unchanged.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As TranshipmentMovement

        Dim objTranshipmentMovement As New TranshipmentMovement()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim l As Integer = 0
        Dim m As Integer = 0

        If Not Me.TranshipmentMovement Is Nothing Then
            ' Assignment shares the object rather than copying it. Every change below therefore
            ' applies to this instance's own movement, and the returned value is that same
            ' movement.
            objTranshipmentMovement = TranshipmentMovement

            If Not objTranshipmentMovement.TradeNetMessage Is Nothing Then
                objTranshipmentMovement.TradeNetMessage.JobNumber = strJobNumber
            End If
            If Not objTranshipmentMovement.Header Is Nothing Then
                objTranshipmentMovement.Header.JobNumber = strJobNumber
            End If

            ' Each top-level part is checked for Nothing before it is touched, so a movement with
            ' missing sections is still re-stamped where it can be.
            If Not objTranshipmentMovement.HeaderRemarks Is Nothing Then
                For i = 0 To objTranshipmentMovement.HeaderRemarks.Count - 1
                    objTranshipmentMovement.HeaderRemarks(i).JobNumber = strJobNumber
                Next
            End If

            If Not objTranshipmentMovement.HeaderCustomsProcedureCodes Is Nothing Then
                For i = 0 To objTranshipmentMovement.HeaderCustomsProcedureCodes.Count - 1
                    objTranshipmentMovement.HeaderCustomsProcedureCodes(i).JobNumber = strJobNumber
                    ' Only the outer HeaderCustomsProcedureCodes is checked for Nothing. Each
                    ' entry's HeaderCustomsProcessingCodes list is indexed directly.
                    For j = 0 To objTranshipmentMovement.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes.Count - 1
                        objTranshipmentMovement.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).JobNumber = strJobNumber
                    Next
                Next
            End If

            If Not objTranshipmentMovement.Cargo Is Nothing Then
                objTranshipmentMovement.Cargo.JobNumber = strJobNumber
                ' Remaps the packing type as part of the duplication: "1", "2" and "4" become "5",
                ' and "3" becomes "9". Any other value, for example "5", is left as it is.
                Select Case objTranshipmentMovement.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        objTranshipmentMovement.Cargo.CargoPackingType = "5"
                    Case "3"
                        objTranshipmentMovement.Cargo.CargoPackingType = "9"
                End Select
            End If

            If Not objTranshipmentMovement.CargoTransportEquipments Is Nothing Then
                For i = 0 To objTranshipmentMovement.CargoTransportEquipments.Count - 1
                    objTranshipmentMovement.CargoTransportEquipments(i).JobNumber = strJobNumber
                Next
            End If

            If Not objTranshipmentMovement.Transports Is Nothing Then
                For i = 0 To objTranshipmentMovement.Transports.Count - 1
                    objTranshipmentMovement.Transports(i).JobNumber = strJobNumber
                Next
            End If

            If Not objTranshipmentMovement.Parties Is Nothing Then
                For i = 0 To objTranshipmentMovement.Parties.Count - 1
                    objTranshipmentMovement.Parties(i).JobNumber = strJobNumber
                Next
            End If

            If Not objTranshipmentMovement.Licences Is Nothing Then
                For i = 0 To objTranshipmentMovement.Licences.Count - 1
                    objTranshipmentMovement.Licences(i).JobNumber = strJobNumber
                Next
            End If

            If Not objTranshipmentMovement.SupportingDocRefs Is Nothing Then
                For i = 0 To objTranshipmentMovement.SupportingDocRefs.Count - 1
                    objTranshipmentMovement.SupportingDocRefs(i).JobNumber = strJobNumber
                Next
            End If

            ' Each item's ItemDescriptions, ItemMarksAndNumbers and ItemCASCProducts lists are
            ' looped without a Nothing check. ItemCASCProductAdditionals is handled the same way,
            ' one level deeper.
            If Not objTranshipmentMovement.Items Is Nothing Then
                For i = 0 To objTranshipmentMovement.Items.Count - 1
                    objTranshipmentMovement.Items(i).JobNumber = strJobNumber
                    For j = 0 To objTranshipmentMovement.Items(i).ItemDescriptions.Count - 1
                        objTranshipmentMovement.Items(i).ItemDescriptions(j).JobNumber = strJobNumber
                    Next
                    For k = 0 To objTranshipmentMovement.Items(i).ItemMarksAndNumbers.Count - 1
                        objTranshipmentMovement.Items(i).ItemMarksAndNumbers(k).JobNumber = strJobNumber
                    Next
                    For l = 0 To objTranshipmentMovement.Items(i).ItemCASCProducts.Count - 1
                        objTranshipmentMovement.Items(i).ItemCASCProducts(l).JobNumber = strJobNumber
                        For m = 0 To objTranshipmentMovement.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals.Count - 1
                            objTranshipmentMovement.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).JobNumber = strJobNumber
                        Next
                    Next
                Next
            End If

            If Not objTranshipmentMovement.Summary Is Nothing Then
                objTranshipmentMovement.Summary.JobNumber = strJobNumber
            End If

        End If

        Return objTranshipmentMovement

    End Function

    ''' <summary>
    ''' Deletes only the movement. The update record is not deleted here.
    ''' </summary>
    Public Sub Delete()

        Me.TranshipmentMovement.Delete()

    End Sub

    ''' <summary>
    ''' Saves the update first, then the movement. If the update's Save throws, the movement is not
    ''' saved.
    ''' </summary>
    Public Overloads Sub Save()
        Me.TranshipmentMovementUpdate.Save()
        Me.TranshipmentMovement.Save()
    End Sub

    ''' <summary>
    ''' Shadows hides any base member named Update. The update record is written before the
    ''' movement, and a failure in the first call skips the second.
    ''' </summary>
    Public Shadows Sub Update()
        Me.TranshipmentMovementUpdate.Update()
        Me.TranshipmentMovement.Update()
    End Sub

End Class
