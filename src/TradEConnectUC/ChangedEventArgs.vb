Public Class ChangedEventArgs
    'It is better to use Integer instead of String, else int comparision
    'is faster over string for compiler
    Enum eChange As Integer
        ''' <summary>
        ''' Integer values are set explicitly, so reordering members never changes them.
        ''' </summary>
        Added = 0
        Updated = 1
        ePreCommit = 2
        Add = Added
        Update = Updated
        eCommit = Added
        eUnCommit = Updated
    End Enum
    Private meChange As eChange
    Public Sub New(ByVal ChangeEvent As eChange)
        meChange = ChangeEvent
    End Sub
    Public ReadOnly Property Change() As eChange
        Get
            Return meChange
        End Get
    End Property
End Class
