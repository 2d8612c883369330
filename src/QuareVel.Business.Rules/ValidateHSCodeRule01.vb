' Raises a reminder for purpose type "DI" when the item type passes StringFunction.Inside against
' "L,C,T". It reports this reminder through the same failing result as a hard error, so IsValid is
' False whenever it applies. The check runs once in the constructor, gated by ForImplementation
' from the class's BusinessRules attribute. IsValid and ValidationError only return what the
' constructor stored.
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities
<BusinessRules(ForImplementation:=True)> Public Class ValidateHSCodeRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable

    ''' <summary>
    ''' Keeps its initial True when ForImplementation is off, since nothing below assigns it then.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strPurposeType As String, ByVal strItemType As String)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateHSCodeRule01), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                Dim objStrFunc As New StringFunction
                ' The purpose type is compared exactly, without trimming, so "DI " does not match.
                ' Example: purpose "DI" with item "L" fails, while purpose "DI" with an item type
                ' not accepted by Inside passes.
                If strPurposeType = "DI" And objStrFunc.Inside(strItemType, "L,C,T") Then
                    ' The caller sees False here even though the message is advisory; any caller
                    ' that distinguishes warnings must do so from the message text.
                    mbolIsValid = False
                    mstrValidationError = "Please remember to apply for a prior waiver of test from Customs before submitting the declaration if good imported directly without bonding into a license warehouse."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                ' Cleared only inside the enabled branch, because the helper is created only
                ' there.
                objStrFunc = Nothing
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Any exception from Inside or from reading the attribute ends up here.
            Throw New Exception("Unable to validate rule : ValidateHSCodeRule01", excep)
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
