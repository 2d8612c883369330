''' <summary>
''' The charges section of the outward and transhipment forms. It has the same members as Item06,
''' and the forms show its top rows (invoice, unit price and CIF/FOB value with the calculator).
''' </summary>
Public Class Item06C
    Inherits Item06
End Class
