Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateImporterExporterRule01 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The result is decided once in the constructor and never changes afterwards.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' The number is compared exactly, with no trimming and case-sensitively, so "99999000000n" or
''' a value with a trailing space passes. Every other value, including an empty string, passes.
''' </summary>
Public Sub New(ByVal strImporterCRNumberOrExporterCRNumber As String)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateImporterExporterRule01), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If strImporterCRNumberOrExporterCRNumber = "99999000000N" Then
                ' A match is reported as invalid with a reminder about goods, not a format
                ' error.
                mbolIsValid = False
                mstrValidationError = "Please ensure that the used personal effects contain no controlled or dutiable goods."
            Else
                mbolIsValid = True
                mstrValidationError = ""
            End If

            ' CODE END HERE
            'End of Customized Code Inclusion
        End If
        bussRulesAttr = Nothing
    Catch ex As Exception
        bussRulesAttr = Nothing
        mbolIsValid = False
        ' Exceptions are wrapped with the rule name so the caller knows which rule failed to
        ' run.
        Throw New Exception("Unable to validate rule : ValidateImporterExporterRule01", ex)
    End Try
End Sub

Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
    Return mbolIsValid
End Function
Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
    Return mstrValidationError
End Function
Dim disposedValue As Boolean = False
Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
        'Start of Customized Code Inclusion
        ' CODE START HERE

        ' CODE END HERE
        'End of Customized Code Inclusion
    End If
    ' Set outside the guard so repeated Dispose calls leave the object marked as disposed.
    Me.disposedValue = True
End Sub
#Region " IDisposable Support "
' This code added by Visual Basic to correctly implement the disposable pattern.
Public Sub Dispose()
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
End Sub
Private Sub IDisposable_Dispose() Implements System.IDisposable.Dispose
    Me.Dispose()
 End Sub
Private Sub DeclarationValidationStrategy_Dispose() Implements DeclarationValidationStrategy.Dispose
    Me.Dispose()
End Sub
#End Region

End Class
