Imports Business.Rules.Base.Attributes

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateEngineChassisRule01
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	Public Sub New(ByVal strDeclarationType As String, ByVal intTotalEngineCount As Integer, ByVal strTotalDutiable As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateEngineChassisRule01), GetType(BusinessRulesAttribute))
			' The switch is read from this class's own attribute. If that
			' attribute is absent, this line throws into the catch.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				Dim stringFunc As New Utilities.StringFunction

				' Only declaration types that Inside matches against GST,DNG,REX,TTI,TTF,DRT
				' are compared; any other type passes.
				If stringFunc.Inside(strDeclarationType, "GST,DNG,REX,TTI,TTF,DRT") Then
					' Val reads only the leading number and gives 0 when there is none. So a
					' blank total equals zero engines and passes, and "1,000" reads as 1
					' because Val stops at the comma.
					If Val(CStr(intTotalEngineCount)) <> Val(strTotalDutiable) Then
						mbolIsValid = False
						mstrValidationError = "No of Engine/Chassis does not tally with Number of Vehicles (Total Dutiable)."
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
			Throw New Exception("Unable to validate rule : ValidateEngineChassisRule01", ex)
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
