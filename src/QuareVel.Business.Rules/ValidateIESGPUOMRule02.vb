' Rejects a unit of measure of "-" on local message types "IPT", "INP", "TNP" and "OUT", as
' matched by StringFunction.Inside. The check runs once in the constructor when the class's
' BusinessRules attribute has ForImplementation set. IsValid and ValidationError only return the
' stored outcome. Any failure is rethrown wrapped with the rule's name.
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities
<BusinessRules(ForImplementation:=True)> Public Class ValidateIESGPUOMRule02
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    ''' <summary>
    ''' strIESGPUOM is trimmed before comparison, so surrounding spaces do not hide the placeholder.
    ''' </summary>
    Public Sub New(ByVal strMessageType As String, ByVal strIESGPUOM As String)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateIESGPUOMRule02), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' Example: message "OUT" with UOM " - " fails after trimming; message "OUT" with
                ' "KGM" passes, and any message type not accepted by Inside passes whatever the
                ' UOM.
                Dim objStrFunc As New StringFunction
                ' # 51195 - only for local Code Edits
                If objStrFunc.Inside(strMessageType, "IPT,INP,TNP,OUT") And (Trim(strIESGPUOM) = "-") Then
                    ' Both conditions are joined with And, so Inside is evaluated even when the
                    ' UOM is not "-".
                    mbolIsValid = False
                    mstrValidationError = "Invalid UOM."
                Else ' IESGPUOM <> -
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                ' Cleared inside the enabled branch, where it was created.
                objStrFunc = Nothing
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Exceptions from Inside or from reading the attribute arrive here.
            Throw New Exception("Unable to validate rule : ValidateIESGPUOMRule02", excep)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

#Region " IDisposable Support "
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
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


#End Region

End Class
