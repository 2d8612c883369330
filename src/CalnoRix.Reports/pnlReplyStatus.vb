' Collects a user ID and a from/to date range for a report search and writes them into a
' ReplyStatusReportSearch object. The panel does not create that object: it comes from the
' constructor or from MyReportSearch. Each Validated handler pushes its control's value into the
' search object. Bind_Controls copies the stored UserID into the combo and the two picker values
' into the object. The user combo is rebuilt on every dropdown from the account proxy list plus an
' added ALL row, and handler errors are shown and logged rather than rethrown.
Imports TradEConnectDC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectShared.Interfaces

Public Class pnlReplyStatus
    Inherits PaneCaption

#Region "'   fields   '"
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Shared with whoever built the panel, so the handlers' changes reach that caller. It is
    ''' Nothing after the parameterless constructor until MyReportSearch is set, and until then the
    ''' handlers fall into their Catch blocks.
    ''' </summary>
    Private WithEvents mobjReportSearch As ReplyStatusReportSearch
    ''' <summary>
    ''' Created on the first dropdown and reused after that, with User_ID first and Name_1 second.
    ''' </summary>
    Private mastrAccount() As String
#End Region

#Region "'   contructors   '"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Public Sub New(ByRef objReportSearch As ReplyStatusReportSearch)
        MyBase.New()
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub
    Public Property MyReportSearch() As ReplyStatusReportSearch
        Get
            Return mobjReportSearch
        End Get

        Set(ByVal Value As ReplyStatusReportSearch)
            mobjReportSearch = Value
        End Set
    End Property

    ''' <summary>
    ''' Call only after the search object is assigned. UserID flows from the object to the combo,
    ''' but both dates flow the other way, so the pickers overwrite any dates the object held.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjReportSearch
                cmbUserID.Text = .UserID

                .DateTo = dtpToDate.Value
                .DateFrom = dtpFromDate.Value
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    
#End Region

#Region "'   events   '"

    Private Sub cmbUserID_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown
        Dim objcombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Dim objDataTable As DataTable = New DataTable
        Try
            ' Len returns a character count that converts to Boolean, so any non-blank text counts
            ' as True. The untrimmed text is stored, so " bob " keeps its spaces.
            If Len(objcombo.Text.Trim) Then
                mobjReportSearch.UserID = objcombo.Text
            End If

            Dim objIAccount As TradEConnectShared.Interfaces.IAccount = New TradEConnectDC.AccountDC
            Dim objDataset As DataSet = objIAccount.LoadProxy
            objIAccount = Nothing

            ' The ALL row is added before sorting, so it lands by string order: with IDs "ADMIN"
            ' and "BOB", the order is ADMIN, ALL, BOB, not ALL first.
            Dim objdtTableCreated As DataRow = objDataset.Tables(0).NewRow
            objdtTableCreated.Item("User_ID") = "ALL"
            objdtTableCreated.Item("Name_1") = "ALL USERS"
            objDataset.Tables(0).Rows.Add(objdtTableCreated)

            Dim obj As DataView = New DataView(objDataset.Tables(0))
            obj.Sort = "User_ID ASC"

            ' ToTable copies the rows in view order, so swapping in the copy makes the sort part
            ' of the table itself.
            objDataset.Tables.Clear()
            objDataset.Tables.Add(obj.ToTable)

            objDataTable = objDataset.Tables(0)
            objDataTable.DefaultView.Sort = "User_ID ASC"
            ' Marks the added ALL row as unchanged, so the bound table carries no pending insert.
            objDataTable.AcceptChanges()

            If mastrAccount Is Nothing Then
                mastrAccount = New String() {"User_ID", "Name_1"}
            End If

            ' Clearing the selection and items before assigning the new source makes every
            ' dropdown reload the full list instead of appending to it.
            cmbUserID.SelectedIndex = -1
            cmbUserID.Items.Clear()
            cmbUserID.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Asincrono
            cmbUserID.SourceDataString = mastrAccount
            cmbUserID.SourceDataTable = objDataTable
            cmbUserID.Invalidate()
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "ReplyStatus Search Report")
            ' Only administrators get the extra prompt-free log, while every user's error still
            ' goes to ErrorDatabase.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated
        Dim objcombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            ' Stores the raw text when focus leaves, so a typed ID that is not in the list is
            ' still kept.
            mobjReportSearch.UserID = objcombo.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "ReplyStatus Search Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpToDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToDate.Validated
        Dim objdtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' An empty picker is stored as CalnoRixConstant.MinDate, the search class's own
            ' default, so one value means "no date" either way.
            If Not objdtp.Value Is Nothing Then
                mobjReportSearch.DateTo = objdtp.Value
            Else
                mobjReportSearch.DateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Permit Approval Date To: " & ex.Message & ". Error has been logged", "ReplyStatus Search Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpFromDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromDate.Validated
        Dim objdtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' Same rule as the To date: an empty picker stores CalnoRixConstant.MinDate.
            If Not objdtp.Value Is Nothing Then
                mobjReportSearch.DateFrom = objdtp.Value
            Else
                mobjReportSearch.DateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Permit Approval Date From: " & ex.Message & ". Error has been logged", "ReplyStatus Search Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start with a web address hands it to the system's default handler, normally the
        ' browser.
        Process.Start("https://www.tradexchange.gov.sg/tradexchange/default.portal")
    End Sub

    Private Sub LinkLabel1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.MouseHover
        ' Zero delays make the balloon appear at once, and the tooltip text is set again on every
        ' hover.
        ToolTip1.Active = True
        ToolTip1.ShowAlways = True
        ToolTip1.AutoPopDelay = 0
        ToolTip1.AutomaticDelay = 0
        ToolTip1.InitialDelay = 0
        ToolTip1.ReshowDelay = 0
        ToolTip1.IsBalloon = True
        ToolTip1.SetToolTip(LinkLabel1, "To Check Permit Status if Pending login to TradExchange with using three month Userid & Password.")
    End Sub

#End Region
End Class

#Region "'Permit Search Class '"
''' <summary>
''' Both dates start at CalnoRixConstant.MinDate. UserID stays Nothing until assigned.
''' </summary>
Public Class ReplyStatusReportSearch

    Private mstrUserID As String
    Private mdteDateTo As DateTime = CalnoRixConstant.MinDate
    Private mdteDateFrom As DateTime = CalnoRixConstant.MinDate

    ''' <summary>
    ''' Receives the panel's combo text untrimmed, and Bind_Controls reads it back into the combo.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get

        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public Property DateFrom() As DateTime
        Get
            Return mdteDateFrom
        End Get
        Set(ByVal Value As DateTime)
            mdteDateFrom = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds CalnoRixConstant.MinDate both at the start and after the To picker is cleared, so a
    ''' reader cannot tell those two cases apart.
    ''' </summary>
    Public Property DateTo() As DateTime
        Get
            Return mdteDateTo
        End Get
        Set(ByVal Value As DateTime)
            mdteDateTo = Value
        End Set
    End Property
End Class
#End Region
