' Asks when the rule is built for confirmation of a port code that ends in "ZZZ". In that case it
' stores a failing flag and a message, and otherwise a pass, for IsValid and ValidationError to
' return. The check runs only when this class's BusinessRulesAttribute has ForImplementation set,
' and Dispose frees nothing. One constructor argument serves for either the port of loading or the
' port of discharge.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePortOfLoadingDischargeRule01
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' The defaults report a pass when the attribute turns the rule off.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strPortOfDischargeOrPortOfLoading As String)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidatePortOfLoadingDischargeRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                Dim strPort As String
                ' Right takes at most the last three characters after trimming. For example,
                ' "USZZZ " gives "ZZZ" and fails, while "SGSIN" gives "SIN" and passes. Text
                ' shorter than three characters is returned whole and passes.
                strPort = Right(Trim(strPortOfDischargeOrPortOfLoading), 3)

                Select Case strPort
                    Case "ZZZ"
                        mbolIsValid = False
                        mstrValidationError = "Please confirm that no specific Port Code can be found in Handbook of Selected ISO."
                    Case Else
                        mbolIsValid = True
                        mstrValidationError = ""
                End Select
            End If


            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The error is rethrown with this rule's name and the original error as the inner
            ' exception.
            Throw New Exception("Unable to validate rule : ValidatePortOfLoadingDischargeRule01", ex)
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
