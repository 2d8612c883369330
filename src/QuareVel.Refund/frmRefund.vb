' Runs the in-payment refund editor: a three-tab form that binds one InPaymentUpdate, given to its
' constructor, to header, item and summary panes, checks each tab for empty mandatory fields, and
' saves or updates the refund. Callers set UserID, CRNumber, MailboxID, RecordType and
' JobNumberRef before the form loads, because Load builds the declarant party from UserID and the
' save paths branch on RecordType. Load binds the header tab once. Each later tab switch first
' validates the tab being left, giving it an error icon through ImageIndex 0, then rebinds the tab
' being entered. Every pane shares one DeclarationField, whose StateChange event toggles the Save
' controls, and the item list and item detail panes share one BindingSource. The save routes
' recompute the tab icons, set the message status to complete or incomplete, write an audit entry
' for New or Edit records and delete temporary invalid-HS-code files.
Imports System.IO
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports CreateXML
Imports CreateXML.NewTradeNetDeclarationXML
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base.Others

''' <summary>
''' One instance edits a single refund. Most fields below are lookup caches, filled on first use and
''' kept across tab switches, so each XML lookup file is read at most once per form.
''' </summary>
Public Class frmRefund

    ''' <summary>
    ''' Report viewer opened from the Refund menu; it is kept so that a second request can dispose
    ''' the earlier viewer before opening a new one.
    ''' </summary>
    Private WithEvents frmRefundRPT As frmReportViewer

    ''' <summary>
    ''' Win32 call used by FlushMemory; passing -1 for both sizes asks Windows to trim the process
    ''' working set.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mobjCurrentInPaymentPermit As InPaymentPermit
    ''' <summary>
    ''' The refund being edited; it is set only by the InPaymentUpdate constructor and read by Load,
    ''' the tab binders and every save path.
    ''' </summary>
    Private mobjInPaymentUpdate As InPaymentUpdate
    ''' <summary>
    ''' Declarant party built by LoadDeclarantPartyData; that method clears it again before
    ''' returning, so it holds a value only during the call.
    ''' </summary>
    Private mobjPartyDeclarant As Party
    ''' <summary>
    ''' Item list shared by the Update041 and Update051 panes; WithEvents lets CurrentChanged rebind
    ''' the item detail whenever the selected item moves.
    ''' </summary>
    Private WithEvents mbsItems As BindingSource
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef objUpdate As Update)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mobjUpdate = objUpdate


    End Sub
    ''' <summary>
    ''' Read once when the form is built. Lookup file names are appended to it by plain
    ''' concatenation, so the value has to end with a path separator.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()

    ''' <summary>
    ''' Load and the tab binders work from the update stored here.
    ''' </summary>
    Public Sub New(ByRef objUpdate As InPaymentUpdate)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mobjInPaymentUpdate = objUpdate
    End Sub

    ''' <summary>
    ''' Shared by every pane; its StateChange event carries "Order=Value" strings that State_Change
    ''' turns into enabling or disabling Save.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Handed only to the item detail and summary panes.
    ''' </summary>
    Private mobjDeclarationFieldChanged As DeclarationFieldChanged
    Private mobjHeader As Header
    Private mobjUpdate As Update
    Private mobjRefund As QuareVel.UC.Refund
    Private mobjItems As Items
    Private mobjCargo As Cargo
    Private mdaDeclarationType As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    ''' <summary>
    ''' Column names handed to a lookup control together with its table; built once on first use.
    ''' </summary>
    Private mastrDeclarationType() As String
    Private mdaIndicatorType As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsIndicatorType As DataSet
    Private mtblIndicatorType As DataTable
    Private mastrIndicatorType() As String
    Private mdaReason As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsReason As DataSet
    Private mtblReason As DataTable
    Private mastrReason() As String

    Private mobjHSCode As TradEConnectShared.Interfaces.IHarmoniseSystemCode
    Private mdsHSCode As DataSet
    Private mtblHSCode As DataTable
    Private mastrHSCode() As String
    Private mastrHSShortCode() As String

    Private mdaSupportingDocumentType As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsSupportingDocumentType As DataSet
    Private mtblSupportingDocumentType As DataTable
    Private mdaRefundHSCode As CalnoRix.Utilities.CalnoRixDataAccess
    Private mdsRefundHSCode As DataSet
    Private mtblRefundHSCode As DataTable
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrRecordType As String
    Private mstrUpdateType As String
    Private mobjCurrentItem As Item
    ''' <summary>
    ''' Scratch result of the RequiredMandatory overloads; each overload overwrites it, and callers
    ''' reset it to False after reading it.
    ''' </summary>
    Private mbolRequiredMandatory As Boolean = False
    Private mstrJobNumberRef As String
    Private mstrMessageTypeReference As String
    ''' <summary>
    ''' Set just before Me.Close on a save so that FormClosing skips its save prompt.
    ''' </summary>
    Private mbolSaved As Boolean = False
    ''' <summary>
    ''' True when the summary pane reported a problem during the last Check_Refund_CompleteIndicator
    ''' run; it only produces a warning and never blocks a save.
    ''' </summary>
    Private mbolSummaryIndicator As Boolean = False
    Private mbolRefundRptIndicator As Boolean = False
    ''' <summary>
    ''' Job number captured before Save or Update and used in the audit trail text.
    ''' </summary>
    Private strAuditJobnoRef As String

    Private mstrRefundType As String

    ''' <summary>
    ''' Reaches the audit trail only through the status bar, because the save paths read
    ''' tsStatusCRNumber.Text, which Init_State fills.
    ''' </summary>
    Public WriteOnly Property CRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Used to load the declarant account in Load, to reload the permit for the report, and in the
    ''' status bar, so it has to be set before the form loads.
    ''' </summary>
    Public WriteOnly Property UserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property
    ''' <summary>
    ''' Init_State copies it into the status bar, and from there into the header's DeclarantID.
    ''' </summary>
    Public WriteOnly Property MailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property
    ''' <summary>
    ''' Chooses the save action: "New" inserts through Save, "Edit" calls Update, and any other
    ''' value saves nothing and shows a failure message.
    ''' </summary>
    Public WriteOnly Property RecordType() As String
        Set(ByVal Value As String)
            mstrRecordType = Value
        End Set
    End Property
    Public Property UpdateType() As String
        Get
            Return mstrUpdateType
        End Get
        Set(ByVal Value As String)
            mstrUpdateType = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed to the refund indicator pane, and used as the permit key when the report has to
    ''' reload the permit.
    ''' </summary>
    Public Property JobNumberRef() As String
        Get
            Return mstrJobNumberRef
        End Get
        Set(ByVal Value As String)
            mstrJobNumberRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing means the report command must load the permit to learn its message type. After that
    ''' load it holds the loaded type, and later clicks skip the load.
    ''' </summary>
    Public Property MessageTypeRef() As String
        Get
            Return mstrMessageTypeReference
        End Get
        Set(ByVal Value As String)
            mstrMessageTypeReference = Value
        End Set
    End Property

    Public Property RefundType() As String
        Get
            Return mstrRefundType
        End Get
        Set(ByVal Value As String)
            mstrRefundType = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the shared DeclarationField before any pane binds, because every Initialize method
    ''' hands it to a pane. DoMainTab(0) binds the header tab here because SelectedIndexChanged
    ''' never rebinds index 0. A failure is shown and logged, and the form still opens.
    ''' </summary>
    Private Sub frmRefund_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'declaration field
            mobjDeclarationField = New DeclarationField
            mobjDeclarationFieldChanged = New DeclarationFieldChanged

            'refund declaration text
            Me.Text = Me.Text + " Permit for InPayment"

            ' Runs before the header binds, so the party list already holds the declarant; it
            ' replaces any parties the update carried.
            Me.LoadDeclarantPartyData(mobjInPaymentUpdate.InPayment.Header)
            ' Owner draw hands painting to tabRefund_DrawItem, which is the only place the error
            ' icons are shown.
            Me.tabRefund.DrawMode = TabDrawMode.OwnerDrawFixed
            DoMainTab(0)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:frmRefund_Load " + ex.Message + ". Error has been logged")
            ' The detailed log is written only for administrators; the error database log runs for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the account of mstrUserID and turns it into a declarant party of type "DT". Job
    ''' number, CR number and user ID come from the header. The IC number is the first character of
    ''' the account's nationality followed by its IC number, so nationality "ABC" with IC "123"
    ''' gives "A123".
    ''' </summary>
    Public Sub LoadDeclarantPartyData(ByRef objHeader As Header)

        'Update the Declarant Party item
        Dim objDeclarant As New TradEConnectUC.Account
        With objDeclarant
            .UserID = mstrUserID
            .LoadRecord()
        End With

        ' Always Nothing here, because the method clears the field on exit and nothing else sets
        ' it, so every call builds a fresh party.
        If mobjPartyDeclarant Is Nothing Then
            mobjPartyDeclarant = New Party()

            'Prepopulate Declarant info as Declarant is the updator
            If Len(mobjPartyDeclarant.JobNumber.Trim) = 0 Then mobjPartyDeclarant.JobNumber = objHeader.JobNumber
            If Len(mobjPartyDeclarant.CRNumber.Trim) = 0 Then mobjPartyDeclarant.CRNumber = objHeader.CRNumber
            If Len(mobjPartyDeclarant.UserID.Trim) = 0 Then mobjPartyDeclarant.UserID = objHeader.UserID
            If Len(mobjPartyDeclarant.ICNumber.Trim) = 0 Then mobjPartyDeclarant.ICNumber = Mid(objDeclarant.Nationality, 1, 1) + objDeclarant.ICNumber
            If Len(mobjPartyDeclarant.Name1.Trim) = 0 Then mobjPartyDeclarant.Name1 = objDeclarant.Name1
            If Len(mobjPartyDeclarant.Name2.Trim) = 0 Then mobjPartyDeclarant.Name2 = objDeclarant.Name2
            If Len(mobjPartyDeclarant.Name3.Trim) = 0 Then mobjPartyDeclarant.Name3 = objDeclarant.Name3
            If Len(mobjPartyDeclarant.TelephoneNumber.Trim) = 0 Then mobjPartyDeclarant.TelephoneNumber = objDeclarant.TelephoneNumber
            If Len(mobjPartyDeclarant.Type.Trim) = 0 Then mobjPartyDeclarant.Type = "DT"

            ' Clear before Add leaves exactly one party; any other parties loaded with the update
            ' are discarded.
            If mobjInPaymentUpdate.InPayment.Parties Is Nothing Then
                mobjInPaymentUpdate.InPayment.Parties = New Parties
                mobjInPaymentUpdate.InPayment.Parties.Add(mobjPartyDeclarant)
            Else
                mobjInPaymentUpdate.InPayment.Parties.Clear()
                mobjInPaymentUpdate.InPayment.Parties.Add(mobjPartyDeclarant)
            End If
        End If

        mobjPartyDeclarant = Nothing
    End Sub

#Region " Do Main Tab "
    ''' <summary>
    ''' Binds the panes of one tab by index: 0 is the header plus the refund indicator and reason, 1
    ''' is the item list and detail, and 2 is the supporting documents and summary. Other indexes do
    ''' nothing. Errors are passed to the caller, which shows and logs them.
    ''' </summary>
    Private Sub DoMainTab(ByRef iMainTab As Integer)
        Try
            Select Case iMainTab
                Case 0 ' Tab1: Header Information 
                    Me.HeaderInitialize(mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items)
                    Me.Update01A1_Initialize()
                    Me.Update02A1_Initialize()

                Case 1 'Tab2: Item, 061
                    'Refund Items
                    Me.ItemInitialize(mobjInPaymentUpdate.InPayment.Items, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPaymentUpdate, mobjInPaymentUpdate.InPayment.Summary)


                Case 2 ' Tab3: SupportingDocument
                    Update031_Initialize(mobjInPaymentUpdate.SupportingDocs)
                    Update061_Initialize(mobjInPaymentUpdate.InPayment.Summary, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Items)

            End Select
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region


#Region " tabRefund_DrawItem "
    ''' <summary>
    ''' Paints each tab caption centred in its rectangle, shifted down 2 pixels. The selected tab
    ''' gets a lavender fill with its own fore colour; the others use their back colour with black
    ''' text. A tab whose ImageIndex is 0 also gets the error image near its right edge.
    ''' </summary>
    Private Sub tabRefund_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabRefund.DrawItem

        Try
            Dim g As Graphics = e.Graphics
            Dim t As TabPage = tabRefund.TabPages(e.Index)
            Dim sf As New StringFormat
            Dim r As New RectangleF(e.Bounds.X, e.Bounds.Y + 2, e.Bounds.Width, e.Bounds.Height - 2)
            Dim br As Brush
            Dim oTab As Rectangle = tabRefund.GetTabRect(e.Index)
            sf.Alignment = StringAlignment.Center
            Dim CaptionString As String = t.Text
            If (tabRefund.SelectedIndex = e.Index) Then
                br = New SolidBrush(Color.Lavender)
                g.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(t.ForeColor)
                g.DrawString(CaptionString, tabRefund.Font, br, r, sf)
            Else
                br = New SolidBrush(t.BackColor)
                g.FillRectangle(br, e.Bounds)
                br.Dispose()
                br = New SolidBrush(Color.Black)
                g.DrawString(CaptionString, tabRefund.Font, br, r, sf)
            End If
            ' Disposes the text brush; the fill brush was already disposed inside the branch.
            br.Dispose()

            ' ImageIndex 0 is the form's error marker, set by the validation routines; -1 means
            ' the tab passed.
            If (tabRefund.TabPages(e.Index).ImageIndex = 0) Then
                'Error ImageIndex is set
                Dim _Error As Image = My.Resources._Error

                ' position image
                Dim pt1, pt2 As Point
                pt1 = New Point(15, 3)
                pt2 = New Point(15, 2)
                Dim iconBounds As Rectangle = e.Bounds
                iconBounds = Me.tabRefund.GetTabRect(e.Index)
                Dim formPoint As PointF = New PointF(oTab.Left + oTab.Width \ 2, oTab.Top + oTab.Height \ 2)


                ' X is the tab's left edge plus its width minus 15, and Y is fixed at 3, so a tab
                ' at X 100 with width 120 gets the image at (205, 3). Any drawing error is
                ' swallowed by the empty Catch.
                e.Graphics.DrawImage(_Error, New Point(iconBounds.X + (Me.tabRefund.GetTabRect(e.Index).Width - pt1.X), pt1.Y))
            End If
        Catch ex As Exception

        End Try


    End Sub
#End Region

    '---------------------------------------------------------------------
    'Refund - Error Indicator Tab
    Private Sub tabRefund_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabRefund.SelectedIndexChanged
        ' Static values are initialised on the first event, after the selection has already moved,
        ' so that first call sees an equal index and only re-checks tab 0. After that they hold
        ' the tab shown before the change, so the code below validates the page being left, not
        ' the one being entered.
        Static iPrevIndex As Integer = tabRefund.SelectedIndex
        Static strPrevTabName As String = tabRefund.SelectedTab.Name
        Dim bsItems As BindingSource

        Try


            Me.Cursor = Cursors.WaitCursor
            ' Validation is chosen by the name of the previous tab, and it sets that tab's icon
            ' from its mandatory fields.
            If tabRefund.SelectedIndex <> iPrevIndex Then
                Select Case strPrevTabName
                    Case "tpgTab1" 'General Information (Grp I-A)
                        mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(iPrevIndex))

                        If mbolRequiredMandatory Then
                            tabRefund.TabPages.Item(iPrevIndex).ImageIndex = 0
                        Else
                            tabRefund.TabPages.Item(iPrevIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                    Case "tpgTab2" 'refund item   (grp V)
                        ' Moving the shared item list back to the first item can raise
                        ' CurrentChanged, which rebinds the detail pane to that item before the
                        ' page is checked.
                        bsItems = Update051.PermitBindingSourceItems
                        If Not mbsItems Is Nothing Then
                            mbsItems.Position = 0
                        End If
                        If Not bsItems Is Nothing Then
                            ' With items, the page is checked and the current item is marked
                            ' complete. With no items, only an update indicator code of "PRS"
                            ' flags the tab.
                            If bsItems.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(iPrevIndex))

                                If mbolRequiredMandatory Then
                                    tabRefund.TabPages.Item(iPrevIndex).ImageIndex = 0
                                    mobjCurrentItem = Update051.PermitCurrentItem
                                Else
                                    tabRefund.TabPages.Item(iPrevIndex).ImageIndex = -1
                                    mobjCurrentItem = Update051.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()

                                mbolRequiredMandatory = False
                            Else
                                'InPayment Refund Change 
                                'To Display Error Image for empty items in preRefund
                                If mobjInPaymentUpdate.InPaymentUpdate.UpdateIndicatorCode = "PRS" Then
                                    tabRefund.TabPages.Item(iPrevIndex).ImageIndex = 0
                                Else
                                    tabRefund.TabPages.Item(iPrevIndex).ImageIndex = -1
                                End If
                            End If
                        End If

                    Case "tpgTab3" 'Summary (grp VIII + grp 017(SupportDoc)

                        mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(iPrevIndex))

                        ' A True Check_SummaryTab flags the tab even when every control is filled;
                        ' once the tab is flagged, Exit Select skips the supporting-document
                        ' check.
                        If Update061.Check_SummaryTab Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory Then
                            tabRefund.TabPages.Item(iPrevIndex).ImageIndex = 0
                            Exit Select
                        End If

                        ' Reached only when the summary page passed, so the supporting documents
                        ' decide the final icon.
                        mbolRequiredMandatory = RequiredMandatory(mobjInPaymentUpdate.InPayment.SupportingDocRefs)
                        If mbolRequiredMandatory Then
                            tabRefund.TabPages.Item(iPrevIndex).ImageIndex = 0
                        Else
                            tabRefund.TabPages.Item(iPrevIndex).ImageIndex = -1
                        End If
                End Select
            Else
                ' Same index: only the header tab is re-checked. The first event always takes this
                ' path.
                mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(0))

                If mbolRequiredMandatory Then
                    tabRefund.TabPages.Item(0).ImageIndex = 0
                Else
                    tabRefund.TabPages.Item(0).ImageIndex = -1
                End If

                mbolRequiredMandatory = False
            End If

            ' Index 0 was bound once in Load, so only the item and summary tabs are rebound on
            ' entry, which picks up edits made on other tabs.
            If tabRefund.SelectedIndex <> 0 Then  'General Tab doesn't need to display datatables
                Me.DoMainTab((tabRefund.SelectedIndex))
            End If

            ' Remember the current tab so that the next change validates it.
            iPrevIndex = tabRefund.SelectedIndex
            strPrevTabName = tabRefund.SelectedTab.Name
        Catch Ex As Exception
            MessageBox.Show("TradEConnect Error:tabRefund_SelectedIndexChanged " + Ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(Ex)
            TradEConnectDC.ErrorDatabase.LogException(Ex)
        End Try
    End Sub

#Region " Summary Tab  Check (Refund Amount & Currency for Refund) "

    ''' <summary>
    ''' Marks the current item complete without any check of its own, then asks the item list pane
    ''' to refresh its completion markers; callers decide when to call it.
    ''' </summary>
    Private Sub Check_Item_CompleteIndicator()
        If (Not mobjCurrentItem Is Nothing) Then
            mobjCurrentItem.CompleteIndicator = True
        End If

        Update041.Refresh_CompleteIndicator()
    End Sub
#End Region


#Region " Header Tab "

    ''' <summary>
    ''' Loads the declaration type lookup once. It then gives the header pane the header, cargo,
    ''' items, the lookup table with its Code and Description column names, and the shared
    ''' DeclarationField, before the pane binds.
    ''' </summary>
    Private Sub HeaderInitialize(ByRef objHeader As Header, ByVal objCargo As Cargo, ByVal objItems As Items)
        'Load DeclareType Description DataTable/String
        If mdaDeclarationType Is Nothing Then
            mdaDeclarationType = New CalnoRix.Utilities.CalnoRixDataAccess
            ' The file name is appended directly to the XML directory read at construction.
            mdaDeclarationType.XMLFileName = mstrXMLPath + "IPTDeclarationType.xml"
        End If
        If mdsDeclarationType Is Nothing Then
            mdsDeclarationType = mdaDeclarationType.GetData()
        End If
        If mtblDeclarationType Is Nothing Then
            mtblDeclarationType = mdsDeclarationType.Tables(0)
        End If
        If mastrDeclarationType Is Nothing Then
            ' ReDim with 1 gives two slots, 0 and 1, for the column names the pane shows.
            ReDim mastrDeclarationType(1)
            mastrDeclarationType(0) = "Code"
            mastrDeclarationType(1) = "Description"
        End If

        Me.Header011.UpdateType = mstrUpdateType
        'DataTable, DataString - Mandatory
        'Property Bag - Optional
        Me.Header011.PermitHeader = objHeader
        Me.Header011.PermitCargo = objCargo
        Me.Header011.PermitItems = objItems
        Me.Header011.DeclarationTypeCodeDataTable = mtblDeclarationType
        Me.Header011.DeclarationTypeCodeDataString = mastrDeclarationType
        Me.Header011.DeclarationField = mobjDeclarationField
        Me.Header011.Bind_Controls()
    End Sub

#End Region

#Region " Update02A "

    ''' <summary>
    ''' Same lazy loading for the refund indicator lookup; the pane also receives the update object
    ''' and the job number reference.
    ''' </summary>
    Private Sub Update01A1_Initialize()
        'Load DeclareType Description DataTable/String
        If mdaIndicatorType Is Nothing Then
            mdaIndicatorType = New CalnoRix.Utilities.CalnoRixDataAccess
            mdaIndicatorType.XMLFileName = mstrXMLPath + "RefundIndicator.xml"
        End If
        If mdsIndicatorType Is Nothing Then
            mdsIndicatorType = mdaIndicatorType.GetData()
        End If
        If mtblIndicatorType Is Nothing Then
            mtblIndicatorType = mdsIndicatorType.Tables(0)
        End If
        If mastrIndicatorType Is Nothing Then
            ReDim mastrIndicatorType(1)
            mastrIndicatorType(0) = "Code"
            mastrIndicatorType(1) = "Description"
        End If

        Me.Update01A1.PermitUpdate = mobjInPaymentUpdate.InPaymentUpdate
        Me.Update01A1.DeclarationTypeCodeDataTable = mtblIndicatorType
        Me.Update01A1.DeclarationTypeCodeDataString = mastrIndicatorType
        Me.Update01A1.DeclarationField = mobjDeclarationField
        Me.Update01A1.JobNumberReference = mstrJobNumberRef
        Me.Update01A1.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Reason lookup for the refund reason pane, which receives the Refund object; the save paths
    ''' refuse to continue while Refund.ReasonCode is empty.
    ''' </summary>
    Private Sub Update02A1_Initialize()
        'Load DeclareType Description DataTable/String
        If mdaReason Is Nothing Then
            mdaReason = New CalnoRix.Utilities.CalnoRixDataAccess
            mdaReason.XMLFileName = mstrXMLPath + "ReasonForRefund.xml"
        End If
        If mdsReason Is Nothing Then
            mdsReason = mdaReason.GetData()
        End If
        If mtblReason Is Nothing Then
            mtblReason = mdsReason.Tables(0)
        End If
        If mastrReason Is Nothing Then
            ReDim mastrReason(1)
            mastrReason(0) = "Code"
            mastrReason(1) = "Description"
        End If

        Me.Update02A1.PermitRefund = mobjInPaymentUpdate.InPaymentUpdate.Refund
        Me.Update02A1.PermitHeader = mobjInPaymentUpdate.InPayment.Header
        Me.Update02A1.PermitUpdate = mobjInPaymentUpdate.InPaymentUpdate
        Me.Update02A1.ReasonDataTable = mtblReason
        Me.Update02A1.ReasonDataString = mastrReason
        Me.Update02A1.DeclarationField = mobjDeclarationField
        Me.Update02A1.Bind_Controls()
    End Sub

#End Region

#Region " Document Information "
    ''' <summary>
    ''' Binds the supporting document pane to InPayment.SupportingDocRefs with the document type
    ''' lookup, which is loaded from XML on the first call only.
    ''' </summary>
    Private Sub Update031_Initialize(ByVal objSupportingDocs As SupportingDocRefs)
        'Get Supporting Document Type

        If mdaSupportingDocumentType Is Nothing Then
            mdaSupportingDocumentType = New CalnoRix.Utilities.CalnoRixDataAccess()
            mdaSupportingDocumentType.XMLFileName = mstrXMLPath + "SupportingDocumentType.xml"
        End If
        If mdsSupportingDocumentType Is Nothing Then
            mdsSupportingDocumentType = mdaSupportingDocumentType.GetData()
        End If
        If mtblSupportingDocumentType Is Nothing Then
            mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)
        End If

        Me.Update031.PermitUpdate = mobjInPaymentUpdate.InPaymentUpdate
        Me.Update031.PermitSupportDocRefs = mobjInPaymentUpdate.InPayment.SupportingDocRefs
        Me.Update031.DocumentTypeDataTable = mtblSupportingDocumentType
        Me.Update031.Bind_Controls()
    End Sub
#End Region

    ''' <summary>
    ''' Re-runs the item tab binding after a duplicate so that both item panes pick up the changed
    ''' collection.
    ''' </summary>
    Private Sub Update041_DuplicateItemClicked() Handles Update041.DuplicateItemClicked
        DoMainTab(1)
    End Sub

#Region " Item - Cargo Tab "
    ''' <summary>
    ''' One BindingSource drives both item panes, so selecting a row in the list moves the detail
    ''' pane. Later calls reuse the source and reassign DataSource so that both panes follow the
    ''' Items object passed in.
    ''' </summary>
    Private Sub ItemInitialize(ByRef objItems As Items, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objUpdate As Update, ByVal objSummary As Summary)
        If mbsItems Is Nothing Then
            mbsItems = New BindingSource
            mbsItems.DataSource = objItems
        Else
            mbsItems.DataSource = objItems 'Update Bindingsource when click save
        End If

        ' Both panes receive the source before either binds, which is why it is assigned ahead of
        ' the two Initialize calls.
        Me.Update041.PermitBindingSourceItems = mbsItems

        Me.Update051.PermitBindingSourceItems = mbsItems

        Update041_Initialize(objItems, objUpdate, objSummary)
        Update051_Initialize(objHeader, objCargo, objItems, objUpdate)
    End Sub
    Private Sub Update041_Initialize(ByVal objItems As Items, ByVal objUpdate As Update, ByVal objSummary As Summary)
        Me.Update041.PermitUpdate = objUpdate
        Me.Update041.PermitSummary = objSummary
        Me.Update041.DeclarationField = mobjDeclarationField
        Me.Update041.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Binds the item detail pane. The refund HS code list comes from the database directory, not
    ''' the XML directory, and is loaded only if that file exists; while it is missing, the pane
    ''' gets Nothing and every call checks again.
    ''' </summary>
    Private Sub Update051_Initialize(ByRef objHeader As Header, ByVal objCargo As Cargo, ByVal objItems As Items, ByVal objUpdate As Update)
        'mtblRefundHSCode
        If mtblRefundHSCode Is Nothing Then
            If File.Exists(CalnoRixRegReader.getDatabaseDirectory() + "RefundHSCodeList.xml") Then

                If mdaRefundHSCode Is Nothing Then
                    mdaRefundHSCode = New CalnoRix.Utilities.CalnoRixDataAccess
                    mdaRefundHSCode.XMLFileName = CalnoRixRegReader.getDatabaseDirectory() + "RefundHSCodeList.xml"
                End If
                If mdsRefundHSCode Is Nothing Then
                    mdsRefundHSCode = mdaRefundHSCode.GetData()
                End If
                If mtblRefundHSCode Is Nothing Then
                    mtblRefundHSCode = mdsRefundHSCode.Tables(0)
                End If
            End If
        End If

        ' Two column orders of the same four fields: one leads with the short code and the other
        ' with the HS code, for the pane's two lookups.
        If mastrHSShortCode Is Nothing Then
            ReDim mastrHSShortCode(3)
            mastrHSShortCode(0) = "Inhouse_Short_Code"
            mastrHSShortCode(1) = "HS_Code"
            mastrHSShortCode(2) = "Description_1"
            mastrHSShortCode(3) = "Controlled_Indicator"
        End If

        If mastrHSCode Is Nothing Then
            ReDim mastrHSCode(3)
            mastrHSCode(0) = "HS_Code"
            mastrHSCode(1) = "Inhouse_Short_Code"
            mastrHSCode(2) = "Description_1"
            mastrHSCode(3) = "Controlled_Indicator"
        End If

        Me.Update051.HSCodeDataTable = mtblRefundHSCode
        Me.Update051.HSShortCodeDataString = mastrHSShortCode
        Me.Update051.HSCodeDataString = mastrHSCode

        Me.Update051.PermitHeader = objHeader
        Me.Update051.PermitCargo = objCargo
        Me.Update051.DeclarationField = mobjDeclarationField
        Me.Update051.DeclarationFieldChanged = mobjDeclarationFieldChanged
        Me.Update051.PermitUpdate = objUpdate
        ' The pane's refund type comes from the refund's TaskID, not from the form's RefundType
        ' property.
        Me.Update051.RefundType = mobjInPaymentUpdate.InPaymentUpdate.Refund.TaskID
        Me.Update051.Bind_Controls(Nothing)
    End Sub
    ''' <summary>
    ''' Binds the summary pane; its Check_SummaryTab and ConfirmDeclaration results decide the
    ''' summary tab icon and whether Save is enabled.
    ''' </summary>
    Private Sub Update061_Initialize(ByRef objSummary As Summary, ByRef objHeader As Header, ByVal objItems As Items)
        Me.Update061.PermitSummary = objSummary
        Me.Update061.PermitItems = objItems
        Me.Update061.PermitHeader = objHeader
        Me.Update061.DeclarationField = mobjDeclarationField
        Me.Update061.DeclarationFieldChanged = mobjDeclarationFieldChanged
        Me.Update061.Bind_Controls()
    End Sub

#End Region

    ''' <summary>
    ''' Fills the status bar, stamps the message creation time and copies the mailbox ID into the
    ''' header as the declarant ID. Save starts enabled only when the header's DeclarationIndicator
    ''' is True; State_Change and the File menu handler can change that later.
    ''' </summary>
    Private Sub Init_State()
        Me.tsStatusCRNumber.Text = mstrCRNumber
        Me.tsStatusUserID.Text = mstrUserID
        Me.tsStatusMailboxID.Text = mstrMailboxID
        Me.tsStatusDateFormat.Text = System.DateTime.Now.ToString
        If Not mobjInPaymentUpdate.InPayment Is Nothing Then
            mobjInPaymentUpdate.InPayment.TradeNetMessage.DateCreated = System.DateTime.Now
            ' The status bar text is the source here, so MailboxID has to be set before this runs.
            mobjInPaymentUpdate.InPayment.Header.DeclarantID = Me.tsStatusMailboxID.Text
        End If

        If Not mobjInPaymentUpdate.InPayment.Header Is Nothing Then
            If mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator = True Then
                ChangeState_MenuItem("&Save", True)
                tsbtnSave.Enabled = True
            Else
                ChangeState_MenuItem("&Save", False)
                tsbtnSave.Enabled = False
            End If
        Else
            ChangeState_MenuItem("&Save", False)
            tsbtnSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Public entry for the caller, run after the properties are set.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#Region " Bindingsource "
    ''' <summary>
    ''' Reacts to a new current item. With an item, it rebinds the detail pane, marks the item
    ''' complete and has the list pane recompute the GST, excise and customs duty refund amounts.
    ''' With no current item in the source, it rebinds the detail and summary panes. Nothing happens
    ''' while the detail pane reports no current item.
    ''' </summary>
    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged

        Try
            If (Not mobjInPaymentUpdate.InPayment Is Nothing) AndAlso (Not Update051.PermitCurrentItem Is Nothing) Then
                mobjCurrentItem = CType(mbsItems.Current, Item)

                If (Not mobjCurrentItem Is Nothing) Then

                    Update051_Initialize(mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items, mobjInPaymentUpdate.InPaymentUpdate)


                    Check_Item_CompleteIndicator()
                    Update041.Calculate_GSTRefundAmount()   'GST
                    Update041.Calculate_ExerciseDutyRefundAmount()

                    'Add Custom Duty
                    Update041.Calculate_CustomDutyRefundAmount()

                Else
                    Update051_Initialize(mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items, mobjInPaymentUpdate.InPaymentUpdate)
                    Update061_Initialize(mobjInPaymentUpdate.InPayment.Summary, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Items)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_CurrentChanged " + ex.Message + ". Error has been logged", "Refund - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Returns True for the first mandatory control found empty on a tab page. It walks each
    ''' PaneCaption on the page, each control inside it, and one further level inside a GroupBox or
    ''' Panel. Blank text counts as empty for combo, masked and text boxes. The loop casts every
    ''' direct child of the page to PaneCaption, so a child of any other type throws.
    ''' </summary>
    Private Function RequiredMandatory(ByVal tabpageControl As TabPage) As Boolean

        mbolRequiredMandatory = False

        For Each objPaneControl As PaneCaption In tabpageControl.Controls

            ' Exit For inside an inner loop leaves only that loop; the checks at the top of each
            ' outer loop end the walk once the flag is True.
            If mbolRequiredMandatory Then Exit For

            For Each objControl As Control In objPaneControl.Controls

                If mbolRequiredMandatory Then Exit For

                'Detect EmptyMandatory captured by CalnoRix.Windows.Control.Base
                If TypeOf (objControl) Is CalnoRixCheckBox Or TypeOf (objControl) Is CalnoRixComboBox Or TypeOf (objControl) Is CalnoRixNullableDateTimePicker Or TypeOf (objControl) Is CalnoRixMaskedTextBox Or TypeOf (objControl) Is CalnoRixNumericTextBox Or TypeOf (objControl) Is CalnoRixTextBox Or TypeOf (objControl) Is GroupBox Or TypeOf (objControl) Is Panel Then
                    If TypeOf (objControl) Is CalnoRixCheckBox Then
                        If CType(objControl, CalnoRixCheckBox).Mandatory Then
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRixComboBox Then
                        ' cmbDeclarationType is excluded, so an empty declaration type never flags
                        ' its tab.
                        If CType(objControl, CalnoRixComboBox).Mandatory AndAlso objControl.Name <> "cmbDeclarationType" Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRixNullableDateTimePicker Then
                        If CType(objControl, CalnoRixNullableDateTimePicker).Mandatory Then
                            ' A mandatory picker whose value equals CalnoRixConstant.MinDate
                            ' counts as empty.
                            If CDate(CType(objControl, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRixMaskedTextBox Then
                        If CType(objControl, CalnoRixMaskedTextBox).Mandatory Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRixNumericTextBox Then
                        If CType(objControl, CalnoRixNumericTextBox).Mandatory Then
                            ' Val reads the leading number, so "12abc" gives 12 and passes, while
                            ' "", "0.00" and "abc" all give 0 and flag the tab.
                            If Val(objControl.Text) = 0 Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is CalnoRixTextBox Then
                        If CType(objControl, CalnoRixTextBox).Mandatory Then
                            If objControl.Text = "" Then
                                mbolRequiredMandatory = True
                                Exit For
                            End If
                        End If
                    End If
                    If TypeOf (objControl) Is GroupBox Then
                        ' Inside a GroupBox, a mandatory check box counts as empty when its Text
                        ' is blank.
                        For Each objGrpControl As Control In objControl.Controls
                            If TypeOf (objGrpControl) Is CalnoRixCheckBox Or TypeOf (objGrpControl) Is CalnoRixComboBox Or TypeOf (objGrpControl) Is CalnoRixNullableDateTimePicker Or TypeOf (objGrpControl) Is CalnoRixMaskedTextBox Or TypeOf (objGrpControl) Is CalnoRixNumericTextBox Or TypeOf (objGrpControl) Is CalnoRixTextBox Then
                                If TypeOf (objGrpControl) Is CalnoRixCheckBox Then
                                    If CType(objGrpControl, CalnoRixCheckBox).Mandatory Then
                                        If objGrpControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGrpControl) Is CalnoRixComboBox Then
                                    If CType(objGrpControl, CalnoRixComboBox).Mandatory Then
                                        If objGrpControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGrpControl) Is CalnoRixNullableDateTimePicker Then
                                    If CType(objGrpControl, CalnoRixNullableDateTimePicker).Mandatory Then
                                        If CDate(CType(objGrpControl, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGrpControl) Is CalnoRixMaskedTextBox Then
                                    If CType(objGrpControl, CalnoRixMaskedTextBox).Mandatory Then
                                        If objGrpControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGrpControl) Is CalnoRixNumericTextBox Then
                                    If CType(objGrpControl, CalnoRixNumericTextBox).Mandatory Then
                                        If Val(objGrpControl.Text) = 0 Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                                If TypeOf (objGrpControl) Is CalnoRixTextBox Then
                                    If CType(objGrpControl, CalnoRixTextBox).Mandatory Then
                                        If objGrpControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    If TypeOf (objControl) Is Panel Then
                        For Each objPanelControl As Control In objControl.Controls
                            If TypeOf (objPanelControl) Is CalnoRixComboBox Or TypeOf (objPanelControl) Is CalnoRixNullableDateTimePicker Or TypeOf (objPanelControl) Is CalnoRixMaskedTextBox Or TypeOf (objPanelControl) Is CalnoRixNumericTextBox Or TypeOf (objPanelControl) Is CalnoRixTextBox Then
                                ' Inside a Panel only CalnoRixComboBox emptiness is tested. The
                                ' other types pass the type filter above without a check.
                                If TypeOf (objPanelControl) Is CalnoRixComboBox Then
                                    If CType(objPanelControl, CalnoRixComboBox).Mandatory Then
                                        If objPanelControl.Text = "" Then
                                            mbolRequiredMandatory = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next

        Next

        ' The result is also left in mbolRequiredMandatory, which callers reset.
        Return mbolRequiredMandatory

    End Function

    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As CargoTransportEquipments) As Boolean

        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory("")
            Return mbolRequiredMandatory

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Asks the supporting document collection whether a mandatory entry is missing; it is used for
    ''' the summary tab, which also hosts the document pane.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objSupportingDocRefs As SupportingDocRefs) As Boolean

        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objSupportingDocRefs.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Function RequiredMandatory(ByVal objItems As Items) As Boolean

        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objItems.RequiredMandatory()
            Return mbolRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Menu save: recomputes completeness, forces status "I" when the declaration is not confirmed,
    ''' then saves according to RecordType. Unlike the toolbar button, it does not stop on a missing
    ''' refund indicator or reason code.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Check_Refund_CompleteIndicator()
        ' An unconfirmed declaration is always saved as partial, overriding a "C" from the
        ' completeness check.
        If mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator = False Then
            mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
        End If
        Dim objRpt As CalnoRix.Reports.Reports
        Select Case mstrRecordType
            Case "New"
                mobjInPaymentUpdate.UpdateType = "Refund"
                ' Save inserts a new record; the Edit branch calls Update on an existing one.
                mobjInPaymentUpdate.Save()
                Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

                objRpt = New CalnoRix.Reports.Reports
                objRpt.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "Refund_New", "Saving a newly created Refund IPTUPD")
            Case "Edit"
                mobjInPaymentUpdate.Update()
                Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
                objRpt = New CalnoRix.Reports.Reports
                objRpt.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "Refund_Edit", "Saving a edited Refund IPTUPD")

            Case Else
                MessageBox.Show("Saved Un-successful.", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        Me.Cursor = Cursors.Default
        DeleteTempFile()
        ' Set before Close so that FormClosing does not ask to save again; FlushMemory runs after
        ' the form has closed.
        mbolSaved = True
        Me.Close()
        FlushMemory()
    End Sub

    ''' <summary>
    ''' Toolbar save with checks. A missing refund amount only produces a warning, while an empty
    ''' update indicator or reason code shows a message and keeps the form open without saving.
    ''' </summary>
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click

        Check_Refund_CompleteIndicator()
        If mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator = False Then
            mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
        End If
        If mbolSummaryIndicator = True Then
            MessageBox.Show("Refund Amount(If Any) has to be specified.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If mobjInPaymentUpdate.UpdateUpdateIndicator.Length = 0 Then
            MessageBox.Show("Refund Indicator has to be specified.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf mobjInPaymentUpdate.InPaymentUpdate.Refund.ReasonCode.Length = 0 Then
            MessageBox.Show("Refund ReasonCode has to be specified.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' The job number is read before saving for the audit text; the messages below read it
            ' again after Save.
            strAuditJobnoRef = mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber.ToString

            Dim objRpt As CalnoRix.Reports.Reports
            Select Case mstrRecordType
                Case "New"
                    mobjInPaymentUpdate.UpdateType = "Refund"
                    mobjInPaymentUpdate.Save()

                    Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                        Case "I"
                            MessageBox.Show("Partial Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Case "C"
                            MessageBox.Show("Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Select

                    objRpt = New CalnoRix.Reports.Reports
                    objRpt.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "Refund_New", "Created New Refund IPTUPD :" & strAuditJobnoRef)
                    objRpt = Nothing

                Case "Edit"
                    mobjInPaymentUpdate.Update()
                    Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                        Case "I"
                            MessageBox.Show("Partial Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Case "C"
                            MessageBox.Show("Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End Select

                    objRpt = New CalnoRix.Reports.Reports
                    objRpt.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "Refund_Edit", "Updated Refund IPTUPD :" & strAuditJobnoRef)
                    objRpt = Nothing

                Case Else
                    MessageBox.Show("Saved Un-successful.", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select

            DeleteTempFile()
            Me.Cursor = Cursors.Default
            ' Same order as the menu save: mark the form saved, then close it.
            mbolSaved = True
            Me.Close()
            FlushMemory()
        End If
        Me.Cursor = Cursors.Default
        FlushMemory()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Me.Close()

    End Sub


    ''' <summary>
    ''' Sets Enabled on each second-level menu item whose Text equals strMenuItem exactly,
    ''' accelerator included, so "&amp;Save" matches but "Save" does not. Top-level items and deeper
    ''' levels are not searched.
    ''' </summary>
    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        Dim objTopMenuItem As ToolStripMenuItem
        Dim objSubMenuItem As ToolStripMenuItem

        For Each objTopMenuItem In mnuRefund.Items
            For Each objSubMenuItem In objTopMenuItem.DropDownItems
                If objSubMenuItem.Text = strMenuItem Then objSubMenuItem.Enabled = bolEnabled
            Next
        Next
    End Sub


    ''' <summary>
    ''' Recomputes the three tab icons and the message status before a save. Tab 1 is checked only
    ''' when items exist, and that check also sets the current item's CompleteIndicator. Tab 2 fails
    ''' when its controls, Check_SummaryTab or the supporting documents fail. The status becomes "C"
    ''' only when all three icons are -1, and "I" otherwise.
    ''' </summary>
    Private Sub Check_Refund_CompleteIndicator()

        ' This local shadows the mbsItems field; clearing it in Finally leaves the field and its
        ' bindings untouched.
        Dim mbsItems As BindingSource

        Try

            'Tab0: General
            mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(0))
            If mbolRequiredMandatory Then
                tabRefund.TabPages.Item(0).ImageIndex = 0
            Else
                tabRefund.TabPages.Item(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            'Tab1: Item
            mbsItems = Update051.PermitBindingSourceItems
            If Not mbsItems Is Nothing AndAlso mbsItems.Count() <> 0 Then
                mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(1))
                If mbolRequiredMandatory Then
                    tabRefund.TabPages.Item(1).ImageIndex = 0
                    mobjCurrentItem = Update051.PermitCurrentItem
                    mobjCurrentItem.CompleteIndicator = False
                Else
                    tabRefund.TabPages.Item(1).ImageIndex = -1
                    mobjCurrentItem = Update051.PermitCurrentItem
                    mobjCurrentItem.CompleteIndicator = True
                End If

                Update041.Refresh_CompleteIndicator()

                mbolRequiredMandatory = False
            End If

            'Tab2: Summary
            mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(2))
            ' The summary result is also kept in mbolSummaryIndicator, which the toolbar save and
            ' the closing prompt turn into a warning.
            If Update061.Check_SummaryTab() Then
                mbolRequiredMandatory = True
                mbolSummaryIndicator = True
            Else
                mbolSummaryIndicator = False
            End If
            If mbolRequiredMandatory Then
                tabRefund.TabPages.Item(2).ImageIndex = 0
            Else
                ' Reached only when the summary page passed, as in the tab-switch check.
                mbolRequiredMandatory = RequiredMandatory(mobjInPaymentUpdate.InPayment.SupportingDocRefs)

                If mbolRequiredMandatory Then
                    tabRefund.TabPages.Item(2).ImageIndex = 0
                Else
                    tabRefund.TabPages.Item(2).ImageIndex = -1
                End If
            End If

            ' Icons of 0, -1, -1 give "I"; only -1, -1, -1 gives "C".
            If (tabRefund.TabPages.Item(0).ImageIndex = -1 And tabRefund.TabPages.Item(1).ImageIndex = -1 And tabRefund.TabPages.Item(2).ImageIndex = -1) Then
                mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "C"
            Else
                mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not IsNothing(mbsItems) Then
                mbsItems = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the File menu opens, so Save is refreshed just before it can be chosen. A
    ''' confirmed declaration with a complete summary tab enables Save, and an unconfirmed one
    ''' disables it. A confirmed one with gaps leaves the current state unchanged.
    ''' </summary>
    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

        'Enable save menu item only if the declaration confirm and refund amount exists
        If Update061.ConfirmDeclaration Then

            'check the mandatory controls entry in 061Refund Summary Tab
            mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(2))
            If Not mbolRequiredMandatory Then
                ChangeState_MenuItem("&Save", True)
                tsbtnSave.Enabled = True

            End If

        Else
            ChangeState_MenuItem("&Save", False)
            tsbtnSave.Enabled = False

        End If

    End Sub

    Private Sub Update051_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mbsItems As BindingSource

        mbsItems = Update051.PermitBindingSourceItems
        If Not mbsItems Is Nothing AndAlso mbsItems.Count() <> 0 Then
            mbolRequiredMandatory = RequiredMandatory(tabRefund.TabPages.Item(1))

            If mbolRequiredMandatory Then
                tabRefund.TabPages.Item(1).ImageIndex = 0
                If (Not Update051.PermitCurrentItem Is Nothing) Then
                    mobjCurrentItem = Update051.PermitCurrentItem
                    mobjCurrentItem.CompleteIndicator = False
                End If
            Else
                tabRefund.TabPages.Item(1).ImageIndex = -1
                If (Not Update051.PermitCurrentItem Is Nothing) Then
                    mobjCurrentItem = Update051.PermitCurrentItem
                    mobjCurrentItem.CompleteIndicator = True
                End If
            End If

            Check_Item_CompleteIndicator()

            mbolRequiredMandatory = False
        End If
    End Sub

    ''' <summary>
    ''' Handles DeclarationField.StateChange, whose sender is a string of the form "Order=Value".
    ''' For "SaveItem=Enable", InStr gives 9, so Substring(9) yields "Enable" and Substring(0, 8)
    ''' yields "SaveItem". Only the SaveItem order is acted on, and any value other than Enable
    ''' disables Save. A string without "=" makes Substring(0, -1) throw, which is then shown and
    ''' logged.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim StateName As String = sender
        Dim StateOrder As String = ""
        Dim StateValue As String = ""
        Dim Enabled As Boolean = False
        Try
            If Len(Trim(StateName)) > 0 Then
                StateValue = StateName.Substring(InStr(1, StateName, "="))
                StateOrder = StateName.Substring(0, InStr(1, StateName, "=") - 1)

            End If
            Select Case StateOrder
                Case "SaveItem"
                    Select Case StateValue
                        Case "Enable"
                            Enabled = True

                        Case "Disable"
                            Enabled = False
                    End Select
                    ChangeState_MenuItem("&Save", Enabled)
                    If Enabled = True Then
                        tsbtnSave.Enabled = True
                    Else
                        tsbtnSave.Enabled = False
                    End If
            End Select
            StateValue = Nothing
            StateOrder = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at frmRefund-State_Change: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' An unsaved form asks Yes, No or Cancel. Yes runs the same checks as the toolbar save and
    ''' then saves; a missing indicator or reason cancels the close so the user can fill it in. No
    ''' closes without saving, and Cancel keeps the form open. A saved form closes with no prompt.
    ''' </summary>
    Private Sub frmRefund_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim myResult As DialogResult
        If mbolSaved = False Then
            myResult = MessageBox.Show("Do you want to SAVE your refund before you exit?", "Refund - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If myResult = Windows.Forms.DialogResult.Yes Then
                Check_Refund_CompleteIndicator()
                If mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator = False Then
                    mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
                End If

                If mbolSummaryIndicator = True Then
                    MessageBox.Show("Refund Amount(If Any) has to be specified.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
                If mobjInPaymentUpdate.UpdateUpdateIndicator.Length = 0 Then
                    MessageBox.Show("Refund Indicator has to be specified.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    e.Cancel = True
                    Exit Sub
                Else
                    e.Cancel = False
                    If mobjInPaymentUpdate.InPaymentUpdate.Refund.ReasonCode.Length = 0 Then
                        MessageBox.Show("Refund ReasonCode has to be specified.", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        e.Cancel = True
                        Exit Sub
                    Else
                        e.Cancel = False
                        ' Captured before Save or Update so that the audit text names the job
                        ' number the refund had before saving.
                        strAuditJobnoRef = mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber.ToString

                        Dim objRpt As CalnoRix.Reports.Reports
                        Select Case mstrRecordType
                            Case "New"
                                mobjInPaymentUpdate.UpdateType = "Refund"
                                mobjInPaymentUpdate.Save()
                                Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                                    Case "I"
                                        MessageBox.Show("Partial Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Case "C"
                                        MessageBox.Show("Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End Select

                                objRpt = New CalnoRix.Reports.Reports
                                objRpt.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "Refund_New", "Created New Refund IPTUPD :" & strAuditJobnoRef)
                                objRpt = Nothing

                            Case "Edit"
                                mobjInPaymentUpdate.Update()
                                Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                                    Case "I"
                                        MessageBox.Show("Partial Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Case "C"
                                        MessageBox.Show("Saved Successful   " + mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber + ".", "Refund - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End Select

                                objRpt = New CalnoRix.Reports.Reports
                                objRpt.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "Refund_Edit", "Updated Refund IPTUPD :" & strAuditJobnoRef)
                                objRpt = Nothing

                            Case Else
                                MessageBox.Show("Saved Un-successful.", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                        Me.Cursor = Cursors.Default
                    End If
                End If
            ElseIf myResult = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
        ' Reached on Yes and No, but not on Cancel or after the early Exit Sub returns that keep
        ' the form open.
        If Not e.Cancel Then DeleteTempFile()
    End Sub

    ''' <summary>
    ''' Shows the permit report, disposing the earlier viewer first. When MessageTypeRef is Nothing,
    ''' the permit is loaded by job number, CR number and user ID and written out for the report,
    ''' and its message type and job number are kept so that later clicks reuse them. Only "IPTPMT"
    ''' and "IPTUPT" open a viewer, and errors are logged without a message.
    ''' </summary>
    Private Sub RefundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefundToolStripMenuItem.Click
        Dim objInPaymentPermit As InPaymentPermit

        Try
            If Not IsNothing(frmRefundRPT) AndAlso Not frmRefundRPT.IsDisposed() Then
                frmRefundRPT.Dispose()
            End If

            If MessageTypeRef Is Nothing Then
                objInPaymentPermit = New InPaymentPermit()
                objInPaymentPermit.LoadRecord(mstrJobNumberRef, mstrCRNumber, mstrUserID)


                WriteNewTradeNetDeclarationReport(objInPaymentPermit.InPayment.Header, objInPaymentPermit.InPayment.HeaderRemarks, objInPaymentPermit.InPayment.HeaderCustomsProcedureCodes, New Certificate, objInPaymentPermit.InPayment.Cargo, objInPaymentPermit.InPayment.CargoTransportEquipments, objInPaymentPermit.InPayment.Transports, objInPaymentPermit.InPayment.Parties, objInPaymentPermit.InPayment.Licences, objInPaymentPermit.InPayment.SupportingDocRefs, objInPaymentPermit.InPayment.Invoices, objInPaymentPermit.InPayment.Items, objInPaymentPermit.InPayment.Summary, objInPaymentPermit.Permit)
                MessageTypeRef = objInPaymentPermit.HeaderMessageType
                JobNumberRef = objInPaymentPermit.HeaderJobNumber
            End If

            ' Both message types open the same viewer class, named by type, at the fixed screen
            ' position (100, 300).
            If MessageTypeRef = "IPTPMT" Then
                frmRefundRPT = New frmReportViewer("IPTPMT", False)
                frmRefundRPT.DesktopLocation = New System.Drawing.Point(100, 300)
                frmRefundRPT.Location = New System.Drawing.Point(100, 300)
                frmRefundRPT.Show()

            ElseIf MessageTypeRef = "IPTUPT" Then
                frmRefundRPT = New frmReportViewer("IPTUPT", False)
                frmRefundRPT.DesktopLocation = New System.Drawing.Point(100, 300)
                frmRefundRPT.Location = New System.Drawing.Point(100, 300)
                frmRefundRPT.Show()
            End If

            mobjCurrentInPaymentPermit = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full garbage collection and waits for finalizers. On NT-family Windows it then
    ''' trims the working set of this process and of each process with the name given below. Any
    ''' error is ignored.
    ''' </summary>
    Public Sub FlushMemory()
        Try

            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)
                Dim ps() As Process
                Dim p As Process
                ps = Process.GetProcessesByName("TradeConnect")
                For Each p In ps
                    SetProcessWorkingSetSize(p.Handle, -1, -1)
                Next p
            End If
        Catch Ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Removes each file in the database directory whose name contains "objInvalidHSCode"; a
    ''' missing directory or a locked file ends the loop without any message.
    ''' </summary>
    Private Function DeleteTempFile() As Boolean
        Try
            For Each strFileDeleted As String In Directory.GetFiles(CalnoRixRegReader.getDatabaseDirectory(), "*objInvalidHSCode*")
                File.Delete(strFileDeleted)
            Next
        Catch ex As Exception

        End Try
    End Function
End Class
