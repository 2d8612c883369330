Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
''' <summary>
''' The rule checks an invoice reference against a lookup result computed by the caller. This class
''' performs no lookup itself.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateReferenceInvoiceNumberRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strInvoiceNumber As String, _
                    ByVal bolInvoiceIsFound As Boolean)

        Try
            ' The flag is read from this class's own attribute. With the flag False,
            ' the rule reports valid with an empty message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateReferenceInvoiceNumberRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' The found flag matters only when a number was entered. Example: "INV1" with
                ' False fails, while a blank value or Nothing passes whatever the flag says.
                If Trim(strInvoiceNumber) <> "" Then
                    If bolInvoiceIsFound = False Then
                        mbolIsValid = False
                        mstrValidationError = "No such Invoice Number exist."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""

                    End If
                Else
                    ' A blank reference is optional, so it passes even if bolInvoiceIsFound is
                    ' False.
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' A missing attribute or any other failure surfaces only as this wrapped exception,
            ' and no instance is returned.
            Throw New Exception("Unable to validate rule : ValidateReferenceInvoiceNumberRule01", ex)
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
