' Checks when the rule is built that an outer pack is given whenever the place of release or the
' place of receipt begins with "BW". It stores a pass flag and a message for IsValid and
' ValidationError to return. The check runs only when this class's BusinessRulesAttribute has
' ForImplementation set, and Dispose frees nothing.
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidatePackingDescriptionRule01
    Implements DeclarationValidationStrategy, IDisposable

    ''' <summary>
    ''' A rule turned off by its attribute keeps these defaults and passes.
    ''' </summary>
    Dim mbolIsValid As Boolean = True
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal strOutPack As String, ByVal strPlaceOfRelease As String, ByVal strPlaceOfReceipt As String)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidatePackingDescriptionRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                ' The places are trimmed before their first two characters are taken, but the
                ' outer pack is not trimmed. So "  BW01" counts as BW, while an outer pack of " "
                ' is not empty; in VB, Nothing also equals "". Example: pack "", release "BW01"
                ' and receipt "SG01" fails, while pack "CTN" passes.
                If strOutPack = "" And (Left(Trim(strPlaceOfRelease), 2) = "BW" Or Left(Trim(strPlaceOfReceipt), 2) = "BW") Then
                    mbolIsValid = False
                    mstrValidationError = "Outer Pack should not be omitted if Release or Receipt is bonded WH for Non-petroleum/chemical products."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The error is wrapped so that it names this rule and keeps the cause inside.
            Throw New Exception("Unable to validate rule : ValidatePackingDescriptionRule01", ex)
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
