Imports Business.Rules.Base
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports TradEConnectUC
Imports CalnoRix.Utilities

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase

#Region " Properties "

#If False Then ' Left out: Items stands in InNonPayment.vb, which is kept.
    Public Overloads Property Items() As Items
#End If
#End Region

#Region " Methods "
    ''' <summary>
    ''' Duplicate Non Item Record
    ''' </summary>
    ''' <param name="strJobNumber"></param>
    ''' <param name="intSequenceNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DuplicateItemRecord(ByVal strJobNumber As String, ByVal intSequenceNumber As Integer) As InNonPayment
        ' The new instance is replaced on the next line, so the caller gets back this same object,
        ' and every job number change below applies to it.
        Dim objInNonPayment As New InNonPayment
        objInNonPayment = Me

        Dim I As Integer = 0, ProductAdditionalNo As Integer = 0, MarkAndNo As Integer = 0, DescriptionNo As Integer = 0, ProdNo As Integer = 0

        ' With no Items, nothing is changed and this instance is returned as is. Only the entry at
        ' intSequenceNumber is retagged, and the other items keep their job number.
        If Not objInNonPayment.Items Is Nothing Then
            objInNonPayment.Items(intSequenceNumber).JobNumber = strJobNumber

            For DescriptionNo = 0 To objInNonPayment.Items(intSequenceNumber).ItemDescriptions.Count - 1
                objInNonPayment.Items(intSequenceNumber).ItemDescriptions(DescriptionNo).JobNumber = strJobNumber
            Next
            For MarkAndNo = 0 To objInNonPayment.Items(intSequenceNumber).ItemMarksAndNumbers.Count - 1
                objInNonPayment.Items(intSequenceNumber).ItemMarksAndNumbers(MarkAndNo).JobNumber = strJobNumber
            Next
            For I = 0 To objInNonPayment.Items(intSequenceNumber).ItemCASCProducts.Count - 1
                objInNonPayment.Items(intSequenceNumber).ItemCASCProducts(I).JobNumber = strJobNumber

                ' Product additionals sit under each product, so they are retagged inside the
                ' product loop.
                For ProductAdditionalNo = 0 To objInNonPayment.Items(intSequenceNumber).ItemCASCProducts(I).ItemCASCProductAdditionals.Count - 1
                    objInNonPayment.Items(intSequenceNumber).ItemCASCProducts(I).ItemCASCProductAdditionals(ProductAdditionalNo).JobNumber = strJobNumber

                Next
            Next
        End If

        Return objInNonPayment

    End Function
#End Region

#Region " Events "

#If False Then ' Left out: the Errs event of the main file declares this delegate already.
    Public Delegate Sub ErrsEventHandler(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
#End If

#End Region

End Class
