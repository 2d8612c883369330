' Wires a caption pane for party details into the rest of a declaration. The constructors and the
' write-only properties hand it the header, cargo, transports, parties, items, party lookup data
' and a declaration field. The read-only properties expose the out-carrier, exporter and consignee
' parties. When the control loads, its list choices are filled, and any failure there is shown to
' the user and logged instead of being thrown.
Option Explicit On

Imports QuareVel.Business.Rules
Imports TradEConnectUC
Imports TradEConnectShared
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System

Partial Public Class Party02A
    Inherits PaneCaption

#Region " Class variables "
    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in the class follow whichever declaration field
    ''' is assigned; it stays Nothing until the DeclarationField property is set.
    ''' </summary>
    Dim WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mbolListLoaded As Boolean = False
#End Region

#Region " Class constructor "
''' <summary>
''' The designer constructor only builds the controls and leaves the header, parties and other
''' collaborators unset, so callers supply them through the Permit properties.
''' </summary>
Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

End Sub

Public Sub New(ByVal objHeader As Global.QuareVel.UC.Header, ByRef objParties As Global.QuareVel.UC.Parties, ByRef objIPartyTrader As TradEConnectUC.PartyTrader)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    Me.mobjHeader = objHeader
    Me.mobjParties = objParties
    ' This runs after InitializeComponent and after both fields are assigned, so GetParty works
    ' against the supplied parties and the controls that were just built.
    GetParty(Me.mobjParties)
End Sub
#End Region

#Region " Control Methods  "
    ''' <summary>
    ''' Load is raised when the control is first shown, so list data set through the properties
    ''' before then is available to Load_List_Choices.
    ''' </summary>
    Private Sub Party02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Load_List_Choices()
        Catch ex As System.Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message() & ". Error has been logged")
            ' The prompt-free log is written only for administrators, while the error database log
            ' on the next line runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region " Class Properties "
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

    Public WriteOnly Property PermitTransports() As Global.QuareVel.UC.Transports
        Set(ByVal Value As Global.QuareVel.UC.Transports)
            mobjTransports = Value
        End Set
    End Property


    Public WriteOnly Property PermitParties() As Global.QuareVel.UC.Parties
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property


    Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property

    ''' <summary>
    ''' These three getters return whatever the class has stored, which is Nothing until it is
    ''' assigned.
    ''' </summary>
    Public ReadOnly Property PermitPartyOutCarrier() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyOutCarrier
        End Get
    End Property

    Public ReadOnly Property PermitPartyExporter() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyExporter
        End Get
    End Property

    Public ReadOnly Property PermitPartyConsignee() As Global.QuareVel.UC.Party
        Get
            Return mobjPartyConsignee
        End Get
    End Property

    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal Value As DataTable)
            Me.mtblParty = Value
        End Set
    End Property
    ''' <summary>
    ''' The short code, CR number and name arrays are stored as given, and these setters do not
    ''' check that they match in length.
    ''' </summary>
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal value As String())
            Me.mastrPartyShortCode = value
        End Set
    End Property
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal value As String())
            Me.mastrPartyCRNumber = value
        End Set
    End Property
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal value As String())
            Me.mastrPartyName = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning here rebinds the WithEvents field, so Handles-based handlers stop receiving events
    ''' from the previous declaration field and start receiving them from the new one.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            Me.mobjDeclarationField = value
        End Set
    End Property

#End Region
End Class
