Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateInCarrierAgentRule02 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' Results start as a pass and are set once in the constructor.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' Only transport mode "4" is checked, as an exact string. Every other mode, including blank,
''' passes.
''' </summary>
Public Sub New(ByVal strInTransportMode As String, ByVal strInCarrier As String)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateInCarrierAgentRule02), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If strInTransportMode = "4" Then
                ' The carrier passes when it is blank or exactly one of the two listed
                ' numbers. A listed number with different case or added spaces fails, since
                ' nothing is trimmed.
                If Not strInCarrier = "11770720000D" And _
                    Not strInCarrier = "12772770000W" And _
                    Not strInCarrier = "" Then
                    mbolIsValid = False
                    ' The message names the accepted agents, so it must be updated whenever
                    ' the listed numbers change.
                    mstrValidationError = "Please ensure that Inward-Carrier Agent should be CIAS/SATS."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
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
        ' The wrapped exception identifies this rule to the caller.
        Throw New Exception("Unable to validate rule : ValidateInCarrierAgentRule02", ex)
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
    ' Routes interface disposal to the shared public Dispose.
    Me.Dispose()
 End Sub
Private Sub DeclarationValidationStrategy_Dispose() Implements DeclarationValidationStrategy.Dispose
    Me.Dispose()
End Sub
#End Region

End Class
