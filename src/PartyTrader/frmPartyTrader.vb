Option Explicit On 

Imports TradEConnectUC
Imports TradEConnectDC
Imports System.IO

Public Class frmPartyTrader : Inherits CalnoRix.Windows.Control.Base.frmEditBase
    Protected dsPartyTrader As System.Data.DataSet
    ''' <summary>
    ''' Each data access object reads one lookup XML file from the directory returned by
    ''' getXMLDirectory; the paths are set in the constructor and read in Load.
    ''' </summary>
    Protected daTitle, daNationality, daRelationship, daBankGuaranteeFrom As CalnoRix.Utilities.CalnoRixDataAccess

    ''' <summary>
    ''' Declared WithEvents so mobjPartyTrader_BrokenRule can enable or disable OK as the object's
    ''' rules change.
    ''' </summary>
    Private WithEvents mobjPartyTrader As TradEConnectUC.PartyTrader

#Region " Windows Form Designer generated code "

    Public Sub New(ByRef objPartyTrader As TradEConnectUC.PartyTrader)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        mobjPartyTrader = objPartyTrader

        ' The button starts in the object's current validity state, because BrokenRule only fires
        ' on later changes.
        If Not mobjPartyTrader.IsValid Then
            btnOK.Enabled = False
        End If

        'Set-up data access class
        daTitle = New CalnoRix.Utilities.CalnoRixDataAccess
        daTitle.XMLFileName = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory & "TitlePerson.xml"

        daNationality = New CalnoRix.Utilities.CalnoRixDataAccess
        daNationality.XMLFileName = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory & "Nationality.xml"

        daRelationship = New CalnoRix.Utilities.CalnoRixDataAccess
        daRelationship.XMLFileName = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory & "SupplierImporterRelationship.xml"

        daBankGuaranteeFrom = New CalnoRix.Utilities.CalnoRixDataAccess
        daBankGuaranteeFrom.XMLFileName = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory & "BankGuaranteeFrom.xml"

        ' An empty short code means a new profile, so the box is left editable; btnOK_Click reads
        ' this Enabled flag to choose Save over Update.
        If Me.mobjPartyTrader.InhouseShortCode.Length = 0 Then
            Me.txtInhouseShortCode.Enabled = True
        Else
            Me.txtInhouseShortCode.Enabled = False
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Reset to False before Save and checked before the form closes after Save or Update.
    ''' </summary>
    Private mblnErrors As Boolean = False

    ''' <summary>
    ''' Each lookup DataSet's first table goes to a panel together with a two-item array naming its
    ''' code and description columns, and the panel's Bind_Controls runs only after those properties
    ''' are set. An error in any step skips the remaining panels and goes to the single Catch.
    ''' </summary>
    Private Sub frmPartyTrader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "UEN Party/Trader Profile"

        Try
            Dim dsNationality As System.Data.DataSet
            Dim dsTitle As System.Data.DataSet
            Dim dsSupplierImporterRelationship As System.Data.DataSet
            Dim dsBankGuaranteeFrom As System.Data.DataSet

            Dim dtNationality As System.Data.DataTable
            Dim dtTitle As System.Data.DataTable
            Dim dtSupplierImporterRelationship As System.Data.DataTable
            Dim dtBankGuaranteeFrom As System.Data.DataTable

            Dim sNationality() As String
            Dim sTitle() As String
            Dim sSupplierImporterRelationship() As String
            Dim sBankGuaranteeFrom() As String

            ' The Get helpers rethrow, so a missing or unreadable XML file ends here in the Catch
            ' below.
            dsTitle = GetTitleData()
            dtTitle = dsTitle.Tables(0)
            sTitle = New String(1) {"Code", "Description"}

            dsNationality = GetNationalityData()
            dtNationality = dsNationality.Tables(0)
            sNationality = New String(1) {"Nationality_Code", "Nationality_Description"}

            dsSupplierImporterRelationship = GetRelationshipData()
            dtSupplierImporterRelationship = dsSupplierImporterRelationship.Tables(0)
            sSupplierImporterRelationship = New String(1) {"Code", "Description"}

            dsBankGuaranteeFrom = GetBankGuaranteeFromData()
            dtBankGuaranteeFrom = dsBankGuaranteeFrom.Tables(0)
            sBankGuaranteeFrom = New String(1) {"Code", "Description"}

            ' Bind the controls to the business data object
            BindToControls()

            ' The panel needs the business object and its lookup data before Bind_Controls, which
            ' binds its controls to them.
            Me.PnlCompanyInfo1.CodePartyTrader = mobjPartyTrader
            Me.PnlCompanyInfo1.BankGuaranteeFromDataTable = dtBankGuaranteeFrom
            Me.PnlCompanyInfo1.BankGuaranteeFromDataString = sBankGuaranteeFrom
            Me.PnlCompanyInfo1.Bind_Controls()
            Me.PnlCompanyInfo1.cmbCountryCode.Mandatory = True

            Me.PnlContactPerson1.CodePartyTrader = mobjPartyTrader
            Me.PnlContactPerson1.TitleDataTable = dtTitle
            Me.PnlContactPerson1.TitleDataString = sTitle
            Me.PnlContactPerson1.NationalityDataTable = dtNationality
            Me.PnlContactPerson1.NationalityDataString = sNationality
            Me.PnlContactPerson1.Bind_Controls()

            Me.PnlSupplierManufacturer1.CodePartyTrader = mobjPartyTrader
            Me.PnlSupplierManufacturer1.SupplierImporterRelationshipDataTable = dtSupplierImporterRelationship
            Me.PnlSupplierManufacturer1.SupplierImporterRelationshipDataString = sSupplierImporterRelationship
            Me.PnlSupplierManufacturer1.Bind_Controls()

            Me.PnlRemarks1.CodePartyTrader = mobjPartyTrader
            Me.PnlRemarks1.Bind_Controls()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            ' Every error is logged with ErrorDatabase, and an Administrator user also gets
            ' LogNoPrompt.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A missing required value keeps the form open with a warning. Otherwise, with the short code
    ''' box enabled, the new object is saved only if dirty, so an untouched profile just closes.
    ''' With the box disabled, the text box value is copied to the object and Update runs every
    ''' time.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            If Me.Required_Mandatory() = True Then
                MessageBox.Show("Please fill-in required field(s)", "Save - New Party/Trader Code", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                If Me.txtInhouseShortCode.Enabled = True Then
                    If mobjPartyTrader.IsDirty = True Then
                        mblnErrors = False
                        mobjPartyTrader.Save()
                    End If
                    If mblnErrors = False Then
                        Me.Close()
                    End If
                Else
                    ' Copies the text box value to the object again, because the Validated handler
                    ' may not have run for a box that is disabled.
                    mobjPartyTrader.InhouseShortCode = Me.txtInhouseShortCode.Text
                    mobjPartyTrader.Update()
                    If mblnErrors = False Then
                        Me.Close()
                    End If
                End If
            End If
        Catch eX As Exception
            MessageBox.Show("TradEConnect Error: " & eX.Message & ". Error has been logged")
            ErrorDatabase.LogException(eX)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' This helper and the three after it return the reader's DataSet and rethrow any error to
    ''' frmPartyTrader_Load.
    ''' </summary>
    Private Function GetTitleData() As System.Data.DataSet
        Try
            Return daTitle.GetData
        Catch eX As Exception
            Throw eX
        End Try
    End Function
    Private Function GetNationalityData() As System.Data.DataSet
        Try
            Return daNationality.GetData()
        Catch eX As Exception
            Throw eX
        End Try
    End Function
    Private Function GetRelationshipData() As System.Data.DataSet
        Try
            Return daRelationship.GetData()
        Catch eX As Exception
            Throw eX
        End Try
    End Function
    Private Function GetBankGuaranteeFromData() As System.Data.DataSet
        Try
            Return daBankGuaranteeFrom.GetData()
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Loads the short code into its box and marks it mandatory, while the panels bind the other
    ''' fields themselves.
    ''' </summary>
    Private Sub BindToControls()
        Dim Pt As TradEConnectUC.PartyTrader
        Try
            Pt = mobjPartyTrader
            Me.txtInhouseShortCode.Text = Pt.InhouseShortCode
            Me.txtInhouseShortCode.Mandatory = True
            Pt = Nothing
        Catch eX As Exception
            Throw eX
        End Try
    End Sub
    ''' <summary>
    ''' Writes the text to the business object when the box is validated. If the property setter
    ''' throws, its message is shown beside the box instead of being raised.
    ''' </summary>
    Private Sub txtInhouseShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInhouseShortCode.Validated
        Dim tb As TextBox = CType(sender, System.Windows.Forms.TextBox)

        Try
            mobjPartyTrader.InhouseShortCode = tb.Text
            Me.erpMain.SetError(tb, "")

        Catch eX As Exception
            ' The error is cleared first so the provider shows only the newest message.
            Me.erpMain.SetError(tb, "")
            Me.erpMain.SetError(tb, eX.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This handler and the next two switch the tab control to the following page when focus leaves
    ''' each txtNextTab box, chaining Contact Person, Supplier/Manufacturer and Remarks in that
    ''' order.
    ''' </summary>
    Private Sub txtNextTab1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNextTab1.LostFocus
        tabPartyTrader.SelectTab(tpgContactPerson)
    End Sub
    Private Sub txtNextTab2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNextTab2.LostFocus
        tabPartyTrader.SelectTab(tpgSupplierManufacturerInfo)
    End Sub
    Private Sub txtNextTab3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNextTab3.LostFocus
        tabPartyTrader.SelectTab(tpgRemarks)
    End Sub
    ''' <summary>
    ''' Navigate with newWindow set to True opens the file in a separate browser window, so this
    ''' control is never placed on the form.
    ''' </summary>
    Private Sub OpenFilenBrower(ByVal sFileName As String)
        Dim objBrowse As New System.Windows.Forms.WebBrowser
        objBrowse.Navigate(sFileName, True)
        objBrowse = Nothing
    End Sub
    ''' <summary>
    ''' The path is built from getHTMLDirectory. If the file is missing, the message names the
    ''' folder where it should be, and any exception while opening it is ignored.
    ''' </summary>
    Private Sub lblGuide_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblGuide.MouseClick
        Dim sFileName As String
        sFileName = CalnoRix.Utilities.CalnoRixRegReader.getHTMLDirectory & "PartyFieldLengthGuide.htm"
        Try
            If System.IO.File.Exists(sFileName) = True Then
                OpenFilenBrower(sFileName)
            Else
                MessageBox.Show("File not found. Make sure " & CalnoRix.Utilities.CalnoRixRegReader.getHTMLDirectory & "PartyFieldLengthGuide.htm exists in the location shown.", "File Not Found")
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub lblGuide_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGuide.MouseHover
        ' A new ToolTip replaces ToolTip1 on each hover, and lblGuide_MouseLeave deactivates and
        ' disposes it, so each hover starts fresh.
        ToolTip1 = New ToolTip()
        ToolTip1.Active = True
        ToolTip1.AutomaticDelay = 0
        ToolTip1.AutoPopDelay = 0
        ToolTip1.IsBalloon = True
        ToolTip1.UseFading = True
        ToolTip1.UseAnimation = True
        ToolTip1.ShowAlways = True
        ToolTip1.StripAmpersands = True
        ToolTip1.ToolTipIcon = ToolTipIcon.Info
        ToolTip1.ToolTipTitle = "Field Length Info:"
        ToolTip1.SetToolTip(Me.lblGuide, "Please click for more details.")
    End Sub

    Private Sub lblGuide_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGuide.MouseLeave
        ToolTip1.Active = False
        ToolTip1.Dispose()
    End Sub

#Region "Control Event Handling - mobjPartyTrader_BrokenRule"
    ''' <summary>
    ''' The object raises this with True while any rule is broken, which keeps OK disabled until the
    ''' data is valid.
    ''' </summary>
    Private Sub mobjPartyTrader_BrokenRule(ByVal IsBroken As Boolean) Handles mobjPartyTrader.BrokenRule
        If IsBroken = True Then
            Me.btnOK.Enabled = False
        Else
            Me.btnOK.Enabled = True
        End If
    End Sub
#End Region

#Region " Control Level Validation - Required_Mandatory"
    ''' <summary>
    ''' Returns True when any of the four required values is empty after trimming, so True means
    ''' something is missing. For example, a CompanyCRNumber of "  " trims to "", its length is 0,
    ''' and btnOK_Click shows the warning without saving.
    ''' </summary>
    Private Function Required_Mandatory() As Boolean
        Dim bytErrorCount As Boolean = False
        If Len(mobjPartyTrader.InhouseShortCode.Trim()) = 0 Or _
                Len(mobjPartyTrader.CompanyCRNumber.Trim()) = 0 Or _
                Len(mobjPartyTrader.CompanyName1.Trim()) = 0 Or _
                Len(mobjPartyTrader.CountryCode.Trim()) = 0 Then
            bytErrorCount = True
        End If
        Return bytErrorCount
    End Function
#End Region

End Class
