Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateIESGPUOMRule06 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' Results are fixed when the constructor finishes, and IsValid only reads them.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' Covers the same message types as ValidateIESGPUOMRule05 but only when the enabled flag is
''' True. Together the two rules check the pairing for "OUT" and "COO" in both flag states.
''' </summary>
Public Sub New(ByVal strMessageType As String, ByVal strIESGPUOM As String, ByVal strIESGPQuantity As String, ByVal mbolIESGPUOMIsEnabled As Boolean)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateIESGPUOMRule06), GetType(BusinessRulesAttribute))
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
                        ' This pass can be overwritten by the pairing check that follows.
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If

                    If mbolIESGPUOMIsEnabled = True Then
                        ' Reads as (unit "-" and quantity 0) or (unit not "-" and quantity not
                        ' 0). Unit "  -  " counts as "-" after trimming, so with quantity "0"
                        ' it passes, while unit "-" with "7" fails.
                        If Trim(strIESGPUOM) = "-" And _
                           Val(strIESGPQuantity) = 0 Or _
                           Not Trim(strIESGPUOM) = "-" And _
                           Not Val(strIESGPQuantity) = 0 Then
                            ' Valid
                        Else
                            mbolIsValid = False
                            mstrValidationError = "Please note that when Item Unit is '-' then Item Quantity must be 0 and vise versa."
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
        ' Any failure while checking is rethrown with the rule name rather than reported as an
        ' invalid result.
        Throw New Exception("Unable to validate rule : ValidateIESGPUOMRule06", ex)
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
    ' Both interface Dispose members route to the same public Dispose, so either path runs the
    ' same cleanup.
    Me.Dispose()
 End Sub
Private Sub DeclarationValidationStrategy_Dispose() Implements DeclarationValidationStrategy.Dispose
    Me.Dispose()
End Sub
#End Region

End Class
