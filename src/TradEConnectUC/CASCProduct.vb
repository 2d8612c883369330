' Represents one CASC product as private fields behind properties, and moves it to and from the
' data component CASCProductDC through the ICASCProduct interface. LoadRecord fetches a
' structCASCProduct by product code into a snapshot, and LoadObject copies that snapshot into the
' fields; Rollback replays it. Property setters call the inherited Validate unless Loading is set.
' Save and Update write the fields back only when no rules are broken and mblnDirty is set, then
' raise a changed event for observers. Save sends the product code inside the structure, while
' Update sends it only as the separate key argument.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC

#End Region

Public Class CASCProduct
    Inherits BusinessBase

#Region " Member Varialbles "

    Public Event Errs(ByVal obj As BusinessErrors)
    ''' <summary>
    ''' Snapshot last read by LoadRecord, which LoadObject and Rollback copy back into the fields.
    ''' Save and Update never write to it, so a Rollback after a save returns to the last loaded
    ''' values, not the saved ones.
    ''' </summary>
    Private msCASCProduct As structCASCProduct
    Private mstrCASCProductCode As String = ""
    Private mstrDescription1 As String = ""
    Private mstrDescription2 As String = ""
    Private mdblCASCProductQuantity As Double = 0.0
    Private mstrCASCProductUOM As String = ""
    Private mstrHSCode As String = ""
    Private mdteTimeStamp As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Structure that Save and Update fill and send to the data component. Because it is a field,
    ''' its contents persist between calls.
    ''' </summary>
    Private sCASCProduct As structCASCProduct

#End Region

#Region " Public Properties "


    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(17)> _
    <DisplayName("CASC Product Code")> _
    Public Property CASCProductCode() As String
        Get
            Return mstrCASCProductCode
        End Get
        Set(ByVal Value As String)
            ' Unlike the other setters, this one has no change check, so every assignment outside
            ' Loading triggers validation.
            mstrCASCProductCode = Value
            If Not Loading Then
                Validate("CASCProductCode")
            End If
        End Set
    End Property

    <MaxLength(255)> _
    <DisplayName("Description 1")> _
    Public Property Description1() As String
        Get
            Return mstrDescription1
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the comparison but the new value is not. With
            ' "ABC " stored, assigning "ABC" counts as no change and skips both the assignment and
            ' validation.
            If mstrDescription1.Trim <> Value Then
                mstrDescription1 = Value ' Optional field for the Description 1
                If Not Loading Then
                    Validate("Description1")
                End If
            End If
        End Set
    End Property

    <MaxLength(255)> _
    <DisplayName("Description 2")> _
    Public Property Description2() As String
        Get
            Return mstrDescription2
        End Get
        Set(ByVal Value As String)
            If mstrDescription2.Trim <> Value Then
                mstrDescription2 = Value ' Optional field for the Description 2
                If Not Loading Then
                    Validate("Description2")
                End If
            End If
        End Set
    End Property

    <DisplayName("CASC Product Quantity")> _
    Public Property CASCProductQuantity() As Double
        Get
            Return mdblCASCProductQuantity
        End Get
        Set(ByVal Value As Double)
            ' Exact Double comparison: an equal value leaves the field alone and skips validation.
            If mdblCASCProductQuantity <> Value Then
                mdblCASCProductQuantity = Value
                If Not Loading Then
                    Validate("CASCProductQuantity")
                End If
            End If
        End Set
    End Property

    <MaxLength(3)> _
    <DisplayName("CASC Product UOM")> _
    Public Property CASCProductUOM() As String
        Get
            Return mstrCASCProductUOM
        End Get
        Set(ByVal Value As String)
            If mstrCASCProductUOM.Trim <> Value Then
                mstrCASCProductUOM = Value ' Optional field for the CASC Product UOM
                If Not Loading Then
                    Validate("CASCProductUOM")
                End If
            End If
        End Set
    End Property

    <MaxLength(10)> _
    <DisplayName("HS Code")> _
    Public Property HSCode() As String
        Get
            Return mstrHSCode
        End Get
        Set(ByVal Value As String)
            ' HSCode is the value LoadProxyByHSCode queries by, so changing it here changes what
            ' that call returns.
            If mstrHSCode.Trim <> Value Then
                mstrHSCode = Value ' Optional field for the HS Code
                If Not Loading Then
                    Validate("HSCode")
                End If
            End If
        End Set
    End Property

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()
        ' Each instance gets its own BrokenRules collection, and Save and Update refuse to write
        ' while its Count is above zero.
        mobjRules = New BrokenRules
        ' A new, empty product starts with the code rule marked broken, so it cannot be saved
        ' while that rule is still counted.
        mobjRules.BrokenRule("CASCProductCode", True)
    End Sub

    Public Sub New(ByVal strCASCProductCode As String)
        MyBase.New()
        mobjRules = New BrokenRules
        ' Sets the field directly and bypasses the setter, so no validation runs. Unlike the
        ' parameterless constructor, no rule starts out broken here; the loaders use this
        ' constructor before filling in the rest.
        mstrCASCProductCode = strCASCProductCode
    End Sub

#End Region

#Region " Overriding public subs "

    Public Overrides Function ToString() As String
        ' List and combo controls that display items through ToString show the bare product code.
        Return mstrCASCProductCode
    End Function

#End Region

#Region " Public Subs "

    Public Function LoadProxyByHSCode() As DataSet
        Try
            Dim objICASCProduct As ICASCProduct = New CASCProductDC()
            ' Queries by the current HS code and hands back the raw DataSet; the object's own
            ' fields are not changed.
            Dim objDS As DataSet = objICASCProduct.LoadProxyByHSCode(Me.mstrHSCode)
            objICASCProduct = Nothing
            Return objDS
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Sub LoadRecord()
        Try

            Dim objICASCProduct As ICASCProduct = New CASCProductDC()
            ' The record is looked up by the current product code, so that code must already be
            ' set, for example through the one-argument constructor.
            msCASCProduct = objICASCProduct.LoadRecord(Me.mstrCASCProductCode)
            ' Copies straight into the fields and bypasses the setters, so no validation runs and
            ' mblnDirty is not touched.
            LoadObject()
            objICASCProduct = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub


    Private Sub LoadObject()

        mstrCASCProductCode = msCASCProduct.CASCProductCode
        mstrDescription1 = msCASCProduct.Description1
        mstrDescription2 = msCASCProduct.Description2
        mdblCASCProductQuantity = msCASCProduct.CASCProductQuantity
        mstrCASCProductUOM = msCASCProduct.CASCProductUOM
        mstrHSCode = msCASCProduct.HSCode

    End Sub

    Public Sub Rollback()
        ' Discards edits by restoring the snapshot from the last LoadRecord.
        LoadObject()
    End Sub


    Public Sub Delete()
        Try

            Dim objICASCProduct As ICASCProduct = New CASCProductDC()
            ' Removes the stored record by code only. This object's fields stay as they were and
            ' no changed event is raised.
            objICASCProduct.Delete(mstrCASCProductCode)
            objICASCProduct = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub Save()
        ' If rules are broken, or if mblnDirty is clear, Save returns without writing and without
        ' raising an error.
        If mobjRules.Count = 0 Then
            Try

                If mblnDirty Then

                    Dim objICASCProduct As ICASCProduct
                    Dim strCASCProduct As String
                    Dim objErrs As BusinessErrors

                    strCASCProduct = mstrCASCProductCode

                    ' Every field goes into the structure, including the code, which is also
                    ' passed separately as the key.
                    sCASCProduct.CASCProductCode = mstrCASCProductCode
                    sCASCProduct.Description1 = mstrDescription1
                    sCASCProduct.Description2 = mstrDescription2
                    sCASCProduct.CASCProductQuantity = mdblCASCProductQuantity
                    sCASCProduct.CASCProductUOM = mstrCASCProductUOM
                    sCASCProduct.HSCode = mstrHSCode

                    objICASCProduct = New CASCProductDC()
                    ' Call data component in TradEConnectDC to save
                    objICASCProduct.Save(sCASCProduct, mstrCASCProductCode)
                    objICASCProduct = Nothing


                    ' Notify observers about the new object
                    MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    ' Cleared only after the data component returns without throwing, so a second
                    ' Save does nothing until the flag is set again.
                    mblnDirty = False

                End If


            Catch ex As Exception
                Throw (ex)
            End Try
        End If
    End Sub

    Public Sub Update()
        ' Same guards as Save: broken rules or a clean object make this a silent no-op.
        If mobjRules.Count = 0 Then
            Try

                If mblnDirty Then

                    Dim objICASCProduct As ICASCProduct
                    Dim strCASCProduct As String
                    Dim objErrs As BusinessErrors

                    strCASCProduct = mstrCASCProductCode

                    ' The code is not copied into the structure here; the record is identified by
                    ' the key argument passed with the Update call below.
                    sCASCProduct.Description1 = mstrDescription1
                    sCASCProduct.Description2 = mstrDescription2
                    sCASCProduct.CASCProductQuantity = mdblCASCProductQuantity
                    sCASCProduct.CASCProductUOM = mstrCASCProductUOM
                    sCASCProduct.HSCode = mstrHSCode

                    objICASCProduct = New CASCProductDC()
                    ' Call data component in TradEConnectDC to update
                    objICASCProduct.Update(sCASCProduct, mstrCASCProductCode)
                    objICASCProduct = Nothing

                    ' Notify observers about the updated object
                    MyBase.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    ' Observers receive Updated here rather than the Added that Save sends; the
                    ' flag is then cleared as in Save.
                    mblnDirty = False

                End If


            Catch ex As Exception
                Throw (ex)
            End Try
        End If
    End Sub

#End Region

End Class
