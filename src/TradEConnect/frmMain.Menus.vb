Imports CalnoRix.Windows.Control.Base
Imports TradEConnectUC.AppPublicVariables
Imports TradEConnectUC
Imports CalnoRix.Utilities
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Private mstrHTMLPath As String

    Friend WithEvents mnuTradEConnect As System.Windows.Forms.MainMenu
    Friend WithEvents Panel1 As System.Windows.Forms.Panel


#Region " METHODS"

    Private Sub mtvMenu_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles mtvMenu.AfterSelect
        Try
            ' Gray nodes do nothing at all. They get no panel change and no check mark.
            If Not e.Node.ForeColor = Color.Gray Then
                ' Routing depends on the exact node caption. A renamed node falls through every
                ' Case, silently does nothing, and is still checked below.
                Select Case e.Node.Text
                    Case "In Payment", _
                            "In Non Payment", _
                            "Outward", _
                            "Transhipment/Movement", _
                            "Stand-alone Certificate Of Origin"
                        Dim objControl As Control
                        For Each objControl In Panel1.Controls
                            ' Only UserControl or PaneRight children are touched. Of these,
                            ' PnlMessage1 is docked with the page and every other one goes through
                            ' UnDockPanel.
                            If TypeOf objControl Is System.Windows.Forms.UserControl Or TypeOf objControl Is PaneRight Then
                                Select Case objControl.Name
                                    Case "PnlMessage1"
                                        Select Case e.Node.Text
                                            Case "In Payment"
                                                ' mstrHTMLPath is joined with no separator, so it
                                                ' must end with one. FileMode.Open throws if the
                                                ' page is missing, and the Catch below reports it.
                                                mfs = New FileStream(mstrHTMLPath & "IPTMessage.htm", FileMode.Open)
                                                PnlMessage1.HTMLFile = mfs
                                                PnlMessage1.Browse()
                                                DockPanel(PnlMessage1)
                                            Case "In Non Payment"
                                                mfs = New FileStream(mstrHTMLPath & "INPMessage.htm", FileMode.Open)
                                                PnlMessage1.HTMLFile = mfs
                                                PnlMessage1.Browse()
                                                DockPanel(PnlMessage1)
                                            Case "Outward"
                                                mfs = New FileStream(mstrHTMLPath & "OUTMessage.htm", FileMode.Open)
                                                PnlMessage1.HTMLFile = mfs
                                                PnlMessage1.Browse()
                                                DockPanel(PnlMessage1)
                                            Case "Transhipment/Movement"
                                                mfs = New FileStream(mstrHTMLPath & "TNPMessage.htm", FileMode.Open)
                                                PnlMessage1.HTMLFile = mfs
                                                PnlMessage1.Browse()
                                                DockPanel(PnlMessage1)
                                            Case "Stand-alone Certificate Of Origin"
                                                mfs = New FileStream(mstrHTMLPath & "COOMessage.htm", FileMode.Open)
                                                PnlMessage1.HTMLFile = mfs
                                                PnlMessage1.Browse()
                                                DockPanel(PnlMessage1)
                                            Case Else
                                                UnDockPanel(PnlMessage1, objControl)
                                        End Select
                                    Case Else
                                        UnDockPanel(objControl, objControl)
                                End Select
                            End If
                        Next
                    Case "IPTDEC - Declaration ( Partly Completed/Completed/Sent )"
                        LoadIPTDecExplorer()
                    Case "IPTUPD - Update Declaration ( Amendment/Refund/Cancellation/A.R )"
                        LoadIPTUpdExplorer()
                    Case "IPTPMT - Permit"
                        LoadIPTPmtExplorer()
                    Case "IPTUPT - Update Permit ( Amendment/Refund/Cancellation/A.R )"
                        LoadIPTUptExplorer()

                    Case "INPDEC - Declaration ( Partly Completed/Completed/Sent )"
                        LoadINPDecExplorer()
                    Case "INPUPD - Update Declaration ( Amendment/Cancellation )"
                        LoadINPUpdExplorer()
                    Case "INPPMT - Permit"
                        LoadINPPmtExplorer()
                    Case "INPUPT - Update Permit ( Amendment/Cancellation )"
                        LoadINPUptExplorer()

                    Case "OUTDEC - Declaration ( Partly Completed/Completed/Sent )"
                        LoadOUTDecExplorer()
                    Case "OUTUPD - Update Declaration ( Amendment/Cancellation )"
                        LoadOUTUpdExplorer()
                    Case "OUTPMT - Permit"
                        LoadOUTPmtExplorer()
                    Case "OUTUPT - Update Permit ( Amendment/Cancellation )"
                        LoadOUTUptExplorer()

                    Case "TNPDEC - Declaration ( Partly Completed/Completed/Sent )"
                        LoadTNPDecExplorer()
                    Case "TNPUPD - Update Declaration ( Amendment/Cancellation )"
                        LoadTNPUpdExplorer()
                    Case "TNPPMT - Permit"
                        LoadTNPPmtExplorer()
                    Case "TNPUPT - Update Permit ( Amendment/Cancellation )"
                        LoadTNPUptExplorer()

                    Case "COODEC - C.O Declaration ( Partly Completed/Completed/Sent )"
                        LoadCOODecExplorer()
                    Case "COODCI - C.O Permit"
                        LoadCOODciExplorer()
                    Case "Home"
                        ' PnlMain1 is made visible before docking so it shows again after another
                        ' panel replaced it.
                        Me.PnlMain1.Visible = True
                        DockPanel(PnlMain1)
                        FlushMemory()
                End Select
                ' Runs for every non-gray node, whether or not a Case matched.
                mtvMenu.SelectedNode.Checked = True
            End If
        Catch ex As Exception
            ' The user always sees the message and the error database always gets the exception.
            ' The event log is written only when the user is in the Administrator role.
            MessageBox.Show("TradeConnect Error: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private mdsMenuLoad As DataSet

    Private Sub LoadMenus()
        Try
            Dim lobjMenu As UIMenu = UIMenu.getInstance
            Dim lmnuItem As MenuItem
            ' Kept in a field because AddItems reads the same data set at every level.
            mdsMenuLoad = lobjMenu.GetMenuStructure(pstrAccountType)

            ' Only the child levels in AddItems are sorted by Menu_Order. Top-level items keep the
            ' order in which their rows appear in the table.
            Dim ldv As New DataView(mdsMenuLoad.Tables(0))
            Dim strHeader As String = ""
            strHeader = pstrUserID
            ldv.RowFilter = "Menu_Under_ID is null"
            ldv.RowStateFilter = DataViewRowState.CurrentRows
            For Each lrow As DataRowView In ldv
                lmnuItem = New MenuItem(Convert.ToString(lrow.Item("menu_caption")))
                ' CBool and the Convert.ToInt32 test in AddItems both treat any nonzero value as
                ' enabled. A null enabled value throws, which ends the build, leaving the menu
                ' only partly built.
                lmnuItem.Enabled = CBool(lrow.Item("enabled"))
                ' Children are built before the top item is added to the main menu.
                AddItems(lmnuItem, Convert.ToInt32(lrow.Item("menu_id")))
                mnuTradEConnect.MenuItems.Add(lmnuItem)
            Next
        Catch ex As Exception
            ' Menu load failures are only logged and never shown, so the form opens with whatever
            ' menus were added before the error.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Recursively builds the children of mnuTop from mdsMenuLoad, which LoadMenus must fill first.
    ''' The rows must form a tree. A row whose menu_under_id leads back to one of its ancestors
    ''' recurses until the stack overflows, and that cannot be caught here.
    ''' </summary>
    Private Sub AddItems(ByVal mnuTop As MenuItem, ByVal intMenuID As Integer)
        Dim ldv As New DataView(mdsMenuLoad.Tables(0))
        Dim lmnuItem As MenuItem
        Try


            ' Each call filters the whole table again, so every level of the menu scans all rows.
            ldv.RowFilter = "menu_under_id = " & intMenuID
            ldv.RowStateFilter = DataViewRowState.CurrentRows
            ' A row with no children is a leaf, and nothing is added beneath it.
            If ldv.Count > 0 Then
                ldv.Sort = "Menu_Order ASC"
                For Each lrow As DataRowView In ldv
                    lmnuItem = New MenuItem(Convert.ToString(lrow.Item("menu_caption")))
                    If Not lrow.Item("menu_shortcut").ToString = String.Empty Then
                        ' The shortcut text must be the name or number of a Shortcut member.
                        ' Otherwise Enum.Parse throws, and because the Catch is outside the loop,
                        ' every later sibling at this level is never added. An empty or null
                        ' shortcut is skipped, since DBNull converts to an empty string.
                        lmnuItem.Shortcut = [Enum].Parse(GetType(Shortcut), Convert.ToString(lrow.Item("menu_shortcut")))
                    End If
                    ' The enabled value is tested as an integer here, but with CBool in LoadMenus.
                    If Convert.ToInt32(lrow.Item("enabled")) = 0 Then
                        lmnuItem.Enabled = False
                    Else
                        lmnuItem.Enabled = True
                    End If
                    AddItems(lmnuItem, Convert.ToInt32(lrow.Item("menu_id")))
                    ' The handler is attached to every child, including items that open a submenu.
                    AddHandler lmnuItem.Click, AddressOf mnuTradEConnect_Click
                    mnuTop.MenuItems.Add(lmnuItem)
                    'Disable Submenu's
                    If lmnuItem.Text = "&IPTDEC - In Payment Declaration" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.IPTDEC.Text = lmnuItem.Text
                        PnlMain1.IPTDEC.Enabled = False
                    End If
                    If lmnuItem.Text = "I&NPDEC - In Non Payment Declaration" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.InnonpaymentToolStripMenuItem1.Text = lmnuItem.Text
                        PnlMain1.InnonpaymentToolStripMenuItem1.Enabled = False
                    End If
                    If lmnuItem.Text = "&OUTDEC - Outward Declaration" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.OutwardToolStripMenuItem1.Text = lmnuItem.Text
                        PnlMain1.OutwardToolStripMenuItem1.Enabled = False
                    End If
                    If lmnuItem.Text = "&TNPDEC - Transhipment/Movement Declaration" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.TranshipmentMovementToolStripMenuItem1.Text = lmnuItem.Text
                        PnlMain1.TranshipmentMovementToolStripMenuItem1.Enabled = False
                    End If
                    If lmnuItem.Text = "&COODEC - Stand-alone Certificate of Origin Declaration" _
                           And lmnuItem.Enabled = False Then
                        PnlMain1.StandaloneCertificateOfOriginToolStripMenuItem.Text = lmnuItem.Text
                        PnlMain1.StandaloneCertificateOfOriginToolStripMenuItem.Enabled = False
                    End If

                    If lmnuItem.Text = "&IPTUPD - In Payment Permit Amendment" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.AmendmentIPTUPDToolStripMenuItem.Text = lmnuItem.Text
                        PnlMain1.AmendmentIPTUPDToolStripMenuItem.Enabled = False
                    End If
                    If lmnuItem.Text = "I&NPUPD - In Non Payment Permit Amendment" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.AmendmentINPUPDToolStripMenuItem1.Text = lmnuItem.Text
                        PnlMain1.AmendmentINPUPDToolStripMenuItem1.Enabled = False
                    End If
                    If lmnuItem.Text = "&OUTUPD - Outward Permit Amendment" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.AmendmentOUTUPDToolStripMenuItem2.Text = lmnuItem.Text
                        PnlMain1.AmendmentOUTUPDToolStripMenuItem2.Enabled = False
                    End If
                    If lmnuItem.Text = "&TNPUPD - Transhipment/Movement Permit Amendment" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.AmendmentTNPUPDToolStripMenuItem3.Text = lmnuItem.Text
                        PnlMain1.AmendmentTNPUPDToolStripMenuItem3.Enabled = False
                    End If

                    If lmnuItem.Text = "&IPTUPD - In Payment Permit Refund" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.RefundIPTUPDToolStripMenuItem.Text = lmnuItem.Text
                        PnlMain1.RefundIPTUPDToolStripMenuItem.Enabled = False
                    End If
                    If lmnuItem.Text = "&IPTUPD - In Payment Permit Amendment and Refund" _
                            And lmnuItem.Enabled = False Then
                        PnlMain1.InPaymentAmendmentAndRefundToolStripMenuItem.Text = lmnuItem.Text
                        PnlMain1.InPaymentAmendmentAndRefundToolStripMenuItem.Enabled = False
                    End If
                    If lmnuItem.Text = "&IPTUPD - In Payment Permit Cancellation" _
                         And lmnuItem.Enabled = False Then
                        PnlMain1.CancellationIPTUPDToolStripMenuItem.Text = lmnuItem.Text
                        PnlMain1.CancellationIPTUPDToolStripMenuItem.Enabled = False
                    End If
                    If lmnuItem.Text = "I&NPUPD - In Non Payment Permit Cancellation" _
                         And lmnuItem.Enabled = False Then
                        PnlMain1.CancellationINPUPDToolStripMenuItem1.Text = lmnuItem.Text
                        PnlMain1.CancellationINPUPDToolStripMenuItem1.Enabled = False
                    End If
                    If lmnuItem.Text = "&OUTUPD - Outward Permit Cancellation" _
                           And lmnuItem.Enabled = False Then
                        PnlMain1.CancellationOUTUPDToolStripMenuItem2.Text = lmnuItem.Text
                        PnlMain1.CancellationOUTUPDToolStripMenuItem2.Enabled = False
                    End If
                    If lmnuItem.Text = "&TNPUPD - Transhipment Permit Cancellation" _
                           And lmnuItem.Enabled = False Then
                        PnlMain1.CancellationTNPUPDToolStripMenuItem.Text = lmnuItem.Text
                        PnlMain1.CancellationTNPUPDToolStripMenuItem.Enabled = False
                    End If
                    ' These three items belong to this form, not PnlMain1, and only their Enabled
                    ' state is copied, not their caption.
                    If lmnuItem.Text = "&Archive/Restore" _
                          And lmnuItem.Enabled = False Then
                        Me.tsmItemArchieveRestorePermit.Enabled = False
                    End If
                    If lmnuItem.Text = "&Database Backup/Tuning" _
                          And lmnuItem.Enabled = False Then
                        Me.tsmItemDatabaseBackup.Enabled = False
                    End If
                    If lmnuItem.Text = "&Deletion By Date" _
                         And lmnuItem.Enabled = False Then
                        Me.tsmItemPermitDeletion.Enabled = False
                    End If
                Next
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


#End Region
    ''' <summary>
    ''' Holds the stream last given to PnlMessage1. Each information-page selection replaces it.
    ''' </summary>
    Private mfs As FileStream
End Class
