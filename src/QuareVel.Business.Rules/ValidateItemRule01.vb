Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateItemRule01 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' Fields start as a pass, and the constructor decides the outcome once.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' intTotalItems is the count already present. The check asks whether one more item would make
''' 51.
''' </summary>
Public Sub New(ByVal intTotalItems As Integer)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateItemRule01), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If intTotalItems + 1 = 51 Then
                ' Fails only when intTotalItems is exactly 50, because the test is equality.
                ' 49 passes, and so does 51. With Integer.MaxValue the addition overflows and
                ' throws, and the exception is reported through the wrapper below.
                mbolIsValid = False
                mstrValidationError = "Maximum number of Items reached."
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
        ' Exceptions are wrapped with this rule's name for the caller.
        Throw New Exception("Unable to validate rule : ValidateItemRule01", ex)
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
    ' Marked outside the guard so repeated calls leave the object disposed.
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
