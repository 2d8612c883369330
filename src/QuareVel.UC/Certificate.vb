' Wraps a certificate record as an editable business object. It holds header fields plus two child
' collections, and moves them to and from a flat structure exchanged with a CertificateDC data
' component. LoadRecord fetches that structure by job number, CR number and user ID, and
' LoadObject copies it into the private fields and rebuilds both collections. Save and Update do
' the reverse copy and hand the structure back, but only when no broken rules remain and the
' object is marked dirty; afterwards they raise a change notification and clear the dirty flag.
' The structure in msCertificate is the one snapshot shared by all these paths, so Rollback simply
' replays LoadObject from whatever it last held, and Delete works from the three key fields alone.
Imports TradEConnectUC

Public Class Certificate
    Inherits BusinessBase

#Region "Declarations"
    ''' <summary>
    ''' Event that passes a BusinessErrors object to its subscribers.
    ''' </summary>
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Snapshot shared by every load and store path: LoadRecord fills it, LoadObject reads it, and
    ''' Save and Update overwrite it before sending it out, so Rollback restores whatever it held
    ''' last, whether loaded or sent.
    ''' </summary>
    Private msCertificate As QuareVel.Shared.Structures.structCertificate

    ''' <summary>
    ''' Backing fields for the three key parts; LoadRecord, Delete and both store paths pass these
    ''' straight to the data component, so they must be set, through a property or a constructor,
    ''' before any of those calls.
    ''' </summary>
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrApplicationProductType As String = ""
    Private mintEntryYear As Integer = 0
    Private mstrGSPDonorCountry As String = ""
    Private mintPreferenceContentPercent As Integer = 0
    Private mstrCurrencyCode As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Holds the default Date value until a load or the property sets it.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' Both child collections are created once here; LoadObject clears and refills these same
    ''' instances, and only the CertificateDetails and CertificateDetailsOthers setters can swap in
    ''' another collection.
    ''' </summary>
    Private mobjCertificateDetails As New CertificateDetailsS
    Private mobjCertificateDetailsOthers As New CertificateDetailsOthersS

#End Region

#Region "Properties"
    <Business.Rules.Base.Attributes.NotNull()> <Business.Rules.Base.Attributes.MaxLength(12)> <Business.Rules.Base.Attributes.DisplayName("Job Number")> <Business.Rules.Base.Attributes.NotEmpty()> Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' The value is stored first and checked afterwards, so a value breaking NotEmpty or
            ' MaxLength(12) is kept and only recorded by Validate; while Loading is true no check
            ' runs at all.
            mstrJobNumber = Value
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLength(20)> <Business.Rules.Base.Attributes.NotEmpty()> <Business.Rules.Base.Attributes.DisplayName("CR Number")> <Business.Rules.Base.Attributes.NotNull()> Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("User ID")> <Business.Rules.Base.Attributes.NotNull()> <Business.Rules.Base.Attributes.MaxLength(18)> <Business.Rules.Base.Attributes.NotEmpty()> Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Application Product Type")> <Business.Rules.Base.Attributes.MaxLength(2)> Public Property ApplicationProductType() As String
        Get
            Return mstrApplicationProductType
        End Get
        Set(ByVal Value As String)
            ' Only the stored value is trimmed in the comparison: with "AB " stored, setting "AB"
            ' does nothing and skips validation, while setting "AB " again assigns and validates,
            ' because "AB" differs from "AB ".
            If (Trim(mstrApplicationProductType) <> Value) Then
                mstrApplicationProductType = Value
                If Not Loading Then
                    Validate("ApplicationProductType")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLength(4)> <Business.Rules.Base.Attributes.DisplayName("Entry Year")> Public Property EntryYear() As Integer
        Get
            Return mintEntryYear
        End Get
        Set(ByVal Value As Integer)
            ' Integer setters skip both assignment and validation when the value is unchanged, so
            ' setting 5 twice validates only once.
            If mintEntryYear <> Value Then
                mintEntryYear = Value
                If Not Loading Then
                    Validate("EntryYear")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.MaxLength(2)> <Business.Rules.Base.Attributes.DisplayName("GSP Donor Country")> Public Property GSPDonorCountry() As String
        Get
            Return mstrGSPDonorCountry
        End Get
        Set(ByVal Value As String)
            If (Trim(mstrGSPDonorCountry) <> Value) Then
                mstrGSPDonorCountry = Value
                If Not Loading Then
                    Validate("GSPDonorCountry")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Preference Content Percent")> <Business.Rules.Base.Attributes.MaxLength(3)> Public Property PreferenceContentPercent() As Integer
        Get
            Return mintPreferenceContentPercent
        End Get
        Set(ByVal Value As Integer)
            If mintPreferenceContentPercent <> Value Then
                mintPreferenceContentPercent = Value
                If Not Loading Then
                    Validate("PreferenceContentPercent")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Currency Code")> <Business.Rules.Base.Attributes.MaxLength(3)> Public Property CurrencyCode() As String
        Get
            Return mstrCurrencyCode
        End Get
        Set(ByVal Value As String)
            If (Trim(mstrCurrencyCode) <> Value) Then
                mstrCurrencyCode = Value
                If Not Loading Then
                    Validate("CurrencyCode")
                End If
            End If
        End Set
    End Property


    <Business.Rules.Base.Attributes.DisplayName("Complete Indicator")> Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike the validated properties, CompleteIndicator and TimeStamp assign without any
            ' Validate call and without touching the dirty flag.
            mbolCompleteIndicator = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Task ID")> <Business.Rules.Base.Attributes.MaxLength(10)> Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If (Trim(mstrTaskID) <> Value) Then
                mstrTaskID = Value
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Time Stamp")> Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Certificate Details")> Public Property CertificateDetails() As CertificateDetailsS
        Get
            Return mobjCertificateDetails
        End Get
        Set(ByVal Value As CertificateDetailsS)
            mobjCertificateDetails = Value
            ' Replacing a whole collection marks the object dirty outside loading, which Save and
            ' Update require; editing items inside the existing collection does not pass through
            ' this setter.
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Certificate Details Others")> Public Property CertificateDetailsOthers() As CertificateDetailsOthersS
        Get
            Return mobjCertificateDetailsOthers
        End Get
        Set(ByVal Value As CertificateDetailsOthersS)
            mobjCertificateDetailsOthers = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property


    ''' <summary>
    ''' Key is separate from the job, CR and user key parts; it comes from the one-argument
    ''' constructor or this property and is what ToString returns.
    ''' </summary>
    Private mstrKey As String = ""
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            Me.mstrKey = Value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        ' Only this constructor registers a broken JobNumber rule, so mobjRules.Count starts above
        ' zero and Save or Update do nothing while the rules collection still holds it.
        MyBase.New()
        mobjRules = New BrokenRules()
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Stores the three key parts directly into the backing fields, bypassing the setters, so no
    ''' validation runs and no broken rule is registered; LoadRecord can then use them to fetch the
    ''' rest.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        mobjRules = New BrokenRules()
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub

    ''' <summary>
    ''' Creates an object carrying only Key; the three key fields stay empty, so LoadRecord or
    ''' Delete would send empty strings.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        mobjRules = New BrokenRules()
        Me.mstrKey = strKey
    End Sub

    ''' <summary>
    ''' Returns Key, so the object shows as its key wherever it is converted to text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

#End Region

#Region "Methods"

    Public Sub LoadRecord()
        Try
            ' A new data component is created per call and released right after use; Load returns
            ' the whole certificate structure, including both detail arrays.
            Dim mobjCertificate As QuareVel.Shared.Interfaces.ICertificate = New QuareVel.DC.CertificateDC()
            msCertificate = mobjCertificate.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            mobjCertificate = Nothing
            ' LoadObject must run after msCertificate is replaced, otherwise the fields would
            ' still reflect the previous snapshot.
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the snapshot into the backing fields rather than the properties, so the header copy
    ''' runs no Validate and does not touch the dirty flag.
    ''' </summary>
    Private Sub LoadObject()
        Dim intIndex As Integer
        Dim objCertificateDetails As CertificateDetails
        Dim objCertificateDetailsOthers As CertificateDetailsOthers

        mstrJobNumber = msCertificate.JobNumber
        mstrCRNumber = msCertificate.CRNumber
        mstrUserID = msCertificate.UserID
        mstrApplicationProductType = msCertificate.ApplicationProductType
        mintEntryYear = msCertificate.EntryYear
        mstrGSPDonorCountry = msCertificate.GSPDonorCountry
        mintPreferenceContentPercent = msCertificate.PreferenceContentPercent
        mstrCurrencyCode = msCertificate.CurrencyCode
        mbolCompleteIndicator = msCertificate.CompleteIndicator
        mstrTaskID = msCertificate.TaskID
        mdteTimeStamp = msCertificate.TimeStamp

        ' Clearing first means a reload replaces items rather than appending them; if the
        ' snapshot's array is Nothing the collection simply ends up empty.
        mobjCertificateDetails.Clear()
        If (Not (msCertificate.CertificateDetails) Is Nothing) Then
            ' Each array element becomes a new CertificateDetails object in array order, so a
            ' three-element array yields three items in the same sequence.
            For intIndex = 0 To msCertificate.CertificateDetails.Length - 1
                objCertificateDetails = New CertificateDetails
                objCertificateDetails.JobNumber = msCertificate.CertificateDetails(intIndex).JobNumber
                objCertificateDetails.CRNumber = msCertificate.CertificateDetails(intIndex).CRNumber
                objCertificateDetails.UserID = msCertificate.CertificateDetails(intIndex).UserID
                objCertificateDetails.SequenceNumber = msCertificate.CertificateDetails(intIndex).SequenceNumber
                objCertificateDetails.CertificateType = msCertificate.CertificateDetails(intIndex).CertificateType
                objCertificateDetails.CopiesNumeric = msCertificate.CertificateDetails(intIndex).CopiesNumeric
                objCertificateDetails.CompleteIndicator = msCertificate.CertificateDetails(intIndex).CompleteIndicator
                objCertificateDetails.TaskID = msCertificate.CertificateDetails(intIndex).TaskID
                objCertificateDetails.TimeStamp = msCertificate.CertificateDetails(intIndex).TimeStamp
                mobjCertificateDetails.Add(objCertificateDetails)
                objCertificateDetails = Nothing
            Next intIndex
        End If
        objCertificateDetails = Nothing
        ' Assigning Nothing to an Integer sets it to 0 before the second loop reuses it as its
        ' counter.
        intIndex = Nothing

        ' The Others collection follows the same clear-then-rebuild rule, copying DetailsType and
        ' DetailsItem where the first loop copies CertificateType and CopiesNumeric.
        mobjCertificateDetailsOthers.Clear()
        If (Not (msCertificate.CertificateDetailsOthers) Is Nothing) Then
            For intIndex = 0 To msCertificate.CertificateDetailsOthers.Length - 1
                objCertificateDetailsOthers = New CertificateDetailsOthers
                objCertificateDetailsOthers.JobNumber = msCertificate.CertificateDetailsOthers(intIndex).JobNumber
                objCertificateDetailsOthers.CRNumber = msCertificate.CertificateDetailsOthers(intIndex).CRNumber
                objCertificateDetailsOthers.UserID = msCertificate.CertificateDetailsOthers(intIndex).UserID
                objCertificateDetailsOthers.DetailsType = msCertificate.CertificateDetailsOthers(intIndex).DetailsType
                objCertificateDetailsOthers.SequenceNumber = msCertificate.CertificateDetailsOthers(intIndex).SequenceNumber
                objCertificateDetailsOthers.DetailsItem = msCertificate.CertificateDetailsOthers(intIndex).DetailsItem
                objCertificateDetailsOthers.CompleteIndicator = msCertificate.CertificateDetailsOthers(intIndex).CompleteIndicator
                objCertificateDetailsOthers.TaskID = msCertificate.CertificateDetailsOthers(intIndex).TaskID
                objCertificateDetailsOthers.TimeStamp = msCertificate.CertificateDetailsOthers(intIndex).TimeStamp
                mobjCertificateDetailsOthers.Add(objCertificateDetailsOthers)
                objCertificateDetailsOthers = Nothing
            Next intIndex
        End If
        objCertificateDetailsOthers = Nothing

    End Sub

    ''' <summary>
    ''' Rollback does not contact the data component; it replays LoadObject from msCertificate,
    ''' which holds the last loaded structure or the one last prepared by Save or Update, even if
    ''' the data component call that followed then failed.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    Public Sub Delete()
        Try
            Dim mobjPermit As QuareVel.Shared.Interfaces.ICertificate = New QuareVel.DC.CertificateDC()
            ' Uses only the three key fields; it ignores broken rules and the dirty flag, raises
            ' no change event and leaves the in-memory fields and collections as they were.
            mobjPermit.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
            mobjPermit = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a complete snapshot, header plus both child arrays, from the current fields and
    ''' collections and hands it to a new CertificateDC in one call.
    ''' </summary>
    Public Sub Save()
        Try
            ' Both conditions must hold, no broken rules and unsaved changes; otherwise Save
            ' returns silently without contacting the data component.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                Dim objPermit As QuareVel.Shared.Interfaces.ICertificate
                Dim intCounter As Integer

                ' The header is copied into the shared snapshot before the call, so msCertificate
                ' already reflects these values even if the save later throws.
                msCertificate.JobNumber = mstrJobNumber
                msCertificate.CRNumber = mstrCRNumber
                msCertificate.UserID = mstrUserID
                msCertificate.ApplicationProductType = mstrApplicationProductType
                msCertificate.EntryYear = mintEntryYear
                msCertificate.GSPDonorCountry = mstrGSPDonorCountry
                msCertificate.PreferenceContentPercent = mintPreferenceContentPercent
                msCertificate.CurrencyCode = mstrCurrencyCode
                msCertificate.CompleteIndicator = mbolCompleteIndicator
                msCertificate.TaskID = mstrTaskID
                msCertificate.TimeStamp = mdteTimeStamp

                Dim objCertificateDetails As QuareVel.Shared.Structures.structCertificateDetails
                Dim objCertDetails As CertificateDetails
                ' ReDim takes Count - 1 as the upper bound: 3 details give indices 0 to 2, and an
                ' empty collection gives ReDim (-1), a zero-length array rather than Nothing.
                ReDim msCertificate.CertificateDetails(mobjCertificateDetails.Count - 1)
                intCounter = 0
                ' intCounter tracks the array slot, so items are written in the collection's
                ' enumeration order, one slot per item, and the array is filled exactly.
                For Each objCertDetails In mobjCertificateDetails
                    objCertificateDetails = New QuareVel.Shared.Structures.structCertificateDetails
                    objCertificateDetails.JobNumber = objCertDetails.JobNumber
                    objCertificateDetails.CRNumber = objCertDetails.CRNumber
                    objCertificateDetails.UserID = objCertDetails.UserID
                    objCertificateDetails.SequenceNumber = objCertDetails.SequenceNumber
                    objCertificateDetails.CertificateType = objCertDetails.CertificateType
                    objCertificateDetails.CopiesNumeric = objCertDetails.CopiesNumeric
                    objCertificateDetails.CompleteIndicator = objCertDetails.CompleteIndicator
                    objCertificateDetails.TaskID = objCertDetails.TaskID
                    objCertificateDetails.TimeStamp = objCertDetails.TimeStamp
                    msCertificate.CertificateDetails(intCounter) = objCertificateDetails
                    objCertificateDetails = New QuareVel.Shared.Structures.structCertificateDetails
                    intCounter += 1
                Next objCertDetails
                objCertificateDetails = New QuareVel.Shared.Structures.structCertificateDetails

                Dim objCertificateDetailsOthers As QuareVel.Shared.Structures.structCertificateDetailsOthers
                Dim objCertDetailsOthers As CertificateDetailsOthers
                ' The Others array is sized the same way, so an empty collection is sent as a
                ' zero-length array.
                ReDim msCertificate.CertificateDetailsOthers(mobjCertificateDetailsOthers.Count - 1)
                intCounter = 0
                For Each objCertDetailsOthers In mobjCertificateDetailsOthers
                    objCertificateDetailsOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers
                    objCertificateDetailsOthers.JobNumber = objCertDetailsOthers.JobNumber
                    objCertificateDetailsOthers.CRNumber = objCertDetailsOthers.CRNumber
                    objCertificateDetailsOthers.UserID = objCertDetailsOthers.UserID
                    objCertificateDetailsOthers.DetailsType = objCertDetailsOthers.DetailsType
                    objCertificateDetailsOthers.SequenceNumber = objCertDetailsOthers.SequenceNumber
                    objCertificateDetailsOthers.DetailsItem = objCertDetailsOthers.DetailsItem
                    objCertificateDetailsOthers.CompleteIndicator = objCertDetailsOthers.CompleteIndicator
                    objCertificateDetailsOthers.TaskID = objCertDetailsOthers.TaskID
                    objCertificateDetailsOthers.TimeStamp = objCertDetailsOthers.TimeStamp
                    msCertificate.CertificateDetailsOthers(intCounter) = objCertificateDetailsOthers
                    objCertificateDetailsOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers
                    intCounter += 1
                Next objCertDetailsOthers

                objCertificateDetailsOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers
                objPermit = New QuareVel.DC.CertificateDC()
                objPermit.Save(msCertificate)
                objPermit = Nothing

                ' The change event is raised only after the data component returns; if Save
                ' throws, neither the event nor the dirty reset happens and the exception reaches
                ' the caller.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                ' Clearing the flag means a second Save without further changes does nothing.
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors Save in its guard and its array rebuilding, but also passes the key fields to the
    ''' data component beside the structure and raises Updated instead of Added.
    ''' </summary>
    Public Sub Update()
        Try
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                Dim intCounter As Integer
                Dim sJobNumber As String
                Dim sCRNumber As String
                Dim sUserID As String

                sJobNumber = mstrUserID
                sCRNumber = mstrCRNumber
                sUserID = mstrUserID

                ' Only non-key header fields are copied here; the key parts are written into the
                ' snapshot just before the data component call.
                msCertificate.ApplicationProductType = mstrApplicationProductType
                msCertificate.EntryYear = mintEntryYear
                msCertificate.GSPDonorCountry = mstrGSPDonorCountry
                msCertificate.PreferenceContentPercent = mintPreferenceContentPercent
                msCertificate.CurrencyCode = mstrCurrencyCode
                msCertificate.CompleteIndicator = mbolCompleteIndicator
                msCertificate.TaskID = mstrTaskID
                msCertificate.TimeStamp = mdteTimeStamp

                Dim objCertificateDetails As QuareVel.Shared.Structures.structCertificateDetails
                Dim objCertDetails As CertificateDetails
                ' The arrays are rebuilt from scratch on every update, so an item removed from a
                ' collection is simply absent from the array sent.
                ReDim msCertificate.CertificateDetails(mobjCertificateDetails.Count - 1)
                intCounter = 0
                For Each objCertDetails In mobjCertificateDetails
                    objCertificateDetails = New QuareVel.Shared.Structures.structCertificateDetails
                    objCertificateDetails.JobNumber = objCertDetails.JobNumber
                    objCertificateDetails.CRNumber = objCertDetails.CRNumber
                    objCertificateDetails.UserID = objCertDetails.UserID
                    objCertificateDetails.SequenceNumber = objCertDetails.SequenceNumber
                    objCertificateDetails.CertificateType = objCertDetails.CertificateType
                    objCertificateDetails.CopiesNumeric = objCertDetails.CopiesNumeric
                    objCertificateDetails.CompleteIndicator = objCertDetails.CompleteIndicator
                    objCertificateDetails.TaskID = objCertDetails.TaskID
                    objCertificateDetails.TimeStamp = objCertDetails.TimeStamp
                    msCertificate.CertificateDetails(intCounter) = objCertificateDetails
                    objCertificateDetails = New QuareVel.Shared.Structures.structCertificateDetails
                    intCounter += 1
                Next objCertDetails
                objCertificateDetails = New QuareVel.Shared.Structures.structCertificateDetails

                Dim objCertificateDetailsOthers As QuareVel.Shared.Structures.structCertificateDetailsOthers
                Dim objCertDetailsOthers As CertificateDetailsOthers
                ReDim msCertificate.CertificateDetailsOthers(mobjCertificateDetailsOthers.Count - 1)
                intCounter = 0
                For Each objCertDetailsOthers In mobjCertificateDetailsOthers
                    objCertificateDetailsOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers
                    objCertificateDetailsOthers.JobNumber = objCertDetailsOthers.JobNumber
                    objCertificateDetailsOthers.CRNumber = objCertDetailsOthers.CRNumber
                    objCertificateDetailsOthers.UserID = objCertDetailsOthers.UserID
                    objCertificateDetailsOthers.DetailsType = objCertDetailsOthers.DetailsType
                    objCertificateDetailsOthers.SequenceNumber = objCertDetailsOthers.SequenceNumber
                    objCertificateDetailsOthers.DetailsItem = objCertDetailsOthers.DetailsItem
                    objCertificateDetailsOthers.CompleteIndicator = objCertDetailsOthers.CompleteIndicator
                    objCertificateDetailsOthers.TaskID = objCertDetailsOthers.TaskID
                    objCertificateDetailsOthers.TimeStamp = objCertDetailsOthers.TimeStamp
                    msCertificate.CertificateDetailsOthers(intCounter) = objCertificateDetailsOthers
                    objCertificateDetailsOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers
                    intCounter += 1
                Next objCertDetailsOthers
                objCertificateDetailsOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers

                Dim objCertificate As QuareVel.Shared.Interfaces.ICertificate
                objCertificate = New QuareVel.DC.CertificateDC()
                ' The key travels as separate arguments taken from the current fields.
                msCertificate.JobNumber = mstrJobNumber
                msCertificate.CRNumber = mstrCRNumber
                msCertificate.UserID = mstrUserID
                ' If this call throws, the event and dirty reset below are skipped, while
                ' msCertificate keeps the values prepared above.
                objCertificate.Update(msCertificate, mstrJobNumber, mstrCRNumber, mstrUserID)
                objCertificate = Nothing

                ' Listeners receive Updated here and Added from Save, so they can tell which path
                ' completed.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                ' As in Save, clearing the flag makes a repeated Update without new changes a
                ' no-op.
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
