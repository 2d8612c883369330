' Decides when the rule is built whether a GST declaration may go ahead, given the importer's MES
' status, and keeps the outcome for later reads. The constructor does all the work, and only when
' this class's BusinessRulesAttribute has ForImplementation set. IsValid and ValidationError just
' return the stored pair. Dispose holds no resources and only marks the instance.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateMESRule01
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' The defaults give a pass with an empty message, which is what a rule turned off by its
    ''' attribute reports.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strDeclarationType As String, ByVal strPurposeType As String, ByVal bolMES As Boolean)
        Try
            ' GetCustomAttribute returns Nothing if the attribute is absent, so reading
            ' ForImplementation would then throw into the Catch.
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateMESRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                ' Example: ("GST", x, True) fails with the INP/APS advice, while ("GST", x, False)
                ' or any other declaration type passes.
                If strDeclarationType = "GST" Then
                    If bolMES Then
                        mbolIsValid = False
                        mstrValidationError = "Importer is under MES, you may wish to apply for INP/APS"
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
            ' The original exception is kept as the inner one, so callers see both the rule's name
            ' and the cause.
            Throw New Exception("Unable to validate rule : ValidateMESRule01", ex)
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
