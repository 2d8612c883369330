''' <summary>
''' The charges section of the outward and transhipment forms. It has the same members as Item06,
''' and the forms give it one row (810 x 44): the invoice number, and beside it the CIF/FOB value
''' with its calculator, in a charges box as wide as the section. The tariff charges are not shown.
''' </summary>
Public Class Item06C
    Inherits Item06

    Public Sub New()
        gbxTariffCharge.Visible = False
        gbxCharges.Width = 800
        lblCIFFOBValue.Location = New Point(400, 15)
        txtCIFFOB.Location = New Point(485, 12)
        btnCIFFOBCalculator.Location = New Point(601, 12)
    End Sub
End Class
