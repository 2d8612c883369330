''' <summary>
''' The item value section of the certificate of origin form: the invoice, unit price and value
''' rows of Item06 with its calculator, whose members it shares.
''' </summary>
Public Class Item02
    Inherits Item06
End Class
