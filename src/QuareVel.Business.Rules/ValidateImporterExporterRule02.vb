Option Strict Off
Option Explicit On

Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Classes
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities

' This is business rule and is implemented
<BusinessRules(ForImplementation:=True)> Public Class ValidateImporterExporterRule02 : Implements DeclarationValidationStrategy : Implements IDisposable

''' <summary>
''' The result fields start as a pass. Each branch below assigns both fields explicitly.
''' </summary>
Private mbolIsValid As Boolean = True
Private mstrValidationError As String = ""
Private bussRulesAttr As BusinessRulesAttribute
Private bolForImplementation As Boolean = False

''' <summary>
''' The declaration type list is handed to StringFunction.Inside as one comma-separated string,
''' so adding a type means editing that literal.
''' </summary>
Public Sub New(ByVal strImporterCRNumberCode As String, ByVal strDeclarationType As String, ByVal strPurposeType As String)
    Try
        bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateImporterExporterRule02), GetType(BusinessRulesAttribute))
        bolForImplementation = bussRulesAttr.ForImplementation
        'implement only when flag is true
        If bolForImplementation = True Then
            'Start of Customized Code Inclusion
            ' CODE START HERE

            Dim val As StringFunction = New StringFunction

            ' The value flagged by ValidateImporterExporterRule01 skips both checks here and
            ' always passes.
            If strImporterCRNumberCode <> "99999000000N" Then
                If val.Inside(strDeclarationType, "GST,DNG,BKT") = True Then
                    If strImporterCRNumberCode = "99999990000C" Or _
                        strImporterCRNumberCode = "99991000000G" Then
                        mbolIsValid = False
                        mstrValidationError = "Please ensure CR no. declared is correct."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If

                ' This block assigns both fields only for GST and for types outside the list
                ' above, so a DNG or BKT outcome from the block above stands. Reordering or
                ' merging the two blocks changes what IsValid reports.
                If strDeclarationType = "GST" Then
                    ' Exact, case-sensitive comparisons with no trimming, so a number with
                    ' surrounding spaces is not matched.
                    If strImporterCRNumberCode = "99999990000C" Or _
                        strImporterCRNumberCode = "99991000000G" Then
                        mbolIsValid = False
                        mstrValidationError = "Please ensure CR no. declared is correct."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                ElseIf val.Inside(strDeclarationType, "GST,DNG,BKT") = False Then
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            Else
                mbolIsValid = True
                mstrValidationError = ""
            End If

            val = Nothing
            ' CODE END HERE
            'End of Customized Code Inclusion
        End If
        bussRulesAttr = Nothing
    Catch ex As Exception
        bussRulesAttr = Nothing
        mbolIsValid = False
        ' Any exception, including one from StringFunction, surfaces wrapped with this rule's
        ' name.
        Throw New Exception("Unable to validate rule : ValidateImporterExporterRule02", ex)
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
