''' <summary>
''' The motor vehicle section of the transhipment form: Item07's members, of which the form shows
''' the engine capacity row.
''' </summary>
Public Class Item07A
    Inherits Item07
End Class
