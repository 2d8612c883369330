' Declares a single Save that takes the customs codes structure together with a CR number and user
' ID, without inheriting IBaseInterface.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ICustomsCommonCodes
        Sub Save(ByVal sCustomsCommonCodes As structCustomsCommonCodes, ByVal strCRNumber As String, ByVal strUserID As String)
    End Interface
End Namespace
