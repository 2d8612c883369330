Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateIESGPUOMRule05 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The whole check runs in the constructor. The result fields start as a pass and stay that way
''' unless a branch below changes them.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' Covers message types "OUT" and "COO". The pairing is checked only when the enabled flag is
''' False, so with the flag True this rule always passes.
''' </summary>
Public Sub New(ByVal strMessageType As String, ByVal strIESGPUOM As String, ByVal strIESGPQuantity As String, ByVal mbolIESGPUOMIsEnabled As Boolean)
    Try

        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateIESGPUOMRule05), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If strMessageType = "OUT" Or _
                strMessageType = "COO" Then
                If Not Trim(strIESGPUOM) = "" And _
                    Not Trim(strIESGPQuantity) = "" Then
                    If Not Trim(strIESGPUOM) = "-" And _
                        Not Trim(strIESGPUOM) = "" And _
                        Not Val(strIESGPQuantity) = 0 Then
                        ' Set before the pairing check below, which may still replace it with
                        ' a failure.
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If

                    If mbolIESGPUOMIsEnabled = False Then
                        ' Precedence groups this as (unit "-" with a non-zero quantity) or (a
                        ' unit other than "-" with quantity 0), and either mismatch fails.
                        ' Unit "-" with "2" fails. Unit "PCE" with "0.00" fails because Val
                        ' gives 0.
                        If Trim(strIESGPUOM) = "-" And _
                           Not Val(strIESGPQuantity) = 0 Or _
                           Not Trim(strIESGPUOM) = "-" And _
                           Val(strIESGPQuantity) = 0 Then

                            mbolIsValid = False
                            mstrValidationError = "When Item Quantity is 0 then Item Unit must be '-' and vise versa."
                        End If
                    End If
                End If
            End If

            ' CODE END HERE
            'End of Customized Code Inclusion
        End If
        bussRulesAttr = Nothing
    Catch ex As Exception
        bussRulesAttr = Nothing
        mbolIsValid = False
        ' The wrapped exception carries the rule name so the failing rule can be identified.
        Throw New Exception("Unable to validate rule : ValidateIESGPUOMRule05", ex)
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
