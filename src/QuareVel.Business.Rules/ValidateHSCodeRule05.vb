' Reports "Invalid HS Code." when a six-character HS code entered on certain declaration types was
' not found. The lookup result is supplied by the caller as bolHSCode6DigitIsFound. The check runs
' once in the constructor when the class's BusinessRules attribute has ForImplementation set. The
' outcome is stored for IsValid and ValidationError. Errors are rethrown wrapped with the rule's
' name.
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities
<BusinessRules(ForImplementation:=True)> Public Class ValidateHSCodeRule05
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    ''' <summary>
    ''' The caller performs the HS code lookup; this class only combines its Boolean result with the
    ''' code's length and the declaration type.
    ''' </summary>
    Public Sub New(ByVal strDeclarationType As String, ByVal str6DigitHSCode As String, ByVal bolHSCode6DigitIsFound As Boolean)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateHSCodeRule05), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' The declaration-type gate that follows passes any type outside "REX,TTI,TTF,TP"
                ' straight to valid.
                Dim objStrFunc As New StringFunction
                ' # 51195 - only for REX-okay, and what is being entered is 6-digit
                If objStrFunc.Inside(strDeclarationType, "REX,TTI,TTF,TP") Then
                    ' Length is read directly, so a Nothing code throws and comes back as the
                    ' wrapped exception. Any length other than exactly six, such as "12345" or
                    ' "1234567", is valid without consulting the found flag.
                    If str6DigitHSCode.Length = 6 Then
                        ' Example: type "REX", code "123456" and found False fails; the same
                        ' inputs with found True pass.
                        If Not bolHSCode6DigitIsFound Then
                            mbolIsValid = False
                            mstrValidationError = "Invalid HS Code."
                        Else
                            mbolIsValid = True
                            mstrValidationError = ""
                        End If
                    Else
                        ' Codes that are not six characters long are left to other checks; this
                        ' rule treats them as valid.
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                ' The helper is used only within this branch.
                objStrFunc = Nothing
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The original exception is preserved as the inner exception.
            Throw New Exception("Unable to validate rule : ValidateHSCodeRule05", excep)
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
