Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateFinalDestinationRule01
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False


	Public Sub New(ByVal strCountryOfDestination As String)
		Dim ex As Exception
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateFinalDestinationRule01), GetType(BusinessRulesAttribute))
			' The switch comes from this class's own attribute; a missing
			' attribute throws here and is wrapped below.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' Only the first two characters after trimming are compared, so "SGP" matches
				' "SG". A value shorter than two characters falls to Case Else and passes.
				Select Case Left(Trim(strCountryOfDestination), 2)
					Case "SG"
						mbolIsValid = False
						mstrValidationError = "Please confirm Country of Final Destination."
					' Both SG and ZZ set IsValid to False; the two messages differ only in
					' what the user is asked to check.
					Case "ZZ"
						mbolIsValid = False
						mstrValidationError = "Please verify Country Code 'ZZ'."
					Case Else
						mbolIsValid = True
						mstrValidationError = ""
				End Select
			End If
			bussRulesAttr = Nothing
		Catch ex
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateFinalDestinationRule01", ex)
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
		' No resources are held; the flag only records that Dispose has run.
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
