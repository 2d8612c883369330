Imports Business.Rules.Base.Attributes
''' <summary>
''' Checks dutiability for purpose type SP against place of release. The dutiable status comes from
''' the caller. The check runs once in the constructor.
''' </summary>
<BusinessRules(ForImplementation:=True)> Public Class ValidateHSCodeRule04
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strPurposeType As String, ByVal strPlaceOfRelease As String, ByVal bolIsDutiable As Boolean)
        Try
            ' A missing attribute makes ForImplementation throw; the Catch rewraps the error.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateHSCodeRule04), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' # 48556 - if PlaceOfRelease is SPGST or SPDUT and goods are not dutiable, show error
                If strPurposeType = "SP" And (strPlaceOfRelease = "SPGST" Or strPlaceOfRelease = "SPDUT") And Not bolIsDutiable Then
                    mbolIsValid = False
                    mstrValidationError = "Goods declared must be non-dutiable."
                Else
                    ' Any other combination clears the message.
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateHSCodeRule04", excep)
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
