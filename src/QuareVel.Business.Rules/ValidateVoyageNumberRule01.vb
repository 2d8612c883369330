Imports System.Reflection
Imports Business.Rules.Base.Attributes

''' <summary>
''' Fails only when the voyage number is mandatory and empty or all spaces. The error asks the user
''' to enter NA rather than leave it blank.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateVoyageNumberRule01
    Implements DeclarationValidationStrategy, IDisposable
    ''' <summary>
    ''' Defaults to passed, which is the result whenever ForImplementation is False.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strVesselNumber As String, ByVal bolVesselNumberIsMandatory As Boolean)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateVoyageNumberRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' When the number is optional, a blank value passes. Any non-blank text, such as
                ' "NA", passes either way.
                If Trim(strVesselNumber) = "" And bolVesselNumberIsMandatory Then
                    mbolIsValid = False
                    mstrValidationError = "Please enter 'NA', if Voyage Number is not applicable."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateVoyageNumberRule01", ex)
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
