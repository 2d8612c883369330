Imports CalnoRix.Utilities

''' <summary>
''' Criteria of the customs common codes report, shared by frmCustomsCommonCodes and
''' pnlCustomsCommonCodes. An empty UserID or CUSCOMTableName drops that filter.
''' </summary>
Public Class CusComReportSearch
    Private mstrUserID As String = ""
    Private mstrCUSCOMTableName As String = ""
    Private mdteReleaseDateFrom As Date = CalnoRixConstant.MinDate
    Private mdteReleaseDateTo As Date = CalnoRixConstant.MinDate

    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public Property CUSCOMTableName() As String
        Get
            Return mstrCUSCOMTableName
        End Get
        Set(ByVal Value As String)
            mstrCUSCOMTableName = Value
        End Set
    End Property

    Public Property ReleaseDateFrom() As Date
        Get
            Return mdteReleaseDateFrom
        End Get
        Set(ByVal Value As Date)
            mdteReleaseDateFrom = Value
        End Set
    End Property

    Public Property ReleaseDateTo() As Date
        Get
            Return mdteReleaseDateTo
        End Get
        Set(ByVal Value As Date)
            mdteReleaseDateTo = Value
        End Set
    End Property
End Class
