' Rejects import-side declarations whose CIF/LSP/FOB amount is over 500,000. The constructor
' evaluates the rule once, and IsValid and ValidationError expose the outcome. Message types other
' than IPT and INP always pass. The class attribute's flag can switch the check off, leaving the
' instance valid.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Base
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateCIFLSPFOBRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strMessageType As String, ByVal strCIFLSPValue As String)
        Try
            ' The flag is read from this class's own attribute, so its
            ' setting decides whether this check runs.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateCIFLSPFOBRule01), GetType(BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' The limit is strict: "500000" equals the limit and passes, while "500000.01"
                ' fails. Val reads only a leading number, so blank or non-numeric text becomes 0
                ' and passes. The message type is compared whole, not by prefix.
                If (strMessageType = "IPT" Or strMessageType = "INP") And Val(strCIFLSPValue) > 500000 Then
                    mbolIsValid = False
                    mstrValidationError = "Please check again.  The CIF/LSP/FOB Amount exceeded $500,000.00."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateCIFLSPFOBRule01", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the result fixed when the constructor ran; later changes to the inputs are not
    ''' reflected.
    ''' </summary>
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
        End If
        ' Only sets the flag; nothing else is held that needs releasing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Private Sub IDisposable_Dispose() Implements DeclarationValidationStrategy.Dispose
        Me.Dispose()
    End Sub
#End Region
End Class
