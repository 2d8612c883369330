''' <summary>
''' The item grid of a refund: the ItemList with each item's refund amounts, which it totals into
''' the permit summary.
''' </summary>
Public Class Update04
    Inherits ItemList

    Private mobjUpdate As Global.QuareVel.UC.Update
    Private mobjSummary As Global.QuareVel.UC.Summary

    Public Sub New()
        MyBase.New()
        Add_Column("GoodsServicesTaxRefundAmount", "GST Refund (S$)", 110)
        Add_Column("ExciseDutyRefundAmount", "Excise Duty Refund (S$)", 130)
        Add_Column("CustomsDutyRefundAmount", "Customs Duty Refund (S$)", 140)
        Me.Name = "Update04"
        Me.Size = New Size(808, 208)
    End Sub

    Public WriteOnly Property PermitUpdate() As Global.QuareVel.UC.Update
        Set(ByVal value As Global.QuareVel.UC.Update)
            mobjUpdate = value
        End Set
    End Property

    Public WriteOnly Property PermitSummary() As Global.QuareVel.UC.Summary
        Set(ByVal value As Global.QuareVel.UC.Summary)
            mobjSummary = value
        End Set
    End Property

    Public Sub Calculate_GSTRefundAmount()
        If mobjSummary IsNot Nothing AndAlso PermitItems IsNot Nothing Then mobjSummary.TotalGoodsServicesTaxRefundAmount = Math.Round(PermitItems.TotalGSTRefundAmount(), 2)
    End Sub

    Public Sub Calculate_ExerciseDutyRefundAmount()
        If mobjSummary IsNot Nothing AndAlso PermitItems IsNot Nothing Then mobjSummary.TotalExciseDutyRefundAmount = Math.Round(PermitItems.TotalExciseDutyRefundAmount(), 2)
    End Sub

    Public Sub Calculate_CustomDutyRefundAmount()
        If mobjSummary IsNot Nothing AndAlso PermitItems IsNot Nothing Then mobjSummary.TotalCustomsDutyRefundAmount = Math.Round(PermitItems.TotalCustomsDutyRefundAmount(), 2)
    End Sub

End Class
