' Requires a whole-number quantity when the unit of measure is exactly "NMB". The quantity arrives
' as a string and is parsed with VB's Val inside the constructor. The check runs only when the
' class's BusinessRules attribute has ForImplementation set. The result is stored for IsValid and
' ValidationError, and any failure is rethrown as a wrapped exception.
Imports Business.Rules.Base.Attributes
<BusinessRules(ForImplementation:=True)> Public Class ValidateItemRule09
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strIESGPUOM As String, ByVal strIESGPValue As String)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateItemRule09), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' The UOM is compared exactly and case-sensitively, without trimming, so "nmb" or
                ' "NMB " skips the check.
                If strIESGPUOM = "NMB" Then
                    ' Val reads the leading numeric part, and Str renders it with a period as the
                    ' decimal separator. "12.5" becomes " 12.5", which contains "." and fails,
                    ' while "12.0" becomes " 12" and passes. Zero, negatives such as "-1.5", and
                    ' non-numeric text such as "abc" (Val gives 0) all pass because of the > 0
                    ' test.
                    If Val(strIESGPValue) > 0 And InStr(Str(Val(strIESGPValue)), ".") <> 0 Then
                        mbolIsValid = False
                        mstrValidationError = "Quantity must be whole number if UOM is 'NMB'"
                    Else
                        ' Whole positive numbers reach here and pass.
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else ' IESGPUOM <> "NMB"
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                Dim objStrFunc As Business.Rules.Utilities.StringFunction = Nothing
            End If
            ' Cleared on the normal path; the Catch below clears it on failure too.
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateIESGPUOMRule01", excep)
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
