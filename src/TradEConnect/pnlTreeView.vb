''' <summary>
''' The left navigation panel of the main window: a tree of the declaration modules, each with its
''' explorers, and Home. frmMain takes tvMenu as its mtvMenu and routes a selected node by its
''' caption (mtvMenu_AfterSelect), so the captions here are the ones it tests.
''' </summary>
Public Class pnlTreeView
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tvMenu As System.Windows.Forms.TreeView

    Public Sub New()
        MyBase.New()
        tvMenu = New System.Windows.Forms.TreeView
        tvMenu.Name = "tvMenu"
        tvMenu.Dock = DockStyle.Fill
        tvMenu.BorderStyle = BorderStyle.None
        tvMenu.HideSelection = False
        tvMenu.Font = New System.Drawing.Font("Tahoma", 8.25!)

        tvMenu.Nodes.Add("Home")
        AddModule("In Payment", "IPTDEC - Declaration ( Partly Completed/Completed/Sent )", _
                  "IPTUPD - Update Declaration ( Amendment/Refund/Cancellation/A.R )", _
                  "IPTPMT - Permit", "IPTUPT - Update Permit ( Amendment/Refund/Cancellation/A.R )")
        AddModule("In Non Payment", "INPDEC - Declaration ( Partly Completed/Completed/Sent )", _
                  "INPUPD - Update Declaration ( Amendment/Cancellation )", _
                  "INPPMT - Permit", "INPUPT - Update Permit ( Amendment/Cancellation )")
        AddModule("Outward", "OUTDEC - Declaration ( Partly Completed/Completed/Sent )", _
                  "OUTUPD - Update Declaration ( Amendment/Cancellation )", _
                  "OUTPMT - Permit", "OUTUPT - Update Permit ( Amendment/Cancellation )")
        AddModule("Transhipment/Movement", "TNPDEC - Declaration ( Partly Completed/Completed/Sent )", _
                  "TNPUPD - Update Declaration ( Amendment/Cancellation )", _
                  "TNPPMT - Permit", "TNPUPT - Update Permit ( Amendment/Cancellation )")
        AddModule("Stand-alone Certificate Of Origin", "COODEC - C.O Declaration ( Partly Completed/Completed/Sent )", _
                  "COODCI - C.O Permit")
        tvMenu.ExpandAll()

        Me.Controls.Add(tvMenu)
        Me.Name = "pnlTreeView"
    End Sub

    Private Sub AddModule(ByVal strModule As String, ByVal ParamArray strExplorers() As String)
        Dim objNode As TreeNode = tvMenu.Nodes.Add(strModule)
        For Each strExplorer As String In strExplorers
            objNode.Nodes.Add(strExplorer)
        Next
    End Sub

End Class
