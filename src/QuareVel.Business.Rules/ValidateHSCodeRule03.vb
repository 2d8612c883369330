' Rejects goods flagged as dutiable on a declaration of type "GST". The dutiable flag is computed
' by the caller and passed in, and the purpose type argument is not consulted. Evaluation happens
' once in the constructor, gated by the ForImplementation flag of the class's BusinessRules
' attribute. IsValid and ValidationError return the stored outcome. Exceptions are rethrown
' wrapped with the rule's name.
Imports Business.Rules.Base.Attributes
<BusinessRules(ForImplementation:=True)> Public Class ValidateHSCodeRule03
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    ''' <summary>
    ''' strPurposeType is accepted but plays no part in the decision below.
    ''' </summary>
    Public Sub New(ByVal strDeclarationType As String, ByVal strPurposeType As String, ByVal bolIsDutiable As Boolean)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateHSCodeRule03), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            ' Fails only for declaration type exactly "GST" together with bolIsDutiable True.
            ' Example: "GST" with True fails, "GST" with False passes, and any other type passes
            ' whatever the flag. ValidateHSCodeRule04 uses the same message for the opposite flag
            ' value.
            If bolForImplementation = True Then
                ' # 48556 - if GST is dutiable, show error
                If strDeclarationType = "GST" And bolIsDutiable Then
                    mbolIsValid = False
                    mstrValidationError = "Goods declared must be non-dutiable."
                Else
                    ' Both fields are reset so the result reflects only this evaluation.
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The constructor throws, so no half-initialised instance is returned.
            Throw New Exception("Unable to validate rule : ValidateHSCodeRule03", excep)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
