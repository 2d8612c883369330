' Hosts a configuration editor for a shared Configuration object, with four panels for company
' profile, customs value, system directories and other settings. On load it fills a large-icon
' list with one entry per panel, reads the GST rate table from an XML file and hands the
' Configuration, plus that table, to the panels. Activating a list entry calls Navigate, which
' docks the matching panel to fill Panel3 and moves the others off-screen. OK checks the required
' fields, then saves or updates the Configuration and closes the form.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports TradEConnectDC

Public Class frmConfiguration
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    ''' <summary>
    ''' One Configuration instance is given to every panel in Load, so edits made on any panel build
    ''' up in this object until OK saves it.
    ''' </summary>
    Private WithEvents mobjConfiguration As TradEConnectUC.Configuration
    ''' <summary>
    ''' OK closes the form only while this stays False; it is reset just before Save.
    ''' </summary>
    Private mblnErrors As Boolean = False

#Region " Windows Designer Note: Do Not Remove."

    Public Sub New(ByVal objConfiguration As TradEConnectUC.Configuration)
        Call MyBase.New()
        Call InitializeComponent()
        ' Assigned after InitializeComponent, but only read in Load, so the panels receive it
        ' before they bind.
        Me.mobjConfiguration = objConfiguration
    End Sub

#End Region

#Region " GSTRate DB Variables "

    Private mdaGSTRate As CalnoRixDataAccess
    Private mdsGSTRate As DataSet
    Private mtblGSTRate As DataTable
    Private mastrGSTRate() As String

#End Region

    Private Sub frmConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.ListView1.LabelEdit = False
            Me.ListView1.AllowColumnReorder = False
            Me.ListView1.CheckBoxes = False
            Me.ListView1.FullRowSelect = True
            Me.ListView1.GridLines = False
            ' Ascending sort orders the entries by text (Company Profile, Customs Value, Others,
            ' System Directory), not in the order they are added below.
            Me.ListView1.Sorting = SortOrder.Ascending
            Me.ListView1.View = View.LargeIcon
            Me.ListView1.Alignment = ListViewAlignment.Left

            ' The second argument is an index into LargeImageList, so each icon follows its entry
            ' whatever the sort order; the images below must be added in this same 0 to 3 order.
            Dim ItemCompanyProfile As New ListViewItem("Company Profile", 0)
            Dim ItemCustomsValue As New ListViewItem("Customs Value", 1)
            Dim ItemSystemDirectory As New ListViewItem("System Directory", 2)
            Dim ItemOthers As New ListViewItem("Others", 3)

            Me.ListView1.Items.AddRange(New ListViewItem() {ItemCompanyProfile, ItemCustomsValue, ItemSystemDirectory, ItemOthers})

            ' The lists go into components, so the form's Dispose releases them. The bitmaps are
            ' the project's resources, as in frmSystemConfiguration, so no install folder is assumed.
            If components Is Nothing Then components = New System.ComponentModel.Container
            Dim imlListSmall As New ImageList(components)
            Dim imlListLarge As New ImageList(components)
            imlListLarge.Images.Add(My.Resources.config_company_prof)
            imlListLarge.Images.Add(My.Resources.config_customs_codes)
            imlListLarge.Images.Add(My.Resources.config_system_dir)
            imlListLarge.Images.Add(My.Resources.config_others)
            Me.ListView1.LargeImageList = imlListLarge
            ' The small list stays empty; View is LargeIcon, so only the large images are shown.
            Me.ListView1.SmallImageList = imlListSmall

            '--DataSource
            If IsNothing(mdaGSTRate) Then
                mdaGSTRate = New CalnoRixDataAccess
                mdaGSTRate.XMLFileName = CalnoRixRegReader.getXMLDirectory & "GSTRate.xml"
            End If

            If IsNothing(mdsGSTRate) Then
                mdsGSTRate = mdaGSTRate.GetData()
            End If

            If IsNothing(mtblGSTRate) Then
                ' Only the first table of the loaded DataSet is used; if the file yields no tables
                ' this throws and the Catch below reports it.
                mtblGSTRate = mdsGSTRate.Tables(0)
            End If

            If IsNothing(mastrGSTRate) Then
                ' Column name of the rate value, passed to the customs panel along with the table.
                mastrGSTRate = New String() {"GSTRate_Value"}
            End If

            ' Each panel gets its data before Bind_Controls is called on it.
            PnlCompanyProfile1.Configuration = mobjConfiguration
            PnlCompanyProfile1.Bind_Controls()

            PnlCustomsValue1.Configuration = mobjConfiguration
            PnlCustomsValue1.GSTRateDataTable = mtblGSTRate
            PnlCustomsValue1.GSTRateDataString = mastrGSTRate
            PnlCustomsValue1.Bind_Controls()

            PnlSystemDirectories1.Configuration = mobjConfiguration
            PnlSystemDirectories1.Bind_Controls()

            PnlOthers1.MessageTrace = "Tracing..."

        Catch ex As Exception
            Windows.Forms.MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            ' Every failure gets a message and a database log entry; the extra local log is
            ' written only for users in the Administrator role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub ListView1_ItemActivate(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles ListView1.ItemActivate
        Try
            Dim lstSender As ListView = CType(sender, ListView)
            ' If no item has focus, FocusedItem is Nothing and reading Text throws, which the
            ' Catch reports.
            Dim lstSwitch As ListViewItem = lstSender.FocusedItem
            ' The item text is the key Navigate matches against, so it must stay identical to the
            ' literal strings there.
            Call Me.Navigate(lstSwitch.Text)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub Navigate(ByVal itemText As String)
        Try
            ' Only PaneControlBase children whose names are listed below are touched, and each one
            ' is either docked or undocked. For example, "Customs Value" fills with
            ' PnlCustomsValue1, and the other three are moved to (5000, 5000).
            For Each c As Control In Me.Panel3.Controls
                If TypeOf c Is PaneControlBase Then
                    Select Case c.Name
                        Case "PnlCompanyProfile1"
                            If itemText = "Company Profile" Then
                                Call Me.DockPanel(Me.PnlCompanyProfile1)
                            Else
                                Call Me.UnDockPanel(Me.PnlCompanyProfile1, c)
                            End If
                        Case "PnlCustomsValue1"
                            If itemText = "Customs Value" Then
                                Call Me.DockPanel(Me.PnlCustomsValue1)
                            Else
                                Call Me.UnDockPanel(Me.PnlCustomsValue1, c)
                            End If
                        Case "PnlSystemDirectories1"
                            If itemText = "System Directory" Then
                                Call Me.DockPanel(Me.PnlSystemDirectories1)
                            Else
                                Call Me.UnDockPanel(Me.PnlSystemDirectories1, c)
                            End If
                        Case "PnlOthers1"
                            If itemText = "Others" Then
                                Call Me.DockPanel(Me.PnlOthers1)
                            Else
                                Call Me.UnDockPanel(Me.PnlOthers1, c)
                            End If
                    End Select
                End If
            Next
        Catch ex As Exception
            ' Rethrown so that ListView1_ItemActivate shows and logs the error.
            Throw ex
        End Try
    End Sub

    Private Sub DockPanel(ByVal objControl As Control)
        Try
            With objControl
                ' Fill makes the chosen panel take the whole of Panel3.
                .Dock = DockStyle.Fill
                Select Case objControl.Name
                    Case "PnlCompanyProfile1"

                    Case "PnlCustomsValue1"

                    Case "PnlSystemDirectories1"

                    Case "PnlOthers1"

                End Select
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub UnDockPanel(ByVal objControl As Control, Optional ByVal objNavControl As Control = Nothing)
        Try
            With objControl
                .Dock = DockStyle.None
                ' The panel is hidden by placing it far outside the visible area, not by changing
                ' Visible, so it stays in Panel3 and can be docked again later.
                .Location = New Point(5000, 5000)
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim objSequence As New CalnoRixRegReader
        Try
            Me.Cursor = Cursors.WaitCursor
            ' A True result means a required field is empty; the form stays open, and Finally
            ' still restores the cursor.
            If Required_Mandatory() Then
                MessageBox.Show("Please fill-in required field(s)", "Save - System Configuration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' An enabled CR number box takes the Save path, and Save runs only when IsDirty is
            ' set. A disabled box takes the other path, which copies its text into the
            ' Configuration and calls Update.
            If Me.PnlCompanyProfile1.txtCompanyCRNumber.Enabled Then
                If mobjConfiguration.IsDirty = True Then
                    mblnErrors = False
                    mobjConfiguration.Save()
                End If
                If mblnErrors = False Then
                    Me.Close()
                End If
            Else
                mobjConfiguration.CompanyCRNumber = Me.PnlCompanyProfile1.txtCompanyCRNumber.Text
                mobjConfiguration.Update()
                If mblnErrors = False Then
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            Windows.Forms.MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Runs on every exit path, including the early Exit Sub after the required-field
            ' warning.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Function Required_Mandatory() As Boolean
        Required_Mandatory = False
        ' Or evaluates all four lengths, and any empty one makes the result True. A single space
        ' has length 1, so it counts as filled in; for example, an empty GST rate combo alone is
        ' enough to block OK.
        If Len(Me.PnlCompanyProfile1.txtCompanyCRNumber.Text) = 0 Or _
        Len(Me.PnlCompanyProfile1.txtCompanyName1.Text) = 0 Or _
        Len(Me.PnlCompanyProfile1.txtCompanyAddress1.Text) = 0 Or _
        Len(Me.PnlCustomsValue1.cmbGSTRate.Text) = 0 Then
            Required_Mandatory = True
        End If
    End Function

End Class
