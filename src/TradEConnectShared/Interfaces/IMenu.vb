' Declares the contract for menu access rights per account type. It does not inherit
' IBaseInterface and defines its own LoadProxy that takes an account type. The right checks return
' Booleans, and a menu record is keyed by menu ID plus account type.
Imports TradEConnectShared.Structures

Namespace Interfaces

    Public Interface IMenu

        ''' <summary>
        ''' Takes no arguments and returns only a Boolean.
        ''' </summary>
        Function getSPVCreated() As Boolean

        Function GetAccessRight(ByVal strAccountType As String, ByVal strMenu_Caption As String) As Boolean

        Function GetRightForDelete(ByVal strAccountType As String, ByVal strMenu_Caption As String) As Boolean

        ''' <summary>
        ''' The parameter is named strMenuID but is typed Integer, and the method returns a String.
        ''' </summary>
        Function GetRightByID(ByVal strMenuID As Integer) As String

        Function GetMenuStructure() As DataSet

        Function LoadProxy(ByVal strAccountType As String) As DataSet

        Function LoadAccessRights(ByVal strAccountType As String) As DataSet

        ''' <summary>
        ''' The record key is the menu ID paired with the account type, and Update repeats that same
        ''' pair.
        ''' </summary>
        Function LoadRecord(ByVal intMenuID As Integer, ByVal strAccountType As String) As structMenu

        Sub Save(ByVal sMenu As structMenu)
        Sub Update(ByVal sMenu As structMenu, ByVal intMenuID As Integer, ByVal strAccountType As String)

        'Begin : Modified on 29 Aug 2014 to add strAccounttype 
        Sub Delete(ByVal strAccountType As String)
        'End : Modified on 29 Aug 2014 to add strAccounttype 
    End Interface
End Namespace
