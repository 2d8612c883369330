Imports CalnoRix.Utilities
Imports TradEConnectUC

''' <summary>
''' The explorer behind the main window's "Create New" picture: it lists the declaration types, and
''' choosing one opens a new declaration of that type under a newly issued job number, as the
''' main window's New Declaration menu does.
''' </summary>
Partial Public Class frmDeclarationEntryExplorer
    Inherits System.Windows.Forms.Form

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrAccountType As String
    Private mobjAccount As Account

    Public Sub New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayAccountType() As String
        Set(ByVal Value As String)
            mstrAccountType = Value
        End Set
    End Property

    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tviewDeclaration.Nodes.Clear()
        Dim tvnRoot As TreeNode = tviewDeclaration.Nodes.Add("Create New Declaration")
        tvnRoot.Nodes.Add("IPTDEC - In Payment Declaration")
        tvnRoot.Nodes.Add("INPDEC - In Non Payment Declaration")
        tvnRoot.Nodes.Add("OUTDEC - Outward Declaration")
        tvnRoot.Nodes.Add("TNPDEC - Transhipment/Movement Declaration")
        tvnRoot.Nodes.Add("COODEC - Stand-alone Certificate of Origin Declaration")
        tviewDeclaration.ExpandAll()
    End Sub

    Private Sub tviewDeclaration_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tviewDeclaration.NodeMouseDoubleClick
        CreateDeclaration(e.Node)
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        CreateDeclaration(tviewDeclaration.SelectedNode)
    End Sub

    ''' <summary>
    ''' Issues the next job number of the account's sequence range and opens the chosen type's
    ''' declaration form on it as a new record. The audit entry is written before the form shows.
    ''' </summary>
    Public Sub CreateDeclaration(ByVal tvnType As TreeNode)
        Dim frmDeclaration As Object
        Dim strMessageType As String
        Dim strJobNumber As String
        Try
            If tvnType Is Nothing OrElse tvnType.Parent Is Nothing Then Exit Sub
            strMessageType = tvnType.Text.Substring(0, 6)

            If mobjAccount Is Nothing Then
                mobjAccount = New Account()
                mobjAccount.CRNumber = mstrCRNumber
                mobjAccount.UserID = mstrUserID
                mobjAccount.LoadRecord()
            End If
            If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                Throw New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
            End If
            strJobNumber = CreateNewJobNumber()

            Select Case strMessageType
                Case "IPTDEC"
                    Dim objDeclaration As New QuareVel.UC.InPayment(strJobNumber, mstrCRNumber, mstrUserID)
                    objDeclaration.TradeNetMessage.MessageType = strMessageType
                    objDeclaration.Header.MessageType = strMessageType
                    frmDeclaration = New QuareVel.InPayment.frmInPaymentDeclaration(objDeclaration)
                Case "INPDEC"
                    Dim objDeclaration As New QuareVel.UC.InNonPayment(strJobNumber, mstrCRNumber, mstrUserID)
                    objDeclaration.TradeNetMessage.MessageType = strMessageType
                    objDeclaration.Header.MessageType = strMessageType
                    frmDeclaration = New QuareVel.InNonPayment.frmInNonPaymentDeclaration(objDeclaration)
                Case "OUTDEC"
                    Dim objDeclaration As New QuareVel.UC.Outward(strJobNumber, mstrCRNumber, mstrUserID)
                    objDeclaration.TradeNetMessage.MessageType = strMessageType
                    objDeclaration.Header.MessageType = strMessageType
                    frmDeclaration = New QuareVel.Outward.frmOutwardDeclaration(objDeclaration)
                Case "TNPDEC"
                    Dim objDeclaration As New QuareVel.UC.TranshipmentMovement(strJobNumber, mstrCRNumber, mstrUserID)
                    objDeclaration.TradeNetMessage.MessageType = strMessageType
                    objDeclaration.Header.MessageType = strMessageType
                    frmDeclaration = New QuareVel.TranshipmentMovement.frmTranshipmentMovementDeclaration(objDeclaration)
                Case Else
                    Dim objDeclaration As New QuareVel.UC.CertificateOfOrigin(strJobNumber, mstrCRNumber, mstrUserID)
                    objDeclaration.TradeNetMessage.MessageType = strMessageType
                    objDeclaration.Header.MessageType = strMessageType
                    frmDeclaration = New QuareVel.CertificateOfOrigin.frmCertificateOfOriginDeclaration(objDeclaration)
            End Select

            frmDeclaration.RecordType = "New"
            frmDeclaration.CRNumber = mstrCRNumber
            frmDeclaration.UserID = mstrUserID
            frmDeclaration.MailboxID = mstrMailboxID
            frmDeclaration.Bind_Controls()

            Dim objReports As New CalnoRix.Reports.Reports()
            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, strMessageType, "Created New " & strMessageType & " Declaration : " & strJobNumber)

            frmDeclaration.ShowDialog()
            frmDeclaration.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Create New Declaration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
    Private Function CreateNewJobNumber() As String
        Return New SequenceNumber(mstrCRNumber, mobjAccount.MailboxTypeForSequence).NextJobNumber()
    End Function

End Class
