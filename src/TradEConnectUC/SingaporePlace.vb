' Holds one place record as an editable business object: fourteen fields read and written through
' validating properties, plus an operation code that only the CusCom methods carry to and from
' storage. Loading goes through the SingaporePlaceDC data component, which returns a structure
' that is copied straight into the private fields and kept so Rollback can copy it back later.
' Save and Update run only when the rule set reports no broken rules and mblnDirty is True; they
' fill a separate outgoing structure, hand it to the data component with the short code, and raise
' a changed event. The CusCom methods follow the same path with the Temp structure type.
' SingaporePlaceMgr builds these objects from a proxy dataset with Loading set, so its property
' assignments skip validation, and stores each one under its short code followed by its place
' code.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC
Imports CalnoRix.Utilities

Public Class SingaporePlace
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Snapshot of the last record read by LoadRecord; LoadObject copies from it, and Rollback
    ''' reuses it to restore the fields.
    ''' </summary>
    Private msSingaporePlace As structSingaporePlace
    ''' <summary>
    ''' Snapshot filled by LoadRecordCusCom and copied in by LoadObject1; Rollback does not read it.
    ''' </summary>
    Private msSingaporePlaceTemp As structSingaporePlaceTemp

    <NotEmpty()> _
    <NotNull()> _
    <DisplayName("Inhouse Short Code")> _
    <MaxLength(10)> _
    Public Property InhouseShortCode() As String
        Get
            Return mstrInhouseShortCode
        End Get
        Set(ByVal Value As String)
            ' Only the stored value is trimmed before the comparison, so assigning "AB" over a
            ' stored "AB  " counts as no change and the padded value stays; a real change is
            ' validated only while Loading is False.
            If mstrInhouseShortCode.Trim <> Value Then
                mstrInhouseShortCode = Value
                If Not Loading Then
                    Validate("InhouseShortCode")
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text fields start as empty strings rather than Nothing, so the setters can call Trim on the
    ''' current value before anything has been assigned.
    ''' </summary>
    Private mstrInhouseShortCode As String = ""

    <NotEmpty()> _
    <MaxLength(7)> _
    <NotNull()> _
    <DisplayName("Place Code")> _
    Public Property PlaceCode() As String
        Get
            Return mstrPlaceCode
        End Get
        Set(ByVal Value As String)
            If mstrPlaceCode.Trim <> Value Then
                mstrPlaceCode = Value
                If Not Loading Then
                    Validate("PlaceCode")
                End If
            End If
        End Set
    End Property
    Private mstrPlaceCode As String = ""

    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(1024)> _
    <DisplayName("Place Description")> _
    Public Property PlaceDescription() As String
        Get
            Return mstrPlaceDescription
        End Get
        Set(ByVal Value As String)
            If mstrPlaceDescription.Trim <> Value Then
                mstrPlaceDescription = Value
                If Not Loading Then
                    Validate("PlaceDescription")
                End If
            End If
        End Set
    End Property
    Private mstrPlaceDescription As String = ""

    <DisplayName("Place Name Address 1")> _
    <MaxLength(86)> _
    Public Property PlaceNameAddress1() As String
        Get
            Return mstrPlaceNameAddress1
        End Get
        Set(ByVal Value As String)
            ' Unlike the other text properties, this setter has no change check, so every
            ' assignment overwrites the field and, outside loading, validates again even when the
            ' value is the same.
            mstrPlaceNameAddress1 = Value
            If Not Loading Then
                Validate("PlaceNameAddress1")
            End If
        End Set
    End Property
    Private mstrPlaceNameAddress1 As String = ""

    <DisplayName("Place Name Address 2")> _
    <MaxLength(85)> _
    Public Property PlaceNameAddress2() As String
        Get
            Return mstrPlaceNameAddress2
        End Get
        Set(ByVal Value As String)
            If mstrPlaceNameAddress2.Trim <> Value Then
                mstrPlaceNameAddress2 = Value
                If Not Loading Then
                    Validate("PlaceNameAddress2")
                End If
            End If
        End Set
    End Property
    Private mstrPlaceNameAddress2 As String = ""

    <MaxLength(85)> _
    <DisplayName("Place Name Address 3")> _
    Public Property PlaceNameAddress3() As String
        Get
            Return mstrPlaceNameAddress3
        End Get
        Set(ByVal Value As String)
            If mstrPlaceNameAddress3.Trim <> Value Then
                mstrPlaceNameAddress3 = Value
                If Not Loading Then
                    Validate("PlaceNameAddress3")
                End If
            End If
        End Set
    End Property
    Private mstrPlaceNameAddress3 As String = ""

    <MaxLength(5)> _
    <DisplayName("Place Category")> _
    Public Property PlaceCategory() As String
        Get
            Return mstrPlaceCategory
        End Get
        Set(ByVal Value As String)
            If mstrPlaceCategory.Trim <> Value Then
                mstrPlaceCategory = Value
                If Not Loading Then
                    Validate("PlaceCategory")
                End If
            End If
        End Set
    End Property
    Private mstrPlaceCategory As String = ""

    <MaxLength(5)> _
    <DisplayName("ReleaseNumber")> _
    Public Property ReleaseNumber() As String
        Get
            Return mstrReleaseNumber
        End Get
        Set(ByVal Value As String)
            ' Compared as-is without trimming, so "12 " and "12" count as different and the
            ' assignment and validation both happen.
            If mstrReleaseNumber <> Value Then
                mstrReleaseNumber = Value
                If Not Loading Then
                    Validate("ReleaseNumber")
                End If
            End If
        End Set
    End Property
    Private mstrReleaseNumber As String = ""

    <DisplayName("ReleaseDate")> _
    Public Property ReleaseDate() As Date
        Get
            Return mdteReleaseDate
        End Get
        Set(ByVal Value As Date)
            ' Dates compare by exact value, time of day included; the field starts at
            ' Date.MinValue, so any other value counts as a change.
            If mdteReleaseDate <> Value Then
                mdteReleaseDate = Value
                If Not Loading Then
                    Validate("ReleaseDate")
                End If
            End If
        End Set
    End Property
    Private mdteReleaseDate As Date = Date.MinValue

    <MaxLength(5)> _
    <DisplayName("PreviousReleaseNumber")> _
    Public Property PreviousReleaseNumber() As String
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
    Private mstrPreviousReleaseNumber As String = ""

    <DisplayName("PreviousReleaseDate")> _
    Public Property PreviousReleaseDate() As Date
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
    Private mdtePreviousReleaseDate As Date = Date.MinValue

    <MaxLength(35)> _
    <DisplayName("ReferenceID")> _
    Public Property ReferenceID() As String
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
    Private mstrReferenceID As String = ""

    <DisplayName("EffectiveDate")> _
    Public Property EffectiveDate() As Date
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
    Private mdteEffectiveDate As Date = Date.MinValue

    <DisplayName("ExpiryDate")> _
    Public Property ExpiryDate() As Date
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
    Private mdteExpiryDate As Date = Date.MinValue

    <DisplayName("OperationCode")> _
    <MaxLength(3)> _
    Public Property OperationCode() As String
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
    Private mstrOperationCode As String = ""

    Private mdteTimeStamp As Date = Date.MinValue

    ''' <summary>
    ''' Outgoing buffers filled field by field just before each data component call; they are kept
    ''' apart from the load snapshots, so saving or updating never changes what Rollback restores.
    ''' </summary>
    Private sSingaporePlace As structSingaporePlace
    Private sSingaporePlaceTemp As structSingaporePlaceTemp

    Public Sub New()

        'this must be in each busines class, otherwise no rules will run for this one
        mobjRules = New BrokenRules
        ' Marks InhouseShortCode as a broken rule from the start of a new, empty object; Save and
        ' Update go ahead only when mobjRules.Count is zero.
        mobjRules.BrokenRule("InhouseShortCode", True)

    End Sub

    Public Sub New(ByVal strInhouseShortCode As String)

        'this must be in each busines class, otherwise no rules will run for this one
        mobjRules = New BrokenRules
        ' Writes the field directly, bypassing the setter, so no validation runs, and unlike the
        ' parameterless constructor no rule is marked broken; SingaporePlaceMgr passes a trimmed
        ' short code here.
        Me.mstrInhouseShortCode = strInhouseShortCode

    End Sub

    Public Overrides Function ToString() As String

        ' Only the short code is returned, so two objects sharing a short code but with different
        ' place codes display the same.
        Return Me.mstrInhouseShortCode

    End Function

    Public Sub LoadRecord()
        Try
            Dim pSingaporePlace As ISingaporePlace = New SingaporePlaceDC
            ' The record is looked up by short code alone; the place code currently held is not
            ' passed.
            msSingaporePlace = pSingaporePlace.LoadRecordByShCd(Me.mstrInhouseShortCode)
            pSingaporePlace = Nothing
            ' LoadObject writes the private fields rather than the properties, so the setters'
            ' change checks and validation do not run for the loaded values.
            LoadObject()
        Catch Excp As Exception
            Throw Excp
        End Try
    End Sub

    Public Sub LoadRecordCusCom()
        Try
            Dim pSingaporePlace As ISingaporePlace = New SingaporePlaceDC
            ' The result goes into the CusCom snapshot, leaving the LoadRecord snapshot, and so
            ' Rollback, untouched.
            msSingaporePlaceTemp = pSingaporePlace.LoadRecordByShCdCusCom(Me.mstrInhouseShortCode)
            pSingaporePlace = Nothing
            LoadObject1()
        Catch Excp As Exception
            Throw Excp
        End Try
    End Sub

    ''' <summary>
    ''' Copies the load snapshot into the fields; OperationCode is not copied here and keeps its
    ''' current value.
    ''' </summary>
    Private Sub LoadObject()
        With msSingaporePlace
            Me.mstrInhouseShortCode = msSingaporePlace.InhouseShortCode
            Me.mstrPlaceCode = msSingaporePlace.PlaceCode
            Me.mstrPlaceDescription = msSingaporePlace.PlaceDescription
            Me.mstrPlaceNameAddress1 = msSingaporePlace.PlaceNameAddress1
            Me.mstrPlaceNameAddress2 = msSingaporePlace.PlaceNameAddress2
            Me.mstrPlaceNameAddress3 = msSingaporePlace.PlaceNameAddress3
            Me.mstrPlaceCategory = msSingaporePlace.PlaceCategory
            Me.mstrReleaseNumber = msSingaporePlace.ReleaseNumber
            Me.mdteReleaseDate = msSingaporePlace.ReleaseDate
            Me.mstrPreviousReleaseNumber = msSingaporePlace.PreviousReleaseNumber
            Me.mdtePreviousReleaseDate = msSingaporePlace.PreviousReleaseDate
            Me.mstrReferenceID = msSingaporePlace.ReferenceID
            Me.mdteEffectiveDate = msSingaporePlace.EffectiveDate
            Me.mdteExpiryDate = msSingaporePlace.ExpiryDate
        End With
    End Sub

    ''' <summary>
    ''' Copies the CusCom snapshot into the fields, including the operation code that LoadObject
    ''' leaves alone.
    ''' </summary>
    Private Sub LoadObject1()
        With msSingaporePlaceTemp
            Me.mstrInhouseShortCode = msSingaporePlaceTemp.InhouseShortCode
            Me.mstrPlaceCode = msSingaporePlaceTemp.PlaceCode
            Me.mstrPlaceDescription = msSingaporePlaceTemp.PlaceDescription
            Me.mstrPlaceNameAddress1 = msSingaporePlaceTemp.PlaceNameAddress1
            Me.mstrPlaceNameAddress2 = msSingaporePlaceTemp.PlaceNameAddress2
            Me.mstrPlaceNameAddress3 = msSingaporePlaceTemp.PlaceNameAddress3
            Me.mstrPlaceCategory = msSingaporePlaceTemp.PlaceCategory
            Me.mstrReleaseNumber = msSingaporePlaceTemp.ReleaseNumber
            Me.mdteReleaseDate = msSingaporePlaceTemp.ReleaseDate
            Me.mstrPreviousReleaseNumber = msSingaporePlaceTemp.PreviousReleaseNumber
            Me.mdtePreviousReleaseDate = msSingaporePlaceTemp.PreviousReleaseDate
            Me.mstrReferenceID = msSingaporePlaceTemp.ReferenceID
            Me.mdteEffectiveDate = msSingaporePlaceTemp.EffectiveDate
            Me.mdteExpiryDate = msSingaporePlaceTemp.ExpiryDate
            ' Unlike every other line here, this goes through the property, so a value that
            ' differs from the current one triggers Validate("OperationCode") whenever Loading is
            ' False.
            Me.OperationCode = msSingaporePlaceTemp.OperationCode
        End With

    End Sub

    Public Function DuplicateRecord(ByVal strInHouseShortCode As String, ByVal strPlaceCode As String) As SingaporePlace

        Dim objSgPlace As New SingaporePlace
        ' The instance created on the line above is replaced by Me, so the caller gets this same
        ' object back, with its short code and place code changed, rather than a separate copy.
        objSgPlace = Me
        With objSgPlace
            If objSgPlace IsNot Nothing Then
                ' Both keys go through their setters, so the change check and, outside loading,
                ' validation apply. The manager's dictionary key is the short code followed by the
                ' place code, for example "A1" and "B2" give "A1B2", and an object already stored
                ' there stays under its old key.
                .InhouseShortCode = strInHouseShortCode
                .PlaceCode = strPlaceCode

            End If
        End With

        Return objSgPlace

    End Function


    Public Sub Rollback()
        ' Restores every field except OperationCode from the last LoadRecord snapshot; mblnDirty
        ' and the broken rules are not touched here.
        LoadObject()
    End Sub

    Public Sub Delete()

        Try
            Dim pSingaporePlace As ISingaporePlace = New SingaporePlaceDC
            ' The delete is keyed by the short code and place code held in the fields now, not by
            ' the loaded snapshot.
            pSingaporePlace.Delete(Me.mstrInhouseShortCode, Me.mstrPlaceCode)
            pSingaporePlace = Nothing
        Catch Excp As Exception
            Throw Excp
        End Try

    End Sub

    Public Sub DeleteOthers()

        Try
            Dim pSingaporePlace As ISingaporePlace = New SingaporePlaceDC
            ' No key from this object is passed; which rows are removed is decided entirely by the
            ' data component.
            pSingaporePlace.DeleteOthers()
            pSingaporePlace = Nothing
        Catch Excp As Exception
            Throw Excp
        End Try

    End Sub

    Public Sub DeleteWarehouses()

        Try
            Dim pSingaporePlace As ISingaporePlace = New SingaporePlaceDC
            ' As with DeleteOthers, nothing from this object is passed to the data component.
            pSingaporePlace.DeleteWarehouses()
            pSingaporePlace = Nothing
        Catch Excp As Exception
            Throw Excp
        End Try

    End Sub

    Public Sub Save()
        ' With any broken rule the method returns without writing anything or raising an error, so
        ' the caller gets no sign that nothing was saved.
        If mobjRules.Count = 0 Then
            Try
                ' An object that is not dirty is skipped the same silent way.
                If mblnDirty Then
                    Dim pSingaporePlace As ISingaporePlace
                    Dim strInhouseShortCode As String = Me.mstrInhouseShortCode

                    ' Every field except OperationCode is copied into the outgoing structure; the
                    ' short code also goes to the data component as a separate second argument.
                    With sSingaporePlace
                        .InhouseShortCode = Me.mstrInhouseShortCode
                        .PlaceCode = Me.mstrPlaceCode
                        .PlaceDescription = Me.mstrPlaceDescription
                        .PlaceNameAddress1 = Me.mstrPlaceNameAddress1
                        .PlaceNameAddress2 = Me.mstrPlaceNameAddress2
                        .PlaceNameAddress3 = Me.mstrPlaceNameAddress3
                        .PlaceCategory = Me.mstrPlaceCategory
                        .ReleaseNumber = Me.mstrReleaseNumber
                        .ReleaseDate = Me.mdteReleaseDate
                        .PreviousReleaseNumber = Me.mstrPreviousReleaseNumber
                        .PreviousReleaseDate = Me.mdtePreviousReleaseDate
                        .ReferenceID = Me.mstrReferenceID
                        .EffectiveDate = Me.mdteEffectiveDate
                        .ExpiryDate = Me.mdteExpiryDate

                    End With
                    pSingaporePlace = New SingaporePlaceDC
                    pSingaporePlace.Save(sSingaporePlace, Me.mstrInhouseShortCode)
                    pSingaporePlace = Nothing
                    ' The event and the reset of mblnDirty happen only after the data component
                    ' returns without throwing; on an exception the object stays dirty, so the
                    ' save can be tried again.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            Catch excp As Exception
                Throw excp
            End Try
        End If
    End Sub

    Public Sub SaveCusCom()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim pSingaporePlace As ISingaporePlace
                    Dim strInhouseShortCode As String = Me.mstrInhouseShortCode

                    ' Same path as Save, but the Temp structure also carries OperationCode and is
                    ' passed to SaveCusCom.
                    With sSingaporePlaceTemp
                        .InhouseShortCode = Me.mstrInhouseShortCode
                        .PlaceCode = Me.mstrPlaceCode
                        .PlaceDescription = Me.mstrPlaceDescription
                        .PlaceNameAddress1 = Me.mstrPlaceNameAddress1
                        .PlaceNameAddress2 = Me.mstrPlaceNameAddress2
                        .PlaceNameAddress3 = Me.mstrPlaceNameAddress3
                        .PlaceCategory = Me.mstrPlaceCategory
                        .ReleaseNumber = Me.mstrReleaseNumber
                        .ReleaseDate = Me.mdteReleaseDate
                        .PreviousReleaseNumber = Me.mstrPreviousReleaseNumber
                        .PreviousReleaseDate = Me.mdtePreviousReleaseDate
                        .ReferenceID = Me.mstrReferenceID
                        .EffectiveDate = Me.mdteEffectiveDate
                        .ExpiryDate = Me.mdteExpiryDate
                        .OperationCode = Me.mstrOperationCode

                    End With
                    pSingaporePlace = New SingaporePlaceDC
                    pSingaporePlace.SaveCusCom(sSingaporePlaceTemp, Me.mstrInhouseShortCode)
                    pSingaporePlace = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            Catch excp As Exception
                Throw excp
            End Try
        End If
    End Sub

    Public Sub Update()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim pSingaporePlace As ISingaporePlace
                    Dim strInhouseShortCode As String = Me.mstrInhouseShortCode

                    ' InhouseShortCode is not written into the structure; the record is identified
                    ' by the separate short-code argument, and the structure's own short-code
                    ' member keeps whatever it last held on this instance.
                    With sSingaporePlace
                        .PlaceCode = Me.mstrPlaceCode
                        .PlaceDescription = Me.mstrPlaceDescription
                        .PlaceNameAddress1 = Me.mstrPlaceNameAddress1
                        .PlaceNameAddress2 = Me.mstrPlaceNameAddress2
                        .PlaceNameAddress3 = Me.mstrPlaceNameAddress3
                        .PlaceCategory = Me.mstrPlaceCategory
                        .ReleaseNumber = Me.mstrReleaseNumber
                        .ReleaseDate = Me.mdteReleaseDate
                        .PreviousReleaseNumber = Me.mstrPreviousReleaseNumber
                        .PreviousReleaseDate = Me.mdtePreviousReleaseDate
                        .ReferenceID = Me.mstrReferenceID
                        .EffectiveDate = Me.mdteEffectiveDate
                        .ExpiryDate = Me.mdteExpiryDate

                    End With
                    pSingaporePlace = New SingaporePlaceDC
                    pSingaporePlace.Update(sSingaporePlace, Me.mstrInhouseShortCode)
                    pSingaporePlace = Nothing
                    ' Raised as Updated rather than Added, which is what lets a listener tell an
                    ' update from a save.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            Catch excp As Exception
                Throw excp
            End Try
        End If
    End Sub

    Public Sub UpdateCusCom()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim pSingaporePlace As ISingaporePlace
                    Dim strInhouseShortCode As String = Me.mstrInhouseShortCode

                    ' Like Update, the short code is left out of the structure, but OperationCode
                    ' is included before the call to UpdateCusCom.
                    With sSingaporePlaceTemp
                        .PlaceCode = Me.mstrPlaceCode
                        .PlaceDescription = Me.mstrPlaceDescription
                        .PlaceNameAddress1 = Me.mstrPlaceNameAddress1
                        .PlaceNameAddress2 = Me.mstrPlaceNameAddress2
                        .PlaceNameAddress3 = Me.mstrPlaceNameAddress3
                        .PlaceCategory = Me.mstrPlaceCategory
                        .ReleaseNumber = Me.mstrReleaseNumber
                        .ReleaseDate = Me.mdteReleaseDate
                        .PreviousReleaseNumber = Me.mstrPreviousReleaseNumber
                        .PreviousReleaseDate = Me.mdtePreviousReleaseDate
                        .ReferenceID = Me.mstrReferenceID
                        .EffectiveDate = Me.mdteEffectiveDate
                        .ExpiryDate = Me.mdteExpiryDate
                        .OperationCode = Me.mstrOperationCode

                    End With
                    pSingaporePlace = New SingaporePlaceDC
                    pSingaporePlace.UpdateCusCom(sSingaporePlaceTemp, Me.mstrInhouseShortCode)
                    pSingaporePlace = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            Catch excp As Exception
                Throw excp
            End Try
        End If
    End Sub

End Class
