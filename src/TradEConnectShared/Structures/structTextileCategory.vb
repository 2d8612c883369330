' Holds one textile category for a country, keyed by the category code and country pair that
' ITextileCategory uses, with a UOM, a quota flag and thirteen description lines.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structTextileCategory
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CategoryCode As String
        Public Country As String
        Public UOM As String
        ''' <summary>
        ''' Defaults to False on a new instance.
        ''' </summary>
        Public QuotaIndicator As Boolean
        Public Desc1 As String
        Public Desc2 As String
        Public Desc3 As String
        Public Desc4 As String
        Public Desc5 As String
        Public Desc6 As String
        Public Desc7 As String
        Public Desc8 As String
        Public Desc9 As String
        Public Desc10 As String
        Public Desc11 As String
        Public Desc12 As String
        Public Desc13 As String
        Public TimeStamp As Date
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
