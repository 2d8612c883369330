' Lets the user view and edit a shared configuration object through four panels chosen from a list
' view. On load the form reads GST rate rows from an XML file, hands the configuration and those
' rows to the panels, binds them and shows the company profile panel. Activating a list item calls
' Navigate, which fills the right pane with the matching panel and moves the others out of view.
' OK checks four mandatory fields, then either saves or updates the configuration depending on
' whether the CR number box is enabled. A BrokenRule event raised by the configuration enables or
' disables OK.
Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Forms.FrameworkExtention
Imports CalnoRix.Utilities
Imports System.ComponentModel
Imports System.Runtime.InteropServices


Public Class frmSystemConfiguration
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Long) As Long
    ''' <summary>
    ''' Declared WithEvents so mobjPartyTrader_BrokenRule can handle its BrokenRule event; the same
    ''' reference is handed to the panels on load, so their edits and this form's save act on one
    ''' object.
    ''' </summary>
    Private WithEvents mobjConfiguration As TradEConnectUC.Configuration
    ''' <summary>
    ''' Reset to False just before a save; OK closes the form only while it is False.
    ''' </summary>
    Private mblnErrors As Boolean = False
    ''' <summary>
    ''' GST rate data built in Load: the access object reads the XML file, and the first table of
    ''' the resulting dataset goes to the customs value panel together with the string array.
    ''' </summary>
    Private mdaGSTRate As CalnoRixDataAccess
    Private mdsGSTRate As DataSet
    Private mtblGSTRate As DataTable
    Private mastrGSTRate() As String

    Dim bolTerminalService As Boolean = SystemInformation.TerminalServerSession
    Public ReadOnly Property CompanyRegistrationNumber() As String
        Get
            ' Reads straight from the configuration object, so it reflects any CR number that OK
            ' has written into CompanyCRNumber.
            Return mobjConfiguration.CompanyCRNumber

        End Get
    End Property

    ''' <summary>
    ''' Only stores the caller's configuration; nothing is loaded or bound until the Load event.
    ''' </summary>
    Public Sub New(ByVal objConfiguration As TradEConnectUC.Configuration)

        ' This call is necessary by the Windows Form Designer.
        InitializeComponent()
        mobjConfiguration = objConfiguration
        '' Add any initialization after the InitializeComponent() call.

    End Sub
#Region "Form Events"

    Private Sub frmConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' --
            ' --- Populate Items in listview
            ' --
            Me.ListView1.LabelEdit = False
            Me.ListView1.AllowColumnReorder = False
            Me.ListView1.CheckBoxes = False
            Me.ListView1.FullRowSelect = True
            Me.ListView1.GridLines = False
            ' The labels added below are already in alphabetical order, so the ascending sort
            ' leaves them in the order given.
            Me.ListView1.Sorting = Windows.Forms.SortOrder.Ascending
            Me.ListView1.View = View.LargeIcon
            Me.ListView1.Alignment = ListViewAlignment.Left

            ' --- Add items
            ' --
            Me.ListView1.Items.AddRange(New ListViewItem() {New ListViewItem("Company Profile", 0), _
                                                            New ListViewItem("Customs Value", 1),
                                                            New ListViewItem("Others", 2),
                                                            New ListViewItem("System Directory", 3)})
            ' --
            ' --- Start populating XPander Ribbon
            ' --
            ' The lists go into components, so the form's Dispose releases them.
            If components Is Nothing Then components = New System.ComponentModel.Container
            Dim objSmallImagList As New ImageList(components)
            Dim objLargeImageList As New ImageList(components)

            ' Images are added in the order of the item image indexes 0 to 3, so each item shows
            ' its own icon; only the large list is used, as the view is LargeIcon and the small
            ' list stays empty.
            With objLargeImageList
                .Images.Add(My.Resources.config_company_prof)
                .Images.Add(My.Resources.config_customs_codes)
                .Images.Add(My.Resources.config_others)
                .Images.Add(My.Resources.config_system_dir)
            End With
            Me.ListView1.LargeImageList = objLargeImageList
            Me.ListView1.SmallImageList = objSmallImagList

            ' --
            ' -- Populate Data_Access_Obect and DataSets
            ' --
            If mdaGSTRate Is Nothing Then
                ' Each GST object is created only while it is still Nothing, so the XML file is
                ' read at most once per form instance; GSTRate.xml is appended directly to the
                ' directory string returned by getXMLDirectory.
                mdaGSTRate = New CalnoRixDataAccess
                mdaGSTRate.XMLFileName = CalnoRixRegReader.getXMLDirectory & "GSTRate.xml"
            End If
            If mdsGSTRate Is Nothing Then
                mdsGSTRate = mdaGSTRate.GetData
            End If
            ' Only the first table is used; a dataset with no tables throws here, and the Catch
            ' below reports it.
            If mtblGSTRate Is Nothing Then mtblGSTRate = mdsGSTRate.Tables(0)
            If mastrGSTRate Is Nothing Then
                mastrGSTRate = {"GSTRate_Value"}
            End If

            ' --
            ' --- Set Object and bind data
            ' --
            With PnlCompanyProfile1
                ' In each block the properties are assigned first and Bind_Controls is called
                ' last.
                .Configuration = mobjConfiguration
                .Bind_Controls()
            End With

            With PnlCustomsValue1
                .Configuration = mobjConfiguration
                .GSTRateDataTable = mtblGSTRate
                .GSTRateDataString = mastrGSTRate
                .Bind_Controls()
            End With


            ' --
            ' --- Set Object and bind data
            ' --
            With PnlSystemDirectories1
                .Configuration = mobjConfiguration
                .Bind_Controls()
            End With

            PnlOthers1.MessageTrace = "Tracing..."
            ' Shows the company profile panel first; Navigate undocks the other three.
            Navigate("Company Profile")

        Catch ex As Exception
            ' Every failure is shown to the user and written to the error database; LogNoPrompt
            ' runs only for users in the Administrators role.
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate
        Try
            Dim objLstView As ListView
            objLstView = CType(sender, ListView)
            Dim objXPanderItem As ListViewItem
            ' FocusedItem is Nothing when no item has focus; the resulting exception lands in the
            ' Catch below.
            objXPanderItem = objLstView.FocusedItem

            ' The item text is the key here, so it must match the labels tested in Navigate
            ' exactly.
            Navigate(objXPanderItem.Text)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region "Form Methods"
    ' --
    ' --- This method is used to dock and undock panels
    ' --
    Private Sub Navigate(ByVal itemText As String)
        Try
            ' Only PaneControlBase children of the right pane are considered, matched by control
            ' Name; an item text that matches no case undocks all four panels and leaves the pane
            ' empty.
            For Each objControl As Control In Me.SplitContainer1.Panel2.Controls
                If TypeOf objControl Is PaneControlBase Then

                    Select Case objControl.Name
                        Case "PnlCompanyProfile1"
                            If itemText = "Company Profile" Then
                                ' Then Bind this control on XPander
                                Call DockPanel(PnlCompanyProfile1)
                            Else
                                ' Undock this control on XPander
                                Call UnDockPanel(PnlCompanyProfile1, objControl)
                            End If

                        Case "PnlCustomsValue1"
                            If itemText = "Customs Value" Then
                                Call DockPanel(PnlCustomsValue1)
                            Else
                                Call UnDockPanel(PnlCustomsValue1, objControl)
                            End If

                        Case "PnlSystemDirectories1"
                            If itemText = "System Directory" Then
                                Call DockPanel(PnlSystemDirectories1)
                            Else
                                Call UnDockPanel(PnlSystemDirectories1, objControl)
                            End If

                        Case "PnlOthers1"
                            If itemText = "Others" Then
                                Call DockPanel(PnlOthers1)
                            Else
                                Call UnDockPanel(PnlOthers1, objControl)
                            End If

                    End Select

                End If
            Next

        Catch ex As Exception
            ' Rethrown to the caller, whose handler shows and logs it.
            Throw ex
        End Try
    End Sub
    Private Sub DockPanel(ByVal objControl As Control)
        Try
            ' Fill makes the panel cover the right pane; the Select below takes no action in any
            ' case.
            objControl.Dock = DockStyle.Fill
            Select Case objControl.Name
                Case "PnlCompanyProfile1"
                    ' -- do nothing

                Case "PnlCustomsValue1"
                    ' -- do nothing

                Case "PnlSystemDirectories1"
                    ' -- do nothing

                Case "PnlOthers1"

            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub UnDockPanel(ByVal objControl As Control, Optional ByVal objNavControl As Control = Nothing)
        Try
            objControl.Dock = DockStyle.None
            ' Dock None alone would leave the panel where it was; moving it to 5000,5000 puts it
            ' far outside the visible area, so only the docked panel shows.
            objControl.Location = New Point(5000, 5000)


        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim oReadRegistry As CalnoRix.Utilities.CalnoRixRegReader = New CalnoRix.Utilities.CalnoRixRegReader
        Try

            ' Check_Mandatory returns True when a field is missing, so True means stop here.
            If Check_Mandatory() Then
                MessageBox.Show("Please fill-in Mandatory fields", "System Configuration", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor
            ' The enabled state of the CR number box picks the path: when enabled, the whole
            ' configuration is saved; when disabled, only the CR number is written and Update is
            ' called.
            If Me.PnlCompanyProfile1.txtCompanyCRNumber.Enabled Then
                ' With no changes nothing is saved and no message shows, but the form still
                ' closes.
                If mobjConfiguration.IsDirty Then
                    mblnErrors = False
                    ' --
                    ' --- save data
                    ' --
                    mobjConfiguration.Save()
                    MessageBox.Show("System Configuration saved succuessfully.", "Save - System Configuration", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                If Not mblnErrors Then
                    Me.Close()
                End If
            Else
                ' This path runs whether or not the configuration is dirty.
                mobjConfiguration.CompanyCRNumber = PnlCompanyProfile1.txtCompanyCRNumber.Text
                mobjConfiguration.Update()
                MessageBox.Show("System Configuration updated succuessfully.", "Edit - System Configuration", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                If Not mblnErrors Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Restores the cursor on every exit, including the early Exit Sub that runs before the
            ' cursor changes.
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Function Check_Mandatory() As Boolean
        Check_Mandatory = False
        ' Or evaluates all four checks, and Len of empty text is 0. Example: with the CR number
        ' and name filled but the address empty, the result is True.
        If Len(Me.PnlCompanyProfile1.txtCompanyCRNumber.Text) = 0 Or
            Len(Me.PnlCompanyProfile1.txtCompanyName1.Text) = 0 Or
            Len(Me.PnlCompanyProfile1.txtCompanyAddress1.Text) = 0 Or
            Len(Me.PnlCustomsValue1.cmbGSTRate.Text) = 0 Then
            Check_Mandatory = True
        End If
    End Function
    Private Sub mobjPartyTrader_BrokenRule(ByVal IsBroken As Boolean) Handles mobjConfiguration.BrokenRule
        ' Any broken rule disables OK until the configuration reports that the rules pass again.
        If IsBroken Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' While the CR number box is disabled, Cancel first warns when a mandatory field is empty;
        ' the dialog then closes, as Cancel is the form's cancel button.
        If Not Me.PnlCompanyProfile1.txtCompanyCRNumber.Enabled Then
            ' The warning appears only while the CR number box is disabled; when it is enabled,
            ' Cancel closes at once.
            If Check_Mandatory() Then
                MessageBox.Show("Please fill-in Mandatory fields", "System Configuration", _
                                  MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            Me.Close()
        End If
    End Sub
End Class
