' Holds one international port record for editing and moves it between private fields and the
' data-access layer's structures. LoadRecord or LoadRecordCusCom reads a structure for the current
' port code and copies it into the fields. The property setters change fields and call Validate.
' Save, Update and their CusCom variants copy the fields back into a structure and pass it, with
' the port code, to InternationalPortDC. The plain path uses structInternationalPort; the CusCom
' path uses structInternationalPortTemp, which also carries OperationCode. Writes go ahead only
' when mobjRules.Count is zero and mblnDirty is set, and they finish by raising a change event and
' clearing mblnDirty.
Option Strict On
Imports System
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC


Public Class InternationalPort
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Last structure read by LoadRecord, which Rollback copies from again, so it serves as the
    ''' snapshot of stored values. Before any LoadRecord it holds the structure's default values.
    ''' </summary>
    Private msInternationalPort As structInternationalPort
    ''' <summary>
    ''' Last structure read by LoadRecordCusCom; only LoadObject1 reads it, so Rollback never
    ''' restores from it.
    ''' </summary>
    Private msInternationalPortTemp As structInternationalPortTemp

    ' local variables to hold property values

    Dim mstrPortCode As String = ""
    Dim mstrPortName As String = ""
    Dim mbolPOImportIndicator As Boolean = False
    Dim mbolPOExportIndicator As Boolean = False
    Dim mbolPOBothIndicator As Boolean = False
    Dim mstrPODescription As String = ""
    Dim mstrReleaseNumber As String = ""
    ''' <summary>
    ''' A Date set to Nothing is Date.MinValue (1 January 0001), so a date that was never loaded
    ''' holds that value rather than a null.
    ''' </summary>
    Dim mdteReleaseDate As Date = Nothing
    Dim mstrPreviousReleaseNumber As String = ""
    Dim mdtePreviousReleaseDate As Date = Nothing
    Dim mstrReferenceID As String = ""
    Dim mdteEffectiveDate As Date = Nothing
    Dim mdteExpiryDate As Date = Nothing
    ''' <summary>
    ''' LoadObject does not fill this field, so after LoadRecord it keeps its previous value; only
    ''' the CusCom path reads it from or writes it to the data layer.
    ''' </summary>
    Dim mstrOperationCode As String = ""
    Dim mdteTimeStamp As Date = Nothing
    ' structure instance 

    Dim sInternationalPort As structInternationalPort
    ''' <summary>
    ''' Send buffers that Save and Update fill from the fields. Update leaves PortCode untouched, so
    ''' the structure's PortCode is whatever the last Save put there, or the structure default.
    ''' </summary>
    Dim sInternationalPortTemp As structInternationalPortTemp

    ''' <summary>
    ''' PortCode and PortName store and validate on every set, even when the value is unchanged,
    ''' while the other properties compare first.
    ''' </summary>
    <NotEmpty(), MaxLength(5), NotNull(), DisplayName("Port Code")> _
    Public Property PortCode() As String
        Get
            PortCode = mstrPortCode
        End Get
        Set(ByVal Value As String)

            mstrPortCode = Value
            If Not Loading Then Validate("PortCode")

        End Set
    End Property

    <NotEmpty(), MaxLength(70), NotNull(), DisplayName("Port Name")> _
    Public Property PortName() As String
        Get
            PortName = mstrPortName
        End Get
        Set(ByVal Value As String)

            mstrPortName = Value
            If Not Loading Then Validate("PortName")

        End Set
    End Property

    <DisplayName("PO Import Indicator")> _
    Public Property POImportIndicator() As Boolean
        Get
            POImportIndicator = mbolPOImportIndicator
        End Get
        Set(ByVal Value As Boolean)

            ' Setting the same value skips both the store and Validate, so re-assigning an
            ' indicator to its current value never triggers validation.
            If mbolPOImportIndicator <> Value Then

                mbolPOImportIndicator = Value
                If Not Loading Then Validate("POImportIndicator")

            End If

        End Set
    End Property

    <DisplayName("PO Export Indicator")> _
    Public Property POExportIndicator() As Boolean
        Get
            POExportIndicator = mbolPOExportIndicator
        End Get
        Set(ByVal Value As Boolean)

            If mbolPOExportIndicator <> Value Then

                mbolPOExportIndicator = Value
                If Not Loading Then Validate("POExportIndicator")

            End If

        End Set
    End Property

    ''' <summary>
    ''' The three PO indicators are separate fields, and no setter here changes one when another is
    ''' set.
    ''' </summary>
    <DisplayName("PO Both Indicator")> _
    Public Property POBothIndicator() As Boolean
        Get
            POBothIndicator = mbolPOBothIndicator
        End Get
        Set(ByVal Value As Boolean)

            If mbolPOBothIndicator <> Value Then

                mbolPOBothIndicator = Value
                If Not Loading Then Validate("POBothIndicator")

            End If

        End Set
    End Property

    <MaxLength(1024), DisplayName("PO Description")> _
    Public Property PODescription() As String
        Get
            PODescription = mstrPODescription
        End Get
        Set(ByVal Value As String)

            ' Compares the stored text with the raw value, so a change in trailing spaces counts
            ' as a change.
            If mstrPODescription <> Value Then
                mstrPODescription = Value
                If Not Loading Then Validate("PODescription")
            End If


        End Set
    End Property

    <DisplayName("ReleaseNumber"), MaxLength(5)> _
    Public Property ReleaseNumber() As String
        Get
            ReleaseNumber = mstrReleaseNumber
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal. Setting Nothing on an empty
            ' field is therefore seen as no change and the field stays "", as in the other
            ' comparing string setters.
            If mstrReleaseNumber <> Value Then
                mstrReleaseNumber = Value

                If Not Loading Then Validate("ReleaseNumber")
            End If

        End Set
    End Property

    <DisplayName("ReleaseDate")> _
    Public Property ReleaseDate() As Date
        Get
            ReleaseDate = mdteReleaseDate
        End Get
        Set(ByVal Value As Date)
            ' Dates compare by value, so assigning the stored value is ignored, for example
            ' Date.MinValue on an object that was never loaded.
            If mdteReleaseDate <> Value Then

                mdteReleaseDate = Value

                If Not Loading Then Validate("ReleaseDate")
            End If

        End Set
    End Property

    <MaxLength(5), DisplayName("PreviousReleaseNumber")> _
    Public Property PreviousReleaseNumber() As String
        Get
            PreviousReleaseNumber = mstrPreviousReleaseNumber
        End Get
        Set(ByVal Value As String)

            If mstrPreviousReleaseNumber <> Value Then

                mstrPreviousReleaseNumber = Value
                If Not Loading Then Validate("PreviousReleaseNumber")
            End If

        End Set
    End Property

    <DisplayName("PreviousReleaseDate")> _
    Public Property PreviousReleaseDate() As Date
        Get
            PreviousReleaseDate = mdtePreviousReleaseDate
        End Get
        Set(ByVal Value As Date)

            If mdtePreviousReleaseDate <> Value Then

                mdtePreviousReleaseDate = Value
                If Not Loading Then Validate("PreviousReleaseDate")
            End If

        End Set
    End Property

    <MaxLength(35), DisplayName("ReferenceID")> _
    Public Property ReferenceID() As String
        Get
            ReferenceID = mstrReferenceID
        End Get
        Set(ByVal Value As String)

            If mstrReferenceID <> Value Then

                mstrReferenceID = Value
                If Not Loading Then Validate("ReferenceID")
            End If
        End Set
    End Property

    <DisplayName("EffectiveDate")> _
    Public Property EffectiveDate() As Date
        Get
            EffectiveDate = mdteEffectiveDate
        End Get
        Set(ByVal Value As Date)

            If mdteEffectiveDate <> Value Then

                mdteEffectiveDate = Value
                If Not Loading Then Validate("EffectiveDate")
            End If

        End Set
    End Property

    <DisplayName("ExpiryDate")> _
    Public Property ExpiryDate() As Date
        Get
            ExpiryDate = mdteExpiryDate
        End Get
        Set(ByVal Value As Date)

            If mdteExpiryDate <> Value Then

                mdteExpiryDate = Value
                If Not Loading Then Validate("ExpiryDate")
            End If

        End Set
    End Property

    <DisplayName("OperationCode"), MaxLength(3)> _
    Public Property OperationCode() As String
        Get
            OperationCode = mstrOperationCode
        End Get
        Set(ByVal Value As String)

            ' OperationCode is validated like the others, and LoadObject1 also goes through this
            ' setter rather than the field.
            If mstrOperationCode <> Value Then

                mstrOperationCode = Value
                If Not Loading Then Validate("OperationCode")
            End If

        End Set
    End Property

    ''' <summary>
    ''' Registers PortCode as a broken rule at creation. Because every write method requires
    ''' mobjRules.Count = 0, a blank object cannot be saved until that rule is cleared.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("PortCode", True)

    End Sub

    ''' <summary>
    ''' Puts the key directly into the field, bypassing the PortCode setter and its validation, and
    ''' registers no broken rule. LoadRecord and Delete both read mstrPortCode, so it must be set
    ''' before either is called.
    ''' </summary>
    Sub New(ByVal strPortCode As String)
        mobjRules = New BrokenRules
        mstrPortCode = strPortCode
    End Sub

    Public Overrides Function ToString() As String
        ToString = mstrPortCode
    End Function

    Public Sub LoadRecord()
        Try

            ' A new data-access object is created through the IInternationalPort interface for
            ' each call and released afterwards; this object keeps no connection between calls.
            Dim objRef As IInternationalPort = New InternationalPortDC

            msInternationalPort = objRef.LoadRecord(mstrPortCode)
            objRef = Nothing
            ' LoadObject writes the fields directly, so no setter runs and Validate is not called
            ' for the loaded values.
            LoadObject()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub LoadRecordCusCom()
        Try

            Dim objRef As IInternationalPort = New InternationalPortDC

            msInternationalPortTemp = objRef.LoadRecordCusCom(mstrPortCode)
            objRef = Nothing
            ' Unlike LoadRecord, this fills the Temp structure and also brings in OperationCode.
            LoadObject1()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Copies thirteen values from msInternationalPort; OperationCode and mdteTimeStamp are left as
    ''' they were.
    ''' </summary>
    Private Sub LoadObject()

        With msInternationalPort

            mstrPortCode = .PortCode
            mstrPortName = .PortName
            mbolPOImportIndicator = .POImportIndicator
            mbolPOExportIndicator = .POExportIndicator
            mbolPOBothIndicator = .POBothIndicator
            mstrPODescription = .PODescription
            mstrReleaseNumber = .ReleaseNumber
            mdteReleaseDate = .ReleaseDate
            mstrPreviousReleaseNumber = .PreviousReleaseNumber
            mdtePreviousReleaseDate = .PreviousReleaseDate
            mstrReferenceID = .ReferenceID
            mdteEffectiveDate = .EffectiveDate
            mdteExpiryDate = .ExpiryDate

        End With

    End Sub

    Private Sub LoadObject1()

        With msInternationalPortTemp

            mstrPortCode = .PortCode
            mstrPortName = .PortName
            mbolPOImportIndicator = .POImportIndicator
            mbolPOExportIndicator = .POExportIndicator
            mbolPOBothIndicator = .POBothIndicator
            mstrPODescription = .PODescription
            mstrReleaseNumber = .ReleaseNumber
            mdteReleaseDate = .ReleaseDate
            mstrPreviousReleaseNumber = .PreviousReleaseNumber
            mdtePreviousReleaseDate = .PreviousReleaseDate
            mstrReferenceID = .ReferenceID
            mdteEffectiveDate = .EffectiveDate
            mdteExpiryDate = .ExpiryDate
            ' OperationCode goes through the property setter rather than the field. If Loading is
            ' not set and the value differs, Validate("OperationCode") runs during the load.
            OperationCode = .OperationCode

        End With

    End Sub

    ''' <summary>
    ''' Restores the values last read by LoadRecord and discards edits. It does not reset mblnDirty,
    ''' restore OperationCode or use the CusCom snapshot. Called before any LoadRecord, it resets
    ''' the fields to the structure defaults.
    ''' </summary>
    Public Sub Rollback()

        LoadObject()

    End Sub

    ''' <summary>
    ''' Deletes by mstrPortCode only; it raises no change event and leaves the fields and mblnDirty
    ''' as they are.
    ''' </summary>
    Public Sub Delete()

        Dim objRef As IInternationalPort

        Try

            objRef = New InternationalPortDC

            objRef.Delete(mstrPortCode)

            objRef = Nothing


        Catch ex As Exception

            Throw ex

        End Try


    End Sub

    ''' <summary>
    ''' Returns without error when any rule is broken or nothing is dirty. For example, an object
    ''' from New() starts with PortCode broken, so Save does nothing until that rule clears.
    ''' </summary>
    Public Sub Save()
        'Rule Checking Mechanism
        If mobjRules.Count = 0 Then

            Try

                If mblnDirty Then

                    Dim objRef As IInternationalPort
                    Dim strPortCode As String = mstrPortCode

                    ' Copies every field except OperationCode, which only travels on the CusCom
                    ' path.
                    With sInternationalPort

                        .PortCode = mstrPortCode
                        .PortName = mstrPortName
                        .POImportIndicator = mbolPOImportIndicator
                        .POExportIndicator = mbolPOExportIndicator
                        .POBothIndicator = mbolPOBothIndicator
                        .PODescription = mstrPODescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate

                    End With

                    objRef = New InternationalPortDC
                    ' The key is passed both inside the structure and as a separate argument.
                    objRef.Save(sInternationalPort, mstrPortCode)

                    objRef = Nothing

                    ' The event and the dirty reset come only after the data layer returns. If
                    ' Save throws, mblnDirty stays True, so a retry sends the record again.
                    Me.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False

                End If

            Catch ex As Exception

                Throw ex

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same guard and sequence as Save, but builds the Temp structure, which adds OperationCode,
    ''' and raises the same Added change.
    ''' </summary>
    Public Sub SaveCusCom()
        'Rule Checking Mechanism
        If mobjRules.Count = 0 Then

            Try

                If mblnDirty Then

                    Dim objRef As IInternationalPort
                    Dim strPortCode As String = mstrPortCode

                    With sInternationalPortTemp

                        .PortCode = mstrPortCode
                        .PortName = mstrPortName
                        .POImportIndicator = mbolPOImportIndicator
                        .POExportIndicator = mbolPOExportIndicator
                        .POBothIndicator = mbolPOBothIndicator
                        .PODescription = mstrPODescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate
                        .OperationCode = mstrOperationCode

                    End With

                    objRef = New InternationalPortDC
                    objRef.SaveCusCom(sInternationalPortTemp, mstrPortCode)

                    objRef = Nothing

                    Me.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False

                End If

            Catch ex As Exception

                Throw ex

            End Try
        End If
    End Sub

    Public Sub Update()
        'Rule Checking Mechanism
        If mobjRules.Count = 0 Then

            Try

                If mblnDirty Then
                    Dim objRef As IInternationalPort
                    Dim strPortCode As String = mstrPortCode


                    ' PortCode is not copied here, so the record to update is identified only by
                    ' the mstrPortCode argument.
                    With sInternationalPort

                        .PortName = mstrPortName
                        .POImportIndicator = mbolPOImportIndicator
                        .POExportIndicator = mbolPOExportIndicator
                        .POBothIndicator = mbolPOBothIndicator
                        .PODescription = mstrPODescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate

                    End With

                    objRef = New InternationalPortDC
                    objRef.Update(sInternationalPort, mstrPortCode)

                    objRef = Nothing

                    ' Raises Updated, where Save and SaveCusCom raise Added.
                    Me.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False

                End If

            Catch ex As Exception

                Throw ex

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Mirrors Update on the Temp structure, adding OperationCode. Like Update, it leaves the
    ''' structure's PortCode as an earlier SaveCusCom set it.
    ''' </summary>
    Public Sub UpdateCusCom()
        'Rule Checking Mechanism
        If mobjRules.Count = 0 Then

            Try

                If mblnDirty Then
                    Dim objRef As IInternationalPort
                    Dim strPortCode As String = mstrPortCode


                    With sInternationalPortTemp

                        .PortName = mstrPortName
                        .POImportIndicator = mbolPOImportIndicator
                        .POExportIndicator = mbolPOExportIndicator
                        .POBothIndicator = mbolPOBothIndicator
                        .PODescription = mstrPODescription
                        .ReleaseNumber = mstrReleaseNumber
                        .ReleaseDate = mdteReleaseDate
                        .PreviousReleaseNumber = mstrPreviousReleaseNumber
                        .PreviousReleaseDate = mdtePreviousReleaseDate
                        .ReferenceID = mstrReferenceID
                        .EffectiveDate = mdteEffectiveDate
                        .ExpiryDate = mdteExpiryDate
                        .OperationCode = mstrOperationCode
                    End With

                    objRef = New InternationalPortDC
                    objRef.UpdateCusCom(sInternationalPortTemp, mstrPortCode)

                    objRef = Nothing

                    Me.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False

                End If

            Catch ex As Exception

                Throw ex

            End Try
        End If

    End Sub
End Class
