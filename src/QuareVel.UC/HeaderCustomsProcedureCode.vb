' Wraps one header customs procedure record as an editable business object: its key fields, codes,
' description, completion state and a collection of child processing codes. Most property setters
' store the value and then call Validate for that property, unless Loading is set. Save and Update
' write only when no rule is broken and the object is dirty. All persistence goes through
' HeaderCustomsProcedureCodeDC using the struct held in msHeaderCustomsProcedure. LoadRecord fills
' that struct and copies it into the fields, while Save and Update copy the fields back into it
' before calling the data component. Because Rollback re-copies from the same struct, it restores
' whatever was last loaded or last written.
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports TradEConnectUC
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities

Public Class HeaderCustomsProcedureCode
    Inherits BusinessBase

    Public Event Errs(ByVal obj As BusinessErrors)

#Region "Members"
    ''' <summary>
    ''' Transfer struct shared by load, save, update and rollback; it holds the values last read
    ''' from or last sent to the data component, which can differ from the current field values.
    ''' </summary>
    Private msHeaderCustomsProcedure As structHeaderCustomsProcedureCode
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrAdditionalProcedureCode As String = ""
    Private mstrCustomsProcedureCode As String = ""
    Private mstrCustomsProcedureShortCode As String = ""
    Private mstrDescription As String = ""
    ''' <summary>
    ''' LoadObject clears and refills this same instance rather than replacing it, so references to
    ''' the collection handed out earlier still see the reloaded children.
    ''' </summary>
    Private mobjHeaderCustomsProcessingCodes As New HeaderCustomsProcessingCodes
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing here is the DateTime default value (year 1, midnight), not a null.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing
#End Region

#Region "Readonly Properties"
    ''' <summary>
    ''' Dictionary key used by HeaderCustomsProcedureCodeMgr and returned by ToString; it is set on
    ''' its own and is not rebuilt when the key fields change.
    ''' </summary>
    Private mstrKey As String = ""
#End Region

#Region "Properties"

    ''' <summary>
    ''' First of the four key parts (job, CR, user, sequence) that LoadRecord, Delete and Update
    ''' pass to the data component; like most setters here, it skips Validate while Loading is true
    ''' so a loader can fill fields before rules run.
    ''' </summary>
    <MaxLength(12), NotEmpty(), NotNull(), DisplayName("Job Number")> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <NotNull(), MaxLength(20), NotEmpty(), DisplayName("CR Number")> _
    Public Property CRNumber() As String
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

    <MaxLength(18), NotEmpty(), NotNull(), DisplayName("User ID")> _
    Public Property UserID() As String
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

    ''' <summary>
    ''' Fourth key part; the manager appends it as plain digits to the dictionary key, so 12 adds
    ''' "12".
    ''' </summary>
    <NotEmpty(), NotNull(), MaxLength(5), DisplayName("Sequence Number")> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    <MaxLength(4), DisplayName("Customs Procedure Code")> _
    Public Property AdditionalProcedureCode() As String
        Get
            Return mstrAdditionalProcedureCode
        End Get
        Set(ByVal Value As String)
            mstrAdditionalProcedureCode = Value
            If Not Loading Then
                Validate("AdditionalProcedureCode")
            End If
        End Set
    End Property

    <MaxLength(7), DisplayName("Customs Procedure Code")> _
    Public Property CustomsProcedureCode() As String
        Get
            Return mstrCustomsProcedureCode
        End Get
        Set(ByVal Value As String)
            mstrCustomsProcedureCode = Value
            If Not Loading Then
                Validate("CustomsProcedureCode")
            End If
        End Set
    End Property

    <MaxLength(10), DisplayName("Customs Procedure Short Code")> _
    Public Property CustomsProcedureShortCode() As String
        Get
            Return mstrCustomsProcedureShortCode
        End Get
        Set(ByVal Value As String)
            mstrCustomsProcedureShortCode = Value
            If Not Loading Then
                Validate("CustomsProcedureShortCode")
            End If
        End Set
    End Property

    <MaxLength(512), DisplayName("Description")> _
    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
            If Not Loading Then
                Validate("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole collection with no Validate call.
    ''' </summary>
    <DisplayName("Header Customs Processing Code")> _
    Public Property HeaderCustomsProcessingCodes() As HeaderCustomsProcessingCodes
        Get
            Return mobjHeaderCustomsProcessingCodes
        End Get
        Set(ByVal Value As HeaderCustomsProcessingCodes)
            mobjHeaderCustomsProcessingCodes = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike most properties here, this setter does not call Validate.
    ''' </summary>
    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <MaxLength(10), DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the comparison but the new value is not, so a
            ' stored "T1 " and a new "T1" count as equal: nothing is assigned and Validate is not
            ' called.
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Setter does no validation; the manager sets this before filling the other fields.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Registers JobNumber as a broken rule, so mobjRules.Count is nonzero and Save and Update
    ''' write nothing until that rule is removed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("JobNumber", True)

    End Sub

    ''' <summary>
    ''' Keyed constructor used by the manager; VB implicitly calls the parameterless base
    ''' constructor, and no rule is marked broken, so a loaded object can be saved once it is dirty.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        mobjRules = New BrokenRules
        mstrKey = strKey
    End Sub

#End Region

#Region " ToString Override "

    ''' <summary>
    ''' Returns the dictionary key, so an object built with the parameterless constructor shows as
    ''' an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

#End Region

#Region "CRUD Methods"

    'load
    Public Sub LoadRecord()
        ' Reads by the four current key fields, so they must be set first; the result replaces
        ' msHeaderCustomsProcedure before LoadObject copies it into the object.
        Try
            Dim objDC As IHeaderCustomsProcedureCode

            objDC = New HeaderCustomsProcedureCodeDC

            msHeaderCustomsProcedure = objDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

            objDC = Nothing

            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Most fields are assigned directly and bypass validation, but AdditionalProcedureCode and
    ''' Description go through their setters, so Validate runs for those two unless Loading is true.
    ''' </summary>
    Private Sub LoadObject()
        Dim intIndex As Integer
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode

        mstrJobNumber = msHeaderCustomsProcedure.JobNumber
        mstrCRNumber = msHeaderCustomsProcedure.CRNumber
        mstrUserID = msHeaderCustomsProcedure.UserID
        mintSequenceNumber = msHeaderCustomsProcedure.SequenceNumber
        AdditionalProcedureCode = msHeaderCustomsProcedure.AdditionalProcedureCode
        mstrCustomsProcedureCode = msHeaderCustomsProcedure.CustomsProcedureCode
        mstrCustomsProcedureShortCode = msHeaderCustomsProcedure.CustomsProcedureShortCode
        Description = msHeaderCustomsProcedure.Description
        ' Clearing first keeps repeated loads or rollbacks from appending duplicate children; a
        ' Nothing array leaves the collection empty.
        mobjHeaderCustomsProcessingCodes.Clear()
        If Not msHeaderCustomsProcedure.CustomsProcessingCodes Is Nothing Then
            For intIndex = 0 To msHeaderCustomsProcedure.CustomsProcessingCodes.Length - 1
                objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode
                objHeaderCustomsProcessingCode.JobNumber = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).JobNumber
                objHeaderCustomsProcessingCode.CRNumber = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).CRNumber
                objHeaderCustomsProcessingCode.UserID = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).UserID
                objHeaderCustomsProcessingCode.SequenceNumber = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).SequenceNumber
                objHeaderCustomsProcessingCode.CustomsProcedureCode = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).CustomsProcedureCode
                objHeaderCustomsProcessingCode.AdditionalSequenceNumber = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).AdditionalSequenceNumber
                objHeaderCustomsProcessingCode.ProcessingCodeOne = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).ProcessingCodeOne
                objHeaderCustomsProcessingCode.ProcessingCodeTwo = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).ProcessingCodeTwo
                objHeaderCustomsProcessingCode.ProcessingCodeThree = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).ProcessingCodeThree
                objHeaderCustomsProcessingCode.CompleteIndicator = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).CompleteIndicator
                objHeaderCustomsProcessingCode.TaskID = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).TaskID
                objHeaderCustomsProcessingCode.TimeStamp = msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex).TimeStamp
                mobjHeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)
                objHeaderCustomsProcessingCode = Nothing
            Next
        End If
        objHeaderCustomsProcessingCode = Nothing
        ' Header completion, task and time stamp are copied after the children and without
        ' validation.
        mbolCompleteIndicator = msHeaderCustomsProcedure.CompleteIndicator
        mstrTaskID = msHeaderCustomsProcedure.TaskID
        mdteTimeStamp = msHeaderCustomsProcedure.TimeStamp
    End Sub

    'rollback
    Public Sub Rollback()
        ' Discards edits by re-copying the struct. After a successful Save or Update, the struct
        ' holds the written values, so Rollback returns to that state rather than to the last
        ' database read.
        LoadObject()
    End Sub

    'delete
    Public Sub Delete()
        Try
            Dim objDC As IHeaderCustomsProcedureCode

            objDC = New HeaderCustomsProcedureCodeDC
            ' Deletes by the current key field values; the object's fields and children stay in
            ' memory, and no changed event is raised.
            objDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

            objDC = Nothing


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'save
    Public Sub Save()
        Dim objDC As IHeaderCustomsProcedureCode
        Dim intIndex As Integer
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Try
            ' If any rule is broken or the object is not dirty, the method returns without writing
            ' and without raising an event.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                msHeaderCustomsProcedure.JobNumber = mstrJobNumber
                msHeaderCustomsProcedure.CRNumber = mstrCRNumber
                msHeaderCustomsProcedure.UserID = mstrUserID
                msHeaderCustomsProcedure.SequenceNumber = mintSequenceNumber
                msHeaderCustomsProcedure.AdditionalProcedureCode = mstrAdditionalProcedureCode
                msHeaderCustomsProcedure.CustomsProcedureCode = mstrCustomsProcedureCode
                msHeaderCustomsProcedure.CustomsProcedureShortCode = mstrCustomsProcedureShortCode
                msHeaderCustomsProcedure.Description = mstrDescription
                ' Sizes the array to the child count, so 3 children give indexes 0 to 2; with no
                ' children, ReDim to -1 yields an empty array rather than Nothing.
                ReDim msHeaderCustomsProcedure.CustomsProcessingCodes(mobjHeaderCustomsProcessingCodes.Count - 1)
                intIndex = 0
                For Each objHeaderCustomsProcessingCode In mobjHeaderCustomsProcessingCodes
                    ' A fresh struct is filled for each child and then assigned into its array
                    ' slot; structures are value types, so the slot receives its own copy.
                    sHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                    sHeaderCustomsProcessingCode.JobNumber = objHeaderCustomsProcessingCode.JobNumber
                    sHeaderCustomsProcessingCode.CRNumber = objHeaderCustomsProcessingCode.CRNumber
                    sHeaderCustomsProcessingCode.UserID = objHeaderCustomsProcessingCode.UserID
                    sHeaderCustomsProcessingCode.SequenceNumber = objHeaderCustomsProcessingCode.SequenceNumber
                    sHeaderCustomsProcessingCode.CustomsProcedureCode = objHeaderCustomsProcessingCode.CustomsProcedureCode
                    sHeaderCustomsProcessingCode.AdditionalSequenceNumber = objHeaderCustomsProcessingCode.AdditionalSequenceNumber
                    sHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCode.ProcessingCodeOne
                    sHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCode.ProcessingCodeTwo
                    sHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCode.ProcessingCodeThree
                    sHeaderCustomsProcessingCode.CompleteIndicator = objHeaderCustomsProcessingCode.CompleteIndicator
                    sHeaderCustomsProcessingCode.TaskID = objHeaderCustomsProcessingCode.TaskID
                    sHeaderCustomsProcessingCode.TimeStamp = objHeaderCustomsProcessingCode.TimeStamp
                    msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex) = sHeaderCustomsProcessingCode
                    sHeaderCustomsProcessingCode = Nothing
                    intIndex += 1
                Next
                sHeaderCustomsProcessingCode = Nothing
                msHeaderCustomsProcedure.CompleteIndicator = mbolCompleteIndicator
                msHeaderCustomsProcedure.TaskID = mstrTaskID
                msHeaderCustomsProcedure.TimeStamp = mdteTimeStamp

                objDC = New HeaderCustomsProcedureCodeDC
                objDC.Save(msHeaderCustomsProcedure)
                objDC = Nothing
                ' Reached only if the data component returns without throwing; an exception skips
                ' the event and leaves mblnDirty set, so a later call can retry.
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                mblnDirty = False

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'update
    Public Sub Update()
        Dim objDC As IHeaderCustomsProcedureCode
        Dim intIndex As Integer
        Dim strJobNumber As String
        Dim strCRNumber As String
        Dim strUserID As String
        Dim intSequenceNumber As Integer
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
        Dim sHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode

        Try
            ' Same guard as Save: nothing is written unless no rule is broken and the object is
            ' dirty.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                strJobNumber = mstrUserID
                strCRNumber = mstrCRNumber
                strUserID = mstrUserID
                intSequenceNumber = mintSequenceNumber

                ' The key fields are not copied into the struct here; the current key values are
                ' passed to the data component separately, while the struct keeps the key from the
                ' last load or save.
                msHeaderCustomsProcedure.AdditionalProcedureCode = mstrAdditionalProcedureCode
                msHeaderCustomsProcedure.CustomsProcedureCode = mstrCustomsProcedureCode
                msHeaderCustomsProcedure.CustomsProcedureShortCode = mstrCustomsProcedureShortCode
                msHeaderCustomsProcedure.Description = mstrDescription

                ReDim msHeaderCustomsProcedure.CustomsProcessingCodes(mobjHeaderCustomsProcessingCodes.Count - 1)
                intIndex = 0
                For Each objHeaderCustomsProcessingCode In mobjHeaderCustomsProcessingCodes
                    sHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                    sHeaderCustomsProcessingCode.JobNumber = objHeaderCustomsProcessingCode.JobNumber
                    sHeaderCustomsProcessingCode.CRNumber = objHeaderCustomsProcessingCode.CRNumber
                    sHeaderCustomsProcessingCode.UserID = objHeaderCustomsProcessingCode.UserID
                    sHeaderCustomsProcessingCode.SequenceNumber = objHeaderCustomsProcessingCode.SequenceNumber
                    sHeaderCustomsProcessingCode.CustomsProcedureCode = objHeaderCustomsProcessingCode.CustomsProcedureCode
                    sHeaderCustomsProcessingCode.AdditionalSequenceNumber = objHeaderCustomsProcessingCode.AdditionalSequenceNumber
                    sHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCode.ProcessingCodeOne
                    sHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCode.ProcessingCodeTwo
                    sHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCode.ProcessingCodeThree
                    sHeaderCustomsProcessingCode.CompleteIndicator = objHeaderCustomsProcessingCode.CompleteIndicator
                    sHeaderCustomsProcessingCode.TaskID = objHeaderCustomsProcessingCode.TaskID
                    sHeaderCustomsProcessingCode.TimeStamp = objHeaderCustomsProcessingCode.TimeStamp
                    msHeaderCustomsProcedure.CustomsProcessingCodes(intIndex) = sHeaderCustomsProcessingCode
                    sHeaderCustomsProcessingCode = Nothing
                    intIndex += 1
                Next
                sHeaderCustomsProcessingCode = Nothing
                msHeaderCustomsProcedure.CompleteIndicator = mbolCompleteIndicator
                msHeaderCustomsProcedure.TaskID = mstrTaskID
                msHeaderCustomsProcedure.TimeStamp = mdteTimeStamp

                objDC = New HeaderCustomsProcedureCodeDC
                ' The four current key fields identify the row being updated.
                objDC.Update(msHeaderCustomsProcedure, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

                objDC = Nothing
                ' Raises an Update change, where Save raises Added; in both methods the dirty flag
                ' is cleared only after the event.
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Update))
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
