' Checks when the rule is built whether a vessel's net registered tonnage is high enough when the
' payment purpose is not "X". It stores a pass flag and a message that IsValid and ValidationError
' later return. The check runs only when this class's BusinessRulesAttribute has ForImplementation
' set, and Dispose frees nothing.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateNRTRule01
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' These stay at a pass with no message when the attribute turns the rule off.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strVesselNRT As String, ByVal strPayPurposeType As String)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateNRTRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                ' Val reads the leading number of the text and gives 0 when there is none, so a
                ' blank or non-numeric tonnage counts as 0. For example, "60" with purpose "D"
                ' fails, "75" passes, and any tonnage passes with purpose "X".
                If Val(strVesselNRT) < 75 And Not strPayPurposeType = "X" Then
                    mbolIsValid = False
                    mstrValidationError = "Out-Vessel must not be less than 75 NRT if dutiable items are to be declared."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If

            End If


            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' Any error becomes an exception that names this rule and carries the cause inside.
            Throw New Exception("Unable to validate rule : ValidateNRTRule01", ex)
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
