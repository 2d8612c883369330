Imports CalnoRix.Windows.Control.Base

''' <summary>
''' Header02A's previous permit number with the banker's guarantee indicator of the header below
''' it, chosen from the list the form hands in.
''' </summary>
Public Class Header02
    Inherits Header02A

    Friend WithEvents cmbBankerGuaranteeIndicator As CalnoRixComboBox

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mtblBankerGuaranteeIndicator As DataTable
    Private mastrBankerGuaranteeIndicator As String()

    Public Sub New()
        MyBase.New()
        Add_Label(Me, "Banker's Guarantee Indicator :", 5, 56)
        cmbBankerGuaranteeIndicator = Place(Me, "cmbBankerGuaranteeIndicator", New CalnoRixComboBox With {.CharacterCasing = CharacterCasing.Upper, .ColumnNum = 2, .ColumnWidth = "60;250"}, 178, 53, 120, 20)
        Me.Name = "Header02"
        Me.Size = New Size(810, 90)
    End Sub

    Public Shadows WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
            MyBase.PermitHeader = value
        End Set
    End Property

    Public WriteOnly Property BankerGuaranteeIndicatorDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblBankerGuaranteeIndicator = value
        End Set
    End Property

    Public WriteOnly Property BankerGuaranteeIndicatorDataString() As String()
        Set(ByVal value As String())
            mastrBankerGuaranteeIndicator = value
        End Set
    End Property

    Public Shadows Sub Bind_Controls()
        MyBase.Bind_Controls()
        Load_List(cmbBankerGuaranteeIndicator, mastrBankerGuaranteeIndicator, mtblBankerGuaranteeIndicator)
        cmbBankerGuaranteeIndicator.Text = mobjHeader.BankerGuaranteeCode
    End Sub

    Private Sub cmbBankerGuaranteeIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBankerGuaranteeIndicator.Validated
        Try
            If mobjHeader IsNot Nothing Then mobjHeader.BankerGuaranteeCode = Trim(cmbBankerGuaranteeIndicator.Text)
        Catch ex As Exception
            Report_Error("Banker Guarantee Indicator", ex)
        End Try
    End Sub

End Class
