Imports System.Reflection
Imports Business.Rules.Base.Attributes

Imports QuareVel.Business.Rules.Utilities

''' <summary>
''' Rejects the vague locations O, SY and SC, compared after trimming and without regard to case.
''' Any other value passes, including a blank one.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateVesselLocationRule02
    Implements DeclarationValidationStrategy, IDisposable
    ''' <summary>
    ''' Defaults to passed, which is the result whenever ForImplementation is False.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strVesselLocation As String)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateVesselLocationRule02), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                Dim objStringFunction As New StringFunction
                ' Only exact list items match, so "SY1" or "S" pass.
                If objStringFunction.Inside(Trim(strVesselLocation), "O,SY,SC") = True Then
                    mbolIsValid = False
                    mstrValidationError = "Please provide specific Vessel Location."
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
            Throw New Exception("Unable to validate rule : ValidateVesselLocationRule02", ex)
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
