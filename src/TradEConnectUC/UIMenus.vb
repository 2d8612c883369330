' Builds a list of menu entries from a user's access-rights rows and writes changed access back
' through UIMenu. Load maps each row to a UIMenu, using 0 or False for null columns. FindCore and
' GetItem search by MenuID as text. DeleteAndSave and Save walk the list in order and copy a
' group's access from its maintenance entry to the entries of that group that follow it. They then
' set Enabled to match access and persist each entry, so the list order decides which entries
' inherit access.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.ComponentModel
Imports TradEConnectShared
Imports TradEConnectDC

Public Class UIMenus
    Inherits List(Of UIMenu)

#Region " Public Methods/Functions "
    ''' <summary>
    ''' The user ID applies only to this initial load, because Refresh always reloads with an empty
    ''' user ID.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True, Optional ByVal strUserID As String = "")
        If blnLoad Then
            Load(strUserID)
        End If
    End Sub

    Private Sub Load(Optional ByVal strUserID As String = "")
        Dim objDataSet As System.Data.DataSet
        Dim objAdapter As Interfaces.IMenu
        Dim currentObject As UIMenu
        Dim dtrowCurrent As DataRow

        Try
            objAdapter = New MenuDC

            objDataSet = objAdapter.LoadAccessRights(strUserID)

            objAdapter = Nothing
            For Each dtrowCurrent In objDataSet.Tables(0).Rows
                currentObject = New UIMenu()
                With currentObject
                    .AccountType = Convert.ToString(dtrowCurrent.Item("Account_Type")).Trim
                    ' Menu_ID and Menu_Order have no null check, unlike the columns below. A
                    ' DBNull in either makes Convert.ToInt32 throw and stops the load.
                    .MenuID = Convert.ToInt32(dtrowCurrent.Item("Menu_ID"))
                    If IsDBNull(dtrowCurrent.Item("Menu_Under_ID")) Then
                        .MenuUnderID = 0
                    Else
                        .MenuUnderID = Convert.ToInt32(dtrowCurrent.Item("Menu_Under_ID"))
                    End If
                    .MenuOrder = Convert.ToInt32(dtrowCurrent.Item("Menu_Order"))
                    .MenuCaption = Convert.ToString(dtrowCurrent.Item("Menu_Caption")).Trim
                    .MenuName = Convert.ToString(dtrowCurrent.Item("Menu_Name")).Trim
                    .Description = Convert.ToString(dtrowCurrent.Item("Description")).Trim
                    .MenuShortcut = Convert.ToString(dtrowCurrent.Item("Menu_Shortcut")).Trim
                    ' Only a stored 1 counts as enabled, and null, 0 or any other number such as 2
                    ' gives False. Got_Access below follows the same rule.
                    If IsDBNull(dtrowCurrent.Item("Enabled")) Then
                        .Enabled = False
                    Else
                        If Convert.ToInt32(dtrowCurrent.Item("Enabled")) = 1 Then
                            .Enabled = True
                        Else
                            .Enabled = False
                        End If
                    End If
                    If IsDBNull(dtrowCurrent.Item("Group_Number")) Then
                        .GroupNumber = 0
                    Else
                        .GroupNumber = Convert.ToInt32(dtrowCurrent.Item("Group_Number"))
                    End If
                    If IsDBNull(dtrowCurrent.Item("For_User_Maintenance")) Then
                        .ForUserMaintenance = 0
                    Else
                        .ForUserMaintenance = Convert.ToInt32(dtrowCurrent.Item("For_User_Maintenance"))
                    End If
                    If IsDBNull(dtrowCurrent.Item("Got_Access")) Then
                        .GotAccess = False
                    Else
                        If Convert.ToInt32(dtrowCurrent.Item("Got_Access")) = 1 Then
                            .GotAccess = True
                        Else
                            .GotAccess = False
                        End If
                    End If
                End With
                Add(currentObject)
            Next
            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh()
        Me.Clear()
        Load("")
    End Sub
#End Region

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Compares MenuID as lower-cased text with the key and returns the first matching index or -1,
    ''' without consulting prop. A key of "12" matches MenuID 12, but " 12" and "012" do not.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer

        Try
            Do While (i < Count)
                If Me.Item(i).MenuID.ToString.ToLower = CType(key, String).ToLower Then
                    Return i
                End If
                i += 1
            Loop

            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a new UIMenu copied from the first entry with a matching MenuID, without its UserID.
    ''' When nothing matches, a blank UIMenu with MenuID 0 is returned rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As UIMenu
        Dim currentObject As UIMenu
        Dim required As New UIMenu

        Try
            For Each currentObject In Me
                If currentObject.MenuID.ToString.ToLower = CType(key, String).ToLower Then
                    With required
                        .AccountType = currentObject.AccountType.Trim
                        .MenuID = currentObject.MenuID
                        .MenuUnderID = currentObject.MenuUnderID
                        .MenuOrder = currentObject.MenuOrder
                        .MenuCaption = currentObject.MenuCaption
                        .MenuName = currentObject.MenuName
                        .Description = currentObject.Description
                        .MenuShortcut = currentObject.MenuShortcut
                        .Enabled = currentObject.Enabled
                        .GroupNumber = currentObject.GroupNumber
                        .ForUserMaintenance = currentObject.ForUserMaintenance
                        .GotAccess = currentObject.GotAccess
                    End With
                    Exit For
                End If
            Next
            Return required
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes the stored entries for strAccountType, then saves every item under that account
    ''' type. If a save throws, the exception propagates after the delete and the earlier saves have
    ''' already been issued.
    ''' </summary>
    Public Sub DeleteAndSave(ByVal strAccountType As String)
        Dim currentObject As UIMenu
        Dim blnGotAccess As Boolean
        Dim intGroupNumber As Integer
        Dim objUIMenu As New UIMenu

        Try
            objUIMenu.DeleteAll(strAccountType)
            For Each currentObject In Me
                currentObject.AccountType = strAccountType
                ' An entry with a nonzero group, ForUserMaintenance 1 and access marks the group
                ' whose later members inherit access. For example, A (group 5, flag 1, access)
                ' records group 5, and B (group 5, flag 0, no access) then becomes True. C (group
                ' 7, flag 1, no access) records nothing. Before any such entry, the remembered
                ' group is 0 with access False, so flag-0 entries of group 0 become False.
                If currentObject.GroupNumber <> 0 And currentObject.ForUserMaintenance = 1 And currentObject.GotAccess = True Then
                    intGroupNumber = currentObject.GroupNumber
                    blnGotAccess = currentObject.GotAccess
                End If
                If intGroupNumber = currentObject.GroupNumber And currentObject.ForUserMaintenance = 0 Then
                    currentObject.GotAccess = blnGotAccess
                End If
                ' Enabled always mirrors the final access value, so an entry without access is
                ' stored disabled.
                currentObject.Enabled = currentObject.GotAccess
                currentObject.SaveGridValue()
            Next
        Catch ex As Exception
            Throw ex
        Finally
            objUIMenu = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same group propagation as DeleteAndSave, but updates each entry in place under its
    ''' own account type and deletes nothing first.
    ''' </summary>
    Public Sub Save()
        Dim currentObject As UIMenu
        Dim blnGotAccess As Boolean
        Dim intGroupNumber As Integer

        Try
            For Each currentObject In Me
                If currentObject.GroupNumber <> 0 And currentObject.ForUserMaintenance = 1 And currentObject.GotAccess = True Then
                    intGroupNumber = currentObject.GroupNumber
                    blnGotAccess = currentObject.GotAccess
                End If
                If intGroupNumber = currentObject.GroupNumber And currentObject.ForUserMaintenance = 0 Then
                    currentObject.GotAccess = blnGotAccess
                End If
                currentObject.Enabled = currentObject.GotAccess
                currentObject.Update()
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
