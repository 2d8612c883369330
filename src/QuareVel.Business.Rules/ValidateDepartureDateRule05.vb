Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateDepartureDateRule05
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	'CR:024
	'Declaration from Bonded Warehouse is imported and PTK / PTD is N A.
	Public Sub New(ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strDutyPaymentType As String, ByVal strPlaceOfReceipt As String)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateDepartureDateRule05), GetType(BusinessRulesAttribute))
			' The switch is read from this class's own attribute. A missing
			' attribute throws here and is wrapped below.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' Only two combinations are checked: message JNT1 with declaration ID, or CED
				' with DP, each with duty payment BW. Every other combination passes.
				If ((strMessageType = "JNT1") And (strDeclarationType = "ID") And (strDutyPaymentType = "BW")) Or ((strMessageType = "CED") And (strDeclarationType = "DP") And (strDutyPaymentType = "BW")) Then
					' Leading spaces are trimmed before the first two characters are taken, so
					' " BW01" passes. A place of one character, or a blank one, fails.
					If Left(Trim(strPlaceOfReceipt), 2) <> "BW" Then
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
			End If
			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateDepartureDateRule05", ex)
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
