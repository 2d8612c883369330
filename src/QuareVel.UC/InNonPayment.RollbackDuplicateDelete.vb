Imports System.Data.SqlClient
Imports CalnoRixUtilities
Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase

#Region "DECLARATIONS"

#If False Then ' Left out: these section properties repeat those of InNonPayment.vb, which are kept (they also mark the object dirty).
#Region "Trade Net"

    ''' <summary>
    ''' Every section property may be Nothing; the duplicate step skips any section that is Nothing.
    ''' </summary>
    Private _tradeNetMessage As TradeNetMessage
    Public Property TradeNetMessage() As TradeNetMessage
        Get
            Return _tradeNetMessage
        End Get
        Set(value As TradeNetMessage)
            _tradeNetMessage = value
        End Set
    End Property

#End Region

#Region "Declaration"

    Private _header As Header
    Public Property Header() As Header
        Get
            Return _header
        End Get
        Set(value As Header)
            _header = value
        End Set
    End Property

    Private _headerRemarks As HeaderRemarksS
    Public Property HeaderRemarks() As HeaderRemarksS
        Get
            Return _headerRemarks
        End Get
        Set(value As HeaderRemarksS)
            _headerRemarks = value
        End Set
    End Property

    Private _headerCustomsProcedureCodes As HeaderCustomsProcedureCodes
    Public Property HeaderCustomsProcedureCodes() As HeaderCustomsProcedureCodes
        Get
            Return _headerCustomsProcedureCodes
        End Get
        Set(value As HeaderCustomsProcedureCodes)
            _headerCustomsProcedureCodes = value
        End Set
    End Property

    Private _cargo As Cargo
    Public Property Cargo() As Cargo
        Get
            Return _cargo
        End Get
        Set(value As Cargo)
            _cargo = value
        End Set
    End Property

    Private _cargotransportequipments As CargoTransportEquipments
    Public Property CargoTransportEquipments() As CargoTransportEquipments
        Get
            Return _cargotransportequipments
        End Get
        Set(value As CargoTransportEquipments)
            _cargotransportequipments = value
        End Set
    End Property

    Private _transports As Transports
    Public Property Transports() As Transports
        Get
            Return _transports
        End Get
        Set(value As Transports)
            _transports = value
        End Set
    End Property

    Private _parties As Parties
    Public Property Parties() As Parties
        Get
            Return _parties
        End Get
        Set(value As Parties)
            _parties = value
        End Set
    End Property

    Private _licences As Licences
    Public Property Licences() As Licences
        Get
            Return _licences
        End Get
        Set(value As Licences)
            _licences = value
        End Set
    End Property

    Private _supportingdocrefs As SupportingDocRefs
    Public Property SupportingDocRefs() As SupportingDocRefs
        Get
            Return _supportingdocrefs
        End Get
        Set(value As SupportingDocRefs)
            _supportingdocrefs = value
        End Set
    End Property

    Private _invoices As Invoices
    Public Property Invoices() As Invoices
        Get
            Return _invoices
        End Get
        Set(value As Invoices)
            _invoices = value
        End Set
    End Property

    Private _items As Items
    Public Property Items() As Items
        Get
            Return _items
        End Get
        Set(value As Items)
            _items = value
        End Set
    End Property

    Private _summary As Summary
    Public Property Summary() As Summary
        Get
            Return _summary
        End Get
        Set(value As Summary)
            _summary = value
        End Set
    End Property

#End Region
#End If

#End Region

#Region "PUBLIC PROCEDURES"

    ''' <summary>
    ''' Undoing edits reloads the stored declaration by job number, CR number and user, replacing
    ''' what is held in memory.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Me.LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' This overload also passes the message type through to the load.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Omitted CR numbers and user IDs default to empty strings, so those fields are cleared on
    ''' every section rather than kept.
    ''' </summary>
    Public Shadows Function DuplicateRecord(ByVal strJobNumber As String, Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "") As InNonPayment
        Dim objInNonPayment As New InNonPayment
        ' The returned object is this same instance, not a copy, so every restamp below changes
        ' the declaration the caller already holds.
        objInNonPayment = Me

        Dim intDeclarationCount As Integer = 0

        Dim intItemDescriptions As Integer = 0
        Dim intItemMarksAndNumbers As Integer = 0
        Dim intItemProduct As Integer = 0
        Dim intItemProductAdditional As Integer = 0

        With objInNonPayment
            If Not .TradeNetMessage Is Nothing Then
                .TradeNetMessage.CRNumber = strCRNumber
                .TradeNetMessage.UserID = strUserID
                .TradeNetMessage.JobNumber = strJobNumber
                ' The message type is forced to INPDEC only here and on the header; the other
                ' sections carry no message type to restamp.
                .TradeNetMessage.MessageType = "INPDEC"
            End If

            If Not .Header Is Nothing Then
                .Header.CRNumber = strCRNumber
                .Header.UserID = strUserID
                .Header.JobNumber = strJobNumber
                .Header.MessageType = "INPDEC"
                ' UCRDate takes the first 8 characters and UCRSequence the last 4, so job
                ' "ABCDEFGH1234" gives "ABCDEFGH" and "1234"; a shorter job number yields the
                ' whole string for each.
                .Header.UCRDate = Left(strJobNumber, 8)
                .Header.UCRSequence = Right(strJobNumber, 4)
                .Header.MessageReference = strJobNumber
            End If

            If Not .HeaderRemarks Is Nothing Then
                ' Each sectioned collection is restamped entry by entry; an empty collection runs
                ' no passes and a Nothing one is skipped.
                For intDeclarationCount = 0 To .HeaderRemarks.Count - 1
                    .HeaderRemarks(intDeclarationCount).CRNumber = strCRNumber
                    .HeaderRemarks(intDeclarationCount).UserID = strUserID
                    .HeaderRemarks(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .HeaderCustomsProcedureCodes Is Nothing Then
                For intDeclarationCount = 0 To .HeaderCustomsProcedureCodes.Count - 1
                    .HeaderCustomsProcedureCodes(intDeclarationCount).CRNumber = strCRNumber
                    .HeaderCustomsProcedureCodes(intDeclarationCount).UserID = strUserID
                    .HeaderCustomsProcedureCodes(intDeclarationCount).JobNumber = strJobNumber

                    ' Only the procedure code list is checked for Nothing; its processing code
                    ' list is read directly and must exist on every entry.
                    For seq As Integer = 0 To .HeaderCustomsProcedureCodes(intDeclarationCount).HeaderCustomsProcessingCodes.Count - 1
                        .HeaderCustomsProcedureCodes(intDeclarationCount).HeaderCustomsProcessingCodes(seq).CRNumber = strCRNumber
                        .HeaderCustomsProcedureCodes(intDeclarationCount).HeaderCustomsProcessingCodes(seq).UserID = strUserID
                        .HeaderCustomsProcedureCodes(intDeclarationCount).HeaderCustomsProcessingCodes(seq).JobNumber = strJobNumber
                    Next
                Next
            End If

            If Not .Cargo Is Nothing Then
                .Cargo.CRNumber = strCRNumber
                .Cargo.UserID = strUserID
                .Cargo.JobNumber = strJobNumber

                ' Packing codes 1, 2 and 4 become 5 and code 3 becomes 9; any other value,
                ' including an empty one, is left as it is.
                Select Case .Cargo.CargoPackingType
                    Case "1", "2", "4"
                        .Cargo.CargoPackingType = "5"
                    Case "3"
                        .Cargo.CargoPackingType = "9"
                End Select
            End If

            If Not .CargoTransportEquipments Is Nothing Then
                For intDeclarationCount = 0 To .CargoTransportEquipments.Count - 1
                    .CargoTransportEquipments(intDeclarationCount).CRNumber = strCRNumber
                    .CargoTransportEquipments(intDeclarationCount).UserID = strUserID
                    .CargoTransportEquipments(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .Transports Is Nothing Then
                For intDeclarationCount = 0 To .Transports.Count - 1
                    .Transports(intDeclarationCount).CRNumber = strCRNumber
                    .Transports(intDeclarationCount).UserID = strUserID
                    .Transports(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .Parties Is Nothing Then
                For intDeclarationCount = 0 To .Parties.Count - 1
                    .Parties(intDeclarationCount).CRNumber = strCRNumber
                    .Parties(intDeclarationCount).UserID = strUserID
                    .Parties(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .Licences Is Nothing Then
                For intDeclarationCount = 0 To .Licences.Count - 1
                    .Licences(intDeclarationCount).CRNumber = strCRNumber
                    .Licences(intDeclarationCount).UserID = strUserID
                    .Licences(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .SupportingDocRefs Is Nothing Then
                For intDeclarationCount = 0 To .SupportingDocRefs.Count - 1
                    .SupportingDocRefs(intDeclarationCount).CRNumber = strCRNumber
                    .SupportingDocRefs(intDeclarationCount).UserID = strUserID
                    .SupportingDocRefs(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .Invoices Is Nothing Then
                For intDeclarationCount = 0 To .Invoices.Count - 1
                    .Invoices(intDeclarationCount).CRNumber = strCRNumber
                    .Invoices(intDeclarationCount).UserID = strUserID
                    .Invoices(intDeclarationCount).JobNumber = strJobNumber
                Next
            End If

            If Not .Items Is Nothing Then
                For intDeclarationCount = 0 To .Items.Count - 1
                    .Items(intDeclarationCount).CRNumber = strCRNumber
                    .Items(intDeclarationCount).UserID = strUserID
                    .Items(intDeclarationCount).JobNumber = strJobNumber

                    ' Each item's descriptions, marks and numbers, and product lists are read
                    ' without a Nothing check, so every item must have all three present, even if
                    ' empty.
                    For intItemDescriptions = 0 To .Items(intDeclarationCount).ItemDescriptions.Count - 1
                        .Items(intDeclarationCount).ItemDescriptions(intItemDescriptions).CRNumber = strCRNumber
                        .Items(intDeclarationCount).ItemDescriptions(intItemDescriptions).UserID = strUserID
                        .Items(intDeclarationCount).ItemDescriptions(intItemDescriptions).JobNumber = strJobNumber
                    Next

                    For intItemMarksAndNumbers = 0 To .Items(intDeclarationCount).ItemMarksAndNumbers.Count - 1
                        .Items(intDeclarationCount).ItemMarksAndNumbers(intItemMarksAndNumbers).CRNumber = strCRNumber
                        .Items(intDeclarationCount).ItemMarksAndNumbers(intItemMarksAndNumbers).UserID = strUserID
                        .Items(intDeclarationCount).ItemMarksAndNumbers(intItemMarksAndNumbers).JobNumber = strJobNumber
                    Next

                    For intItemProduct = 0 To .Items(intDeclarationCount).ItemCASCProducts.Count - 1
                        .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).CRNumber = strCRNumber
                        .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).UserID = strUserID
                        .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).JobNumber = strJobNumber

                        ' Product additionals sit one level below products and need their own job,
                        ' CR number and user, or they would keep the old keys.
                        For intItemProductAdditional = 0 To .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).ItemCASCProductAdditionals.Count - 1
                            .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).ItemCASCProductAdditionals(intItemProductAdditional).CRNumber = strCRNumber
                            .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).ItemCASCProductAdditionals(intItemProductAdditional).UserID = strUserID
                            .Items(intDeclarationCount).ItemCASCProducts(intItemProduct).ItemCASCProductAdditionals(intItemProductAdditional).JobNumber = strJobNumber
                        Next
                    Next
                Next
            End If

            ' The summary is a single object like the header and cargo, so it is stamped directly
            ' instead of in a loop.
            If Not .Summary Is Nothing Then
                .Summary.CRNumber = strCRNumber
                .Summary.UserID = strUserID
                .Summary.JobNumber = strJobNumber
            End If
        End With

        Return objInNonPayment

    End Function

#End Region

    Public Sub Delete()
        Try
            Dim objDB As IInNonPayment
            objDB = New DC.InNonPaymentDC
            With Me
                ' Delete takes all four keys from the TradeNetMessage section, so that section
                ' must be set before calling.
                objDB.Delete(Me.TradeNetMessage.JobNumber, Me.TradeNetMessage.CRNumber, Me.TradeNetMessage.UserID, Me.TradeNetMessage.MessageType)
            End With
            objDB = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
