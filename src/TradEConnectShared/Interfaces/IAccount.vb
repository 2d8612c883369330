' Declares the data contract for user accounts. Single records are keyed by user ID and returned
' as structAccount, while CR-number queries return DataSets. The contract also inherits LoadProxy
' and GetBusinessRules from IBaseInterface.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IAccount
        Inherits IBaseInterface

        Function LoadRecord(ByVal strUserID As String) As structAccount
        Function LoadRecords(ByVal strCRNumber As String) As DataSet
        Function LoadUserAccount(ByVal strCRNumber As String) As DataSet
        ''' <summary>
        ''' The user ID is ByRef on Save and Update, so an implementation can hand a changed or
        ''' generated key back to the caller.
        ''' </summary>
        Sub Save(ByVal sAccount As structAccount, ByRef strUserID As String)
        Sub Update(ByVal sAccount As structAccount, ByRef strUserID As String)
        Sub ChangePassword(ByVal strUserID As String, ByVal strPassword As String)
        ''' <summary>
        ''' The action and the status are a free string and a free integer, and the interface fixes
        ''' no allowed values for them.
        ''' </summary>
        Sub UpdateUserLoginStatus(ByVal strAction As String, ByVal strUserID As String, ByVal intUserLoginStatus As Integer, _
                                  ByVal strUserLastLoginHostName As String, ByVal strUserLastLoginHostIP As String, _
                                  ByVal dtLogonDateTime As DateTime)
        Sub Delete(ByVal strUserID As String)
        'Begin : Modified (R22.01) on 28 December 2021 - To avoid error while updating the image
        Sub DeleteProxy()
        'End : Modified (R22.01) on 28 December 2021
    End Interface
End Namespace
