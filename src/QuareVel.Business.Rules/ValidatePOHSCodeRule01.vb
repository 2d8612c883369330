Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
''' <summary>
''' The rule is worked out once, in the constructor. IsValid and ValidationError only return the
''' stored result, so each input needs a new instance.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePOHSCodeRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strPODescription As String)
        Try
            ' The enable flag is read from this class's own attribute.
            ' When that flag is False, the initial values stay: the rule is valid and
            ' the message is empty.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidatePOHSCodeRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' Any non-blank description fails, and the description text itself becomes the
                ' error message. Trim turns Nothing into "", so Nothing passes.
                If Len(Trim(strPODescription)) <> 0 Then
                    mbolIsValid = False
                    mstrValidationError = strPODescription
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The constructor rethrows, so a caller never receives an instance in this failed
            ' state.
            Throw New Exception("Unable to validate rule : ValidatePOHSCodeRule01", ex)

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
