Imports System.Reflection

Imports Business.Rules.Base.Attributes

Imports QuareVel.Business.Rules.Utilities

''' <summary>
''' Rejects a declaration only when four things hold together. The message type must be IPT, INP,
''' TNP or OUT, the transport mode "1", the item type L, T or C, the vessel type not "CV" and the
''' purpose not "X". Any other message type always passes.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateVesselTypeRule01
    Implements DeclarationValidationStrategy, IDisposable
    ''' <summary>
    ''' Defaults to passed, which is also the result whenever ForImplementation is False.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strMessageType As String, _
                   ByVal strOutTransportMode As String, ByVal strPurposeType As String, _
                   ByVal strVesselType As String, ByVal strItemType As String)
        Try
            bussRulesAttr = CType(Attribute.GetCustomAttribute(GetType(ValidateVesselTypeRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)

            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                Dim objStringFunction As New StringFunction
                ' Message type, transport mode, vessel type and purpose are compared
                ' case-sensitively and untrimmed. Only the item type check ignores case.
                If strMessageType = "IPT" Or strMessageType = "INP" Or strMessageType = "TNP" Or strMessageType = "OUT" Then
                    'STVLiquor
                    If strOutTransportMode = "1" And objStringFunction.Inside(strItemType, "L,T,C") = True _
                    And strVesselType <> "CV" And strPurposeType <> "X" Then
                        mbolIsValid = False
                        ' The error text includes the vessel type that was given, so the user sees
                        ' what was rejected.
                        mstrValidationError = "Your current VesselType is : " & strVesselType & ". Only VesselType 'CV' is allowed to carry Liquor or Tobacco products."
                    Else
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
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
            Throw New Exception("Unable to validate rule : ValidateVesselTypeRule01", ex)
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
