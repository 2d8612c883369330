Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateInCarrierAgentRule01 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The outcome is fixed during construction, and IsValid and ValidationError only read it.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' Any non-empty carrier value fails, so this rule passes only when the field is left blank.
''' Nothing compares equal to "" in Visual Basic and also passes. There is no trimming, so a
''' single space fails.
''' </summary>
Public Sub New(ByVal strInCarrier As String)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateInCarrierAgentRule01), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If Not strInCarrier = "" Then
                mbolIsValid = False
                ' Reported as invalid with a message about registration, whatever the entered
                ' value is.
                mstrValidationError = "All In-Carrier Agent must be registered with Customs."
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
        ' Exceptions are rethrown with the rule name rather than turned into a failed result.
        Throw New Exception("Unable to validate rule : ValidateInCarrierAgentRule01", ex)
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
    ' Marked after the guarded block so that cleanup added there cannot run twice.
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
