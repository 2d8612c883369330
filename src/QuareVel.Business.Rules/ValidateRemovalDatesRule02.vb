Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

''' <summary>
''' The rule limits the removal period to the start month or the month after it.
''' </summary>
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateRemovalDatesRule02
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Private bolForImplementation As Boolean = False
    ' To detect redundant calls
    Private disposedValue As Boolean = False
#End Region

    Public Sub New(ByVal strCargoRemovalEndDate As String, _
                   ByVal strCargoRemovalStartDate As String)

        Try
            ' The flag is read from this class's own attribute. If it is False, the
            ' instance reports valid with an empty message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateRemovalDatesRule02), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' DateDiff by month counts calendar-month boundaries and ignores the day. The last
                ' day of one month to the first of the month after next gives 2 and fails, while
                ' the first of one month to the last day of the next gives 1 and passes. An end
                ' before the start gives a negative count and passes here. A blank date skips
                ' the month check and passes.
                If Not String.IsNullOrEmpty(Trim(strCargoRemovalStartDate)) AndAlso Not String.IsNullOrEmpty(Trim(strCargoRemovalEndDate)) _
                   AndAlso DateDiff(DateInterval.Month, CDate(strCargoRemovalStartDate), CDate(strCargoRemovalEndDate)) >= 2 Then
                    mbolIsValid = False
                    mstrValidationError = "The month of the Removal End Date should be same or a subsequent one, as that of the Start Date."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateRemovalDatesRule02", ex)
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
