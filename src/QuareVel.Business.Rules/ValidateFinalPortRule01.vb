' Flags a final port of "ZZZZZ" when the purpose type is "X" and the item type passes
' StringFunction.Inside against "L,C,T". All the work happens in the constructor, gated by the
' ForImplementation flag of the class's own BusinessRules attribute. The result is left in two
' fields that IsValid and ValidationError return unchanged. Any exception is rethrown wrapped with
' the rule's name.
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities
<BusinessRules(ForImplementation:=True)> Public Class ValidateFinalPortRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable

    ''' <summary>
    ''' Initial valid state; it is also the result whenever no branch below assigns the fields.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strPurposeType As String, ByVal strItemType As String, ByVal strFinalPort As String)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateFinalPortRule01), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                Dim objStrFunc As New StringFunction
                ' VB's And evaluates both sides, so Inside is called even when the purpose type is
                ' not "X".
                If strPurposeType = "X" And objStrFunc.Inside(strItemType, "L,C,T") Then
                    ' Only a prefix is compared, so "ZZZZZ", "ZZZZZ1" and "  ZZZZZ" (trimmed
                    ' first) all fail. Any other port leaves the fields untouched because this If
                    ' has no Else, and the initial valid values then stand.
                    If Left(Trim(strFinalPort), 5) = "ZZZZZ" Then
                        mbolIsValid = False
                        mstrValidationError = "Please declare Port Code."
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                ' The helper is created per construction and dropped here; it is not kept on the
                ' instance.
                objStrFunc = Nothing
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' mbolIsValid is set before the throw, but the caller never gets this instance,
            ' because the constructor raises the exception.
            Throw New Exception("Unable to validate rule : ValidateFinalPortRule01", excep)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' Set unconditionally, so a second Dispose call sees the flag and does nothing new.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


#End Region

End Class
