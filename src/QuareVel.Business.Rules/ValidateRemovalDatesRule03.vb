' Checks that a cargo removal date does not fall before the arrival date. The constructor decides
' the outcome once, and IsValid and ValidationError read it back. Dispose releases nothing and
' only sets the disposed flag.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateRemovalDatesRule03
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strArrivalDate As String, _
                   ByVal strCargoRemovalDate As String)

        Try
            ' The enable flag is taken from this class's own attribute. When it is
            ' False, the defaults stand: valid, with no message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateRemovalDatesRule03), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' Nothing compares equal to "" in Visual Basic, so a missing value is treated as
                ' blank. With either date blank, the rule passes without parsing.
                If strArrivalDate <> "" And strCargoRemovalDate <> "" Then
                    ' DateValue keeps only the date part, so an arrival and a removal on the same
                    ' day pass, while an arrival one day after the removal fails. An unparseable
                    ' date throws into the Catch.
                    If DateValue(strArrivalDate) > DateValue(strCargoRemovalDate) Then
                        mbolIsValid = False
                        mstrValidationError = "Removal Period can not be before Arrival Date."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The caller gets a new exception naming this rule, with the parse or attribute error
            ' kept as its inner exception.
            Throw New Exception("Unable to validate rule : ValidateRemovalDatesRule03", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value fixed at construction; calling it again never re-runs the check.
    ''' </summary>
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
