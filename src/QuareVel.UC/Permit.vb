Imports TradEConnectUC

''' <summary>
''' A permit record with its three approval condition lists. Saving requires no broken rules and a
''' dirty object. Update sends unconditionally.
''' </summary>
Public Class Permit
    Inherits BusinessBase

#Region " Class Variables "

    ''' <summary>
    ''' This is the snapshot exchanged with the data component. LoadObject reads it, and Save and
    ''' Update overwrite it before sending.
    ''' </summary>
    Dim msPermit As QuareVel.Shared.Structures.structPermit
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrPermitNumber As String = ""
    Private mstrCertificateNumber As String = ""
    Private mdtePermitApprovalDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdteCertificateApprovalDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdteOriginalApprovalDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdtePermitValidityStartDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdtePermitValidityEndDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdteCAApprovalDateTime As Date = Date.MinValue
    Private mdtePermitApprovalDateTime As Date = Date.MinValue
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Date.MinValue
    ''' <summary>
    ''' The three lists map to the CAApprovalCondition, REApprovalCondition and SCApprovalCondition
    ''' arrays on the snapshot, each kept separate.
    ''' </summary>
    Private mobjCAApprovalConditions As PermitApprovalConditions
    Private mobjREApprovalConditions As PermitApprovalConditions
    Private mobjSCApprovalConditions As PermitApprovalConditions

#End Region

#Region " Constructors and Destructors "

    Public Sub New()
        '// a new one has been instantiated
        Me.mobjCAApprovalConditions = New PermitApprovalConditions()
        Me.mobjREApprovalConditions = New PermitApprovalConditions()
        Me.mobjSCApprovalConditions = New PermitApprovalConditions()
        Me.mobjRules = New BrokenRules()
        ' A new blank object starts with JobNumber marked broken, so Save skips it until a valid
        ' JobNumber clears the rule. The other constructors start with no broken rules.
        Me.mobjRules.BrokenRule("JobNumber", True)
    End Sub

    Sub New(ByVal strKey As String)
        Me.mobjCAApprovalConditions = New PermitApprovalConditions(strKey)
        Me.mobjREApprovalConditions = New PermitApprovalConditions(strKey)
        Me.mobjSCApprovalConditions = New PermitApprovalConditions(strKey)
        Me.mobjRules = New BrokenRules()
        ' Only this constructor sets the key. With the others, Key and ToString return "" until
        ' Key is assigned.
        Me.mstrKey = strKey
    End Sub

    Sub New(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        ' These type codes are the same ones Update writes onto each condition in the matching
        ' list.
        Me.mobjCAApprovalConditions = New PermitApprovalConditions(strJobNumber, strCRNumber, strUserID, "CAA", False)
        Me.mobjREApprovalConditions = New PermitApprovalConditions(strJobNumber, strCRNumber, strUserID, "REF", False)
        Me.mobjSCApprovalConditions = New PermitApprovalConditions(strJobNumber, strCRNumber, strUserID, "SCA", False)
        Me.mobjRules = New BrokenRules()
        Me.mstrJobNumber = strJobNumber
        Me.mstrCRNumber = strCRNumber
        Me.mstrUserID = strUserID
    End Sub

    Public Overrides Function ToString() As String

        ' Returns the key, not any permit field. It is "" unless the key constructor or Key set
        ' it.
        Return Me.mstrKey

    End Function

#End Region

#Region " Events Declaration "

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region " Properties "

    <Business.Rules.Base.Attributes.NotNull()> _
         <Business.Rules.Base.Attributes.NotEmpty()> _
         <Business.Rules.Base.Attributes.DisplayName("Job Number")> _
         <Business.Rules.Base.Attributes.MaxLength(12)> Public Property JobNumber() As String
        Get
            JobNumber = mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Validation is skipped while Loading is set, so values filled in during a load are
            ' not checked here.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotNull()> _
        <Business.Rules.Base.Attributes.NotEmpty()> _
        <Business.Rules.Base.Attributes.DisplayName("CR Number")> _
        <Business.Rules.Base.Attributes.MaxLength(20)> Public Property CRNumber() As String
        Get
            CRNumber = mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set

    End Property

    <Business.Rules.Base.Attributes.NotNull()> _
        <Business.Rules.Base.Attributes.NotEmpty()> _
        <Business.Rules.Base.Attributes.DisplayName("User ID")> _
        <Business.Rules.Base.Attributes.MaxLength(18)> Public Property UserID() As String
        Get
            UserID = mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set

    End Property

    ''' <summary>
    ''' No NotNull or NotEmpty rule applies here, so an empty permit number passes validation. Only
    ''' the length is checked.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayName("Permit Number")> _
        <Business.Rules.Base.Attributes.MaxLength(11)> Public Property PermitNumber() As String
        Get
            PermitNumber = mstrPermitNumber
        End Get
        Set(ByVal Value As String)
            mstrPermitNumber = Value
            If Not Loading Then Validate("PermitNumber")

        End Set

    End Property

    <Business.Rules.Base.Attributes.DisplayName("Certificate Number")> _
       <Business.Rules.Base.Attributes.MaxLength(17)> Public Property CertificateNumber() As String
        Get
            CertificateNumber = mstrCertificateNumber
        End Get
        Set(ByVal Value As String)
            mstrCertificateNumber = Value
            If Not Loading Then Validate("CertificateNumber")
        End Set

    End Property

    ''' <summary>
    ''' The date properties run no validation when set.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayName("Permit Approval Date")> Property PermitApprovalDate() As Date

        Get
            PermitApprovalDate = mdtePermitApprovalDate
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalDate = Value
        End Set

    End Property


    <Business.Rules.Base.Attributes.DisplayName("Original Approval Date")> Property OriginalApprovalDate() As Date
        Get
            OriginalApprovalDate = mdteOriginalApprovalDate
        End Get
        Set(ByVal Value As Date)
            mdteOriginalApprovalDate = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Permit Validity Start Date")> Property PermitValidityStartDate() As Date
        Get
            PermitValidityStartDate = mdtePermitValidityStartDate
        End Get
        Set(ByVal Value As Date)
            mdtePermitValidityStartDate = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Permit Validity End Date")> Property PermitValidityEndDate() As Date
        Get
            PermitValidityEndDate = mdtePermitValidityEndDate
        End Get
        Set(ByVal Value As Date)
            mdtePermitValidityEndDate = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("CA Approval Date Time")> Property CAApprovalDateTime() As Date
        Get
            CAApprovalDateTime = mdteCAApprovalDateTime
        End Get
        Set(ByVal Value As Date)
            mdteCAApprovalDateTime = Value
        End Set

    End Property

    <Business.Rules.Base.Attributes.DisplayName("Permit Approval Date Time")> Property PermitApprovalDateTime() As Date
        Get
            PermitApprovalDateTime = mdtePermitApprovalDateTime
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalDateTime = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Complete Indicator")> Public Property CompleteIndicator() As Boolean
        Get
            CompleteIndicator = mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLength(10), _
        Business.Rules.Base.Attributes.DisplayName("Task ID")> Public Property TaskID() As String
        Get
            TaskID = mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the comparison but the incoming one is not. A
            ' stored "T1  " set to "T1" is left unchanged and is not revalidated.
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed back unchanged on Save and Update, as read from the last load.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayName("Time Stamp")> Property TimeStamp() As Date
        Get
            TimeStamp = mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    Private mstrKey As String = ""
    Public Property Key() As String
        Get
            Return Me.mstrKey
        End Get
        Set(ByVal Value As String)
            Me.mstrKey = Value
        End Set
    End Property


    ''' <summary>
    ''' Must not be set to Nothing. LoadObject, Save and Update use this list without a null check.
    ''' </summary>
    Public Property CAApprovalConditions() As PermitApprovalConditions
        Get
            Return Me.mobjCAApprovalConditions
        End Get
        Set(ByVal Value As PermitApprovalConditions)
            Me.mobjCAApprovalConditions = Value
        End Set
    End Property

    Public Property REApprovalConditions() As PermitApprovalConditions
        Get
            Return Me.mobjREApprovalConditions
        End Get
        Set(ByVal Value As PermitApprovalConditions)
            Me.mobjREApprovalConditions = Value
        End Set
    End Property

    Public Property SCApprovalConditions() As PermitApprovalConditions
        Get
            Return Me.mobjSCApprovalConditions
        End Get
        Set(ByVal Value As PermitApprovalConditions)
            Me.mobjSCApprovalConditions = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    Public Sub LoadRecord()
        Try

            Dim f As New QuareVel.DC.PermitDC
            Dim c As QuareVel.Shared.Interfaces.IPermit = f
            ' The job number, CR number and user ID together identify the record. The same three
            ' keys are used by Delete and Update.
            msPermit = c.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            f = Nothing
            c = Nothing
            ' Copies the loaded snapshot into the fields and replaces all three condition lists.
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Private Methods "

    Private Sub LoadObject()

        mstrJobNumber = msPermit.JobNumber
        mstrCRNumber = msPermit.CRNumber
        mstrUserID = msPermit.UserID
        mstrPermitNumber = msPermit.PermitNumber
        mstrCertificateNumber = msPermit.CertificateNumber
        mdtePermitApprovalDate = msPermit.PermitApprovalDate
        ' This date has no public property. It is only carried from the loaded record back out
        ' through Save and Update.
        mdteCertificateApprovalDate = msPermit.CertificateApprovalDate
        mdteOriginalApprovalDate = msPermit.OriginalApprovalDate
        mdtePermitValidityStartDate = msPermit.PermitValidityStartDate
        mdtePermitValidityEndDate = msPermit.PermitValidityEndDate
        mdteCAApprovalDateTime = msPermit.CAApprovalDateTime
        mdtePermitApprovalDateTime = msPermit.PermitApprovalDateTime
        mbolCompleteIndicator = msPermit.CompleteIndicator
        mstrTaskID = msPermit.TaskID
        mdteTimeStamp = msPermit.TimeStamp

        Dim objCAApprovalCondition As PermitApprovalCondition
        Dim objREApprovalCondition As PermitApprovalCondition
        Dim objSCApprovalCondition As PermitApprovalCondition
        Dim inti As Integer
        Dim intj As Integer
        Dim intk As Integer

        ' The list is cleared before it is rebuilt, so the previous items never survive a load. A
        ' Nothing array on the record leaves the list empty.
        mobjCAApprovalConditions.Clear()
        If Not msPermit.CAApprovalCondition Is Nothing Then
            For inti = 0 To msPermit.CAApprovalCondition.Length - 1
                objCAApprovalCondition = New PermitApprovalCondition
                objCAApprovalCondition.AgencyCode = msPermit.CAApprovalCondition(inti).AgencyCode
                objCAApprovalCondition.ConditionCode = msPermit.CAApprovalCondition(inti).ConditionCode
                objCAApprovalCondition.CompleteIndicator = msPermit.CAApprovalCondition(inti).CompleteIndicator
                objCAApprovalCondition.ConditionCodeDescription1 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription1
                objCAApprovalCondition.ConditionCodeDescription2 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription2
                objCAApprovalCondition.ConditionCodeDescription3 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription3
                objCAApprovalCondition.ConditionCodeDescription4 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription4
                objCAApprovalCondition.ConditionCodeDescription5 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription5
                objCAApprovalCondition.ConditionCodeDescription6 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription6
                objCAApprovalCondition.ConditionCodeDescription7 = msPermit.CAApprovalCondition(inti).ConditionCodeDescription7
                objCAApprovalCondition.ConditionType = msPermit.CAApprovalCondition(inti).ConditionType
                objCAApprovalCondition.CRNumber = msPermit.CAApprovalCondition(inti).CRNumber
                objCAApprovalCondition.JobNumber = msPermit.CAApprovalCondition(inti).JobNumber
                ' Stored sequence numbers are shifted up by one in memory, so a stored 0 shows as
                ' 1.
                objCAApprovalCondition.SequenceNumber = msPermit.CAApprovalCondition(inti).SequenceNumber + 1
                objCAApprovalCondition.TaskID = msPermit.CAApprovalCondition(inti).TaskID
                objCAApprovalCondition.TimeStamp = msPermit.CAApprovalCondition(inti).TimeStamp
                objCAApprovalCondition.UserID = msPermit.CAApprovalCondition(inti).UserID
                mobjCAApprovalConditions.Add(objCAApprovalCondition)
                objCAApprovalCondition = Nothing
            Next
        End If
        objCAApprovalCondition = Nothing

        mobjREApprovalConditions.Clear()
        If Not msPermit.REApprovalCondition Is Nothing Then
            For intj = 0 To msPermit.REApprovalCondition.Length - 1
                objREApprovalCondition = New PermitApprovalCondition
                objREApprovalCondition.AgencyCode = msPermit.REApprovalCondition(intj).AgencyCode
                objREApprovalCondition.ConditionCode = msPermit.REApprovalCondition(intj).ConditionCode
                objREApprovalCondition.CompleteIndicator = msPermit.REApprovalCondition(intj).CompleteIndicator
                objREApprovalCondition.ConditionCodeDescription1 = msPermit.REApprovalCondition(intj).ConditionCodeDescription1
                objREApprovalCondition.ConditionCodeDescription2 = msPermit.REApprovalCondition(intj).ConditionCodeDescription2
                objREApprovalCondition.ConditionCodeDescription3 = msPermit.REApprovalCondition(intj).ConditionCodeDescription3
                objREApprovalCondition.ConditionCodeDescription4 = msPermit.REApprovalCondition(intj).ConditionCodeDescription4
                objREApprovalCondition.ConditionCodeDescription5 = msPermit.REApprovalCondition(intj).ConditionCodeDescription5
                objREApprovalCondition.ConditionCodeDescription6 = msPermit.REApprovalCondition(intj).ConditionCodeDescription6
                objREApprovalCondition.ConditionCodeDescription7 = msPermit.REApprovalCondition(intj).ConditionCodeDescription7
                objREApprovalCondition.ConditionType = msPermit.REApprovalCondition(intj).ConditionType
                objREApprovalCondition.CRNumber = msPermit.REApprovalCondition(intj).CRNumber
                objREApprovalCondition.JobNumber = msPermit.REApprovalCondition(intj).JobNumber
                objREApprovalCondition.SequenceNumber = msPermit.REApprovalCondition(intj).SequenceNumber + 1
                objREApprovalCondition.TaskID = msPermit.REApprovalCondition(intj).TaskID
                objREApprovalCondition.TimeStamp = msPermit.REApprovalCondition(intj).TimeStamp
                objREApprovalCondition.UserID = msPermit.REApprovalCondition(intj).UserID
                mobjREApprovalConditions.Add(objREApprovalCondition)
                objREApprovalCondition = Nothing
            Next
        End If
        objREApprovalCondition = Nothing

        mobjSCApprovalConditions.Clear()
        If Not msPermit.SCApprovalCondition Is Nothing Then
            For intk = 0 To msPermit.SCApprovalCondition.Length - 1
                objSCApprovalCondition = New PermitApprovalCondition
                objSCApprovalCondition.AgencyCode = msPermit.SCApprovalCondition(intk).AgencyCode
                objSCApprovalCondition.ConditionCode = msPermit.SCApprovalCondition(intk).ConditionCode
                objSCApprovalCondition.CompleteIndicator = msPermit.SCApprovalCondition(intk).CompleteIndicator
                objSCApprovalCondition.ConditionCodeDescription1 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription1
                objSCApprovalCondition.ConditionCodeDescription2 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription2
                objSCApprovalCondition.ConditionCodeDescription3 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription3
                objSCApprovalCondition.ConditionCodeDescription4 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription4
                objSCApprovalCondition.ConditionCodeDescription5 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription5
                objSCApprovalCondition.ConditionCodeDescription6 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription6
                objSCApprovalCondition.ConditionCodeDescription7 = msPermit.SCApprovalCondition(intk).ConditionCodeDescription7
                objSCApprovalCondition.ConditionType = msPermit.SCApprovalCondition(intk).ConditionType
                objSCApprovalCondition.CRNumber = msPermit.SCApprovalCondition(intk).CRNumber
                objSCApprovalCondition.JobNumber = msPermit.SCApprovalCondition(intk).JobNumber
                objSCApprovalCondition.SequenceNumber = msPermit.SCApprovalCondition(intk).SequenceNumber + 1
                objSCApprovalCondition.TaskID = msPermit.SCApprovalCondition(intk).TaskID
                objSCApprovalCondition.TimeStamp = msPermit.SCApprovalCondition(intk).TimeStamp
                objSCApprovalCondition.UserID = msPermit.SCApprovalCondition(intk).UserID
                mobjSCApprovalConditions.Add(objSCApprovalCondition)
                objSCApprovalCondition = Nothing
            Next
        End If
        objSCApprovalCondition = Nothing

    End Sub

    ''' <summary>
    ''' Rollback restores from msPermit, which holds what was last loaded or last sent by Save or
    ''' Update, not necessarily what is stored. Before any load it resets every field to the
    ''' structure's defaults.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Removes the record identified by the current job number, CR number and user ID.
    ''' </summary>
    Public Sub Delete()
        Try


            Dim f As New QuareVel.DC.PermitDC
            Dim c As QuareVel.Shared.Interfaces.IPermit = f
            ' Delete raises no change event and leaves the fields, lists and dirty flag as they
            ' were.
            c.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
            f = Nothing
            c = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save()

        Dim c As QuareVel.Shared.Interfaces.IPermit
        Dim intk As Integer
        Dim objIPermitApprovalCondition As QuareVel.Shared.Structures.structPermitApprovalCondition
        Dim objCAApprovalCondition As PermitApprovalCondition
        Dim objREApprovalCondition As PermitApprovalCondition
        Dim objSCApprovalCondition As PermitApprovalCondition
        Try

            ' Save does nothing, raises no event and reports no error when any rule is broken or
            ' the object is not dirty. Update has neither check.
            If Me.mobjRules.Count = 0 AndAlso Me.mblnDirty Then
                'Assign the properties
                msPermit.JobNumber = mstrJobNumber
                msPermit.CRNumber = mstrCRNumber
                msPermit.UserID = mstrUserID
                msPermit.PermitNumber = mstrPermitNumber
                msPermit.CertificateNumber = mstrCertificateNumber
                msPermit.PermitApprovalDate = mdtePermitApprovalDate
                msPermit.CertificateApprovalDate = mdteCertificateApprovalDate
                msPermit.OriginalApprovalDate = mdteOriginalApprovalDate
                msPermit.PermitValidityStartDate = mdtePermitValidityStartDate
                msPermit.PermitValidityEndDate = mdtePermitValidityEndDate
                msPermit.CAApprovalDateTime = mdteCAApprovalDateTime
                msPermit.PermitApprovalDateTime = mdtePermitApprovalDateTime
                msPermit.CompleteIndicator = mbolCompleteIndicator
                msPermit.TaskID = mstrTaskID
                msPermit.TimeStamp = mdteTimeStamp

                'CA
                intk = 0
                ' An empty list gives ReDim (-1), which is a zero-length array. Items that are
                ' Nothing are skipped but still counted, so each one leaves a default-valued slot
                ' at the end of the array.
                ReDim msPermit.CAApprovalCondition(Me.mobjCAApprovalConditions.Count - 1)
                For Each objCAApprovalCondition In Me.mobjCAApprovalConditions
                    If Not objCAApprovalCondition Is Nothing Then
                        objIPermitApprovalCondition.AgencyCode = objCAApprovalCondition.AgencyCode
                        objIPermitApprovalCondition.ConditionCode = objCAApprovalCondition.ConditionCode
                        objIPermitApprovalCondition.CompleteIndicator = objCAApprovalCondition.CompleteIndicator
                        objIPermitApprovalCondition.ConditionCodeDescription1 = objCAApprovalCondition.ConditionCodeDescription1
                        objIPermitApprovalCondition.ConditionCodeDescription2 = objCAApprovalCondition.ConditionCodeDescription2
                        objIPermitApprovalCondition.ConditionCodeDescription3 = objCAApprovalCondition.ConditionCodeDescription3
                        objIPermitApprovalCondition.ConditionCodeDescription4 = objCAApprovalCondition.ConditionCodeDescription4
                        objIPermitApprovalCondition.ConditionCodeDescription5 = objCAApprovalCondition.ConditionCodeDescription5
                        objIPermitApprovalCondition.ConditionCodeDescription6 = objCAApprovalCondition.ConditionCodeDescription6
                        objIPermitApprovalCondition.ConditionCodeDescription7 = objCAApprovalCondition.ConditionCodeDescription7
                        objIPermitApprovalCondition.ConditionType = objCAApprovalCondition.ConditionType
                        objIPermitApprovalCondition.CRNumber = objCAApprovalCondition.CRNumber
                        objIPermitApprovalCondition.JobNumber = objCAApprovalCondition.JobNumber
                        objIPermitApprovalCondition.SequenceNumber = objCAApprovalCondition.SequenceNumber - 1
                        objIPermitApprovalCondition.TaskID = objCAApprovalCondition.TaskID
                        objIPermitApprovalCondition.TimeStamp = objCAApprovalCondition.TimeStamp
                        objIPermitApprovalCondition.UserID = objCAApprovalCondition.UserID
                        msPermit.CAApprovalCondition(intk) = objIPermitApprovalCondition
                        ' The structure is copied into the array slot on assignment. Resetting it
                        ' to Nothing clears every field, so nothing carries over to the next item.
                        objIPermitApprovalCondition = Nothing
                        intk = intk + 1
                    End If
                Next
                objIPermitApprovalCondition = Nothing

                'RE
                intk = 0
                ReDim msPermit.REApprovalCondition(Me.mobjREApprovalConditions.Count - 1)
                For Each objREApprovalCondition In Me.mobjREApprovalConditions
                    If Not objREApprovalCondition Is Nothing Then
                        objIPermitApprovalCondition.AgencyCode = objREApprovalCondition.AgencyCode
                        objIPermitApprovalCondition.ConditionCode = objREApprovalCondition.ConditionCode
                        objIPermitApprovalCondition.CompleteIndicator = objREApprovalCondition.CompleteIndicator
                        objIPermitApprovalCondition.ConditionCodeDescription1 = objREApprovalCondition.ConditionCodeDescription1
                        objIPermitApprovalCondition.ConditionCodeDescription2 = objREApprovalCondition.ConditionCodeDescription2
                        objIPermitApprovalCondition.ConditionCodeDescription3 = objREApprovalCondition.ConditionCodeDescription3
                        objIPermitApprovalCondition.ConditionCodeDescription4 = objREApprovalCondition.ConditionCodeDescription4
                        objIPermitApprovalCondition.ConditionCodeDescription5 = objREApprovalCondition.ConditionCodeDescription5
                        objIPermitApprovalCondition.ConditionCodeDescription6 = objREApprovalCondition.ConditionCodeDescription6
                        objIPermitApprovalCondition.ConditionCodeDescription7 = objREApprovalCondition.ConditionCodeDescription7
                        objIPermitApprovalCondition.ConditionType = objREApprovalCondition.ConditionType
                        objIPermitApprovalCondition.CRNumber = objREApprovalCondition.CRNumber
                        objIPermitApprovalCondition.JobNumber = objREApprovalCondition.JobNumber
                        objIPermitApprovalCondition.SequenceNumber = objREApprovalCondition.SequenceNumber - 1
                        objIPermitApprovalCondition.TaskID = objREApprovalCondition.TaskID
                        objIPermitApprovalCondition.TimeStamp = objREApprovalCondition.TimeStamp
                        objIPermitApprovalCondition.UserID = objREApprovalCondition.UserID
                        msPermit.REApprovalCondition(intk) = objIPermitApprovalCondition
                        objIPermitApprovalCondition = Nothing
                        intk = intk + 1
                    End If
                Next
                objIPermitApprovalCondition = Nothing

                'SC
                intk = 0
                ReDim msPermit.SCApprovalCondition(Me.mobjSCApprovalConditions.Count - 1)
                For Each objSCApprovalCondition In Me.mobjSCApprovalConditions
                    If Not objSCApprovalCondition Is Nothing Then
                        objIPermitApprovalCondition.AgencyCode = objSCApprovalCondition.AgencyCode
                        objIPermitApprovalCondition.ConditionCode = objSCApprovalCondition.ConditionCode
                        objIPermitApprovalCondition.CompleteIndicator = objSCApprovalCondition.CompleteIndicator
                        objIPermitApprovalCondition.ConditionCodeDescription1 = objSCApprovalCondition.ConditionCodeDescription1
                        objIPermitApprovalCondition.ConditionCodeDescription2 = objSCApprovalCondition.ConditionCodeDescription2
                        objIPermitApprovalCondition.ConditionCodeDescription3 = objSCApprovalCondition.ConditionCodeDescription3
                        objIPermitApprovalCondition.ConditionCodeDescription4 = objSCApprovalCondition.ConditionCodeDescription4
                        objIPermitApprovalCondition.ConditionCodeDescription5 = objSCApprovalCondition.ConditionCodeDescription5
                        objIPermitApprovalCondition.ConditionCodeDescription6 = objSCApprovalCondition.ConditionCodeDescription6
                        objIPermitApprovalCondition.ConditionCodeDescription7 = objSCApprovalCondition.ConditionCodeDescription7
                        objIPermitApprovalCondition.ConditionType = objSCApprovalCondition.ConditionType
                        objIPermitApprovalCondition.CRNumber = objSCApprovalCondition.CRNumber
                        objIPermitApprovalCondition.JobNumber = objSCApprovalCondition.JobNumber
                        objIPermitApprovalCondition.SequenceNumber = objSCApprovalCondition.SequenceNumber - 1
                        objIPermitApprovalCondition.TaskID = objSCApprovalCondition.TaskID
                        objIPermitApprovalCondition.TimeStamp = objSCApprovalCondition.TimeStamp
                        objIPermitApprovalCondition.UserID = objSCApprovalCondition.UserID
                        msPermit.SCApprovalCondition(intk) = objIPermitApprovalCondition
                        objIPermitApprovalCondition = Nothing
                        intk = intk + 1
                    End If
                Next
                objIPermitApprovalCondition = Nothing

                intk = 0

                c = New QuareVel.DC.PermitDC
                c.Save(msPermit)
                c = Nothing

                'raise CHANGE event
                CallChangedEvent(Me, New ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                ' Cleared only after both the data call and the SAVE event. If the data call
                ' throws, no event is raised and the object stays dirty. Handlers of the event
                ' still see the object as dirty.
                mblnDirty = False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Always sends to the data component, whatever the broken rules or the dirty flag. It rebuilds
    ''' the snapshot and renumbers every condition first.
    ''' </summary>
    Public Sub Update()

        Dim c As QuareVel.Shared.Interfaces.IPermit
        Dim Org_UserID As String = mstrUserID
        Dim Org_CRNumber As String = mstrCRNumber
        Dim New_UserID As String = mstrUserID
        Dim intj As Integer
        Dim intk As Integer
        Dim objIPermitApprovalCondition As QuareVel.Shared.Structures.structPermitApprovalCondition
        Dim objCAApprovalCondition As PermitApprovalCondition
        Dim objREApprovalCondition As PermitApprovalCondition
        Dim objSCApprovalCondition As PermitApprovalCondition

        'Assign the values
        msPermit.JobNumber = mstrJobNumber
        msPermit.CRNumber = mstrCRNumber
        msPermit.UserID = mstrUserID
        msPermit.PermitNumber = mstrPermitNumber
        msPermit.CertificateNumber = mstrCertificateNumber
        msPermit.PermitApprovalDate = mdtePermitApprovalDate
        msPermit.CertificateApprovalDate = mdteCertificateApprovalDate
        msPermit.OriginalApprovalDate = mdteOriginalApprovalDate
        msPermit.PermitValidityStartDate = mdtePermitValidityStartDate
        msPermit.PermitValidityEndDate = mdtePermitValidityEndDate
        msPermit.CAApprovalDateTime = mdteCAApprovalDateTime
        msPermit.PermitApprovalDateTime = mdtePermitApprovalDateTime
        msPermit.CompleteIndicator = mbolCompleteIndicator
        msPermit.TaskID = mstrTaskID
        msPermit.TimeStamp = mdteTimeStamp

        'CA
        intj = 0
        intk = 0
        ' Sized from Count, including Nothing items, so skipped entries leave trailing default
        ' slots. An empty list yields a zero-length array.
        ReDim msPermit.CAApprovalCondition(Me.mobjCAApprovalConditions.Count - 1)
        For Each objCAApprovalCondition In Me.mobjCAApprovalConditions
            If Not objCAApprovalCondition Is Nothing Then
                objIPermitApprovalCondition.AgencyCode = objCAApprovalCondition.AgencyCode
                objIPermitApprovalCondition.ConditionCode = objCAApprovalCondition.ConditionCode
                objIPermitApprovalCondition.CompleteIndicator = objCAApprovalCondition.CompleteIndicator
                objIPermitApprovalCondition.ConditionCodeDescription1 = objCAApprovalCondition.ConditionCodeDescription1
                objIPermitApprovalCondition.ConditionCodeDescription2 = objCAApprovalCondition.ConditionCodeDescription2
                objIPermitApprovalCondition.ConditionCodeDescription3 = objCAApprovalCondition.ConditionCodeDescription3
                objIPermitApprovalCondition.ConditionCodeDescription4 = objCAApprovalCondition.ConditionCodeDescription4
                objIPermitApprovalCondition.ConditionCodeDescription5 = objCAApprovalCondition.ConditionCodeDescription5
                objIPermitApprovalCondition.ConditionCodeDescription6 = objCAApprovalCondition.ConditionCodeDescription6
                objIPermitApprovalCondition.ConditionCodeDescription7 = objCAApprovalCondition.ConditionCodeDescription7
                ' Update stamps each array with a fixed type ("CAA", "REF", "SCA"), whatever
                ' ConditionType the item holds. Save, by contrast, copies the item's own
                ' ConditionType.
                objIPermitApprovalCondition.ConditionType = "CAA"
                objIPermitApprovalCondition.CRNumber = objCAApprovalCondition.CRNumber
                objIPermitApprovalCondition.JobNumber = objCAApprovalCondition.JobNumber
                objIPermitApprovalCondition.UserID = objCAApprovalCondition.UserID
                ' intk is reset only once, before the CA loop, so sequence numbers run on across
                ' all three arrays. For example, 2 CA, 3 RE and 1 SC conditions are numbered 1-2,
                ' 3-5 and 6. Only intj restarts for each array.
                objIPermitApprovalCondition.SequenceNumber = intk + 1
                objIPermitApprovalCondition.TaskID = objCAApprovalCondition.TaskID
                objIPermitApprovalCondition.TimeStamp = objCAApprovalCondition.TimeStamp
                msPermit.CAApprovalCondition(intj) = objIPermitApprovalCondition
                objIPermitApprovalCondition = Nothing
                intj = intj + 1
                intk = intk + 1
            End If
        Next
        objIPermitApprovalCondition = Nothing

        intj = 0
        ReDim msPermit.REApprovalCondition(Me.mobjREApprovalConditions.Count - 1)
        For Each objREApprovalCondition In Me.mobjREApprovalConditions
            If Not objREApprovalCondition Is Nothing Then
                objIPermitApprovalCondition.AgencyCode = objREApprovalCondition.AgencyCode
                objIPermitApprovalCondition.ConditionCode = objREApprovalCondition.ConditionCode
                objIPermitApprovalCondition.CompleteIndicator = objREApprovalCondition.CompleteIndicator
                objIPermitApprovalCondition.ConditionCodeDescription1 = objREApprovalCondition.ConditionCodeDescription1
                objIPermitApprovalCondition.ConditionCodeDescription2 = objREApprovalCondition.ConditionCodeDescription2
                objIPermitApprovalCondition.ConditionCodeDescription3 = objREApprovalCondition.ConditionCodeDescription3
                objIPermitApprovalCondition.ConditionCodeDescription4 = objREApprovalCondition.ConditionCodeDescription4
                objIPermitApprovalCondition.ConditionCodeDescription5 = objREApprovalCondition.ConditionCodeDescription5
                objIPermitApprovalCondition.ConditionCodeDescription6 = objREApprovalCondition.ConditionCodeDescription6
                objIPermitApprovalCondition.ConditionCodeDescription7 = objREApprovalCondition.ConditionCodeDescription7
                objIPermitApprovalCondition.ConditionType = "REF"
                objIPermitApprovalCondition.CRNumber = objREApprovalCondition.CRNumber
                objIPermitApprovalCondition.JobNumber = objREApprovalCondition.JobNumber
                objIPermitApprovalCondition.SequenceNumber = intk + 1
                objIPermitApprovalCondition.TaskID = objREApprovalCondition.TaskID
                objIPermitApprovalCondition.TimeStamp = objREApprovalCondition.TimeStamp
                objIPermitApprovalCondition.UserID = objREApprovalCondition.UserID
                msPermit.REApprovalCondition(intj) = objIPermitApprovalCondition
                objIPermitApprovalCondition = Nothing
                intj = intj + 1
                intk = intk + 1
            End If
        Next
        objIPermitApprovalCondition = Nothing

        intj = 0
        ReDim msPermit.SCApprovalCondition(Me.mobjSCApprovalConditions.Count - 1)
        For Each objSCApprovalCondition In Me.mobjSCApprovalConditions
            If Not objSCApprovalCondition Is Nothing Then
                objIPermitApprovalCondition.AgencyCode = objSCApprovalCondition.AgencyCode
                objIPermitApprovalCondition.ConditionCode = objSCApprovalCondition.ConditionCode
                objIPermitApprovalCondition.CompleteIndicator = objSCApprovalCondition.CompleteIndicator
                objIPermitApprovalCondition.ConditionCodeDescription1 = objSCApprovalCondition.ConditionCodeDescription1
                objIPermitApprovalCondition.ConditionCodeDescription2 = objSCApprovalCondition.ConditionCodeDescription2
                objIPermitApprovalCondition.ConditionCodeDescription3 = objSCApprovalCondition.ConditionCodeDescription3
                objIPermitApprovalCondition.ConditionCodeDescription4 = objSCApprovalCondition.ConditionCodeDescription4
                objIPermitApprovalCondition.ConditionCodeDescription5 = objSCApprovalCondition.ConditionCodeDescription5
                objIPermitApprovalCondition.ConditionCodeDescription6 = objSCApprovalCondition.ConditionCodeDescription6
                objIPermitApprovalCondition.ConditionCodeDescription7 = objSCApprovalCondition.ConditionCodeDescription7
                objIPermitApprovalCondition.ConditionType = "SCA"
                objIPermitApprovalCondition.CRNumber = objSCApprovalCondition.CRNumber
                objIPermitApprovalCondition.JobNumber = objSCApprovalCondition.JobNumber
                objIPermitApprovalCondition.SequenceNumber = intk + 1
                objIPermitApprovalCondition.TaskID = objSCApprovalCondition.TaskID
                objIPermitApprovalCondition.TimeStamp = objSCApprovalCondition.TimeStamp
                objIPermitApprovalCondition.UserID = objSCApprovalCondition.UserID
                msPermit.SCApprovalCondition(intj) = objIPermitApprovalCondition
                objIPermitApprovalCondition = Nothing
                intj = intj + 1
                intk = intk + 1
            End If
        Next
        objIPermitApprovalCondition = Nothing

        intj = 0

        c = New QuareVel.DC.PermitDC
        ' The record is identified by the current key fields, the same ones just copied into the
        ' snapshot.
        c.Update(msPermit, mstrJobNumber, mstrCRNumber, mstrUserID)
        c = Nothing

        'Raise CHANGE event
        CallChangedEvent(Me, New ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.UPDATE))
        ' Cleared only after the UPDATE event. If the data call throws, the flag is left as it
        ' was.
        mblnDirty = False
    End Sub

#End Region

End Class
