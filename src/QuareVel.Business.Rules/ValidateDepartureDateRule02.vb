Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateDepartureDateRule02
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	'CR:024
	Public Sub New(ByVal strDepartureEndDate As String, ByVal strDepartureStartDate As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateDepartureDateRule02), GetType(BusinessRulesAttribute))
			' The switch comes from this class's own attribute, and
			' a missing attribute throws here.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' DateDiff counts month boundaries crossed, not elapsed days. For example, 31
				' Jan to 1 Mar gives 2 and fails, while 1 Jan to 28 Feb gives 1 and passes. An
				' end before the start gives a negative count and passes. No month check is made
				' when either date is blank, so it passes.
				If Trim(strDepartureStartDate) <> "" AndAlso Trim(strDepartureEndDate) <> "" AndAlso DateDiff(DateInterval.Month, CDate(strDepartureStartDate), CDate(strDepartureEndDate)) >= 2 Then
					mbolIsValid = False
					mstrValidationError = "The month of the Departure End Date should be same or a subsequent one, as that of the Start Date."
				Else
					mbolIsValid = True
					mstrValidationError = ""
				End If
			End If
			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateDepartureDateRule02", ex)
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
