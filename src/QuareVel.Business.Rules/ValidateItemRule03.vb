' Forbids the brand UNBRANDED on an item that has a model when the brand is mandatory. The
' constructor evaluates this once, and IsValid and ValidationError expose the result. The class
' attribute's ForImplementation flag decides whether the check runs at all; with it off, the
' instance reports valid.
Imports QuareVel.Business.Rules.Utilities
Imports Business.Rules.Base.Attributes
Imports QuareVel.Business.Rules.Base
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateItemRule03
    Implements DeclarationValidationStrategy
    Implements IDisposable
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strModel As String, ByVal strBrand As String, ByVal bolBrandIsMandatory As Boolean)
        Try
            ' The flag is read from this class's own attribute, so its
            ' setting decides whether this check runs.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateItemRule03), GetType(BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation
            If bolForImplementation Then
                ' Both conditions must hold before the brand is examined: a non-empty model and a
                ' mandatory brand. For example, model "X1", mandatory True, brand "UNBRANDED"
                ' fails; the same with mandatory False passes. An empty model always passes.
                If strModel <> "" And bolBrandIsMandatory Then
                    ' The match is exact and untrimmed, so " UNBRANDED " does not count as
                    ' UNBRANDED.
                    If strBrand = "UNBRANDED" Then
                        mbolIsValid = False
                        mstrValidationError = "Brand Name cannot be 'UNBRANDED' when Model is entered."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateItemRule03", ex)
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
    ''' Routes the strategy interface's Dispose into the public Dispose, so both interfaces share
    ''' one disposal path.
    ''' </summary>
    Private Sub IDisposable_Dispose() Implements DeclarationValidationStrategy.Dispose
        Me.Dispose()
    End Sub
#End Region
End Class
