Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
''' One Outward declaration with its update (amendment or cancellation) and permit records, kept
''' under one set of keys, as InPaymentUpdatePermit and TranshipmentMovementUpdatePermit keep theirs.
''' </summary>
Public Class OutwardUpdatePermit

    Private mobjOutward As New Outward
    Private mobjUpdate As New Update
    Private mobjPermit As New Permit

    Public ReadOnly Property Outward() As Outward
        Get
            Return mobjOutward
        End Get
    End Property

    Public ReadOnly Property UpdateOutward() As Update
        Get
            Return mobjUpdate
        End Get
    End Property

    Public ReadOnly Property Permit() As Permit
        Get
            Return mobjPermit
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            Return mobjOutward.HeaderJobNumber
        End Get
    End Property

    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            Return mobjPermit.PermitNumber
        End Get
    End Property

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjOutward.LoadRecord(strJobNumber, strCRNumber, strUserID)
        LoadUpdateAndPermit(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' The message type selects the declaration only; update and permit are keyed without it.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        mobjOutward.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)
        LoadUpdateAndPermit(strJobNumber, strCRNumber, strUserID)
    End Sub

    Private Sub LoadUpdateAndPermit(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

        mobjPermit.JobNumber = strJobNumber
        mobjPermit.CRNumber = strCRNumber
        mobjPermit.UserID = strUserID
        mobjPermit.LoadRecord()
    End Sub

    ''' <summary>
    ''' Deletes by the TradeNetMessage keys of the loaded declaration.
    ''' </summary>
    Public Sub Delete()
        Dim objOutwardUpdatePermit As IOutwardUpdatePermit = New OutwardUpdatePermitDC
        With mobjOutward.TradeNetMessage
            objOutwardUpdatePermit.Delete(.JobNumber, .CRNumber, .UserID, .MessageType)
        End With
    End Sub

End Class
