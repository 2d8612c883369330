Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateLastNextPortRule01 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The result is decided in the constructor, and the accessors only read it.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' Declaration types "O" and "White Transhipment" fail with the port message when no last/next
''' port code is given. They are
''' compared exactly and case-sensitively, so "o" or "white transhipment" pass. All other types
''' pass.
''' </summary>
Public Sub New(ByVal strDeclarationType As String, ByVal strLastNextPort As String)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateLastNextPortRule01), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If (strDeclarationType = "O" Or _
                strDeclarationType = "White Transhipment") And _
                String.IsNullOrEmpty(strLastNextPort) Then
                mbolIsValid = False
                ' The failure depends on the declaration type and a missing port code, so the
                ' message is given when one of those types is chosen without a port code.
                mstrValidationError = "Please declare Port Code."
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
        ' Exceptions are rethrown wrapped with the rule name instead of producing a failed
        ' result.
        Throw New Exception("Unable to validate rule : ValidateLastNextPortRule01", ex)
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
    ' Both interface Dispose members share the public Dispose path.
    Me.Dispose()
 End Sub
Private Sub DeclarationValidationStrategy_Dispose() Implements DeclarationValidationStrategy.Dispose
    Me.Dispose()
End Sub
#End Region

End Class
