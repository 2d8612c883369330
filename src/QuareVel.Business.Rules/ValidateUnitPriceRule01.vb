Imports System.Reflection
Imports Business.Rules.Base.Attributes

Imports QuareVel.Business.Rules.Utilities

''' <summary>
''' Reports a result of not valid for declaration types GST, DNG and BKT, compared without regard to
''' case and untrimmed. The caller shows the text as a reminder to match the unit of the quoted unit
''' price.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateUnitPriceRule01
    Implements DeclarationValidationStrategy, IDisposable
    ''' <summary>
    ''' Defaults to passed, which is the result whenever ForImplementation is False.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strDeclarationType As String, ByVal strDutyType As String)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateUnitPriceRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                Dim objStringFunction As New StringFunction
                ' The result depends only on the declaration type. Only exact list items match, so
                ' " GST" with a space passes.
                If objStringFunction.Inside(strDeclarationType, "GST,DNG,BKT") = True Then
                    mbolIsValid = False
                    mstrValidationError = "Unit of Unit Price used should tally with unit of Unit Price quoted."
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
            Throw New Exception("Unable to validate rule : ValidateUnitPriceRule01", ex)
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
