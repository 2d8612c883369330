' Requires a certificate type once any certificate detail has been filled in. The result is
' computed in the constructor and exposed through IsValid and ValidationError. The class
' attribute's flag can disable the check, in which case the instance reports valid with no
' message.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Base
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateCertificateTypeRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strCertificateType As String, ByVal strAddtlCopies As String, ByVal strPercentContent As String)
        Try
            ' The flag is read from this class's own attribute, so its
            ' setting decides whether this check runs.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateCertificateTypeRule01), GetType(BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' All three values are trimmed first, so whitespace counts as empty. For example,
                ' type "", copies "2", percent "" fails; type "", copies " ", percent "" passes.
                ' Any non-blank type passes whatever the other two hold. Trim and Len both treat
                ' Nothing as empty.
                If Len(Trim(strCertificateType)) = 0 And (Len(Trim(strAddtlCopies)) <> 0 Or Len(Trim(strPercentContent)) <> 0) Then
                    mbolIsValid = False
                    mstrValidationError = "Certificate Type must be entered."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            ' On failure the instance is marked invalid before the exception is rethrown wrapped
            ' with this rule's name.
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateCertificateTypeRule01", ex)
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
        ' Disposal only records that it happened; later calls leave the flag True.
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
