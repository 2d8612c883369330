Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>The Windows role levels of the current user, lowest first.</summary>
Public Enum EnumUserRoleLevel
    Guest = 0
    User = 1
    PowerUser = 2
    Administrator = 3
End Enum

Public Class PublicMethods

    ''' <summary>The highest Windows role the current user is in.</summary>
    Public Shared Function ReturnUserRoleLevel() As EnumUserRoleLevel
        If My.User.IsInRole(BuiltInRole.Administrator) Then Return EnumUserRoleLevel.Administrator
        If My.User.IsInRole(BuiltInRole.PowerUser) Then Return EnumUserRoleLevel.PowerUser
        If My.User.IsInRole(BuiltInRole.User) Then Return EnumUserRoleLevel.User
        Return EnumUserRoleLevel.Guest
    End Function

End Class
