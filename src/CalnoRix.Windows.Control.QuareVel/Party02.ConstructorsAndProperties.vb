Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports QuareVel.Business.Rules

Partial Public Class Party02 : Inherits PaneCaption

#Region "Controls"
#End Region

#Region "Member Variables"
    ''' <summary>
    ''' Declared WithEvents so handlers can use Handles on this field. Each new assignment unhooks
    ''' those handlers from the old object and hooks them to the new one.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
#End Region

#Region "Constructors"
    ''' <summary>
    ''' The Windows Forms designer needs a parameterless constructor. This one leaves the header and
    ''' parties unset.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' objParties is passed ByRef, but it is never reassigned here, so the caller's variable is
    ''' left as it was.
    ''' </summary>
    Public Sub New(ByVal objHeader As Header, ByRef objParties As Parties)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        mobjHeader = objHeader
        mobjParties = objParties
        ' Both fields are assigned before GetParty runs. The parameterless constructor skips this
        ' call, so no parties are read there.
        Call GetParty(mobjParties)
    End Sub
#End Region

#Region "Properties"
    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property
    ''' <summary>
    '''  This property is to assign Permit Transport collection to this class.
    ''' </summary>
    Public WriteOnly Property PermitTransports() As Transports
        Set(ByVal Value As Transports)
            'It is to assign Permit Transport collection to this class.
            mobjTransports = Value
        End Set
    End Property
    ''' <summary>
    '''  This property is to assign Permit Cargo collection to this class.
    ''' </summary>
    Public WriteOnly Property PermitCargo() As Cargo
        Set(ByVal Value As Cargo)
            'It is to assign Permit Cargo collection to this class.
            mobjCargo = Value
        End Set
    End Property
    ''' <summary>
    ''' These read-only properties return whatever party record the field holds at the time of the
    ''' call.
    ''' </summary>
    Public ReadOnly Property PermitPartyOutCarrier() As Party
        Get
            Return mobjPartyOutCarrier
        End Get
    End Property
    Public ReadOnly Property PermitPartyExporter() As Party
        Get
            Return mobjPartyExporter
        End Get
    End Property
    Public ReadOnly Property PermitPartyConsignee() As Party
        Get
            Return mobjPartyConsignee
        End Get
    End Property
    Public ReadOnly Property PermitPartyUltimateConsignee() As Party
        Get
            Return mobjPartyUltimateConsignee
        End Get
    End Property
    Public Property PermitParties() As Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Parties)
            ' This only stores the reference. Unlike the constructor, it does not call GetParty,
            ' so the lookups and text boxes are not refilled from the new value.
            mobjParties = Value
        End Set
    End Property

    ''' <summary>
    '''   This property is to assign data table and will be filled in the UC.
    ''' </summary>
    Public WriteOnly Property PartyDataTable() As DataTable
        Set(ByVal value As DataTable)
            ' The table is only kept. Nothing in this setter binds it to a control.
            mtblParty = value
        End Set
    End Property

    ''' <summary>
    '''   This property is to assign short code value for the combobox for autocomplete
    ''' </summary>
    Public WriteOnly Property PartyShortCodeDataString() As String()
        Set(ByVal value As String())
            ' The array is only stored here. This setter does not load it into any combobox.
            mastrPartyShortCode = value
        End Set
    End Property

    ''' <summary>
    '''   This property is to assign CR number value for the combobox for autocomplete
    ''' </summary>
    Public WriteOnly Property PartyCRNumberDataString() As String()
        Set(ByVal value As String())
            ' The array is only stored here. This setter does not load it into any combobox.
            mastrPartyCRNumber = value
        End Set
    End Property

    ''' <summary>
    '''   This property is to assign Name1 value for the combobox for autocomplete
    ''' </summary>
    Public WriteOnly Property PartyNameDataString() As String()
        Set(ByVal Value As String())
            ' The array is only stored here. This setter does not load it into any combobox.
            mastrPartyName = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            ' Swapping the object moves any Handles-bound event handlers to the new instance.
            mobjDeclarationField = value
        End Set
    End Property
#End Region

#Region "Form Event Handlers"
    Private Sub Party02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
#End Region

End Class
