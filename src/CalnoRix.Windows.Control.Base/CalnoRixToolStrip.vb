' Builds a fixed menu bar on the strip: six bold drop-down buttons, most of them holding a list of
' text-only entries, are created in LoadTabStrip and added to the strip's own Items. The
' write-only properties only update fields. Font name and size must therefore be set before
' LoadTabStrip runs, because each button's Font is created from them at that moment; later changes
' leave existing buttons as they are. No click handlers are attached here, so the host has to wire
' up the entries, for example by matching their text.
Imports System.ComponentModel

<RunInstaller(True)> _
Partial Public Class CalnoRixToolStrip
    Inherits ToolStrip

    ''' <summary>
    ''' Font family and point size that LoadTabStrip reads for every drop-down button; these
    ''' defaults apply when the matching property is never set.
    ''' </summary>
    Private mstrDefaultFontName As String = "Palatino Linotype"
    Private mintDefaultFontSize As Integer = 10
    Private mintPosOffset As Integer = 4
    Private mobjMenuXML As String

    ''' <summary>
    ''' MyBase.New runs the ToolStrip constructor before the designer-generated InitializeComponent
    ''' sets up the rest.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' There is no getter, so callers cannot read back the font settings they have stored.
    ''' </summary>
    Public WriteOnly Property DefaultFontName() As String
        Set(ByVal value As String)
            mstrDefaultFontName = value
        End Set
    End Property

    Public WriteOnly Property DefaultFontSize() As Integer
        Set(ByVal value As Integer)
            mintDefaultFontSize = value
        End Set
    End Property

    Public WriteOnly Property PosOffset() As Integer
        Set(ByVal value As Integer)
            mintPosOffset = value
        End Set
    End Property


    ''' <summary>
    ''' Appends the buttons to Items without clearing it first, so a second call adds a second set
    ''' of six. Each string passed to DropDownItems.Add becomes a new entry with that text.
    ''' </summary>
    Public Sub LoadTabStrip()
        Dim CalnoRixToolStrip1 As New ToolStrip
        Dim CalnoRixToolStrip2 As New ToolStrip
        CalnoRixToolStrip2.LayoutStyle = ToolStripLayoutStyle.Table
        Dim DropDownMenuCommunication As New ToolStripDropDownButton
        ' The trailing spaces are part of the caption, so each button is measured wider than its
        ' visible words; the differing space counts give the buttons different padded widths.
        DropDownMenuCommunication.Text = " Communication                                                   "
        DropDownMenuCommunication.Font = New Font(mstrDefaultFontName, mintDefaultFontSize, FontStyle.Bold)
        ' Entries show in the drop-down from top to bottom in the order of these Add calls.
        DropDownMenuCommunication.DropDownItems.Add("Change 90 Days Password...")
        DropDownMenuCommunication.DropDownItems.Add("Check For TradeNet Updates Now...")
        DropDownMenuCommunication.DropDownItems.Add("Software Self Recovery...")
        Dim DropDownMenuCustomise As New ToolStripDropDownButton
        DropDownMenuCustomise.Text = " Tools/Utilities                                                      "
        DropDownMenuCustomise.Font = New Font(mstrDefaultFontName, mintDefaultFontSize, FontStyle.Bold)
        DropDownMenuCustomise.DropDownItems.Add("Delete Report/Declaration/Permit...")
        DropDownMenuCustomise.DropDownItems.Add("Update Exchange Rate...")
        DropDownMenuCustomise.DropDownItems.Add("Archieve & Restore Permit...")
        DropDownMenuCustomise.DropDownItems.Add("Database Backup...")
        DropDownMenuCustomise.DropDownItems.Add("Import/Export Function...")
        DropDownMenuCustomise.DropDownItems.Add("Change Program Password...")
        DropDownMenuCustomise.DropDownItems.Add("Printer Setup...")
        ' No entries are added to this button, so its drop-down opens empty.
        Dim DropDownMenuCodeMaintenance As New ToolStripDropDownButton
        DropDownMenuCodeMaintenance.Text = " Code Maintenance                                               "
        DropDownMenuCodeMaintenance.Font = New Font(mstrDefaultFontName, mintDefaultFontSize, FontStyle.Bold)
        Dim DropDownMenuReports As New ToolStripDropDownButton
        DropDownMenuReports.Text = " Reports                                                                 "
        DropDownMenuReports.Font = New Font(mstrDefaultFontName, mintDefaultFontSize, FontStyle.Bold)
        DropDownMenuReports.DropDownItems.Add("Declaration Pending Alert Report...")
        DropDownMenuReports.DropDownItems.Add("Message Sent...")
        DropDownMenuReports.DropDownItems.Add("Message Received...")
        DropDownMenuReports.DropDownItems.Add("Submitted Declaration...")
        DropDownMenuReports.DropDownItems.Add("GST/Duty Payment...")
        DropDownMenuReports.DropDownItems.Add("Audit Trail...")
        DropDownMenuReports.DropDownItems.Add("Update (Amendment/Cancellation/Refund/Amendment & Refund...")
        DropDownMenuReports.DropDownItems.Add("User Statistics...")
        DropDownMenuReports.DropDownItems.Add("Conditional/Non-conditional Permit Message Reports...")
        Dim DropDownMenuUsefulLinks As New ToolStripDropDownButton
        DropDownMenuUsefulLinks.Text = " Useful Links                                                        "
        DropDownMenuUsefulLinks.Font = New Font(mstrDefaultFontName, mintDefaultFontSize, FontStyle.Bold)
        DropDownMenuUsefulLinks.DropDownItems.Add("Obnotix Lord ITC...")
        DropDownMenuUsefulLinks.DropDownItems.Add("CA Product/Country/Port Code Search...")
        DropDownMenuUsefulLinks.DropDownItems.Add("CAs Circular...")
        DropDownMenuUsefulLinks.DropDownItems.Add("Singapore Customs Exchange Rate...")
        DropDownMenuUsefulLinks.DropDownItems.Add("HS Code Classification...")
        DropDownMenuUsefulLinks.DropDownItems.Add("Singapore Customs...")
        DropDownMenuUsefulLinks.DropDownItems.Add("Strategic Goods Control...")
        DropDownMenuUsefulLinks.DropDownItems.Add("Vessel Arrival/Departure From Singapore...")
        DropDownMenuUsefulLinks.DropDownItems.Add("Freight Arrival/Departure...")
        Dim DropDownMenuHelp As New ToolStripDropDownButton
        DropDownMenuHelp.Text = " Help                                                                     "
        DropDownMenuHelp.Font = New Font(mstrDefaultFontName, mintDefaultFontSize, FontStyle.Bold)
        DropDownMenuHelp.DropDownItems.Add("Software Serial Key Registration...")
        DropDownMenuHelp.DropDownItems.Add("Email Us...")
        DropDownMenuHelp.DropDownItems.Add("About...")
        ' The order of these Add calls sets the order of the buttons from left to right on the
        ' strip.
        Me.Items.Add(DropDownMenuCommunication)
        Me.Items.Add(DropDownMenuCustomise)
        Me.Items.Add(DropDownMenuCodeMaintenance)
        Me.Items.Add(DropDownMenuReports)
        Me.Items.Add(DropDownMenuUsefulLinks)
        Me.Items.Add(DropDownMenuHelp)
    End Sub

End Class
