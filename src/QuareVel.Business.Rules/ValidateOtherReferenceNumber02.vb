' Turns a flag from the caller into a failure with a reminder to fill the Additional Reference
' Number, and stores the outcome for IsValid and ValidationError. Unlike
' ValidateOtherReferenceNumber01, the caller decides the IC case and passes it in as bolICFound.
' The check runs only when this class's BusinessRulesAttribute has ForImplementation set, and
' Dispose frees nothing.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateOtherReferenceNumber02
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' These defaults stand when the attribute turns the rule off.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal bolICFound As Boolean, ByVal strMessageTypeValue As String)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateOtherReferenceNumber02), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            ' If the attribute were missing, GetCustomAttribute would return Nothing and the read
            ' on the line above would throw.
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' True gives a failure with the ICDV message, and False gives a pass with an empty
                ' message.
                If bolICFound Then
                    mbolIsValid = False
                    mstrValidationError = "Please ensure that Additional Reference Number is  filled. It should start with 'ICDV'."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            ' The attribute reference is cleared on both paths, so it lives only for the
            ' constructor.
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Failures are rethrown with this rule's name, and the cause is kept inside.
            Throw New Exception("Unable to validate rule : ValidateOtherReferenceNumber02", ex)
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
