Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024
<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateDepartureDateRule01
	Implements DeclarationValidationStrategy
	Implements IDisposable

	''' <summary>
	''' When the ForImplementation switch is off the constructor sets nothing, so these defaults
	''' stand and the rule passes.
	''' </summary>
	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	'CR:024
	Public Sub New(ByVal strDepartureEndDate As String, ByVal strDepartureStartDate As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateDepartureDateRule01), GetType(BusinessRulesAttribute))
			' The switch is read from this class's own attribute.
			' If that attribute is absent, this line throws and the catch wraps the
			' error.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' If either date is blank, the check is skipped and the rule passes.
				If ((strDepartureEndDate <> "") And (strDepartureStartDate <> "")) Then
					' DateValue drops any time part, so equal days pass. Unparseable text
					' throws and is wrapped below.
					If DateValue(strDepartureStartDate) > DateValue(strDepartureEndDate) Then
						mbolIsValid = False
						mstrValidationError = "Departure Start Date can not be later than Departure End Date."
					Else
						mbolIsValid = True
						mstrValidationError = ""
					End If
				Else
					mbolIsValid = True
					mstrValidationError = ""
				End If

				Dim stringFunc As Utilities.StringFunction
				stringFunc = Nothing
			End If

			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateDepartureDateRule01", ex)
		End Try
	End Sub

	''' <summary>
	''' Results are fixed in the constructor; these accessors only return them.
	''' </summary>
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
