Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports QuareVel.UC

''' <summary>
''' The opening of the In Payment update (amendment) form: the update object it edits, the user
''' and record type the caller sets before Bind_Controls, and the tabs bound as they are chosen.
''' Tab 0 is the amendment, tabs 1 to 8 the declaration's sections.
''' </summary>
Partial Public Class frmInPaymentUpdate

    Public Sub New(ByRef objInPaymentUpdate As UC.InPaymentUpdate)
        InitializeComponent()
        mobjInPaymentUpdate = objInPaymentUpdate
    End Sub

    ''' <summary>
    ''' "New" saves the update as a new record, "Edit" updates the one it was loaded from.
    ''' </summary>
    Public WriteOnly Property RecordType() As String
        Set(ByVal value As String)
            mstrRecordType = value
        End Set
    End Property

    Public WriteOnly Property CRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property UserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property MailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    ''' <summary>
    ''' The job number of the permit being amended, shown by the amendment section.
    ''' </summary>
    Public Property JobNumberRef() As String
        Get
            Return mstrJobNumberRef
        End Get
        Set(ByVal value As String)
            mstrJobNumberRef = value
        End Set
    End Property

    ''' <summary>
    ''' Called by the opener once the properties are set; binds the amendment tab, which shows
    ''' first.
    ''' </summary>
    Public Sub Bind_Controls()
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory()
        mobjDeclarationField = New DeclarationField
        mobjDeclarationFieldChanged = New DeclarationFieldChanged
        mobjCalculator = New CalnoRix.Windows.Control.QuareVel.Calculator

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
        mobjInPaymentUpdate.InPayment.TradeNetMessage.DateCreated = Date.Now
        mobjInPaymentUpdate.InPayment.Header.DeclarantID = tsStatusMailboxID.Text

        tabInPaymentUpdate.SelectTab(0)
        DoMainTab(0)
        ChangeState_MenuItem("&Save", mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator)
    End Sub

    ''' <summary>
    ''' Closing validates the focused control only, as on Windows (FocusedValidation).
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return CalnoRix.Windows.Control.Base.ValidateFocusedChild(Me, Function() MyBase.ValidateChildren())
    End Function

    Private Sub DoMainTab(ByVal iMainTab As Integer)
        With mobjInPaymentUpdate.InPayment
            Select Case iMainTab
                Case 0
                    AmendmentInitialize(mobjInPaymentUpdate.InPaymentUpdate, .Header, mobjInPaymentUpdate.InPaymentUpdate.Amendment, mobjInPaymentUpdate.InPaymentUpdate.Amendment.AmendmentReasonsS)
                Case 1
                    HeaderInitialize(.Header, .Cargo, .Items, .HeaderCustomsProcedureCodes)
                Case 2
                    CargoInitialize(.Cargo, .CargoTransportEquipments, .Header, .Items)
                Case 3
                    TransportInitialize(.Transports, .Header, .Parties, .Cargo)
                Case 4
                    PartyInitialize(.Parties, .Header, .Transports)
                Case 5
                    DocumentsInitialize(.Header, .Licences, .SupportingDocRefs)
                Case 6
                    InvoicesInitialize(.Invoices, .Header, .Cargo, .Items)
                Case 7
                    ItemsInitialize(.Items, .Header, .Cargo, .Transports, .Parties, .Invoices)
                Case 8
                    SummaryInitialize(.Summary, .Header, .HeaderRemarks, .Items, .Transports, .Cargo, .Invoices)
            End Select
        End With
    End Sub

End Class
