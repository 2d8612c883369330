Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors

''' <summary>
''' Licence tied to an HS code. Save and Update write only when no rule is broken and the object is
''' dirty.
''' </summary>
Public Class License
    Inherits BusinessBase

    Public Event Errs(ByVal obj As BusinessErrors)

#Region "Declaration"
    Private msLicense As structLicense

    Private mstrLicense As String = ""
    Private mstrHSCode As String = ""
    Private mdteTimeStamp As Date = System.DateTime.MinValue
#End Region

#Region "Properties"
    <NotNullAttribute()> _
    <NotEmptyAttribute()> _
    <DisplayNameAttribute("License")> _
    <MaxLengthAttribute(35)> _
    Public Property License() As String
        Get
            Return mstrLicense
        End Get
        Set(ByVal Value As String)
                ' Assigned and validated on every set, even when the value is unchanged, unless
                ' Loading.
                mstrLicense = Value
                If Not Loading Then
                    Validate("License")
                End If
        End Set
    End Property

    <MaxLengthAttribute(10)> _
    <DisplayNameAttribute("HS Code")> _
    Public Property HSCode() As String
        Get
            Return mstrHSCode
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed but the new one is not. With "1234 " stored, setting
            ' "1234" counts as no change and skips validation.
            If mstrHSCode.Trim <> Value Then
                mstrHSCode = Value
                If Not Loading Then Validate("HSCode")
            End If
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        mobjRules = New BrokenRules
        ' Starts with License flagged broken, because mstrLicense is still empty.
        mobjRules.BrokenRule("License", True)
    End Sub

    Public Sub New(ByVal strLicense As String)
        MyBase.New()
        mobjRules = New BrokenRules
        ' No rule is flagged and no validation runs here. The value is taken as given.
        mstrLicense = strLicense
    End Sub

    Public Overrides Function ToString() As String
        Return mstrLicense
    End Function

#End Region

#Region "Load and Save"

    Public Function LoadProxyByHSCode() As DataSet

        Try
            Dim objLicenseDC As ILicense = New LicenseDC
            LoadProxyByHSCode = objLicenseDC.LoadProxyByHSCode(mstrHSCode)
            objLicenseDC = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Sub LoadRecord()

        Try
            Dim objLicenseDC As ILicense = New LicenseDC
            ' msLicense keeps the loaded snapshot that Rollback copies back from, discarding
            ' unsaved edits.
            msLicense = objLicenseDC.LoadRecord(mstrLicense)
            LoadObject()
            objLicenseDC = Nothing

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    Private Sub LoadObject()

        mstrLicense = msLicense.License
        mstrHSCode = msLicense.HSCode

    End Sub

    Public Sub Rollback()

        LoadObject()

    End Sub

    Public Sub Delete()

        Try
            Dim objLicenseDC As ILicense = New LicenseDC
            objLicenseDC.Delete(mstrLicense)
            objLicenseDC = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    Public Sub Save()

        ' When rules are broken or nothing changed, Save returns without writing and without
        ' raising an error.
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim objLicenseDC As ILicense
                    Dim strKey As String = mstrLicense

                    msLicense.License = mstrLicense
                    msLicense.HSCode = mstrHSCode

                    objLicenseDC = New LicenseDC
                    objLicenseDC.Save(msLicense, mstrLicense)
                    objLicenseDC = Nothing
                    ' Raised only after the data layer returns. If Save throws, mblnDirty stays
                    ' True.
                    Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                    mblnDirty = False
                End If
            Catch ex As System.Exception
                Throw ex
            End Try
        End If

    End Sub

    Public Sub Update()

        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim objLicenseDC As ILicense
                    Dim strKey As String = mstrLicense
                    ' Only HSCode is copied into the structure; the current License travels as the
                    ' separate key argument.
                    msLicense.HSCode = mstrHSCode
                    objLicenseDC = New LicenseDC
                    objLicenseDC.Update(msLicense, mstrLicense)
                    objLicenseDC = Nothing
                    Call CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            Catch ex As System.Exception
                Throw ex
            End Try
        End If

    End Sub

#End Region

End Class
