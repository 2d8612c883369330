''' <summary>
''' Values shared by all parts. As a module its members can also be named bare where the file
''' imports CalnoRix.Utilities.
''' </summary>
Public Module CalnoRixConstant

    Public Const [False] As Boolean = False

    ''' <summary>
    ''' The "no date" value. It is the MinDate of the date pickers (1901-01-01), and lies inside
    ''' the range of SQL Server's datetime, which starts in 1753.
    ''' </summary>
    Public Function MinDate() As Date
        Return New Date(1901, 1, 1)
    End Function

    ''' <summary>The back colour of a control whose Mandatory property is on.</summary>
    Public ReadOnly Property MandatoryColor() As Color
        Get
            Return Color.LightYellow
        End Get
    End Property

End Module
