' Requires a final port code for certain outbound cases. The check looks at the message type, the
' outbound transport mode, the purpose type and the item type, all evaluated once in the
' constructor. It runs only when the class's BusinessRules attribute has ForImplementation set.
' The resulting flag and message are stored for IsValid and ValidationError to return. Any failure
' is rethrown wrapped with the rule's name, so a caller must be ready for an exception from New
' itself.
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Utilities
<BusinessRules(ForImplementation:=True)> Public Class ValidateFinalPortRule02
    Implements DeclarationValidationStrategy
    Implements IDisposable

    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strMessageType As String, ByVal strOutTransportMode As String, ByVal strPurposeType As String, ByVal strFinaPortCode As String, ByVal strItemType As String)
        Try
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateFinalPortRule02), GetType(BusinessRules))
            ' Read from the attribute on this exact class; the value is fixed at compile time by
            ' the attribute above.
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' The message-type gate that follows sends any type outside "IPT,INP,TNP,OUT" to
                ' the valid branch without looking at the other arguments.
                Dim objStrFunc As New StringFunction
                ' # 51195 - only for local Code Edits - start
                If objStrFunc.Inside(strMessageType, "IPT,INP,TNP,OUT") Then
                    ' All four must hold: transport mode exactly "1", purpose exactly "X", a final
                    ' port that is exactly the empty string, and an item type passing Inside
                    ' against "L,T,C". A port of spaces is not trimmed and so does not count as
                    ' missing. Example: mode "1", purpose "X", port "", item "T" fails, and the
                    ' same inputs with port "ABCDE" pass.
                    If strOutTransportMode = "1" And strPurposeType = "X" And strFinaPortCode = "" And objStrFunc.Inside(strItemType, "L,T,C") Then
                        mbolIsValid = False
                        mstrValidationError = "Please specify Final Port in the Transport screen for Liquor/Tobacco products."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    ' Explicitly resets the fields, matching their initial values.
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                objStrFunc = Nothing
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The inner exception keeps the original cause.
            Throw New Exception("Unable to validate rule : ValidateFinalPortRule02", excep)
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
