Imports System.Reflection
Imports Business.Rules.Base.Attributes

''' <summary>
''' Fails when total outer packs is empty or reads as zero. Val reads only the leading number, so
''' "0" and "X5" fail while " 5" and "5X" pass.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateTotalOutPackRule01
    Implements DeclarationValidationStrategy, IDisposable
    ''' <summary>
    ''' Defaults to passed, which is the result whenever ForImplementation is False.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strOutPack As String)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateTotalOutPackRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' Or evaluates both sides. Val ignores embedded spaces and stops at the first
                ' character that is not numeric.
                If Val(strOutPack) = 0 Or strOutPack = "" Then
                    mbolIsValid = False
                    mstrValidationError = "Total Outer Pack must not be blank or zero."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateTotalOutPackRule01", ex)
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
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
