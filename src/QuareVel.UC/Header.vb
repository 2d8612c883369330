Imports TradEConnectUC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports CalnoRix.Utilities

''' <summary>
''' Business object for one declaration header. Property setters store the value and call Validate
''' against the attribute rules, except while Loading is True. LoadRecord, Save, Update,
''' Update_MessageType and Delete each create a HeaderDC to reach the data layer.
''' </summary>
Public Class Header
    Inherits BusinessBase

    ''' <summary>
    ''' Holds the last values read by LoadRecord or written by Save or Update. Rollback restores
    ''' from it, and every persist call copies each field into it before passing it on.
    ''' </summary>
    Private msHeader As structHeader

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""

    Private mstrMessageReference As String = ""
    Private mstrUCRID As String = ""
    Private mdteUCRDate As String = ""
    Private mintUCRSequence As String = ""
    Private mstrDeclarantID As String = ""
    Private mstrIssuingAuthorityID As String = ""
    Private mstrMessageType As String = ""
    Private mstrDeclarationType As String = ""
    Private mstrApplicationType As String = ""
    Private mbolDeclarationIndicator As Boolean = False
    Private mstrPreviousPermitNumber As String = ""
    Private mstrCertificateAdditionalInformation1 As String = ""
    Private mstrCertificateAdditionalInformation2 As String = ""
    Private mstrCertificateAdditionalInformation3 As String = ""
    Private mstrCertificateAdditionalInformation4 As String = ""
    Private mstrCertificateAdditionalInformation5 As String = ""
    Private mstrAdditionalRecipientID1 As String = ""
    Private mstrAdditionalRecipientID2 As String = ""
    Private mstrAdditionalRecipientID3 As String = ""
    Private mstrBankerGuaranteeCode As String = ""
    Private mstrCancellationReasonCode As String = ""
    Private mbolStrategicGoodsIndicator As Boolean = False
    Private mbolSeastoreGoodsIndicator As Boolean = False
    Private mbolWithCOIndicator As Boolean = False
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a Date is its minimum value, so TimeStamp reads as that minimum until a load or
    ''' an assignment replaces it.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing
    Private mdteSubmissionDatetime As DateTime = CalnoRixConstant.MinDate()
    Private mbolDutyExemptionIndicator As Boolean = False

    Private mstrKey As String = ""

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' JobNumber, CRNumber and UserID always store and validate the value, even when it is
    ''' unchanged, because their setters have no equality check. Together with MessageType, they are
    ''' the values LoadRecord, Delete and Update use to find the record.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Job Number"), Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(12), Business.Rules.Base.Attributes.NotEmptyAttribute()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value
            If Loading = False Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("CR Number"), Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(20), Business.Rules.Base.Attributes.NotNullAttribute()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            mstrCRNumber = value
            If Loading = False Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.DisplayNameAttribute("User ID"), Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value
            If Loading = False Then
                Validate("UserID")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Message Reference"), Business.Rules.Base.Attributes.MaxLengthAttribute(14)> _
    Public Property MessageReference() As String
        Get
            Return mstrMessageReference
        End Get
        Set(ByVal value As String)
            ' The old value is trimmed and the new one is not. A new value equal to the trimmed
            ' old value changes nothing and skips validation. The stored field must not be
            ' Nothing, because Trim is called on it; LoadObject stores an empty string in place of
            ' Nothing from the loaded structure.
            If mstrMessageReference.Trim <> value Then
                mstrMessageReference = value
                If Loading = False Then
                    Validate("MessageReference")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.DisplayNameAttribute("UCR ID")> _
    Public Property UCRID() As String
        Get
            Return mstrUCRID
        End Get
        Set(ByVal value As String)
            If mstrUCRID.Trim <> value Then
                mstrUCRID = value
                If Loading = False Then
                    Validate("UCRID")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, not as a Date. The only rule checked is the eight-character length limit, so
    ''' the format of the text is not checked here.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("UCR Date"), Business.Rules.Base.Attributes.MaxLengthAttribute(8)> _
    Public Property UCRDate() As String
        Get
            Return mdteUCRDate
        End Get
        Set(ByVal value As String)
            If mdteUCRDate.Trim <> value Then
                mdteUCRDate = value
                If Loading = False Then
                    Validate("UCRDate")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("UCR Sequence"), Business.Rules.Base.Attributes.MaxLengthAttribute(4)> _
    Public Property UCRSequence() As String
        Get
            Return mintUCRSequence
        End Get
        Set(ByVal value As String)
            ' Unlike the other string setters, this compares without Trim, so "12 " and "12" count
            ' as different values.
            If mintUCRSequence <> value Then
                mintUCRSequence = value
                If Loading = False Then
                    Validate("UCRSequence")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.DisplayNameAttribute("Declarant ID")> _
    Public Property DeclarantID() As String
        Get
            Return mstrDeclarantID
        End Get
        Set(ByVal value As String)
            If mstrDeclarantID.Trim <> value Then
                mstrDeclarantID = value
                If Loading = False Then
                    Validate("DeclarantID")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.DisplayNameAttribute("Issuing Authority ID")> _
    Public Property IssuingAuthorityID() As String
        Get
            Return mstrIssuingAuthorityID
        End Get
        Set(ByVal value As String)
            If mstrIssuingAuthorityID.Trim <> value Then
                mstrIssuingAuthorityID = value
                If Loading = False Then
                    Validate("IssuingAuthorityID")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Message Type")> _
    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal value As String)
            If mstrMessageType.Trim <> value Then
                mstrMessageType = value
                If Loading = False Then
                    Validate("MessageType")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Declaration Type")> _
    Public Property DeclarationType() As String
        Get
            Return mstrDeclarationType
        End Get
        Set(ByVal value As String)
            If mstrDeclarationType.Trim <> value Then
                mstrDeclarationType = value
                If Loading = False Then
                    Validate("DeclarationType")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Application Type")> _
    Public Property ApplicationType() As String
        Get
            Return mstrApplicationType
        End Get
        Set(ByVal value As String)
            If mstrApplicationType.Trim <> value Then
                mstrApplicationType = value
                If Loading = False Then
                    Validate("ApplicationType")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean and date properties are stored without calling Validate, so no rule is checked when
    ''' they change.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Declaration Indicator")> _
    Public Property DeclarationIndicator() As Boolean
        Get
            Return mbolDeclarationIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolDeclarationIndicator = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Previous Permit Number")> _
    Public Property PreviousPermitNumber() As String
        Get
            Return mstrPreviousPermitNumber
        End Get
        Set(ByVal value As String)
            If mstrPreviousPermitNumber.Trim <> value Then
                mstrPreviousPermitNumber = value
                If Loading = False Then
                    Validate("PreviousPermitNumber")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Additional Information 1")> _
    Public Property CertificateAdditionalInformation1() As String
        Get
            Return mstrCertificateAdditionalInformation1
        End Get
        Set(ByVal value As String)
            If mstrCertificateAdditionalInformation1.Trim <> value Then
                mstrCertificateAdditionalInformation1 = value
                If Loading = False Then
                    Validate("CertificateAdditionalInformation1")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Additional Information 2"), Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public Property CertificateAdditionalInformation2() As String
        Get
            Return mstrCertificateAdditionalInformation2
        End Get
        Set(ByVal value As String)
            If mstrCertificateAdditionalInformation2.Trim <> value Then
                mstrCertificateAdditionalInformation2 = value
                If Loading = False Then
                    Validate("CertificateAdditionalInformation2")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Additional Information 3")> _
    Public Property CertificateAdditionalInformation3() As String
        Get
            Return mstrCertificateAdditionalInformation3
        End Get
        Set(ByVal value As String)
            If mstrCertificateAdditionalInformation3.Trim <> value Then
                mstrCertificateAdditionalInformation3 = value
                If Loading = False Then
                    Validate("CertificateAdditionalInformation3")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Additional Information 4")> _
    Public Property CertificateAdditionalInformation4() As String
        Get
            Return mstrCertificateAdditionalInformation4
        End Get
        Set(ByVal value As String)
            If mstrCertificateAdditionalInformation4.Trim <> value Then
                mstrCertificateAdditionalInformation4 = value
                If Loading = False Then
                    Validate("CertificateAdditionalInformation4")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Additional Information 5"), Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public Property CertificateAdditionalInformation5() As String
        Get
            Return mstrCertificateAdditionalInformation5
        End Get
        Set(ByVal value As String)
            If mstrCertificateAdditionalInformation5.Trim <> value Then
                mstrCertificateAdditionalInformation5 = value
                If Loading = False Then
                    Validate("CertificateAdditionalInformation5")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.DisplayNameAttribute("Additional Recipient ID 1")> _
    Public Property AdditionalRecipientID1() As String
        Get
            Return mstrAdditionalRecipientID1
        End Get
        Set(ByVal value As String)
            If mstrAdditionalRecipientID1.Trim <> value Then
                mstrAdditionalRecipientID1 = value
                If Loading = False Then
                    Validate("AdditionalRecipientID1")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Additional Recipient ID 2"), Business.Rules.Base.Attributes.MaxLengthAttribute(17)> _
    Public Property AdditionalRecipientID2() As String
        Get
            Return mstrAdditionalRecipientID2
        End Get
        Set(ByVal value As String)
            If mstrAdditionalRecipientID2.Trim <> value Then
                mstrAdditionalRecipientID2 = value
                If Loading = False Then
                    Validate("AdditionalRecipientID2")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.DisplayNameAttribute("Additional Recipient ID 3")> _
    Public Property AdditionalRecipientID3() As String
        Get
            Return mstrAdditionalRecipientID3
        End Get
        Set(ByVal value As String)
            If mstrAdditionalRecipientID3.Trim <> value Then
                mstrAdditionalRecipientID3 = value
                If Loading = False Then
                    Validate("AdditionalRecipientID3")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Banker Guarantee Code")> _
    Public Property BankerGuaranteeCode() As String
        Get
            Return mstrBankerGuaranteeCode
        End Get
        Set(ByVal value As String)
            If mstrBankerGuaranteeCode.Trim <> value Then
                mstrBankerGuaranteeCode = value
                If Loading = False Then
                    Validate("BankerGuaranteeCode")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Cancellation Reason Code")> _
    Public Property CancellationReasonCode() As String
        Get
            Return mstrCancellationReasonCode
        End Get
        Set(ByVal value As String)
            If mstrCancellationReasonCode.Trim <> value Then
                mstrCancellationReasonCode = value
                If Loading = False Then
                    Validate("CancellationReasonCode")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Strategic Goods Indicator")> _
    Public Property StrategicGoodsIndicator() As Boolean
        Get
            Return mbolStrategicGoodsIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolStrategicGoodsIndicator = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Seastore Goods Indicator")> _
    Public Property SeastoreGoodsIndicator() As Boolean
        Get
            Return mbolSeastoreGoodsIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolSeastoreGoodsIndicator = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("With CO Indicator")> _
    Public Property WithCOIndicator() As Boolean
        Get
            Return mbolWithCOIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolWithCOIndicator = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolCompleteIndicator = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Task ID"), Business.Rules.Base.Attributes.MaxLengthAttribute(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            If mstrTaskID.Trim <> value Then
                mstrTaskID = value
                If Loading = False Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As Date)
            mdteTimeStamp = value
        End Set
    End Property

    ''' <summary>
    ''' Not part of the data sent to or read from the data layer. It is held only here and returned
    ''' by ToString.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal value As String)
            mstrKey = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Submission Date Time")> _
    Public Property SubmissionDatetime() As DateTime
        Get
            Return mdteSubmissionDatetime
        End Get
        Set(ByVal value As DateTime)
            mdteSubmissionDatetime = value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Duty Exemption Indicator")> _
    Public Property DutyExemptionIndicator() As Boolean
        Get
            Return mbolDutyExemptionIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolDutyExemptionIndicator = value
        End Set
    End Property

    ''' <summary>
    ''' A new, empty header flags JobNumber on the rules object at once. Because Save and Update
    ''' persist only when mobjRules.Count is 0, the header cannot be stored before JobNumber has
    ''' been validated.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Sets the key fields directly rather than through the properties, so no validation runs and
    ''' no rule is recorded for them. LoadRecord must be called to fill the remaining fields.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        mobjRules = New BrokenRules
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub

    ''' <summary>
    ''' Same as the three-value constructor, but also sets the message type that LoadRecord and
    ''' Delete use as the fourth key value.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        mobjRules = New BrokenRules
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mstrMessageType = strMessageType
    End Sub

    ''' <summary>
    ''' Sets only the key string; all other fields keep their defaults until they are set or loaded.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        mobjRules = New BrokenRules
        mstrKey = strKey
    End Sub

    ''' <summary>
    ''' Returns the key string rather than any header field. A header built with the key constructor
    ''' shows that key wherever it is converted to text, and an empty string otherwise.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

    ''' <summary>
    ''' Reads the record whose job number, CR number, user ID and message type match the current
    ''' fields. MessageType must be set before this call, either through the four-argument
    ''' constructor or the property; otherwise an empty string is passed as part of the key.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim obj As IHeader

            obj = New HeaderDC
            ' The loaded structure replaces msHeader before LoadObject copies it, so Rollback
            ' later returns to these loaded values.
            msHeader = obj.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mstrMessageType)
            obj = Nothing
            LoadObject()
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Copies every field from msHeader, including the key fields, so anything set on this object
    ''' since the last load or save is overwritten. All fields are assigned directly and skip
    ''' validation.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msHeader.JobNumber
        mstrCRNumber = msHeader.CRNumber
        mstrUserID = msHeader.UserID

        mstrMessageReference = If(msHeader.MessageReference, "")
        mstrUCRID = If(msHeader.UCRID, "")
        mdteUCRDate = If(msHeader.UCRDate, "")
        mintUCRSequence = msHeader.UCRSequence
        mstrDeclarantID = If(msHeader.DeclarantID, "")
        mstrIssuingAuthorityID = If(msHeader.IssuingAuthorityID, "")
        mstrMessageType = If(msHeader.MessageType, "")
        mstrDeclarationType = If(msHeader.DeclarationType, "")
        mstrApplicationType = If(msHeader.ApplicationType, "")
        mbolDeclarationIndicator = msHeader.DeclarationIndicator
        mstrPreviousPermitNumber = If(msHeader.PreviousPermitNumber, "")
        mstrCertificateAdditionalInformation1 = If(msHeader.CertificateAdditionalInformation1, "")
        mstrCertificateAdditionalInformation2 = If(msHeader.CertificateAdditionalInformation2, "")
        mstrCertificateAdditionalInformation3 = If(msHeader.CertificateAdditionalInformation3, "")
        mstrCertificateAdditionalInformation4 = If(msHeader.CertificateAdditionalInformation4, "")
        mstrCertificateAdditionalInformation5 = If(msHeader.CertificateAdditionalInformation5, "")
        mstrAdditionalRecipientID1 = If(msHeader.AdditionalRecipientID1, "")
        mstrAdditionalRecipientID2 = If(msHeader.AdditionalRecipientID2, "")
        mstrAdditionalRecipientID3 = If(msHeader.AdditionalRecipientID3, "")
        mstrBankerGuaranteeCode = If(msHeader.BankerGuaranteeCode, "")
        mstrCancellationReasonCode = If(msHeader.CancellationReasonCode, "")
        mbolStrategicGoodsIndicator = msHeader.StrategicGoodsIndicator
        mbolSeastoreGoodsIndicator = msHeader.SeastoreGoodsIndicator
        mbolWithCOIndicator = msHeader.WithCOIndicator
        mbolCompleteIndicator = msHeader.CompleteIndicator
        mstrTaskID = If(msHeader.TaskID, "")
        mdteTimeStamp = msHeader.TimeStamp
        mdteSubmissionDatetime = msHeader.SubmissionDatetime
        mbolDutyExemptionIndicator = msHeader.DutyExemptionIndicator

    End Sub

    ''' <summary>
    ''' Restores from msHeader, which Save, Update and Update_MessageType overwrite before they
    ''' persist. After a successful save, Rollback therefore returns to the saved values, not to the
    ''' values first loaded.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Deletes by the four current key values. The in-memory fields, mblnDirty and msHeader are
    ''' left as they are, and no change event is raised.
    ''' </summary>
    Public Sub Delete()
        Dim obj As IHeader
        Try

            obj = New HeaderDC
            obj.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mstrMessageType)
            obj = Nothing

        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Persists the header as a new record; listeners receive an Add change. Update sends the same
    ''' structure but raises an Update change.
    ''' </summary>
    Public Sub Save()

        Dim obj As IHeader


        Try

            ' Save, Update and Update_MessageType return without error and without raising an
            ' event when any rule is broken or nothing is marked dirty. A caller cannot tell a
            ' skipped save from a completed one.
            If mobjRules.Count = 0 Then
                If mblnDirty Then


                    ' The key fields are copied together with the data, so the structure always
                    ' matches the object as it is at this moment.
                    msHeader.JobNumber = mstrJobNumber
                    msHeader.CRNumber = mstrCRNumber
                    msHeader.UserID = mstrUserID

                    msHeader.MessageReference = mstrMessageReference
                    msHeader.UCRID = mstrUCRID
                    msHeader.UCRDate = mdteUCRDate
                    msHeader.UCRSequence = mintUCRSequence
                    msHeader.DeclarantID = mstrDeclarantID
                    msHeader.IssuingAuthorityID = mstrIssuingAuthorityID
                    msHeader.MessageType = mstrMessageType
                    msHeader.DeclarationType = mstrDeclarationType
                    msHeader.ApplicationType = mstrApplicationType
                    msHeader.DeclarationIndicator = mbolDeclarationIndicator
                    msHeader.PreviousPermitNumber = mstrPreviousPermitNumber
                    msHeader.CertificateAdditionalInformation1 = mstrCertificateAdditionalInformation1
                    msHeader.CertificateAdditionalInformation2 = mstrCertificateAdditionalInformation2
                    msHeader.CertificateAdditionalInformation3 = mstrCertificateAdditionalInformation3
                    msHeader.CertificateAdditionalInformation4 = mstrCertificateAdditionalInformation4
                    msHeader.CertificateAdditionalInformation5 = mstrCertificateAdditionalInformation5
                    msHeader.AdditionalRecipientID1 = mstrAdditionalRecipientID1
                    msHeader.AdditionalRecipientID2 = mstrAdditionalRecipientID2
                    msHeader.AdditionalRecipientID3 = mstrAdditionalRecipientID3
                    msHeader.BankerGuaranteeCode = mstrBankerGuaranteeCode
                    msHeader.CancellationReasonCode = mstrCancellationReasonCode
                    msHeader.StrategicGoodsIndicator = mbolStrategicGoodsIndicator
                    msHeader.SeastoreGoodsIndicator = mbolSeastoreGoodsIndicator
                    msHeader.WithCOIndicator = mbolWithCOIndicator
                    msHeader.CompleteIndicator = mbolCompleteIndicator
                    msHeader.TaskID = mstrTaskID
                    msHeader.TimeStamp = mdteTimeStamp
                    msHeader.SubmissionDatetime = mdteSubmissionDatetime
                    msHeader.DutyExemptionIndicator = mbolDutyExemptionIndicator

                    obj = New HeaderDC
                    obj.Save(msHeader)
                    obj = Nothing


                    ' Listeners hear of the change only after HeaderDC.Save returns. If Save
                    ' throws, no event is raised and mblnDirty stays True, so a retry sends the
                    ' data again.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Add))
                    mblnDirty = False

                End If

            End If
        Catch exp As Exception

            Throw exp
        End Try

    End Sub

    ''' <summary>
    ''' Persists changes to an existing record located by the current job, CR, user and message type
    ''' values.
    ''' </summary>
    Public Sub Update()

        Dim obj As IHeader
        Dim strJobNumber As String
        Dim strCRNumber As String
        Dim strUserID As String
        Dim strMessageType As String

        Try

            If mobjRules.Count = 0 Then
                If mblnDirty Then

                    strJobNumber = mstrUserID
                    strCRNumber = mstrCRNumber
                    strUserID = mstrUserID
                    strMessageType = mstrMessageType


                    msHeader.JobNumber = mstrJobNumber
                    msHeader.CRNumber = mstrCRNumber
                    msHeader.UserID = mstrUserID

                    msHeader.MessageReference = mstrMessageReference
                    msHeader.UCRID = mstrUCRID
                    msHeader.UCRDate = mdteUCRDate
                    msHeader.UCRSequence = mintUCRSequence
                    msHeader.DeclarantID = mstrDeclarantID
                    msHeader.IssuingAuthorityID = mstrIssuingAuthorityID
                    msHeader.MessageType = mstrMessageType
                    msHeader.DeclarationType = mstrDeclarationType
                    msHeader.ApplicationType = mstrApplicationType
                    msHeader.DeclarationIndicator = mbolDeclarationIndicator
                    msHeader.PreviousPermitNumber = mstrPreviousPermitNumber
                    msHeader.CertificateAdditionalInformation1 = mstrCertificateAdditionalInformation1
                    msHeader.CertificateAdditionalInformation2 = mstrCertificateAdditionalInformation2
                    msHeader.CertificateAdditionalInformation3 = mstrCertificateAdditionalInformation3
                    msHeader.CertificateAdditionalInformation4 = mstrCertificateAdditionalInformation4
                    msHeader.CertificateAdditionalInformation5 = mstrCertificateAdditionalInformation5
                    msHeader.AdditionalRecipientID1 = mstrAdditionalRecipientID1
                    msHeader.AdditionalRecipientID2 = mstrAdditionalRecipientID2
                    msHeader.AdditionalRecipientID3 = mstrAdditionalRecipientID3
                    msHeader.BankerGuaranteeCode = mstrBankerGuaranteeCode
                    msHeader.CancellationReasonCode = mstrCancellationReasonCode
                    msHeader.StrategicGoodsIndicator = mbolStrategicGoodsIndicator
                    msHeader.SeastoreGoodsIndicator = mbolSeastoreGoodsIndicator
                    msHeader.WithCOIndicator = mbolWithCOIndicator
                    msHeader.CompleteIndicator = mbolCompleteIndicator
                    msHeader.TaskID = mstrTaskID
                    msHeader.TimeStamp = mdteTimeStamp
                    msHeader.SubmissionDatetime = mdteSubmissionDatetime
                    msHeader.DutyExemptionIndicator = mbolDutyExemptionIndicator

                    obj = New HeaderDC
                    ' The key passed is the current key fields, the same values just copied into
                    ' msHeader. Changing JobNumber, CRNumber, UserID or MessageType before calling
                    ' this therefore changes which record is addressed.
                    obj.Update(msHeader, mstrJobNumber, mstrCRNumber, mstrUserID, mstrMessageType)
                    obj = Nothing

                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))

                    mblnDirty = False

                End If

            End If
        Catch exp As Exception

            Throw exp
        End Try

    End Sub

    ''' <summary>
    ''' Does the same as Update, except that the key passed to the data layer leaves out the message
    ''' type. The new MessageType value still goes in through msHeader.
    ''' </summary>
    Public Sub Update_MessageType()

        Dim obj As IHeader
        Dim strJobNumber As String
        Dim strCRNumber As String
        Dim strUserID As String

        Try

            If mobjRules.Count = 0 Then
                If mblnDirty Then

                    strJobNumber = mstrUserID
                    strCRNumber = mstrCRNumber
                    strUserID = mstrUserID

                    msHeader.JobNumber = mstrJobNumber
                    msHeader.CRNumber = mstrCRNumber
                    msHeader.UserID = mstrUserID

                    msHeader.MessageReference = mstrMessageReference
                    msHeader.UCRID = mstrUCRID
                    msHeader.UCRDate = mdteUCRDate
                    msHeader.UCRSequence = mintUCRSequence
                    msHeader.DeclarantID = mstrDeclarantID
                    msHeader.IssuingAuthorityID = mstrIssuingAuthorityID
                    msHeader.MessageType = mstrMessageType
                    msHeader.DeclarationType = mstrDeclarationType
                    msHeader.ApplicationType = mstrApplicationType
                    msHeader.DeclarationIndicator = mbolDeclarationIndicator
                    msHeader.PreviousPermitNumber = mstrPreviousPermitNumber
                    msHeader.CertificateAdditionalInformation1 = mstrCertificateAdditionalInformation1
                    msHeader.CertificateAdditionalInformation2 = mstrCertificateAdditionalInformation2
                    msHeader.CertificateAdditionalInformation3 = mstrCertificateAdditionalInformation3
                    msHeader.CertificateAdditionalInformation4 = mstrCertificateAdditionalInformation4
                    msHeader.CertificateAdditionalInformation5 = mstrCertificateAdditionalInformation5
                    msHeader.AdditionalRecipientID1 = mstrAdditionalRecipientID1
                    msHeader.AdditionalRecipientID2 = mstrAdditionalRecipientID2
                    msHeader.AdditionalRecipientID3 = mstrAdditionalRecipientID3
                    msHeader.BankerGuaranteeCode = mstrBankerGuaranteeCode
                    msHeader.CancellationReasonCode = mstrCancellationReasonCode
                    msHeader.StrategicGoodsIndicator = mbolStrategicGoodsIndicator
                    msHeader.SeastoreGoodsIndicator = mbolSeastoreGoodsIndicator
                    msHeader.WithCOIndicator = mbolWithCOIndicator
                    msHeader.CompleteIndicator = mbolCompleteIndicator
                    msHeader.TaskID = mstrTaskID
                    msHeader.TimeStamp = mdteTimeStamp
                    msHeader.SubmissionDatetime = mdteSubmissionDatetime
                    msHeader.DutyExemptionIndicator = mbolDutyExemptionIndicator

                    obj = New HeaderDC
                    ' Three key values only; the message type reaches the data layer only as part
                    ' of msHeader.
                    obj.Update(msHeader, mstrJobNumber, mstrCRNumber, mstrUserID)
                    obj = Nothing

                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))

                    mblnDirty = False

                End If

            End If
        Catch exp As Exception

            Throw exp
        End Try

    End Sub

End Class
