' Holds one menu entry's settings in private fields exposed as properties and passes them to the
' menu data layer. The read methods return DataSets from MenuDC for the whole menu structure, for
' a user's menu and for a user's access rights, and DeleteAll removes by the identifier it is
' given. SaveGridValue and Update first copy the current property values into the msMenu structure
' and then hand it to MenuDC, so the properties must be set before either is called. A shared
' instance is available through getInstance, while other instances are created directly with New.
Option Strict Off
Option Explicit On

Imports System.Data
Imports TradEConnectShared
Imports TradEConnectDC


Public Class UIMenu
    ''' <summary>
    ''' Single instance created lazily by getInstance. It is separate from instances made with New,
    ''' such as those UIMenus builds.
    ''' </summary>
    Private Shared mUIMenu As UIMenu
    ''' <summary>
    ''' Filled from the fields just before each save or update. The fields copied into it do not
    ''' include UserID, so that property is never sent by SaveGridValue or Update.
    ''' </summary>
    Private msMenu As Structures.structMenu
    Private mstrUserID As String = ""
    Private mstrAccountType As String = ""
    Private mintMenuID As Integer = 0
    Private mintMenuUnderID As Integer = 0
    Private mintMenuOrder As Integer = 0
    Private mstrMenuCaption As String = ""
    Private mstrMenuName As String = ""
    Private mstrDescription As String = ""
    Private mstrMenuShortcut As String = ""
    Private mbolEnabled As Boolean = False
    Private mintGroupNumber As Integer = 0
    ''' <summary>
    ''' UIMenus treats 1 as the entry that carries access for its group and 0 as an ordinary member
    ''' of that group.
    ''' </summary>
    Private mintForUserMaintenance As Integer = 0
    Private mbolGotAccess As Boolean = False
    '-----------------------------------------------------------------------------------
    'Properties

    Public Property UserID() As String
        Get
            UserID = mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public Property AccountType() As String
        Get
            AccountType = mstrAccountType
        End Get
        Set(ByVal Value As String)
            mstrAccountType = Value
        End Set
    End Property

    Public Property MenuID() As Integer
        Get
            MenuID = mintMenuID
        End Get
        Set(ByVal Value As Integer)
            mintMenuID = Value
        End Set
    End Property

    Public Property MenuUnderID() As Integer
        Get
            MenuUnderID = mintMenuUnderID
        End Get
        Set(ByVal Value As Integer)
            mintMenuUnderID = Value
        End Set
    End Property

    Public Property MenuOrder() As Integer
        Get
            MenuOrder = mintMenuOrder
        End Get
        Set(ByVal Value As Integer)
            mintMenuOrder = Value
        End Set
    End Property

    Public Property MenuCaption() As String
        Get
            MenuCaption = mstrMenuCaption
        End Get
        Set(ByVal Value As String)
            mstrMenuCaption = Value
        End Set
    End Property

    Public Property MenuName() As String
        Get
            MenuName = mstrMenuName
        End Get
        Set(ByVal Value As String)
            mstrMenuName = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property

    Public Property MenuShortcut() As String
        Get
            MenuShortcut = mstrMenuShortcut
        End Get
        Set(ByVal Value As String)
            mstrMenuShortcut = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Enabled = mbolEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbolEnabled = Value
        End Set
    End Property

    Public Property GroupNumber() As Integer
        Get
            GroupNumber = mintGroupNumber
        End Get
        Set(ByVal Value As Integer)
            mintGroupNumber = Value
        End Set
    End Property

    Public Property ForUserMaintenance() As Integer
        Get
            ForUserMaintenance = mintForUserMaintenance
        End Get
        Set(ByVal Value As Integer)
            mintForUserMaintenance = Value
        End Set
    End Property

    Public Property GotAccess() As Boolean
        Get
            GotAccess = mbolGotAccess
        End Get
        Set(ByVal Value As Boolean)
            mbolGotAccess = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------
    'Methods/Functions
    Public Shared Function getInstance() As UIMenu
        ' Created on the first call and reused afterwards, so property values set by one caller
        ' are seen by the next.
        If mUIMenu Is Nothing Then
            mUIMenu = New UIMenu
        End If
        getInstance = mUIMenu
    End Function

    Public Overloads Function GetXMLMenuStructure() As DataSet
        Dim objAdapter As Interfaces.IMenu
        Dim objDataSet As DataSet

        Try
            ' Each call builds its own MenuDC and drops it after use, so no data-layer object is
            ' kept between calls.
            objAdapter = New MenuDC

            objDataSet = objAdapter.GetMenuStructure()

            objAdapter = Nothing
            Return objDataSet
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Overloads Function GetMenuStructure(ByVal strUserID As String) As DataSet
        Dim objAdapter As Interfaces.IMenu
        Dim objDataSet As DataSet

        Try
            objAdapter = New MenuDC

            ' LoadProxy is keyed by the user ID, and the returned DataSet is passed through
            ' unchanged.
            objDataSet = objAdapter.LoadProxy(strUserID)

            objAdapter = Nothing
            Return objDataSet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the rows that UIMenus.Load maps column by column into UIMenu objects.
    ''' </summary>
    Public Overloads Function GetMenuAccessRights(ByVal strUserID As String) As DataSet
        Dim objAdapter As Interfaces.IMenu
        Dim objDataSet As DataSet

        Try
            objAdapter = New MenuDC

            objDataSet = objAdapter.LoadAccessRights(strUserID)

            objAdapter = Nothing
            Return objDataSet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes through MenuDC using the string given. UIMenus.DeleteAndSave passes an account type
    ''' here before it saves the new entries for that account.
    ''' </summary>
    Public Overloads Sub DeleteAll(ByVal strUserID As String)
        Dim objAdapter As Interfaces.IMenu
        Try
            objAdapter = New MenuDC
            objAdapter.Delete(strUserID)
        Catch ex As Exception
            Throw ex
        Finally
            objAdapter = Nothing
        End Try
    End Sub

    Public Overloads Sub SaveGridValue()
        Dim objAdapter As Interfaces.IMenu
        Try
            ' Every field except the user ID is copied into msMenu, so the data layer receives the
            ' current values rather than those left from an earlier call.
            msMenu.AccountType = mstrAccountType
            msMenu.MenuID = mintMenuID
            msMenu.MenuUnderID = mintMenuUnderID
            msMenu.MenuOrder = mintMenuOrder
            msMenu.MenuCaption = mstrMenuCaption
            msMenu.MenuName = mstrMenuName
            msMenu.Description = mstrDescription
            msMenu.MenuShortcut = mstrMenuShortcut
            msMenu.Enabled = mbolEnabled
            msMenu.GroupNumber = mintGroupNumber
            msMenu.ForUserMaintenance = mintForUserMaintenance
            msMenu.GotAccess = mbolGotAccess
            objAdapter = New MenuDC
            objAdapter.Save(msMenu)
            objAdapter = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overloads Sub Update()
        Dim objAdapter As Interfaces.IMenu
        Try
            msMenu.AccountType = mstrAccountType
            msMenu.MenuID = mintMenuID
            msMenu.MenuUnderID = mintMenuUnderID
            msMenu.MenuOrder = mintMenuOrder
            msMenu.MenuCaption = mstrMenuCaption
            msMenu.MenuName = mstrMenuName
            msMenu.Description = mstrDescription
            msMenu.MenuShortcut = mstrMenuShortcut
            msMenu.Enabled = mbolEnabled
            msMenu.GroupNumber = mintGroupNumber
            msMenu.ForUserMaintenance = mintForUserMaintenance
            msMenu.GotAccess = mbolGotAccess
            objAdapter = New MenuDC
            ' Unlike Save, Update is also given the menu ID and account type as separate
            ' arguments, in addition to the same values inside the structure.
            objAdapter.Update(msMenu, mintMenuID, mstrAccountType)
            objAdapter = Nothing
        Catch ex As Exception
            Throw ex
        Finally
            objAdapter = Nothing
        End Try
    End Sub
End Class
