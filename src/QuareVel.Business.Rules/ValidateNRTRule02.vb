' Checks when the rule is built whether a vessel whose net registered tonnage falls in a middle
' band may carry items whose payment purpose is not "X". It stores a pass flag and a message for
' IsValid and ValidationError to return. The check runs only when this class's
' BusinessRulesAttribute has ForImplementation set, and Dispose frees nothing.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateNRTRule02
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' A rule turned off by its attribute keeps these defaults: a pass with an empty message.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strVesselNRT As String, ByVal strPaymentPurposeType As String)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateNRTRule02), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                ' Both bounds are inclusive, and Val turns blank or non-numeric text into 0. So
                ' "75" and "300" with purpose "D" fail, "74" or "301" pass here, and purpose "X"
                ' always passes. A tonnage under 75 is what ValidateNRTRule01 rejects.
                If Val(strVesselNRT) >= 75 And Val(strVesselNRT) <= 300 And Not strPaymentPurposeType = "X" Then
                    mbolIsValid = False
                    mstrValidationError = "If carrying Tabacco/Cigarette items, Vessel must be register with Customs."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If

            End If


            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Failures are rethrown with this rule's name and the cause as the inner exception.
            Throw New Exception("Unable to validate rule : ValidateNRTRule02", ex)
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
