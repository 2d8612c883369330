' Lets a user look up stored messages by user ID and message type, filter them by a search prefix,
' and delete one by job number, CR number and user ID. LoadList asks
' TradeNetMessageMgr.GetInstance for the matching messages and fills lvList, which btnFind_Click
' then trims through Find or FindNext. btnDelete_Click deletes through the shared manager field
' that LoadList or the TradeNetMessageMgr property assigns, so one of them must run before a
' delete. The key joining JobNumber, CRNumber and UserID links list rows, text boxes and manager
' entries.
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.ComponentModel
Public Class DeletePermit
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
    Implements Base.IFind
    ''' <summary>
    ''' Message instance for this pane; LoadList works with its own local of the same name instead.
    ''' </summary>
    Private WithEvents mobjTradeNetMessage As Global.QuareVel.UC.TradeNetMessage
    ''' <summary>
    ''' Replaced on every LoadList call; btnDelete_Click looks up and removes entries here by the
    ''' joined key.
    ''' </summary>
    Private mobjTradeNetMessageMgr As Global.QuareVel.UC.TradeNetMessageMgr
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrJobNumber As String
    ''' <summary>
    ''' Keeps the current sort column and direction between header clicks and list reloads.
    ''' </summary>
    Dim lvColumnSorter As CalnoRix.Windows.Control.Base.ListViewColumnSorter
    ''' <summary>
    ''' Passed both to GetInstance as a filter and to Delete_By_Message_Type, so it must be set
    ''' before searching or deleting.
    ''' </summary>
    Private mstrMessageType As String
    ''' <summary>
    ''' The index argument is never read; the setter reaches the field through Me because the
    ''' parameter has the same name.
    ''' </summary>
    Default Public WriteOnly Property TradeNetMessage(ByVal mobjTradeNetMessage As Global.QuareVel.UC.TradeNetMessage) As Global.QuareVel.UC.TradeNetMessage
        Set(ByVal value As Global.QuareVel.UC.TradeNetMessage)
            Me.mobjTradeNetMessage = value
        End Set
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The sorter is attached so that every lvList.Sort call orders items through it.
        Me.lvColumnSorter = New Base.ListViewColumnSorter()
        Me.lvList.ListViewItemSorter = lvColumnSorter

    End Sub
    Public Sub New(ByVal objTradeNetMessage As Global.QuareVel.UC.TradeNetMessage)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.mobjTradeNetMessage = objTradeNetMessage

        Me.lvColumnSorter = New Base.ListViewColumnSorter()
        Me.lvList.ListViewItemSorter = lvColumnSorter

    End Sub
    Public WriteOnly Property TradeNetMessageMgr(ByVal mobjTradeNetMessageMgr As Global.QuareVel.UC.TradeNetMessageMgr) As Global.QuareVel.UC.TradeNetMessageMgr
        Set(ByVal Value As Global.QuareVel.UC.TradeNetMessageMgr)
            Me.mobjTradeNetMessageMgr = Value
        End Set
    End Property
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Fills the user ID and locks it, so searches and deletes run for that one user.
    ''' </summary>
    Public Sub TextboxUserID(ByVal strUserID As String)
        txtUserID.Text = strUserID
        txtUserID.ReadOnly = True
    End Sub
    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal Value As String)
            mstrMessageType = Value
        End Set
    End Property
    Private mbolListLoaded As Boolean = False


    ''' <summary>
    ''' Search controls and the list stay hidden until btnSearch calls EnableSearchFunction.
    ''' </summary>
    Private Sub DeletePermit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblSearch.Visible = False
        txtSearch.Visible = False
        btnFind.Visible = False
        lvList.Visible = False
    End Sub
    ''' <summary>
    ''' Rebuilds lvList from the manager using the text boxes and MessageType, then sorts on the
    ''' first column.
    ''' </summary>
    Sub LoadList()
        Dim intCount As Integer
        Dim colItem() As ListViewItem
        Dim mdctitem As Collections.DictionaryEntry
        Dim mobjTradeNetMessage As Global.QuareVel.UC.TradeNetMessage
        Dim strJobNumber As String = ""
        Dim strCRNumber As String = ""
        Dim strUserID As String = ""
        Dim strMessageType As String = ""


        strJobNumber = txtJobNumber.Text
        strCRNumber = txtCRNumber.Text
        strUserID = txtUserID.Text
        strMessageType = Me.mstrMessageType

        lvList.AllowColumnReorder = True
        lvList.Sorting = SortOrder.Ascending

        'Add column if necessary
        If lvList.Columns.Count = 0 Then
            With lvList
                .Columns.Add("Job Number", 200, HorizontalAlignment.Left)
                .Columns.Add("CR Number", 120, HorizontalAlignment.Left)
                .Columns.Add("User ID", 200, HorizontalAlignment.Left)
                .Columns.Add("Message Type", 300, HorizontalAlignment.Left)
                .Columns.Add("Date Created", 200, HorizontalAlignment.Left)
            End With
        End If
        'clear list
        lvList.Items.Clear()

        ' The user ID text box and message type choose which messages the manager holds.
        Me.mobjTradeNetMessageMgr = Global.QuareVel.UC.TradeNetMessageMgr.GetInstance(strUserID, strMessageType)

        ' The array has exactly one slot per manager entry; with zero entries it is empty and
        ' AddRange adds nothing.
        ReDim colItem(mobjTradeNetMessageMgr.Count - 1)
        intCount = 0

        For Each mdctitem In mobjTradeNetMessageMgr
            mobjTradeNetMessage = CType(mdctitem.Value, Global.QuareVel.UC.TradeNetMessage)


            colItem(intCount) = New ListViewItem(mobjTradeNetMessage.ToString)
            ' The tag is the key used for manager lookups, for example job "J1", CR "C2", user
            ' "U3" give "J1C2U3".
            colItem(intCount).Tag = mobjTradeNetMessage.JobNumber + mobjTradeNetMessage.CRNumber + mobjTradeNetMessage.UserID

            ' Inserting at positions 0 to 4 places these fields before the item's own ToString
            ' text, which moves to index 5; SubItems(0) is therefore JobNumber and SubItems(1)
            ' CRNumber, as lvList_SelectedIndexChanged expects.
            colItem(intCount).SubItems.Insert(0, New ListViewItem.ListViewSubItem(Nothing, mobjTradeNetMessage.JobNumber))
            colItem(intCount).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, mobjTradeNetMessage.CRNumber))
            colItem(intCount).SubItems.Insert(2, New ListViewItem.ListViewSubItem(Nothing, mobjTradeNetMessage.UserID))
            colItem(intCount).SubItems.Insert(3, New ListViewItem.ListViewSubItem(Nothing, mobjTradeNetMessage.MessageType))
            colItem(intCount).SubItems.Insert(4, New ListViewItem.ListViewSubItem(Nothing, mobjTradeNetMessage.DateCreated.ToString))

            intCount += 1
        Next
        ' All rows are added inside one BeginUpdate/EndUpdate pair so the list redraws only once.
        Me.lvList.BeginUpdate()
        Me.lvList.Items.AddRange(colItem)
        Me.lvList.EndUpdate()

        ' Treating the reload as a click on column 0 sorts the new rows; if column 0 is already
        ' the sort column, each reload flips the direction.
        Dim columnClickEventArguments As ColumnClickEventArgs = New ColumnClickEventArgs(0)

        lvList_ColumnClick(lvList, columnClickEventArguments)
    End Sub

    ''' <summary>
    ''' A new column sorts ascending; clicking the current column again toggles between ascending
    ''' and descending.
    ''' </summary>
    Private Sub lvList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        Try
            '           Determine if clicked column is already the column that is being sorted.
            If (e.Column = Me.lvColumnSorter.SortColumn) Then
                '    Reverse the current sort direction for this column.
                If (Me.lvColumnSorter.Order = SortOrder.Ascending) Then
                    Me.lvColumnSorter.Order = SortOrder.Descending
                Else
                    Me.lvColumnSorter.Order = SortOrder.Ascending
                End If
            Else
                Me.lvColumnSorter.SortColumn = e.Column
                Me.lvColumnSorter.Order = SortOrder.Ascending
            End If

            '    Perform the sort with these new sort options.
            Me.lvList.Sort()
        Catch ex As Exception
            ' Every failure is shown to the user and written to ErrorDatabase; LogNoPrompt runs as
            ' well only for users in the Administrator role.
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")

            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps only rows where some column starts with the search text, compared case-insensitively;
    ''' for example "ab" matches "ABC123" but not "XAB".
    ''' </summary>
    Sub Find() Implements Base.IFind.Find
        Dim intPos As Integer
        Dim intColCnt As Integer
        Dim objItem As ListViewItem
        Dim intMatchCount As Integer

        Try
            intPos = 0
            intMatchCount = 0

            intColCnt = lvList.Items.Count - 1
            For Each objItem In lvList.Items
                For intPos = 0 To objItem.SubItems.Count - 1
                    ' Exit For stops at the first matching column, so the count for a row never
                    ' goes above one.
                    If objItem.SubItems(intPos).Text.ToUpper.StartsWith(txtSearch.Text.ToUpper) Then
                        intMatchCount += 1
                        objItem.EnsureVisible()
                        Exit For
                    End If
                Next
                'Remove item if it doesn't contain search parameters.
                If intMatchCount = 0 Then
                    objItem.Remove()
                ElseIf intMatchCount = 1 Then
                    intMatchCount = 0
                End If
            Next
            lvList.Focus()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")

            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filters rows by the same prefix rule as Find and returns at once when the list is empty.
    ''' </summary>
    Sub FindNext() Implements Base.IFind.FindNext
        Dim intColCnt As Integer
        Dim intPos As Integer = 0
        Dim objItem As ListViewItem
        Dim intMatchCount As Integer = 0

        If lvList.Items.Count = 0 Then Return

        Try

            For Each objItem In lvList.Items
                For intColCnt = 0 To objItem.SubItems.Count - 1
                    If objItem.SubItems(intColCnt).Text.ToUpper.StartsWith(txtSearch.Text.ToUpper) Then
                        intMatchCount += 1
                        objItem.EnsureVisible()
                        Exit For
                    End If
                Next
                'Remove item if it doesn't contain search parameters.
                If intMatchCount = 0 Then
                    objItem.Remove()
                ElseIf intMatchCount = 1 Then
                    intMatchCount = 0
                End If
            Next
            lvList.Focus()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")

            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the search controls and list and clears the search text, so the next search starts
    ''' empty.
    ''' </summary>
    Public Sub DisableSearchFunction()
        lblSearch.Visible = False
        txtSearch.Text = ""
        txtSearch.Visible = False
        btnFind.Visible = False
        lvList.Visible = False
    End Sub
    Public Sub EnableSearchFunction()
        lblSearch.Visible = True
        txtSearch.Text = ""
        txtSearch.Visible = True
        btnFind.Visible = True
        lvList.Visible = True
    End Sub
    ''' <summary>
    ''' Clears old rows before showing the search controls, so btnFind_Click takes its first-load
    ''' path.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        lvList.Items.Clear()
        Call EnableSearchFunction()
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' An empty search term is refused, because every column would match it.
        If txtSearch.Text = "" Then
            Dim result As DialogResult = MessageBox.Show("Please enter a term to Search.", "Delete Permit GUI", MessageBoxButtons.OK)
            Exit Sub
        End If
        ' Either way the list is rebuilt from the manager before filtering, so each search starts
        ' from the full set of messages rather than from earlier filtered rows.
        If lvList.Items.Count = 0 Then
            Call LoadList()
            Call Find()
        Else
            lvList.Items.Clear()
            Call LoadList()
            Call FindNext()
        End If
    End Sub

    ''' <summary>
    ''' CR number is checked before job number, and the Yes/No prompt names both before anything is
    ''' deleted.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim objTradeNetMessage As New Global.QuareVel.UC.TradeNetMessage
        Dim strJobNumber As String
        Dim strCRNumber As String
        Dim strUserID As String
        Dim strMessageType As String

        strJobNumber = txtJobNumber.Text
        strCRNumber = txtCRNumber.Text
        strUserID = txtUserID.Text
        strMessageType = Me.mstrMessageType

        If strCRNumber = "" Then
            Dim result As DialogResult = MessageBox.Show("Please enter an CR Number.", "Delete Permit", MessageBoxButtons.OK)
        ElseIf strJobNumber = "" Then
            Dim result As DialogResult = MessageBox.Show("Please enter an Job Number.", "Delete Permit", MessageBoxButtons.OK)
        Else
            Dim result As DialogResult = MessageBox.Show("Do you want to delete the CR Number " & strCRNumber & " containing Job Number " & strJobNumber + "?", "Delete Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                ' With a row selected, its tag is the manager key, so the lookup does not depend
                ' on the text box values.
                If lvList.SelectedItems.Count > 0 Then
                    ' Deletes the stored message, then removes it from the manager and the list so
                    ' all three stay in step.
                    objTradeNetMessage = Me.mobjTradeNetMessageMgr.Item(lvList.SelectedItems(0).Tag)
                    objTradeNetMessage.Delete_By_Message_Type(strJobNumber, strCRNumber, strUserID, strMessageType)
                    Me.mobjTradeNetMessageMgr.Remove(lvList.SelectedItems(0).Tag)
                    lvList.SelectedItems(0).Remove()
                Else
                    ' Without a selection, the key is built from the text boxes, which must
                    ' exactly match an entry in the manager.
                    DisableSearchFunction()
                    objTradeNetMessage = Me.mobjTradeNetMessageMgr.Item(strJobNumber + strCRNumber + strUserID)
                    objTradeNetMessage.Delete_By_Message_Type(strJobNumber, strCRNumber, strUserID, strMessageType)
                    ' The key fields are copied back from the text boxes before building the key
                    ' for Remove, so the key matches the one used for the lookup.
                    objTradeNetMessage.JobNumber = strJobNumber
                    objTradeNetMessage.CRNumber = strCRNumber
                    objTradeNetMessage.UserID = strUserID
                    Me.mobjTradeNetMessageMgr.Remove(objTradeNetMessage.JobNumber + objTradeNetMessage.CRNumber + objTradeNetMessage.UserID)
                End If
            End If
        End If
        ' The job and CR boxes are cleared on every path, including after a failed check or a No
        ' answer.
        txtJobNumber.Text = ""
        txtCRNumber.Text = ""

    End Sub

    ''' <summary>
    ''' Copies the first selected row's job and CR numbers into the text boxes so btnDelete_Click
    ''' can use them.
    ''' </summary>
    Private Sub lvList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvList.SelectedIndexChanged
        Dim CountFirstCol As Integer = 0
        'If User will select an respective item in the list view then pass that job number and CR Number into textbox.
        For CountFirstCol = 0 To lvList.Items.Count - 1
            If lvList.Items(CountFirstCol).Selected Then
                txtJobNumber.Text = lvList.Items(CountFirstCol).SubItems(0).Text
                txtCRNumber.Text = lvList.Items(CountFirstCol).SubItems(1).Text
                Exit For
            End If
        Next

    End Sub
End Class
