' Declares a one-method contract that takes an Exception to save and does not inherit
' IBaseInterface.
Namespace Interfaces
    Public Interface ILogError

        Sub Save(ByVal exc As Exception)

    End Interface
End Namespace
