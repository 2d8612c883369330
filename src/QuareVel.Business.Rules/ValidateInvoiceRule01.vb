Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateInvoiceRule01 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The date check runs once in the constructor, and later calls only read the stored result.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' DateValue parses using the current culture and drops any time part, and Today carries no
''' time. A date equal to today therefore passes, and only a later day fails.
''' </summary>
Public Sub New(ByVal strInvoiceDate As String)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateInvoiceRule01), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            If DateValue(strInvoiceDate) > Today Then
                ' An invoice dated one day after today fails here. Any earlier date passes,
                ' with no lower limit.
                mbolIsValid = False
                mstrValidationError = "Invoice Date is greater than current date."
            Else
                mbolIsValid = True
                mstrValidationError = ""
            End If
            Dim val As StringFunction = Nothing

            ' CODE END HERE
            'End of Customized Code Inclusion
        End If
        bussRulesAttr = Nothing
    Catch ex As Exception
        bussRulesAttr = Nothing
        mbolIsValid = False
        ' An empty or unparseable date makes DateValue throw. That appears here as a wrapped
        ' exception, not as an invalid result.
        Throw New Exception("Unable to validate rule : ValidateInvoiceRule01", ex)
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
    ' Set after the guarded block so later Dispose calls skip the cleanup section.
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
