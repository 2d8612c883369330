Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateExceptionRule01
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False


	Public Sub New(ByVal intNewExceptionType As Integer, ByVal intNewCertificationType As Integer)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateExceptionRule01), GetType(BusinessRulesAttribute))
			' The switch comes from this class's own attribute; a missing
			' attribute throws here.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' The rule fails only when the two counts sum to exactly 5, since one more
				' would reach 6. For example, 3 exceptions with 2 certifications fail, while 3
				' with 3 pass. Values near Integer.MaxValue overflow the sum and are wrapped
				' below.
				If ((intNewExceptionType + intNewCertificationType + 1) = 6) Then
					mbolIsValid = False
					mstrValidationError = "Maximum number of Exception Types plus Certification Types Document reached."
				Else
					mbolIsValid = True
					mstrValidationError = ""
				End If
			End If
			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateExceptionRule01", ex)
		End Try
	End Sub

	Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
		Return mbolIsValid
	End Function

	Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
		Return mstrValidationError
	End Function

#Region " IDisposable Support "
	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
		End If

		Me.disposedValue = True
	End Sub

	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Private Sub IDisposable_Dispose() Implements DeclarationValidationStrategy.Dispose
		Me.Dispose()
	End Sub
#End Region

End Class
