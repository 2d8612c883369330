' Checks that a cargo removal start date is not later than the end date. The constructor decides
' the result once; IsValid and ValidationError only return what it stored. Dispose holds no
' resources and just marks the instance disposed.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Enumerations
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateRemovalDatesRule01
    Implements DeclarationValidationStrategy, IDisposable

#Region "FIELDS"
    ''' <summary>
    ''' Starts True, so the rule reports valid when its attribute flag is False or when a date is
    ''' blank.
    ''' </summary>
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
            ' The enable flag comes from this class's own attribute. When it is False,
            ' the rule stays valid with no message.
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateRemovalDatesRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)), Global.Business.Rules.Base.Attributes.BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' Under Visual Basic string comparison, Nothing equals "", so a missing date
                ' counts as blank. If either date is blank, the comparison is skipped and the rule
                ' passes.
                If strCargoRemovalEndDate <> "" And strCargoRemovalStartDate <> "" Then
                    ' DateValue drops any time part, so only calendar days are compared. The test
                    ' is strictly greater, so equal days pass and a start one day after the end
                    ' fails. Text that DateValue cannot parse throws and lands in the Catch.
                    If DateValue(strCargoRemovalStartDate) > DateValue(strCargoRemovalEndDate) Then
                        mbolIsValid = False
                        mstrValidationError = "Removal Start Date can not be later than Removal End Date."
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
            ' The wrapped exception names this rule and keeps the original error as its inner
            ' exception.
            Throw New Exception("Unable to validate rule : ValidateRemovalDatesRule01", ex)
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
