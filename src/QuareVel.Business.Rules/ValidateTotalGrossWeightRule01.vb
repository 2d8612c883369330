Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
''' <summary>
''' The rule limits the gross weight unit of measurement to the codes in the list below.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateTotalGrossWeightRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strGrossWeightUOM As String)
        Try
            ' The enable flag comes from this class's own attribute. When it is False,
            ' the defaults hold: valid, with an empty message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateTotalGrossWeightRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                Dim o As New Global.QuareVel.Business.Rules.Utilities.StringFunction
                ' Membership is decided by StringFunction.Inside against the list "KGM,TNE". How a
                ' match is judged, including for blank or Nothing input, is defined by Inside.
                If o.Inside(strGrossWeightUOM, "KGM,TNE") = False Then
                    mbolIsValid = False
                    mstrValidationError = "Only TNE and KGM are valid Unit of Measurement for Total Gross Weight."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                ' The helper is created only on the enabled path, so it is released there too.
                o = Nothing
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Any exception thrown by Inside also lands here and is rethrown wrapped.
            Throw New Exception("Unable to validate rule : ValidateTotalGrossWeightRule01", ex)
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
