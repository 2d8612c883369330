' Decides when the rule is built whether an APS or MC declaration fits the importer's MES status.
' It stores a pass flag and a message that IsValid and ValidationError later return unchanged. The
' check runs only when this class's BusinessRulesAttribute has ForImplementation set; otherwise
' the defaults report a pass. Dispose frees nothing and only records that it ran.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateMESRule02
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' These stay at True and empty whenever the attribute turns the rule off.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strDeclarationType As String, ByVal bolIsMES As Boolean)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateMESRule02), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                Dim objStringFunction As New Utilities.StringFunction
                ' The declaration type is matched with the helper's Inside against the
                ' comma-separated list "APS,MC". For example, "APS" with bolIsMES False fails with
                ' a prompt to update the importer, while "APS" with True, or a type outside the
                ' list, passes.
                If objStringFunction.Inside(strDeclarationType, "APS,MC") Then
                    If Not bolIsMES Then
                        mbolIsValid = False
                        mstrValidationError = "Importer is not under MES." & vbNewLine & "Do you wish to update Importer under MES?"
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                ' The helper object is needed only for this one test and is dropped before leaving
                ' the enabled branch.
                objStringFunction = Nothing
            End If


            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The wrapped exception names this rule in its message and keeps the cause as the
            ' inner exception.
            Throw New Exception("Unable to validate rule : ValidateMESRule02", ex)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable If overriding Dispose is needed. 
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        ' Do Not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
