' Checks when the rule is built that a percent content value is given for certificate type "5". It
' stores a pass flag and a message for IsValid and ValidationError to return. The check runs only
' when this class's BusinessRulesAttribute has ForImplementation set, and Dispose frees nothing.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePercentContentRule01
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' A rule turned off by its attribute keeps these defaults: a pass with an empty message.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strCertificateType As String, ByVal strPercentContent As String)
        Try
            ' The attribute is looked up on this class, so its ForImplementation flag turns the
            ' rule on or off.
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidatePercentContentRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                ' Blank means empty after trimming, which includes Nothing and text made only of
                ' spaces. For example, type "5" with "  " fails, type "5" with "0" passes because
                ' "0" has length 1, and any other certificate type passes.
                If Len(Trim(strPercentContent)) = 0 And strCertificateType = "5" Then
                    mbolIsValid = False
                    mstrValidationError = "Percent(%) of Commonwealth Content cannot be 0 for Certificate Type = 5."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The cause is kept inside an exception that names this rule.
            Throw New Exception("Unable to validate rule : ValidatePercentContentRule01", ex)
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
