Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateIESGPUOMRule04 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The whole check runs in the constructor. These fields start as a pass, so any path that
''' assigns nothing reports valid with an empty message.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' Only message type "IESGP" is checked, compared case-sensitively. A unit or quantity that is
''' blank after trimming leaves the result as a pass.
''' </summary>
Public Sub New(ByVal strMessageType As String, ByVal strIESGPUOM As String, ByVal strIESGPQuantity As String, ByVal mbolIESGPUOMIsEnabled As Boolean)
    Try

        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateIESGPUOMRule04), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If strMessageType = "IESGP" Then
                If Not Trim(strIESGPUOM) = "" And _
                    Not Trim(strIESGPQuantity) = "" Then
                    If Not Trim(strIESGPUOM) = "-" And _
                        Not Trim(strIESGPUOM) = "" And _
                        Not Val(strIESGPQuantity) = 0 Then
                        ' This pass is set before the pairing check below, which can still
                        ' overwrite it with a failure.
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                    If mbolIESGPUOMIsEnabled = True Then
                        ' And binds tighter than Or, so this reads as (unit "-" and quantity
                        ' 0) or (unit not "-" and quantity not 0). Val reads only the leading
                        ' number: "5kg" gives 5 and "abc" gives 0, so unit "KGM" with quantity
                        ' "abc" fails.
                        If Trim(strIESGPUOM) = "-" And _
                            Val(strIESGPQuantity) = 0 Or _
                            Not Trim(strIESGPUOM) = "-" And _
                            Not Val(strIESGPQuantity) = 0 Then
                            ' Valid
                        Else
                            mbolIsValid = False
                            mstrValidationError = "When Item Qty is 0 then ItemP Unit must be '-', and vice versa."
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
        ' The wrapped exception names the rule, so the caller can tell which rule could not be
        ' evaluated.
        Throw New Exception("Unable to validate rule : ValidateIESGPUOMRule04", ex)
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
    ' The flag is set after the guarded block, so cleanup placed there runs once and later
    ' calls skip it.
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
