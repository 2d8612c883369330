Imports System
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports System.Windows.Forms
Imports QuareVel.Business.Rules.Utilities

''' <summary>
''' The check runs once in the constructor. IsValid and ValidationError only return what it
''' stored.
''' </summary>
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateCountryOfOriginRule01
    Implements DeclarationValidationStrategy, IDisposable
    'implements the DeclarationValidationStrategy interface

#Region " Private variables "

    ''' <summary>
    ''' These defaults stand when ForImplementation is False, so the rule then reports valid
    ''' with an empty message.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""
    'cast the current type as a BusinessRulesAttribute instance
    Private bussRulesAttr As BusinessRulesAttribute
    Private bolForImplementation As Boolean = False

#End Region

#Region " Public constructors "

    Public Sub New(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strPlaceOfRelease As String)


        'perform the validation logic in the constructor
        '1.create a BusinessRulesAttribute instance
        'passing the current class type (Typeof) as an argument 
        '2.Determine if this rule should be performed 
        '3.In addition to the validation logic set both
        '4.The mbolIsValid variable and the appropriate error message

        Dim clsStringFunction As StringFunction

        Try
            ' If no BusinessRulesAttribute is found, the lookup gives Nothing and the next
            ' line throws into the Catch.
            bussRulesAttr = CType(System.Attribute.GetCustomAttribute(GetType(ValidateCountryOfOriginRule01), GetType(BusinessRulesAttribute)), BusinessRulesAttribute)
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then 'business rule has been implemented for release 1

                ' This is created only when the rule is active. If a call below throws, the
                ' reset to Nothing is skipped.
                clsStringFunction = New StringFunction()
                ' Only message types IPT, INP, TNP and OUT are checked. Any other type,
                ' including Nothing, passes at the outer Else.
                If strMessageType = "IPT" Or strMessageType = "INP" Or strMessageType = "TNP" Or strMessageType = "OUT" Then
                    ' And does not short-circuit in VB, so LicenseWarehouse is called even
                    ' when Inside returns False. An exception from either call ends in the
                    ' Catch.
                    If clsStringFunction.Inside(strDeclarationType, "GST,DNG,BKT,GTR") And clsStringFunction.LicenseWarehouse(strPlaceOfRelease) Then
                        mbolIsValid = False
                        mstrValidationError = "Items must entirely be of Singapore origin or of foreign origin."
                    Else 'boolean variable and the error message if appropriate
                        mbolIsValid = True
                        mstrValidationError = ""
                    End If
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
                clsStringFunction = Nothing
            Else
                'business rule has not been implemented yet
                'depending on the phase of deployment
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception

            ' The rethrown exception names this rule and carries the original as
            ' InnerException.
            bussRulesAttr = Nothing

            ' Severe error for rule execution failure
            mbolIsValid = False

            ' Throws the caught exception with a wrapping message
            Throw New Exception("Unable to validate rule : ValidateCountryOfOriginRule01", ex)
        End Try

    End Sub

#End Region

#Region " Exposed methods of the rule "

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        'output this boolean value
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        'output this validation error message
        Return mstrValidationError
    End Function


#End Region

#Region " IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        ' Nothing is released. The flag makes a second call a no-op.
        Me.disposedValue = True
    End Sub

#Region " Clean up "

    ''' <summary>
    ''' This is reachable only through the DeclarationValidationStrategy interface. It matches
    ''' IDisposable.Dispose, so calling both is harmless.
    ''' </summary>
    Private Sub CleanUp() Implements DeclarationValidationStrategy.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

#End Region

End Class
