' Checks a bill of lading, either from a lookup result or from its text, and exposes the outcome
' through IsValid and ValidationError. The whole check runs in a constructor, so callers build one
' instance per check and then read the two results. The BusinessRulesAttribute on the class turns
' the check on or off.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Base
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateBillOfLadingRule01
    Implements DeclarationValidationStrategy
    Implements IDisposable
    ''' <summary>
    ''' Starts True with an empty message, so when the attribute flag is off the instance reports
    ''' valid without checking anything.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal bolBLFound As Boolean)
        Try
            ' If the attribute were absent, GetCustomAttribute would return Nothing and reading
            ' ForImplementation would throw, landing in the Catch.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateBillOfLadingRule01), GetType(BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' A found bill means the number already exists, so finding it is the failing case.
                If bolBLFound Then
                    mbolIsValid = False
                    mstrValidationError = "Master/House BL/AWB already exist."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateBillOfLadingRule01", ex)
        End Try
    End Sub

    Public Sub New(ByVal strBillOfLading As String)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateBillOfLadingRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' Val reads only the leading numeric part, so "0", "000" and text starting with a
                ' letter, such as "ABC", all give 0 and are rejected along with the empty string.
                If Val(strBillOfLading) = 0 Or strBillOfLading = "" Then
                    mbolIsValid = False
                    mstrValidationError = "Bill Of Lading must not be blank or zero."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If

            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateBillOfLadingRule01", ex)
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
    ''' Routes the strategy interface's Dispose to the same public Dispose, so disposing through
    ''' either interface follows one path.
    ''' </summary>
    Private Sub IDisposable_Dispose() Implements DeclarationValidationStrategy.Dispose
        Me.Dispose()
    End Sub
#End Region
End Class
