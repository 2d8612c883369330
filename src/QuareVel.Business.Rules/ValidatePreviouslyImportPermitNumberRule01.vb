Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
''' <summary>
''' The rule flags a missing prior import permit purely from the declaration and message types. The
''' permit number itself is never passed in.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePreviouslyImportPermitNumberRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strDeclarationType As String, _
                   ByVal strMessageType As String)

        Try
            ' The enable flag is taken from this class's own attribute. When it is
            ' False, the instance stays valid with an empty message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidatePreviouslyImportPermitNumberRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then

                ' The rule fails if the declaration type is "OO" or the message type is "IESGP";
                ' either one alone is enough. Or evaluates both comparisons, and a Nothing
                ' argument simply fails to match.
                If strDeclarationType = "OO" Or strMessageType = "IESGP" Then
                    mbolIsValid = False
                    mstrValidationError = "For re-export cargo, provide Previous Import Permit Number."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The rethrow means no half-built instance reaches the caller.
            Throw New Exception("Unable to validate rule : ValidatePreviouslyImportPermitNumberRule01", ex)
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
