' Evaluates a consol-consignment condition on the House BL/AWB in its constructor and exposes the
' outcome through IsValid and ValidationError. Whether the check applies is decided by the flag on
' the class's own BusinessRulesAttribute. With the flag off, the initial values stand: valid, with
' an empty message.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Base

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateConsoleConsignmentRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strHouseBL As String, ByVal strMessageType As String)
        Try
            ' The flag is read from this class's own attribute, so its
            ' setting decides whether this check runs.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateConsoleConsignmentRule01), GetType(BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' The outcome depends on the trimmed House BL. Any non-blank value, such as "HBL1"
                ' or " HBL1 ", fails with the message below, while a blank or whitespace-only
                ' value passes.
                If Trim(strHouseBL) <> "" Then
                    mbolIsValid = False
                    mstrValidationError = "For consol consignment, please ensure that House BL/AWB is entered when Freight Forwarder is entered, and vice versa."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            ' The wrapped exception names this rule and keeps the original as InnerException.
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateConsoleConsignmentRule01", ex)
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
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Both Dispose entry points end in the same Dispose(True) call, so repeated calls simply
    ''' re-set the flag.
    ''' </summary>
    Private Sub IDisposable_Dispose() Implements DeclarationValidationStrategy.Dispose
        Me.Dispose()
    End Sub
#End Region


End Class
