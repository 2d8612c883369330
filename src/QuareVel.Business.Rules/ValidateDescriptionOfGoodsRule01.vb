Imports Business.Rules.Base.Attributes

'Added declaration to this class as CR 024

<BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateDescriptionOfGoodsRule01
	Implements DeclarationValidationStrategy
	Implements IDisposable

	Private mbolIsValid As Boolean = True
	Private mstrValidationError As String = ""
	Private bussRulesAttr As BusinessRulesAttribute
	Private bolForImplementation As Boolean = False

	'CR:024
	Public Sub New(ByVal bolInDescriptionField As Boolean)
		Try
			'To check the switch value ForImplementation is set to True or False
			bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateDescriptionOfGoodsRule01), GetType(BusinessRulesAttribute))
			' The switch comes from this class's own attribute; a missing
			' attribute throws here.
			bolForImplementation = bussRulesAttr.ForImplementation
			If (bolForImplementation = True) Then
				' The caller decides what makes the description unacceptable and passes only
				' the outcome. True fails the rule, and the text itself is never examined
				' here.
				If (bolInDescriptionField) Then
					mbolIsValid = False
					mstrValidationError = "Please fill in Description of Goods according to Invoice/supporting Document(s)."
				Else
					mbolIsValid = True
					mstrValidationError = ""
				End If
			End If
			bussRulesAttr = Nothing
		Catch ex As Exception
			bussRulesAttr = Nothing
			mbolIsValid = False
			Throw New Exception("Unable to validate rule : ValidateDescriptionOfGoodsRule01", ex)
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
