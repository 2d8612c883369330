Imports System.Reflection
Imports Business.Rules.Base.Attributes

Imports QuareVel.Business.Rules.Utilities

''' <summary>
''' Fails when the trimmed vessel location is one of the listed codes, compared without regard to
''' case. For example " ppz " fails and "PZ" passes.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateVesselLocationRule01
    Implements DeclarationValidationStrategy, IDisposable
    ''' <summary>
    ''' Defaults to passed, which is the result whenever ForImplementation is False.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strLocationOfVessel As String)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateVesselLocationRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)

            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                Dim objStringFunction As New StringFunction
                ' Inside matches whole items only, so a code that merely contains "KZ" is not
                ' rejected.
                If objStringFunction.Inside(Trim(strLocationOfVessel), "KZ,PPZ,JZ,SZ") = True Then
                    mbolIsValid = False
                    mstrValidationError = "Invalid Location Code.  The Code cannot be a Location in FTZ."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""

                End If

                objStringFunction = Nothing
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateVesselLocationRule01", ex)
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
