' Lets the user edit a party trader's supplier-importer relationship and its supplier manufacturer
' code. The caller supplies the party trader object through the constructor or CodePartyTrader. It
' also supplies the relationship choices, as a DataTable and a string array, through the two
' write-only properties. Bind_Controls then resets the combo with those sources and copies both
' values from the object into the controls. Each control's Validated handler writes its trimmed
' text back to the object; if the setter fails, the error is shown and logged and is not raised
' again.
Imports CalnoRix.Windows.Control.Base
Public Class pnlSupplierManufacturer

    Inherits CalnoRix.Windows.Control.Base.PaneCaption


#Region "Member variables"

    ''' <summary>
    ''' Bind_Controls and both Validated handlers use this object without checking whether it has
    ''' been set.
    ''' </summary>
    Dim WithEvents mobjPartyTraderCode As TradEConnectUC.PartyTrader

    ''' <summary>
    ''' Both choice sources are handed to the combo as they are in Load_List_Choices, so they should
    ''' be assigned before Bind_Controls is called.
    ''' </summary>
    Dim mtblSupplierImporterRelationship As DataTable
    Dim mstrSupplierImporterRelationship() As String
#End Region

#Region "Constructors"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Sub New(ByRef objPartyTraderCode As TradEConnectUC.PartyTrader)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjPartyTraderCode = objPartyTraderCode
    End Sub

#End Region

#Region "Objects Properties"
    Public Property CodePartyTrader() As TradEConnectUC.PartyTrader
        Get
            Return mobjPartyTraderCode
        End Get
        Set(ByVal Value As TradEConnectUC.PartyTrader)
            mobjPartyTraderCode = Value
        End Set
    End Property
#End Region

#Region "Combo main variables get and set functions"

    WriteOnly Property SupplierImporterRelationshipDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblSupplierImporterRelationship = Value
        End Set
    End Property
    WriteOnly Property SupplierImporterRelationshipDataString() As String()
        Set(ByVal Value As String())
            mstrSupplierImporterRelationship = Value
        End Set
    End Property

#End Region

    Private Sub GeneralInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region "Methods"

    Private Sub Load_List_Choices()
        Try

            ' The selection is cleared before the items, so no old choice is left showing. The
            ' items are not added here: the combo is only given the loading mode and the two
            ' sources.
            Me.cmbSupplierImporterRelationship.SelectedIndex = -1
            Me.cmbSupplierImporterRelationship.Items.Clear()
            Me.cmbSupplierImporterRelationship.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.SuRichiesta
            Me.cmbSupplierImporterRelationship.SourceDataString = mstrSupplierImporterRelationship
            Me.cmbSupplierImporterRelationship.SourceDataTable = mtblSupplierImporterRelationship
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()

        Try

            Load_List_Choices()


            With mobjPartyTraderCode
                ' This runs after Load_List_Choices has reset the combo, so the stored
                ' relationship text is set on a combo that already has its sources.
                Me.cmbSupplierImporterRelationship.Text = .SupplierImporterRelationship
                Me.txtSupplierManufacturerCode.Text = .SupplierManufacturerCode
            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Event handlers"
Private Sub cmbSupplierImporterRelationship_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSupplierImporterRelationship.Validated
        Dim objComboBox As CalnoRixComboBox = sender

        Try
            ' The combo's text is stored rather than a selected item, trimmed at both ends, so "
            ' AB " is saved as "AB".
            mobjPartyTraderCode.SupplierImporterRelationship = Trim(objComboBox.Text)
        Catch ex As Exception
            MessageBox.Show("Supplier Importer Relationship Code: " & ex.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtSupplierManufacturerCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSupplierManufacturerCode.Validated
        Dim objTextBox As TextBox = sender

        Try
            ' Errors are handled the same way as for the relationship combo: a message box, a
            ' local log for administrators, then the error database.
            mobjPartyTraderCode.SupplierManufacturerCode = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Supplier Manufacturer Code: " & ex.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

End Class
