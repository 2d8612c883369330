Imports Business.Rules.Base.Attributes

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateFeeAmountRule01
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False


	Public Sub New(ByVal bolInFeeAmountField As Boolean)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateFeeAmountRule01), GetType(BusinessRulesAttribute))
			' The switch is read from this class's own attribute. A missing
			' attribute throws here.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' The caller inspects the field and passes only the outcome. True fails the
				' rule with a reminder that this field is not for duty or GST.
				If (bolInFeeAmountField) Then
					mbolIsValid = False
					mstrValidationError = "Please check. This field is not to be used for declaring the duty or GST."
				Else
					mbolIsValid = True
					mstrValidationError = ""
				End If
			End If
			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateFeeAmountRule01", ex)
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
