''' <summary>
''' A list of the properties of a type, as the explorer's column lists keep them.
''' </summary>
Public Class PropertyInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of System.Reflection.PropertyInfo)
End Class
