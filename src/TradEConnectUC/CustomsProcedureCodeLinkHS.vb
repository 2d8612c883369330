Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces

''' <summary>
''' Business object for one customs procedure code record, keyed by in-house short code, additional
''' procedure code and customs procedure code, and owning its list of processing-code links. It
''' loads and saves either through the standard struct or through the alternate CusCom struct, which
''' also carries OperationCode.
''' </summary>
Public Class CustomsProcedureCodeLinkHS
    Inherits BusinessBase

#Region " Constructor, Events & Shared Variable & Enum"

    ''' <summary>
    ''' Shadows hides the base class event of the same name, so handlers attached through a
    ''' BusinessBase reference do not receive this one.
    ''' </summary>
    Public Shadows Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msCustomsProcedureCode As structCustomsProcedureCodeLinkHS
    Private msCustomsProcedureCodeTemp As structCustomsProcedureCodeLinkHSTemp
    Private mstrInhouseShortCode As String = ""
    Private mstrCustomsProcedureCode As String = ""
    Private mstrAdditionalProcedureCode As String = ""
    Private mstrDescription As String = ""
    Private mstrReleaseNumber As String = ""
    Private mdteReleaseDate As Date = Nothing
    Private mstrPreviousReleaseNumber As String = ""
    Private mdtePreviousReleaseDate As Date = Nothing
    Private mstrReferenceID As String = ""
    Private mobjCustomsProcessingCodeLinkHSs As CustomsProcessingCodeLinkHSs
    Private mdteTimeStamp As Date = Nothing
    Private mdteEffectiveDate As Date = Nothing
    Private mdteExpiryDate As Date = Nothing
    Private mstrOperationCode As String = ""
    ''' <summary>
    ''' Use this for a new, blank record.
    ''' </summary>
    Public Sub New()
        ' The three key rules start out broken, and Save and Update do nothing while any rule is
        ' broken. A blank record therefore cannot be written until validation clears all three
        ' keys.
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("InhouseShortCode", True)
        mobjRules.BrokenRule("AdditionalProcedureCode", True)
        mobjRules.BrokenRule("CustomsProcedureCode", True)
        mobjCustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(False)
    End Sub
    ''' <summary>
    ''' No rules are marked broken here, so a record built this way can be saved or updated without
    ''' its keys ever being validated.
    ''' </summary>
    Public Sub New(ByVal strInhouseShortCode As String)
        mobjRules = New BrokenRules
        mstrInhouseShortCode = strInhouseShortCode
        mobjCustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(False)
    End Sub
    Public Sub New(ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String)
        mobjRules = New BrokenRules
        mstrInhouseShortCode = strInhouseShortCode
        mstrAdditionalProcedureCode = strAdditionalProcedureCode
        mstrCustomsProcedureCode = strCustomsProcedureCode
        mobjCustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(False)
    End Sub
    ''' <summary>
    ''' The keys are joined with no separator. For example "AB", "1" and "4000" give "AB14000", so
    ''' the string cannot be split back into its keys.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrInhouseShortCode & mstrAdditionalProcedureCode & mstrCustomsProcedureCode
    End Function
#End Region

#Region " Properties "

    <NotEmpty(), NotNull(), DisplayName("Inhouse Short Code"), MaxLength(10)> Public Property InhouseShortCode() As String
        Get
            Return mstrInhouseShortCode

        End Get
        Set(ByVal Value As String)
            ' Only the stored value is trimmed, not the incoming one. If "AB" is stored, setting
            ' "AB " still counts as a change. If "AB " is stored, setting "AB" is ignored and the
            ' trailing space stays. Trim is called on the stored value, so it must never be
            ' Nothing. LoadObject copies struct fields straight into it.
            If mstrInhouseShortCode.Trim <> Value Then
                mstrInhouseShortCode = Value
                ' Loading suppresses validation while values are copied in bulk.
                If Not Loading Then
                    Validate("InhouseShortCode")
                End If
            End If
        End Set
    End Property

    <NotNull(), DisplayName("Additional Procedure Code"), NotEmpty(), MaxLength(4)> Public Property AdditionalProcedureCode() As String
        Get
            Return mstrAdditionalProcedureCode

        End Get
        Set(ByVal Value As String)
            If mstrAdditionalProcedureCode.Trim <> Value Then
                mstrAdditionalProcedureCode = Value
                If Not Loading Then
                    Validate("AdditionalProcedureCode")
                End If
            End If
        End Set
    End Property

    <MaxLength(7), NotEmpty(), NotNull(), DisplayName("Customs Procedure Code")> Public Property CustomsProcedureCode() As String
        Get
            Return mstrCustomsProcedureCode

        End Get
        Set(ByVal Value As String)
            If mstrCustomsProcedureCode.Trim <> Value Then
                mstrCustomsProcedureCode = Value
                If Not Loading Then
                    Validate("CustomsProcedureCode")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description"), MaxLength(1024)> Public Property Description() As String
        Get
            Return mstrDescription

        End Get
        Set(ByVal Value As String)
            If mstrDescription.Trim <> Value Then
                mstrDescription = Value
                If Not Loading Then
                    Validate("Description")
                End If
            End If
        End Set
    End Property

    <DisplayName("ReleaseNumber"), MaxLength(5)> Public Property ReleaseNumber() As String
        Get
            Return mstrReleaseNumber

        End Get
        Set(ByVal Value As String)
            ' Unlike the key and description fields, this comparison does not trim, so any
            ' difference in spaces counts as a change.
            If mstrReleaseNumber <> Value Then
                mstrReleaseNumber = Value
                If Not Loading Then
                    Validate("ReleaseNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("ReleaseDate")> Public Property ReleaseDate() As Date
        Get
            Return mdteReleaseDate
        End Get
        Set(ByVal Value As Date)
            ' A Date set to Nothing holds Date.MinValue, so an unset date and Date.MinValue
            ' compare equal and do not trigger validation.
            If mdteReleaseDate <> Value Then
                mdteReleaseDate = Value
                If Not Loading Then
                    Validate("ReleaseDate")
                End If
            End If
        End Set
    End Property

    <DisplayName("PreviousReleaseNumber"), MaxLength(5)> Public Property PreviousReleaseNumber() As String
        Get
            Return mstrPreviousReleaseNumber

        End Get
        Set(ByVal Value As String)
            If mstrPreviousReleaseNumber <> Value Then
                mstrPreviousReleaseNumber = Value
                If Not Loading Then
                    Validate("PreviousReleaseNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("PreviousReleaseDate")> Public Property PreviousReleaseDate() As Date
        Get
            Return mdtePreviousReleaseDate
        End Get
        Set(ByVal Value As Date)
            If mdtePreviousReleaseDate <> Value Then
                mdtePreviousReleaseDate = Value
                If Not Loading Then
                    Validate("PreviousReleaseDate")
                End If
            End If
        End Set
    End Property

    <MaxLength(35), DisplayName("ReferenceID")> Public Property ReferenceID() As String
        Get
            Return mstrReferenceID

        End Get
        Set(ByVal Value As String)
            If mstrReferenceID <> Value Then
                mstrReferenceID = Value
                If Not Loading Then
                    Validate("ReferenceID")
                End If
            End If
        End Set
    End Property

    <DisplayName("EffectiveDate")> Public Property EffectiveDate() As Date
        Get
            Return mdteEffectiveDate
        End Get
        Set(ByVal Value As Date)
            If mdteEffectiveDate <> Value Then
                mdteEffectiveDate = Value
                If Not Loading Then
                    Validate("EffectiveDate")
                End If
            End If
        End Set
    End Property

    <DisplayName("ExpiryDate")> Public Property ExpiryDate() As Date
        Get
            Return mdteExpiryDate
        End Get
        Set(ByVal Value As Date)
            If mdteExpiryDate <> Value Then
                mdteExpiryDate = Value
                If Not Loading Then
                    Validate("ExpiryDate")
                End If
            End If
        End Set
    End Property


    <DisplayName("OperationCode"), MaxLength(3)> Public Property OperationCode() As String
        Get
            Return mstrOperationCode

        End Get
        Set(ByVal Value As String)
            If mstrOperationCode <> Value Then
                mstrOperationCode = Value
                If Not Loading Then
                    Validate("OperationCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter does not compare before assigning, so validation runs on every assignment outside
    ''' loading. Update and UpdateCusCom read Count before checking for Nothing, so this must not be
    ''' left as Nothing when they run.
    ''' </summary>
    <DisplayName("Customs Processing Code Link HS")> Public Property CustomsProcessingCodeLinkHSs() As CustomsProcessingCodeLinkHSs
        Get
            Return mobjCustomsProcessingCodeLinkHSs
        End Get
        Set(ByVal value As CustomsProcessingCodeLinkHSs)
            ' The rule name validated below differs from this property's name.
            mobjCustomsProcessingCodeLinkHSs = value
            If Not Loading Then
                Validate("CustomsProcessingCodeLinkHS")
            End If
        End Set
    End Property
#End Region

#Region " MustInherit Class Implementation "
    ''' <summary>
    ''' These structs are reused by every save and update call. Their child arrays are
    ''' re-dimensioned each time, so no entries are carried over from an earlier call.
    ''' </summary>
    Private sCustomsProcedureCode As structCustomsProcedureCodeLinkHS
    Private sCustomsProcedureCodeTemp As structCustomsProcedureCodeLinkHSTemp

    ''' <summary>
    ''' Loads by all three keys, then overwrites every field with the result. This struct is also
    ''' the one Rollback restores from.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
            msCustomsProcedureCode = dc.LoadRecord1(mstrInhouseShortCode, mstrAdditionalProcedureCode, mstrCustomsProcedureCode)
            dc = Nothing
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Loads the alternate format by only the short code and customs procedure code. The additional
    ''' procedure code is taken from the result.
    ''' </summary>
    Public Sub LoadRecordCusCom()
        Try
            Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
            msCustomsProcedureCodeTemp = dc.LoadRecordCusCom(mstrInhouseShortCode, mstrCustomsProcedureCode)
            dc = Nothing
            LoadObjectCusCom()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the backing fields directly, bypassing the setters, so no validation runs.
    ''' OperationCode is not part of this struct and keeps its previous value.
    ''' </summary>
    Private Sub LoadObject()
        With Me
            mstrInhouseShortCode = msCustomsProcedureCode.InhouseShortCode
            mstrAdditionalProcedureCode = msCustomsProcedureCode.AdditionalProcedureCode
            mstrCustomsProcedureCode = msCustomsProcedureCode.CustomsProcedureCode
            mstrDescription = msCustomsProcedureCode.Description
            mstrReleaseNumber = msCustomsProcedureCode.ReleaseNumber
            mdteReleaseDate = msCustomsProcedureCode.ReleaseDate
            mstrPreviousReleaseNumber = msCustomsProcedureCode.PreviousReleaseNumber
            mdtePreviousReleaseDate = msCustomsProcedureCode.PreviousReleaseDate
            mstrReferenceID = msCustomsProcedureCode.ReferenceID
            mdteEffectiveDate = msCustomsProcedureCode.EffectiveDate
            mdteExpiryDate = msCustomsProcedureCode.ExpiryDate
            ' The existing collection is cleared rather than replaced, so any other holder of a
            ' reference to it sees the reloaded children.
            If mobjCustomsProcessingCodeLinkHSs IsNot Nothing Then
                mobjCustomsProcessingCodeLinkHSs.Clear()
            Else
                mobjCustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(False)
            End If
            Dim i As Integer
            Dim oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS
            ' A Nothing child array leaves the collection empty instead of failing.
            If msCustomsProcedureCode.CustomsProcessingCodeLinkHS IsNot Nothing Then
                For i = 0 To msCustomsProcedureCode.CustomsProcessingCodeLinkHS.Length - 1
                    oCustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHS
                    With oCustomsProcessingCodeLinkHS
                        ' Loading is set around the copy, as this class does for its own setters,
                        ' and it is dropped before the child is added.
                        .Loading = True
                        .InhouseShortCode = msCustomsProcedureCode.CustomsProcessingCodeLinkHS(i).InhouseShortCode
                        .CustomsProcedureCode = msCustomsProcedureCode.CustomsProcessingCodeLinkHS(i).CustomsProcedureCode
                        .SequenceNumber = msCustomsProcedureCode.CustomsProcessingCodeLinkHS(i).SequenceNumber
                        .ProcessingCodeOne = msCustomsProcedureCode.CustomsProcessingCodeLinkHS(i).ProcessingCodeOne
                        .ProcessingCodeTwo = msCustomsProcedureCode.CustomsProcessingCodeLinkHS(i).ProcessingCodeTwo
                        .ProcessingCodeThree = msCustomsProcedureCode.CustomsProcessingCodeLinkHS(i).ProcessingCodeThree
                        .Loading = False
                        mobjCustomsProcessingCodeLinkHSs.Add(oCustomsProcessingCodeLinkHS)
                    End With
                    oCustomsProcessingCodeLinkHS = Nothing
                Next
            End If
            oCustomsProcessingCodeLinkHS = Nothing
        End With
    End Sub

    ''' <summary>
    ''' This is the same as LoadObject, but it reads from the alternate struct.
    ''' </summary>
    Private Sub LoadObjectCusCom()
        With Me
            mstrInhouseShortCode = msCustomsProcedureCodeTemp.InhouseShortCode
            mstrAdditionalProcedureCode = msCustomsProcedureCodeTemp.AdditionalProcedureCode
            mstrCustomsProcedureCode = msCustomsProcedureCodeTemp.CustomsProcedureCode
            mstrDescription = msCustomsProcedureCodeTemp.Description
            mstrReleaseNumber = msCustomsProcedureCodeTemp.ReleaseNumber
            mdteReleaseDate = msCustomsProcedureCodeTemp.ReleaseDate
            mstrPreviousReleaseNumber = msCustomsProcedureCodeTemp.PreviousReleaseNumber
            mdtePreviousReleaseDate = msCustomsProcedureCodeTemp.PreviousReleaseDate
            mstrReferenceID = msCustomsProcedureCodeTemp.ReferenceID
            mdteEffectiveDate = msCustomsProcedureCodeTemp.EffectiveDate
            mdteExpiryDate = msCustomsProcedureCodeTemp.ExpiryDate
            ' This is the only field here set through its property, so it is compared and
            ' validated unless Loading is set.
            OperationCode = msCustomsProcedureCodeTemp.OperationCode

            If mobjCustomsProcessingCodeLinkHSs IsNot Nothing Then
                mobjCustomsProcessingCodeLinkHSs.Clear()
            Else
                mobjCustomsProcessingCodeLinkHSs = New CustomsProcessingCodeLinkHSs(False)
            End If
            Dim i As Integer
            Dim oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS
            If msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS IsNot Nothing Then
                For i = 0 To msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS.Length - 1
                    oCustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHS
                    With oCustomsProcessingCodeLinkHS
                        .Loading = True
                        .InhouseShortCode = msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS(i).InhouseShortCode
                        .CustomsProcedureCode = msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS(i).CustomsProcedureCode
                        .SequenceNumber = msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS(i).SequenceNumber
                        .ProcessingCodeOne = msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS(i).ProcessingCodeOne
                        .ProcessingCodeTwo = msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS(i).ProcessingCodeTwo
                        .ProcessingCodeThree = msCustomsProcedureCodeTemp.CustomsProcessingCodeLinkHS(i).ProcessingCodeThree
                        .Loading = False
                        mobjCustomsProcessingCodeLinkHSs.Add(oCustomsProcessingCodeLinkHS)
                    End With
                    oCustomsProcessingCodeLinkHS = Nothing
                Next
            End If
            oCustomsProcessingCodeLinkHS = Nothing
        End With
    End Sub


    ''' <summary>
    ''' The returned object is this instance, not a copy. The new object created on the first line
    ''' is discarded, and the keys of this record and of all its children are changed in place. Both
    ''' the short code and the customs procedure code take the same argument.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strCustomsProcedureCode As String) As CustomsProcedureCodeLinkHS
        Dim oCustomsProcedureCode As New CustomsProcedureCodeLinkHS
        oCustomsProcedureCode = Me
        If oCustomsProcedureCode IsNot Nothing Then
            With oCustomsProcedureCode
                .InhouseShortCode = strCustomsProcedureCode
                .CustomsProcedureCode = strCustomsProcedureCode
                ' Assigning the property to itself runs validation only when the stored value has
                ' leading or trailing spaces, because the setter trims only the stored side.
                .AdditionalProcedureCode = .AdditionalProcedureCode
            End With
        End If

        If oCustomsProcedureCode.CustomsProcessingCodeLinkHSs IsNot Nothing Then
            ' The children's short code and customs procedure code are changed to match the
            ' parent.
            For Each oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS In oCustomsProcedureCode.CustomsProcessingCodeLinkHSs
                With oCustomsProcessingCodeLinkHS
                    .InhouseShortCode = strCustomsProcedureCode
                    .CustomsProcedureCode = strCustomsProcedureCode
                End With
            Next
        End If
        Return oCustomsProcedureCode
    End Function

    ''' <summary>
    ''' Restores the fields from the last standard-format load and discards later edits. It does not
    ''' restore from the alternate struct, and it does not change the dirty flag.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Delete and DeleterRecord make the same data-layer call with the same three keys.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
            dc.Delete(mstrInhouseShortCode, mstrAdditionalProcedureCode, mstrCustomsProcedureCode)
            dc = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub DeleterRecord()
        Try
            Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
            dc.Delete(mstrInhouseShortCode, mstrAdditionalProcedureCode, mstrCustomsProcedureCode)
            dc = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written, and no error is raised, when any rule is broken or the record is not
    ''' dirty. The dirty flag is cleared only after the data layer returns, so a failed save leaves
    ''' the record dirty and ready to retry.
    ''' </summary>
    Public Sub Save()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    With sCustomsProcedureCode
                        .InhouseShortCode = mstrInhouseShortCode
                        .AdditionalProcedureCode = mstrAdditionalProcedureCode
                        .CustomsProcedureCode = mstrCustomsProcedureCode
                        .Description = mstrDescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate

                        If mobjCustomsProcessingCodeLinkHSs IsNot Nothing Then
                            ' Count - 1 is the upper bound. Three children give indices 0 to 2,
                            ' and an empty collection gives ReDim(-1), a zero-length array.
                            ReDim .CustomsProcessingCodeLinkHS(mobjCustomsProcessingCodeLinkHSs.Count - 1)
                            Dim i As Integer = 0
                            Dim sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS
                            For Each oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS In mobjCustomsProcessingCodeLinkHSs
                                sCustomsProcessingCodeLinkHS = New structCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS.InhouseShortCode = oCustomsProcessingCodeLinkHS.InhouseShortCode
                                sCustomsProcessingCodeLinkHS.SequenceNumber = oCustomsProcessingCodeLinkHS.SequenceNumber
                                sCustomsProcessingCodeLinkHS.CustomsProcedureCode = oCustomsProcessingCodeLinkHS.CustomsProcedureCode
                                sCustomsProcessingCodeLinkHS.ProcessingCodeOne = oCustomsProcessingCodeLinkHS.ProcessingCodeOne
                                sCustomsProcessingCodeLinkHS.ProcessingCodeTwo = oCustomsProcessingCodeLinkHS.ProcessingCodeTwo
                                sCustomsProcessingCodeLinkHS.ProcessingCodeThree = oCustomsProcessingCodeLinkHS.ProcessingCodeThree
                                .CustomsProcessingCodeLinkHS(i) = sCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS = Nothing
                                i = i + 1
                            Next
                            sCustomsProcessingCodeLinkHS = Nothing
                        End If

                    End With
                    Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
                    ' The key values are passed separately, even though the struct already holds
                    ' the same values.
                    dc.Save(sCustomsProcedureCode, mstrInhouseShortCode, mstrAdditionalProcedureCode, mstrCustomsProcedureCode)
                    dc = Nothing
                    ' The change is reported as Added even when the data layer writes over an
                    ' existing row.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub


    ''' <summary>
    ''' This saves in the alternate format, which includes OperationCode. It is keyed only by the
    ''' short code and customs procedure code.
    ''' </summary>
    Public Sub SaveCusCom()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    With sCustomsProcedureCodeTemp
                        .InhouseShortCode = mstrInhouseShortCode
                        .AdditionalProcedureCode = mstrAdditionalProcedureCode
                        .CustomsProcedureCode = mstrCustomsProcedureCode
                        .Description = mstrDescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate
                        .OperationCode = mstrOperationCode


                        If mobjCustomsProcessingCodeLinkHSs IsNot Nothing Then
                            ReDim .CustomsProcessingCodeLinkHS(mobjCustomsProcessingCodeLinkHSs.Count - 1)
                            Dim i As Integer = 0
                            Dim sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS
                            For Each oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS In mobjCustomsProcessingCodeLinkHSs
                                sCustomsProcessingCodeLinkHS = New structCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS.InhouseShortCode = oCustomsProcessingCodeLinkHS.InhouseShortCode
                                sCustomsProcessingCodeLinkHS.SequenceNumber = oCustomsProcessingCodeLinkHS.SequenceNumber
                                sCustomsProcessingCodeLinkHS.CustomsProcedureCode = oCustomsProcessingCodeLinkHS.CustomsProcedureCode
                                sCustomsProcessingCodeLinkHS.ProcessingCodeOne = oCustomsProcessingCodeLinkHS.ProcessingCodeOne
                                sCustomsProcessingCodeLinkHS.ProcessingCodeTwo = oCustomsProcessingCodeLinkHS.ProcessingCodeTwo
                                sCustomsProcessingCodeLinkHS.ProcessingCodeThree = oCustomsProcessingCodeLinkHS.ProcessingCodeThree
                                .CustomsProcessingCodeLinkHS(i) = sCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS = Nothing
                                i = i + 1
                            Next
                            sCustomsProcessingCodeLinkHS = Nothing
                        End If

                    End With
                    Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
                    ' The additional procedure code is sent inside the struct but not as part of
                    ' the key.
                    dc.SaveCusCom(sCustomsProcedureCodeTemp, mstrInhouseShortCode, mstrCustomsProcedureCode)
                    dc = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The arguments are passed to the data layer as the key, apart from the struct, which carries
    ''' the current field values including the current keys.
    ''' </summary>
    Public Sub Update(ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String)
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    With sCustomsProcedureCode
                        .InhouseShortCode = mstrInhouseShortCode
                        .AdditionalProcedureCode = mstrAdditionalProcedureCode
                        .CustomsProcedureCode = mstrCustomsProcedureCode
                        .Description = mstrDescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate

                        ' Count is read before the Nothing check below, so the collection must
                        ' exist here. An empty collection gives a zero-length array.
                        ReDim .CustomsProcessingCodeLinkHS(mobjCustomsProcessingCodeLinkHSs.Count - 1)
                        Dim i As Integer = 0
                        Dim sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS
                        If mobjCustomsProcessingCodeLinkHSs IsNot Nothing Then
                            For Each oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS In mobjCustomsProcessingCodeLinkHSs
                                sCustomsProcessingCodeLinkHS = New structCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS.InhouseShortCode = oCustomsProcessingCodeLinkHS.InhouseShortCode
                                sCustomsProcessingCodeLinkHS.SequenceNumber = oCustomsProcessingCodeLinkHS.SequenceNumber
                                sCustomsProcessingCodeLinkHS.CustomsProcedureCode = oCustomsProcessingCodeLinkHS.CustomsProcedureCode
                                sCustomsProcessingCodeLinkHS.ProcessingCodeOne = oCustomsProcessingCodeLinkHS.ProcessingCodeOne
                                sCustomsProcessingCodeLinkHS.ProcessingCodeTwo = oCustomsProcessingCodeLinkHS.ProcessingCodeTwo
                                sCustomsProcessingCodeLinkHS.ProcessingCodeThree = oCustomsProcessingCodeLinkHS.ProcessingCodeThree
                                .CustomsProcessingCodeLinkHS(i) = sCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS = Nothing
                                i = i + 1
                            Next
                            sCustomsProcessingCodeLinkHS = Nothing
                        End If
                    End With
                    Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
                    ' The key comes from the arguments, not from the fields just copied into the
                    ' struct.
                    dc.Update(sCustomsProcedureCode, strInhouseShortCode, strAdditionalProcedureCode, strCustomsProcedureCode)
                    dc = Nothing
                    ' The dirty flag is cleared only when the data layer call returns without an
                    ' exception.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This updates in the alternate format. Unlike Update, it takes no arguments and is keyed by
    ''' the current short code and customs procedure code.
    ''' </summary>
    Public Sub UpdateCusCom()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim oldStrInhouseShortCode As String = mstrInhouseShortCode
                    With sCustomsProcedureCodeTemp
                        .InhouseShortCode = mstrInhouseShortCode
                        .AdditionalProcedureCode = mstrAdditionalProcedureCode
                        .CustomsProcedureCode = mstrCustomsProcedureCode
                        .Description = mstrDescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate
                        .OperationCode = mstrOperationCode

                        ' As in Update, Count is read before the Nothing check.
                        ReDim .CustomsProcessingCodeLinkHS(mobjCustomsProcessingCodeLinkHSs.Count - 1)
                        Dim i As Integer = 0
                        Dim sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS
                        If mobjCustomsProcessingCodeLinkHSs IsNot Nothing Then
                            For Each oCustomsProcessingCodeLinkHS As CustomsProcessingCodeLinkHS In mobjCustomsProcessingCodeLinkHSs
                                sCustomsProcessingCodeLinkHS = New structCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS.InhouseShortCode = oCustomsProcessingCodeLinkHS.InhouseShortCode
                                sCustomsProcessingCodeLinkHS.SequenceNumber = oCustomsProcessingCodeLinkHS.SequenceNumber
                                sCustomsProcessingCodeLinkHS.CustomsProcedureCode = oCustomsProcessingCodeLinkHS.CustomsProcedureCode
                                sCustomsProcessingCodeLinkHS.ProcessingCodeOne = oCustomsProcessingCodeLinkHS.ProcessingCodeOne
                                sCustomsProcessingCodeLinkHS.ProcessingCodeTwo = oCustomsProcessingCodeLinkHS.ProcessingCodeTwo
                                sCustomsProcessingCodeLinkHS.ProcessingCodeThree = oCustomsProcessingCodeLinkHS.ProcessingCodeThree
                                .CustomsProcessingCodeLinkHS(i) = sCustomsProcessingCodeLinkHS
                                sCustomsProcessingCodeLinkHS = Nothing
                                i = i + 1
                            Next
                            sCustomsProcessingCodeLinkHS = Nothing
                        End If
                    End With
                    Dim dc As ICustomsProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
                    dc.UpdateCusCom(sCustomsProcedureCodeTemp, mstrInhouseShortCode, mstrCustomsProcedureCode)
                    dc = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If

            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub


#End Region

End Class
