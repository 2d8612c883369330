Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
''' <summary>
''' The rule warns when the total value is above 500,000.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateTotalCIFFOBRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strTotalCIFFOBAmt As String)
        Try
            ' The enable flag comes from this class's own attribute. When it is False,
            ' the rule reports valid with an empty message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateTotalCIFFOBRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' Val reads leading digits, always with "." as the decimal point, and stops at the
                ' first other character. So "1,000,000" gives 1 and passes, and a blank value
                ' gives 0. The limit is exclusive: "500000" passes and "500000.01" fails.
                If Val(strTotalCIFFOBAmt) > 500000 Then
                    mbolIsValid = False
                    mstrValidationError = "Please check again all the items value as total CIF/LSP/FOB is more than S$500,000.00."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' A missing attribute surfaces only through this wrapped exception.
            Throw New Exception("Unable to validate rule : ValidateTotalCIFFOBRule01", ex)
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
