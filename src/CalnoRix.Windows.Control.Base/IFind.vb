''' <summary>
''' Search in a list: Find selects the first row that matches, FindNext the next one after the
''' selection.
''' </summary>
Public Interface IFind
    Sub Find()
    Sub FindNext()
End Interface
