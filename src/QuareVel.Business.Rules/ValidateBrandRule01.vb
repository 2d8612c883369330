' Requires a brand name when a brand is expected and reports the result through IsValid and
' ValidationError once the constructor has run the check. The class's BusinessRulesAttribute flag
' decides whether the check applies; with it off, the instance stays valid with no message.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Base
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateBrandRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal bolBrandIsFound As Boolean, ByVal strBrand As String)
        Try
            ' The flag is read from this class's own attribute, so its
            ' setting decides whether this check runs.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateBrandRule01), GetType(BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' The comparison is untrimmed, so only an exactly empty brand fails, and only when
                ' bolBrandIsFound is True. When that flag is False, any brand text passes.
                If bolBrandIsFound And strBrand = "" Then
                    mbolIsValid = False
                    mstrValidationError = "Enter 'UNBRANDED', or check box(on right), if brand name is not available"
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            ' The attribute reference is cleared and the result marked invalid before the rethrow,
            ' and the original exception is kept as InnerException.
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateBrandRule01", ex)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only records that disposal happened; the class holds nothing else to release.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Private Sub IDisposable_Dispose() Implements DeclarationValidationStrategy.Dispose
        Me.Dispose()
    End Sub
#End Region
End Class
