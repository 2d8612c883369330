Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateDepartureDateRule04
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	'CR:024
	Public Sub New(ByVal strArrivalDate As String, ByVal strDepartureStartDate As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateDepartureDateRule04), GetType(BusinessRulesAttribute))
			' The switch comes from this class's own attribute. If that attribute
			' is absent, this line throws into the catch below.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' A blank arrival date or departure start leaves nothing to compare, so the
				' rule passes.
				If (strArrivalDate <> "") And (strDepartureStartDate <> "") Then
					' Whole days are compared, so an arrival on the departure start day passes
					' and one a day later fails. Unparseable text throws and is wrapped.
					If DateValue(strArrivalDate) > DateValue(strDepartureStartDate) Then
						mbolIsValid = False
						mstrValidationError = "Departure Period can not be earlier than Arrival Date."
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
			Throw New Exception("Unable to validate rule : ValidateDepartureDateRule04", ex)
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
