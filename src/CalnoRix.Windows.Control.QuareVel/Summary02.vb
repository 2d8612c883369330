' Shows the declaration totals for GST, customs duty, excise duty, other tax and amount payable in
' read-only text boxes on a caption pane. The caller supplies the header, summary, items and cargo
' objects through the constructor or the properties, then calls Bind_Controls. Bind_Controls locks
' the boxes and marks some as mandatory (yellow) or optional (white), using the items' dutiable
' flag and the header and cargo codes. It then copies each total from the items into the summary
' and fills in the amount payable. Three GotFocus handlers move focus onto the amount payable box.
Option Strict On
Public Class Summary02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjSummary As Global.QuareVel.UC.Summary
    Private mobjItems As Global.QuareVel.UC.Items
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mbolListLoaded As Boolean = False

#Region "Copnstructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The summary can be given here or later through PermitSummary; either way Bind_Controls
    ''' writes the totals into that object.
    ''' </summary>
    Public Sub New(ByRef objSummary As Global.QuareVel.UC.Summary)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjSummary = objSummary

    End Sub
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' The header can be set from outside but not read back; Init_State and Bind_Controls read its
    ''' MessageType and DeclarationType.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property
    Public Property PermitSummary() As Global.QuareVel.UC.Summary
        Get
            Return mobjSummary
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Summary)
            mobjSummary = Value
        End Set
    End Property
    Public Property PermitItems() As Global.QuareVel.UC.Items
        Get
            Return mobjItems
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property

    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

#End Region

#Region " Form Events "

    Private Sub Summary02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Makes all five total boxes read-only, because Bind_Controls fills them from the items and
    ''' the payable computation rather than from typing.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            txtTotalAmountPayable.ReadOnly = True
            txtTotalGSTAmount.ReadOnly = True
            txtTotalCustomsDutyAmount.ReadOnly = True
            txtTotalExciseDutyAmount.ReadOnly = True
            txtTotalOtherTaxAmount.ReadOnly = True

            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets which total boxes are mandatory, shown by a yellow background, with white for optional.
    ''' The GST rule is the same whether or not the items are dutiable. Dutiable items also make
    ''' excise mandatory and set the amount payable state by message type.
    ''' </summary>
    Private Sub Init_State()
        ' mobjItems must already be assigned, since IsDutiable is called without a null test.
        If mobjItems.IsDutiable() = True Then
            'Set the Total GST Amount 
            If Not mobjHeader Is Nothing Then
                'Check for NULL
                If Not mobjCargo Is Nothing Then
                    ' Mid takes the first three characters of the message type, so "INPXYZ"
                    ' matches "INP"; a value shorter than three characters is compared whole.
                    Select Case Mid(mobjHeader.MessageType, 1, 3)
                        Case "INP"
                            Select Case mobjHeader.DeclarationType
                                Case "APS"
                                    ' IndexOf("FP") = 0 means the code starts with FP: "FP12"
                                    ' gives 0 and matches, "XFP" gives 1 and does not, and a code
                                    ' without FP gives -1. Or evaluates all four operands, so both
                                    ' location codes must be non-null even when an earlier test
                                    ' already matched. The APS, other-declaration and non-INP
                                    ' branches all apply this same test.
                                    If mobjCargo.ReleaseLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReceiptLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReleaseLocationCategory = "TFC" Or mobjCargo.ReceiptLocationCategory = "TFC" Then
                                        'No GST Amount - Set Not Mandatory
                                        txtTotalGSTAmount.Mandatory = False
                                        txtTotalGSTAmount.BackColor = Color.White
                                    Else
                                        'Has GST Amount - Set Mandatory
                                        txtTotalGSTAmount.Mandatory = True
                                        txtTotalGSTAmount.BackColor = Color.Yellow
                                    End If
                                Case Else
                                    If mobjCargo.ReleaseLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReceiptLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReleaseLocationCategory = "TFC" Or mobjCargo.ReceiptLocationCategory = "TFC" Then
                                        'No GST Amount Visible - Anyway LOM
                                        txtTotalGSTAmount.Mandatory = False
                                        txtTotalGSTAmount.BackColor = Color.White
                                    Else
                                        'Has GST Amount Mandatory - Anyway LOM
                                        txtTotalGSTAmount.Mandatory = True
                                        txtTotalGSTAmount.BackColor = Color.Yellow
                                    End If
                            End Select
                        Case Else
                            If mobjCargo.ReleaseLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReceiptLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReleaseLocationCategory = "TFC" Or mobjCargo.ReceiptLocationCategory = "TFC" Then
                                'No GST Amount Visible - Export but LOM
                                txtTotalGSTAmount.Mandatory = False
                                txtTotalGSTAmount.BackColor = Color.White
                            Else
                                'Has GST Amount Mandatory - Export but LOM
                                txtTotalGSTAmount.Mandatory = True
                                txtTotalGSTAmount.BackColor = Color.Yellow
                            End If
                    End Select

                Else
                    ' With a header but no cargo the location test cannot be made, so GST defaults
                    ' to mandatory.
                    txtTotalGSTAmount.Mandatory = True
                    txtTotalGSTAmount.BackColor = Color.Yellow
                End If
            Else
                ' Without a header, GST is mandatory whatever the cargo.
                txtTotalGSTAmount.Mandatory = True
                txtTotalGSTAmount.BackColor = Color.Yellow
            End If
            ' Excise is set mandatory only on the dutiable path; the non-dutiable path leaves its
            ' state as it was.
            txtTotalExciseDutyAmount.Mandatory = True
            txtTotalExciseDutyAmount.BackColor = Color.Yellow

            ' With no header the amount payable box keeps its existing state. With a header, INP
            ' messages make it optional because Bind_Controls forces it to zero for them, and
            ' every other message type makes it mandatory.
            If Not mobjHeader Is Nothing Then
                If Mid(mobjHeader.MessageType, 1, 3) = "INP" Then
                    txtTotalAmountPayable.Mandatory = False
                    txtTotalAmountPayable.BackColor = Color.White
                Else
                    txtTotalAmountPayable.Mandatory = True
                    txtTotalAmountPayable.BackColor = Color.Yellow
                End If
            End If

        Else
            'Set the Total GST Amount 
            If Not mobjHeader Is Nothing Then
                'Check for NULL
                If Not mobjCargo Is Nothing Then
                    ' Non-dutiable items get only the GST rule, identical to the dutiable branch.
                    ' Excise and amount payable are not touched here.
                    Select Case Mid(mobjHeader.MessageType, 1, 3)
                        Case "INP"
                            Select Case mobjHeader.DeclarationType
                                Case "APS"
                                    If mobjCargo.ReleaseLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReceiptLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReleaseLocationCategory = "TFC" Or mobjCargo.ReceiptLocationCategory = "TFC" Then
                                        'No GST Amount - Set Not Mandatory
                                        txtTotalGSTAmount.Mandatory = False
                                        txtTotalGSTAmount.BackColor = Color.White
                                    Else
                                        'Has GST Amount - Set Mandatory
                                        txtTotalGSTAmount.Mandatory = True
                                        txtTotalGSTAmount.BackColor = Color.Yellow
                                    End If
                                Case Else
                                    If mobjCargo.ReleaseLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReceiptLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReleaseLocationCategory = "TFC" Or mobjCargo.ReceiptLocationCategory = "TFC" Then
                                        'No GST Amount Visible - Anyway LOM
                                        txtTotalGSTAmount.Mandatory = False
                                        txtTotalGSTAmount.BackColor = Color.White
                                    Else
                                        'Has GST Amount Mandatory - Anyway LOM
                                        txtTotalGSTAmount.Mandatory = True
                                        txtTotalGSTAmount.BackColor = Color.Yellow
                                    End If
                            End Select
                        Case Else
                            If mobjCargo.ReleaseLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReceiptLocationCode.IndexOf("FP") = 0 Or mobjCargo.ReleaseLocationCategory = "TFC" Or mobjCargo.ReceiptLocationCategory = "TFC" Then
                                'No GST Amount Visible - Export but LOM
                                txtTotalGSTAmount.Mandatory = False
                                txtTotalGSTAmount.BackColor = Color.White
                            Else
                                'Has GST Amount Mandatory - Export but LOM
                                txtTotalGSTAmount.Mandatory = True
                                txtTotalGSTAmount.BackColor = Color.Yellow
                            End If
                    End Select

                Else
                    txtTotalGSTAmount.Mandatory = True
                    txtTotalGSTAmount.BackColor = Color.Yellow
                End If

            Else
                txtTotalGSTAmount.Mandatory = True
                txtTotalGSTAmount.BackColor = Color.Yellow
            End If
        End If
    End Sub

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Call this once the header, summary and items are assigned; cargo may stay Nothing. The
    ''' summary, items and header are used before any null test.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Clear, Set and Bind all the controls.
            Call Load_List_Choices()
            ' Init_State depends only on items, header and cargo, so it can run before any total
            ' is written to the summary.
            Call Init_State()

            ' Each total is stored in the summary before it is displayed, because
            ' Compute_TotalAmountPayable below reads the totals back from the summary. The format
            ' keeps two decimals and drops a leading zero: 1234.5 shows as 1234.50, 0.5 as .50 and
            ' zero as .00.
            mobjSummary.TotalGoodsServicesTaxAmount = mobjItems.TotalGSTAmount()
            txtTotalGSTAmount.Text = Format(mobjSummary.TotalGoodsServicesTaxAmount, "#############.00")

            mobjSummary.TotalExciseDutyAmount = mobjItems.TotalExciseDutyAmount()
            txtTotalExciseDutyAmount.Text = Format(mobjSummary.TotalExciseDutyAmount, "#############.00")

            mobjSummary.TotalCustomsDutyAmount = mobjItems.TotalCustomsDutyAmount()
            txtTotalCustomsDutyAmount.Text = Format(mobjSummary.TotalCustomsDutyAmount, "#############.00")

            mobjSummary.TotalOtherTaxAmount() = mobjItems.TotalOtherTaxAmount()
            txtTotalOtherTaxAmount.Text = Format(mobjSummary.TotalOtherTaxAmount(), "#############.00")

            ' A blank, whitespace-only or Nothing declaration type ends the method here, leaving
            ' the summary's amount payable and its box as they were.
            If Len(Trim(mobjHeader.DeclarationType)) = 0 Then Exit Sub

            If Not mobjHeader Is Nothing Then
                ' For INP messages nothing is computed. The payable is set to zero and shown as
                ' 0.00, not the .00 the two-decimal format above would give.
                If Mid(mobjHeader.MessageType, 1, 3) = "INP" Then
                    mobjSummary.TotalAmountPayable = 0
                    txtTotalAmountPayable.Text = "0.00"

                Else
                    ' When there is no cargo, the supply indicator is passed as False.
                    If Not mobjCargo Is Nothing Then
                        ' The four totals are passed as their ToString text, not the formatted box
                        ' text, and the computation's result is turned back into a number with
                        ' CDbl.
                        mobjSummary.TotalAmountPayable = CDbl(Global.QuareVel.Business.Rules.CalnoRixComputation.Compute_TotalAmountPayable(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.SupplyIndicator, mobjSummary.TotalGoodsServicesTaxAmount.ToString(), mobjSummary.TotalCustomsDutyAmount.ToString(), mobjSummary.TotalExciseDutyAmount.ToString(), mobjSummary.TotalOtherTaxAmount().ToString()))
                    Else
                        mobjSummary.TotalAmountPayable = CDbl(Global.QuareVel.Business.Rules.CalnoRixComputation.Compute_TotalAmountPayable(mobjHeader.MessageType, mobjHeader.DeclarationType, False, mobjSummary.TotalGoodsServicesTaxAmount.ToString(), mobjSummary.TotalCustomsDutyAmount.ToString(), mobjSummary.TotalExciseDutyAmount.ToString(), mobjSummary.TotalOtherTaxAmount().ToString()))
                    End If
                    ' Plain ToString is used here rather than the two-decimal format, so a payable
                    ' of 1234.5 shows as 1234.5.
                    txtTotalAmountPayable.Text = mobjSummary.TotalAmountPayable.ToString()
                End If
            Else
                If Mid(mobjHeader.MessageType, 1, 3) = "INP" Then
                    mobjSummary.TotalAmountPayable = 0
                    txtTotalAmountPayable.Text = "0.00"
                Else
                    If Not mobjCargo Is Nothing Then
                        mobjSummary.TotalAmountPayable = CDbl(Global.QuareVel.Business.Rules.CalnoRixComputation.Compute_TotalAmountPayable(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.SupplyIndicator, mobjSummary.TotalGoodsServicesTaxAmount.ToString(), mobjSummary.TotalCustomsDutyAmount.ToString(), mobjSummary.TotalExciseDutyAmount.ToString(), mobjSummary.TotalOtherTaxAmount().ToString()))
                    Else
                        mobjSummary.TotalAmountPayable = CDbl(Global.QuareVel.Business.Rules.CalnoRixComputation.Compute_TotalAmountPayable(mobjHeader.MessageType, mobjHeader.DeclarationType, False, mobjSummary.TotalGoodsServicesTaxAmount.ToString(), mobjSummary.TotalCustomsDutyAmount.ToString(), mobjSummary.TotalExciseDutyAmount.ToString(), mobjSummary.TotalOtherTaxAmount().ToString()))
                    End If
                    txtTotalAmountPayable.Text = mobjSummary.TotalAmountPayable.ToString()
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "UC Events "
    ''' <summary>
    ''' Focus arriving in the GST, customs or excise box is passed to the amount payable box, so the
    ''' caret does not stay in those read-only totals.
    ''' </summary>
    Private Sub txtTotalGSTAmount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalGSTAmount.GotFocus
        txtTotalAmountPayable.Focus()
    End Sub

    Private Sub txtTotalCustomsDutyAmount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalCustomsDutyAmount.GotFocus
        txtTotalAmountPayable.Focus()
    End Sub

    Private Sub txtTotalExciseDutyAmount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalExciseDutyAmount.GotFocus
        txtTotalAmountPayable.Focus()
    End Sub

    ''' <summary>
    ''' The amount payable and other tax boxes call Focus on themselves instead of passing focus to
    ''' another box.
    ''' </summary>
    Private Sub txtTotalAmountPayable_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalAmountPayable.GotFocus
        txtTotalAmountPayable.Focus()
    End Sub
    Private Sub txtTotalOtherTaxAmount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalOtherTaxAmount.GotFocus
        txtTotalOtherTaxAmount.Focus()
    End Sub
#End Region

End Class
