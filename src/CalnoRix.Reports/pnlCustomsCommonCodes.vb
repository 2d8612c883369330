''' <summary>
''' A panel that shows and edits report search criteria held in a CusComReportSearch object: a user
''' ID, a table name and a release date range. Bind_Controls copies the object's values into the
''' controls, and each control's Validated handler writes the edited value back to the same object.
''' The two combo boxes fill their lists only when dropped down, one from the dataset returned by
''' AccountDC.LoadProxy and one from an XML file in the directory read when the panel is created.
''' MinDate stands for "no date" in the search object and is turned into an empty picker value and
''' back. The search object must be set, by the second constructor or MyReportSearch, before
''' Bind_Controls or any handler runs.
''' </summary>
Public Class pnlCustomsCommonCodes


#Region " Private Variables "

    Private WithEvents mobjReportSearch As CusComReportSearch
    ''' <summary>
    ''' The directory is read once per panel instance; cmbCuscomTblName_DropDown appends the file
    ''' name to it with no separator added, so the value must already end with one.
    ''' </summary>
    Private mstrXMLPath As String = Utilities.CalnoRixRegReader.getXMLDirectory()

#End Region

#Region " Constructors / Destructors "

    ''' <summary>
    ''' This constructor leaves mobjReportSearch as Nothing, so MyReportSearch must be assigned
    ''' before Bind_Controls is called or any control event fires; otherwise every handler reports
    ''' and logs a null reference error.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' InitializeComponent runs before the search object is stored, so the controls exist for any
    ''' Bind_Controls call that follows.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As CusComReportSearch)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjReportSearch = objReportSearch

    End Sub


#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Setting a new object does not refresh the controls; call Bind_Controls afterwards to show
    ''' its values.
    ''' </summary>
    Public Property MyReportSearch() As CusComReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As CusComReportSearch)
            mobjReportSearch = Value
        End Set
    End Property

#End Region

#Region " Events "

    ''' <summary>
    ''' Nothing is bound on load; the controls show search values only after Bind_Controls is
    ''' called.
    ''' </summary>
    Private Sub pnlCustomsCommonCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#End Region


#Region " Public Functions "

    ''' <summary>
    ''' Unlike the control handlers, errors here go back to the caller. For example, if
    ''' ReleaseDateFrom is MinDate and ReleaseDateTo is a real date, the From picker is left empty
    ''' and the To picker shows the date.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            With mobjReportSearch
                cmbUserID.Text = .UserID
                cmbCuscomTblName.Text = .CUSCOMTableName
                If .ReleaseDateTo = Utilities.CalnoRixConstant.MinDate Then
                    dteReleaseTo.Value = DBNull.Value
                Else
                    dteReleaseTo.Value = .ReleaseDateTo
                End If
                If .ReleaseDateFrom = Utilities.CalnoRixConstant.MinDate Then
                    dteReleaseFrom.Value = DBNull.Value
                Else
                    dteReleaseFrom.Value = .ReleaseDateFrom
                End If
            End With
        Catch exc As Exception
            Throw exc
        End Try

    End Sub

#End Region

#Region " Control Events "

    Private Sub cmbUserID_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown
        Dim cmb As Windows.Control.Base.CalnoRixComboBox = CType(sender, Windows.Control.Base.CalnoRixComboBox)
        Dim objAccount As TradEConnectShared.Interfaces.IAccount

        Dim dsTemp As New DataSet
        Dim strArrayField() As String = New String() {"User_ID", "Name_1"}
        Dim dtImports As New DataTable

        Try

            ' Text typed before the list opens is saved first. Blank or whitespace-only text
            ' leaves the stored user ID unchanged.
            If Len(cmb.Text.Trim) <> 0 Then
                mobjReportSearch.UserID = cmb.Text
            End If

            ' The account object is used only for this load. The first table of the returned
            ' dataset becomes the list source.
            objAccount = New TradEConnectDC.AccountDC
            dsTemp = objAccount.LoadProxy()
            objAccount = Nothing
            dtImports = dsTemp.Tables(0)

            ' The selection is reset and the old items are cleared before rebinding, so each
            ' drop-down reloads the list instead of adding to it. The User_ID and Name_1 column
            ' names are passed to the combo box together with the table.
            cmbUserID.SelectedIndex = -1
            cmbUserID.Items.Clear()
            cmbUserID.LoadingType = Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbUserID.SourceDataString = strArrayField
            cmbUserID.SourceDataTable = dtImports
            cmbUserID.Invalidate()

        Catch exc As Exception
            ' The error is shown to the user, logged locally only for administrators, and logged
            ' to the error database; it is not rethrown, so the panel stays usable.
            MessageBox.Show("Error at cmbUserID_DropDown: " & exc.Message & ". Error has been logged", "CUSCOM Message Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc)
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try

    End Sub

    Private Sub cmbUserID_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated
        Dim cmb As Windows.Control.Base.CalnoRixComboBox = CType(sender, Windows.Control.Base.CalnoRixComboBox)
        Try

            ' Unlike the drop-down, this stores the text even when it is empty, so clearing the
            ' box clears the stored user ID. The text is stored without trimming.
            mobjReportSearch.UserID = cmb.Text

        Catch exc As Exception
            MessageBox.Show("Error at cmbUserID_Validated: " & exc.Message & ". Error has been logged", "CUSCOM Message Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc)
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    Private Sub cmbCuscomTblName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCuscomTblName.DropDown

        Dim objDataAccess As New Utilities.CalnoRixDataAccess
        Dim cmbTemp As Windows.Control.Base.CalnoRixComboBox = CType(sender, Windows.Control.Base.CalnoRixComboBox)
        Dim dsTemp As New DataSet
        Dim dtImports As New DataTable
        Dim strArrayField() As String

        Try

            ' Same rule as the user ID list: non-blank typed text is saved before the list is
            ' reloaded.
            If Len(cmbTemp.Text.Trim) <> 0 Then
                mobjReportSearch.CUSCOMTableName = cmbTemp.Text
            End If

            ' With a directory such as "C:\Data\", the file read is "C:\Data\CUSCOMTableName.xml".
            objDataAccess.XMLFileName = Me.mstrXMLPath & "CUSCOMTableName.xml"
            dsTemp = objDataAccess.GetData()
            dtImports = dsTemp.Tables(0)

            ' The first table of the XML data must have Table and Description columns for the
            ' combo box to use.
            strArrayField = New String() {"Table", "Description"}

            cmbCuscomTblName.SelectedIndex = -1
            cmbCuscomTblName.Items.Clear()
            cmbCuscomTblName.LoadingType = Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbCuscomTblName.SourceDataString = strArrayField
            cmbCuscomTblName.SourceDataTable = dtImports
            cmbCuscomTblName.Invalidate()

        Catch exc As Exception
            MessageBox.Show("Error at cmbCuscomTblName_DropDown: " & exc.Message & ". Error has been logged", "CUSCOM Message Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc)
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try


    End Sub

    Private Sub cmbCuscomTblName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCuscomTblName.Validated
        Dim cmb As Windows.Control.Base.CalnoRixComboBox = CType(sender, Windows.Control.Base.CalnoRixComboBox)
        Try

            ' The text is trimmed, so a value of "  X " is stored as "X", and whitespace-only text
            ' becomes an empty name.
            mobjReportSearch.CUSCOMTableName = Trim(cmb.Text)

        Catch exc As Exception
            MessageBox.Show("Error at cmbCuscomTblName_Validated: " & exc.Message & ". Error has been logged", "CUSCOM Message Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc)
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    Private Sub dteReleaseTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dteReleaseTo.Validated
        Dim dte As Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try

            ' An empty picker is stored as MinDate, the same marker Bind_Controls turns back into
            ' an empty picker, so "no date" keeps its meaning in both directions.
            If Not dte.Value Is Nothing Then
                mobjReportSearch.ReleaseDateTo = CType(dte.Value, Date)
            Else
                mobjReportSearch.ReleaseDateTo = Utilities.CalnoRixConstant.MinDate
            End If


        Catch exc As Exception
            MessageBox.Show("Error at dteReleaseTo_Validated: " & exc.Message & ". Error has been logged", "CUSCOM Message Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc)
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    Private Sub dteReleaseFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dteReleaseFrom.Validated
        Dim dte As Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try

            ' This follows the same rule for the lower bound: a cleared From picker stores
            ' MinDate.
            If Not dte.Value Is Nothing Then
                mobjReportSearch.ReleaseDateFrom = CType(dte.Value, Date)
            Else
                mobjReportSearch.ReleaseDateFrom = Utilities.CalnoRixConstant.MinDate
            End If


        Catch exc As Exception
            MessageBox.Show("Error at dteReleaseFrom_Validated: " & exc.Message & ". Error has been logged", "CUSCOM Message Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc)
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

#End Region

End Class
