' Flags a declaration whose HS code is exactly "989200210" when either the importer or the
' exporter CR number is exactly "99999000000N". The check runs once in the constructor when the
' class's BusinessRules attribute has ForImplementation set. The result is kept in two fields read
' back by IsValid and ValidationError. Any error during the check is rethrown wrapped with the
' rule's name.
Imports Business.Rules.Base.Attributes
<BusinessRules(ForImplementation:=True)> Public Class ValidateHSCodeRule02
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strHSCode As String, ByVal strImporterCRNumber As String, ByVal strExporterCRNumber As String)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateHSCodeRule02), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' All comparisons are exact, with no trimming, so padded values do not match. Or
                ' means one party is enough. Example: code "989200210" with importer
                ' "99999000000N" and any exporter fails; with neither party matching it passes.
                If strHSCode = "989200210" And (strImporterCRNumber = "99999000000N" Or strExporterCRNumber = "99999000000N") Then
                    mbolIsValid = False
                    mstrValidationError = "Please ensure that the used personal effects contain no controlled or dutiable goods."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            ' The attribute reference is only needed during construction and is cleared on both
            ' the normal and the failing path.
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The original exception becomes the inner exception of the one the caller receives.
            Throw New Exception("Unable to validate rule : ValidateHSCodeRule02", excep)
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
