' Describes one menu entry for an account type: its IDs and order, caption, name, description,
' shortcut, enabled state, group number and access flag.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structMenu
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public AccountType As String
        Public MenuID As Integer
        Public MenuUnderID As Integer
        Public MenuOrder As Integer
        Public MenuCaption As String
        Public MenuName As String
        Public Description As String
        Public MenuShortcut As String
        Public Enabled As Boolean
        Public GroupNumber As Integer
        ''' <summary>
        ''' An Integer, unlike the Boolean Enabled and GotAccess fields; it defaults to 0.
        ''' </summary>
        Public ForUserMaintenance As Integer
        Public GotAccess As Boolean
#End Region

#Region "Property"
#End Region

#Region "Constructor"
#End Region

#Region "Private Function/Sub"
#End Region

#Region "Public Function/Sub"
#End Region

#Region "Event"
#End Region

    End Structure
End Namespace
