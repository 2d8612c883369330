' Checks when the rule is built the first two characters of a port of loading or discharge. It
' asks the user to confirm "SG" codes and to verify "ZZ" codes, then stores the outcome for
' IsValid and ValidationError. The check runs only when this class's BusinessRulesAttribute has
' ForImplementation set, and Dispose frees nothing. ValidatePortOfLoadingDischargeRule01 looks at
' the last three characters of the same kind of input instead.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePortOfLoadingDischargeRule02
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' A rule turned off by its attribute keeps these passing defaults.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strPortOfDischargeOrPortOfLoading As String)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidatePortOfLoadingDischargeRule02), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                Dim strPort As String
                ' The port is trimmed before the prefix is taken, so " SGSIN" gives "SG" and fails
                ' with a plain confirm message, and "ZZABC" gives "ZZ". Anything else passes,
                ' including text shorter than two characters.
                strPort = Left(Trim(strPortOfDischargeOrPortOfLoading), 2)

                Select Case strPort
                    Case "SG"
                        mbolIsValid = False
                        mstrValidationError = "Please confirm Port Code."
                    Case "ZZ"
                        mbolIsValid = False
                        ' The message quotes the argument as it was passed, untrimmed, rather than
                        ' the two-character prefix.
                        mstrValidationError = "Please verify Port Code " & strPortOfDischargeOrPortOfLoading & "."
                    Case Else
                        mbolIsValid = True
                        mstrValidationError = ""
                End Select
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The cause is kept as the inner exception.
            Throw New Exception("Unable to validate rule : ValidatePortOfLoadingDischargeRule02", ex)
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
