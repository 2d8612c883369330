' Base contract, inherited by most record interfaces here, that supplies a DataSet load and
' business-rule errors.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IBaseInterface

        Function LoadProxy() As DataSet
        Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors

    End Interface

End Namespace
