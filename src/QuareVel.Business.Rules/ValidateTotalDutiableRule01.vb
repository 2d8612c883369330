Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

''' <summary>
''' The rule compares a total dutiable value against a caller-supplied maximum.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateTotalDutiableRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strTotalDutiable As String, _
                   ByVal strMaximumValue As Integer)

        Try
            ' The flag is read from this class's own attribute. When it is False, the
            ' rule stays valid with no message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateTotalDutiableRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then

                ' strMaximumValue is an Integer despite its prefix, and Val turns it back into a
                ' number. Equal values pass: a total of "1000" against 1000 passes, while "1000.5"
                ' fails. Val stops at the first character it cannot read, such as a comma.
                If Val(strTotalDutiable) > Val(strMaximumValue) Then
                    mbolIsValid = False
                    ' This class only builds the question. Any storing of 0 when the user declines
                    ' to correct happens elsewhere.
                    mstrValidationError = "Value exceeds maximum allowed." & vbNewLine & "Do you wish to stop and correct error? If not, value will be stored as 0."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' A failure is rethrown wrapped, so no instance is returned.
            Throw New Exception("Unable to validate rule : ValidateTotalDutiableRule01", ex)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
