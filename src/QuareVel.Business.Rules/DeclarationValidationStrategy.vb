' Contract each declaration rule implements: report validity, give an error message, and dispose.
Imports Business.Rules.Base.Attributes

Public Interface DeclarationValidationStrategy
    Function IsValid() As Boolean

    Function ValidationError() As String

    Sub Dispose()

End Interface
