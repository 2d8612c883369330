' Rule requiring a non-blank, non-zero Bill of Lading. All checking happens in the constructor,
' which reads this class's own BusinessRulesAttribute and validates only when ForImplementation is
' True. IsValid and ValidationError then return the stored result; with the flag False the
' defaults leave the rule valid.
Imports System.Reflection
Imports Business.Rules.Base.Attributes

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateBillOfLadingRule01
    Implements DeclarationValidationStrategy, IDisposable
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strBillOfLading As String)
        Try
            ' If the attribute is missing this yields Nothing, and the next line throws, reaching
            ' the Catch below.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateBillOfLadingRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' Val reads only the leading number, so "0", "000" and non-numeric text all fail,
                ' while "12A" passes.
                If Val(strBillOfLading) = 0 Or strBillOfLading = "" Then
                    mbolIsValid = False
                    mstrValidationError = "Bill Of Lading must not be blank or zero."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If

            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Wraps any failure, so the caller never gets an instance.
            Throw New Exception("Unable to validate rule : ValidateBillOfLadingRule01", ex)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
