Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
''' <summary>
''' The check runs only in the constructor, and the getters below just report its stored outcome.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePOCountryRule02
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
            ' The ForImplementation flag comes from this class's own attribute. If
            ' that flag is False, nothing below runs and the defaults hold: valid, with no
            ' message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidatePOCountryRule02), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then

                ' A description that is not blank after trimming is treated as the error, and its
                ' own text is shown as the message. A blank value or Nothing passes.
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
            ' A missing attribute makes ForImplementation throw on Nothing, and that failure also
            ' ends up wrapped here.
            Throw New Exception("Unable to validate rule : ValidatePOCountryRule02", ex)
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
