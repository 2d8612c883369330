' Checks when the rule is built whether another Marks and Numbers item may be added, with a limit
' that depends on the message type. When this class's BusinessRulesAttribute turns the rule on,
' the constructor compares the current count plus one against the limit and stores a pass flag and
' a message. IsValid and ValidationError return these unchanged, and Dispose frees nothing.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateMarksAndNumbersRule01
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' A rule turned off by its attribute keeps these defaults and reports a pass.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strMessageType As String, ByVal intNewMarksAndNos As Integer)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateMarksAndNumbersRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                ' COO messages get the larger limit; every other message type, including Nothing
                ' or an empty string, falls to Case Else.
                Select Case strMessageType
                    Case "COO"
                        ' Only an exact match fails: a count of 10 gives 11 and fails, while 9
                        ' gives 10 and passes.
                        If intNewMarksAndNos + 1 = 11 Then
                            mbolIsValid = False
                            mstrValidationError = "Maximum number of Marks and Numbers items reached."
                        Else
                            mbolIsValid = True
                            mstrValidationError = ""
                        End If
                    Case Else
                        ' Here a count of 3 gives 4 and fails, while a count of 2 passes.
                        If intNewMarksAndNos + 1 = 4 Then
                            mbolIsValid = False
                            mstrValidationError = "Maximum number of Marks and Numbers items reached."
                        Else
                            mbolIsValid = True
                            mstrValidationError = ""
                        End If

                End Select
            End If


            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The cause is kept as the inner exception, behind a message that names this rule.
            Throw New Exception("Unable to validate rule : ValidateMarksAndNumbersRule01", ex)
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
