Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateEngineChassisRule03
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False


	Public Sub New(ByVal strEngineCode As String, ByVal strChassisCode As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateEngineChassisRule03), GetType(BusinessRulesAttribute))
			' The switch is read from this class's own attribute. If that
			' attribute is absent, this line throws into the catch.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' The rule fails only when exactly one of engine and chassis is blank. Both
				' blank or both filled pass, and whitespace-only input counts as blank after
				' Trim.
				If (((Trim(strEngineCode)) = "") Or ((Trim(strChassisCode)) = "")) Then
					' At least one side is blank here, so a filled other side means the pair
					' is incomplete.
					If ((Trim(strEngineCode) <> "") Or (Trim(strChassisCode) <> "")) Then
						mbolIsValid = False
						mstrValidationError = "Both Engine and Chassis are required.  Please fill in both."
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
			Throw New Exception("Unable to validate rule : ValidateEngineChassisRule03", ex)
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
