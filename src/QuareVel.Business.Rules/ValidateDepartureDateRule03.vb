Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateDepartureDateRule03
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	'CR:024
	Public Sub New(ByVal strDepartureEndDate As String, ByVal strCargoRemovalEndDate As String, ByVal mstrDeclarationType As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateDepartureDateRule03), GetType(BusinessRulesAttribute))
			' The switch is read from this class's own attribute.
			' A missing attribute throws here.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				Dim stringFunc As New Utilities.StringFunction
				' If either date is blank, the rule passes without looking at the declaration
				' type.
				If (strDepartureEndDate <> "") And (strCargoRemovalEndDate <> "") Then
					' Only declaration types that Inside matches against REX,TTI,TTF,IGM are
					' date-checked; every other type passes.
					If stringFunc.Inside(mstrDeclarationType, "REX,TTI,TTF,IGM") Then
						' DateValue ignores time of day, so a departure end on the same day as
						' the removal end passes. Unparseable text throws and is wrapped
						' below.
						If DateValue(strDepartureEndDate) > DateValue(strCargoRemovalEndDate) Then
							mbolIsValid = False
							mstrValidationError = "Departure End Date can not be later than Removal End Date."
						Else
							mbolIsValid = True
							mstrValidationError = ""
						End If
					Else
						mbolIsValid = True
						mstrValidationError = ""
					End If
				Else
					mbolIsValid = True
					mstrValidationError = ""
				End If
				stringFunc = Nothing
			End If
			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateDepartureDateRule03", ex)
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
