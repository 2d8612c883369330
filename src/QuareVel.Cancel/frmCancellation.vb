Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports TradEConnectUC.Logic
Imports TradEConnectUC
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Reports
Imports QuareVel.Business.Rules
Imports TradEConnectDC

Public Class frmCancellation
#Region "Global Variables"
    ''' <summary>
    ''' Read once, when the form is constructed. Every lookup file name below is joined directly
    ''' onto this path with no separator added, so the value must already end with whatever
    ''' separator the file names need.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Each typed constructor sets one of these fields and leaves the others Nothing. Every Select
    ''' Case on MessageType touches only the field for its own kind, so the constructor used and
    ''' MessageType must name the same kind.
    ''' </summary>
    Private mobjInPaymentUpdate As QuareVel.UC.InPaymentUpdate
    Private mobjInNonPaymentUpdate As QuareVel.UC.InNonPaymentUpdate
    Private mobjTranshipmentMovementUpdate As QuareVel.UC.TranshipmentMovementUpdate
    Private mobjOutwardUpdate As QuareVel.UC.OutwardUpdate
    Private mobjPartyDeclarant As QuareVel.UC.Party
    Private mobjUpdate As QuareVel.UC.Update

    ''' <summary>
    ''' Each lookup is held as a group: the data access object pointing at an XML file, the DataSet
    ''' it returns, the first table of that set, and the column-name array handed to the bound
    ''' control. Each member is created only while it is still Nothing, so a second initialization
    ''' reuses data already loaded instead of reading the file again.
    ''' </summary>
    Private mdaDeclarationType As CalnoRixDataAccess
    Private mdsDeclarationType As DataSet
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType As String()

    Private mdaIndicatorType As CalnoRixDataAccess
    Private mdsIndicatorType As DataSet
    Private mtblIndicatorType As DataTable
    Private mastrIndicatorType As String()

    Private mobjPermitNumber As IHeaderViewPermit
    Private mdaPermitNumber As CalnoRixDataAccess
    Private mdsPermitNumber As DataSet
    Private mtblPermitNumber As DataTable
    ''' <summary>
    ''' The column names Permit_Number and Job_Number are handed to Update011 and, as replacement
    ''' permit columns, to Update021. Unlike the other lookups, no table is loaded for these names
    ''' here.
    ''' </summary>
    Private mastrPermitNumber As String()

    Private mdaReason As CalnoRixDataAccess
    Private mdsReason As DataSet
    Private mtblReason As DataTable
    Private mastrReason As String()

    ''' <summary>
    ''' Shared with Header011, Update011 and Update021 through their DeclarationField property. Its
    ''' StateChange event is handled by State_Change, which is the path those controls use to switch
    ''' Save on and off.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mobjDeclarationFieldChanged As DeclarationFieldChanged

    Private mdaSupportingDocumentType As CalnoRixDataAccess
    Private mdsSupportingDocumentType As DataSet
    Private mtblSupportingDocumentType As DataTable

    Private mbolRequiredMandatory As Boolean = False

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrMessageType As String
    Private mstrUpdateType As String
    ''' <summary>
    ''' Empty by default. Unless the caller sets RecordType to New or Edit, both save handlers take
    ''' the branch that reports an unsuccessful save, yet they still mark the form saved and close
    ''' it.
    ''' </summary>
    Private mstrRecordType As String = ""
    ''' <summary>
    ''' Set just before the save handlers close the form, so that FormClosing skips its save prompt;
    ''' no code here sets it back to False.
    ''' </summary>
    Private mbolSaved As Boolean = False

    Private mobjInPayment As InPayment
    ''' <summary>
    ''' The job number is captured before Save or Update runs and is used in the audit text written
    ''' after an edit.
    ''' </summary>
    Private mstrCancelJobRef As String

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Leaves every update object Nothing. With any of the four MessageType values, the Load
    ''' handler then fails on its first member access and reports the error in a message box.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef objUpdate As QuareVel.UC.Update)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjUpdate = objUpdate
    End Sub

    ''' <summary>
    ''' Pair this constructor with MessageType IPTUPD. For that kind, the Load, save and close
    ''' handlers reach the permit only through the field set here.
    ''' </summary>
    Public Sub New(ByRef objUpdate As QuareVel.UC.InPaymentUpdate)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjInPaymentUpdate = objUpdate
    End Sub

    ''' <summary>
    ''' Pair this constructor with MessageType INPUPD. For that kind, every handler reaches the
    ''' permit only through the field set here.
    ''' </summary>
    Public Sub New(ByRef objUpdate As QuareVel.UC.InNonPaymentUpdate)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjInNonPaymentUpdate = objUpdate
    End Sub

    ''' <summary>
    ''' Pair this constructor with MessageType TNPUPD. For that kind, every handler reaches the
    ''' permit only through the field set here.
    ''' </summary>
    Public Sub New(ByRef objUpdate As QuareVel.UC.TranshipmentMovementUpdate)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjTranshipmentMovementUpdate = objUpdate
    End Sub

    ''' <summary>
    ''' Pair this constructor with MessageType OUTUPD. For that kind, every handler reaches the
    ''' permit only through the field set here.
    ''' </summary>
    Public Sub New(ByRef objUpdate As QuareVel.UC.OutwardUpdate)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjOutwardUpdate = objUpdate
    End Sub


#End Region


    ''' <summary>
    ''' Init_State shows this value in the status strip. The save and copy handlers write audit
    ''' entries from the status strip text, not from this field, so a change made after Init_State
    ''' does not reach the audit trail.
    ''' </summary>
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' LoadDeclarantPartyData uses this to load the user's account, so it must be set before the
    ''' form loads for the declarant's IC number, names and telephone number to come from that
    ''' account.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects which of the four update objects every handler works on. The values compared are
    ''' IPTUPD, INPUPD, TNPUPD and OUTUPD, and any other value makes each Select Case do nothing. It
    ''' also forms the audit transaction names; for example, IPTUPD gives IPTUPD_New or IPTUPD_Edit.
    ''' </summary>
    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal Value As String)
            mstrMessageType = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to Header011 and Update011. In Init_State it is also copied into the in-payment
    ''' update object, and only for IPTUPD.
    ''' </summary>
    Public Property UpdateType() As String
        Get
            Return mstrUpdateType
        End Get
        Set(ByVal Value As String)
            mstrUpdateType = Value
        End Set
    End Property

    ''' <summary>
    ''' Shown in the status strip. Init_State copies it from there into the header's DeclarantID.
    ''' </summary>
    Public WriteOnly Property MailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property
    ''' <summary>
    ''' New makes the save handlers call Save and Edit makes them call Update; any other value is
    ''' reported as an unsuccessful save.
    ''' </summary>
    Public WriteOnly Property RecordType() As String
        Set(ByVal Value As String)
            mstrRecordType = Value
        End Set
    End Property

#Region "frmCancellation Event"
    ''' <summary>
    ''' Binds the header controls, the update controls and the declarant party for the chosen permit
    ''' kind, appends the kind to the title (for example " Permit for Outward"), and starts with
    ''' Save disabled. Any exception is shown to the user, passed to CalnoRixExceptionEvent only
    ''' when the user is in the Administrator role, and then logged to ErrorDatabase. The form still
    ''' opens after an error.
    ''' </summary>
    Private Sub frmCancellation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Created before any binding so that HeaderInitialize and UpdateInitialize hand this
            ' same instance to every control. Assigning the WithEvents field hooks State_Change to
            ' this instance.
            mobjDeclarationField = New DeclarationField
            mobjDeclarationFieldChanged = New DeclarationFieldChanged

            ' An unmatched MessageType skips all binding, leaving the controls unbound and only
            ' the Save state set below.
            Select Case mstrMessageType
                Case "IPTUPD"
                    ' The same three steps run in the same order for each kind: the header with
                    ' its cargo and items, then the update controls with the supporting documents,
                    ' then the declarant party.
                    Me.HeaderInitialize(mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items)
                    Me.Text = Me.Text & " Permit for InPayment"
                    Me.UpdateInitialize(mobjInPaymentUpdate.InPayment.SupportingDocRefs)
                    Me.LoadDeclarantPartyData(mobjInPaymentUpdate.InPayment.Header)

                Case "INPUPD"
                    Me.HeaderInitialize(mobjInNonPaymentUpdate.InNonPayment.Header, mobjInNonPaymentUpdate.InNonPayment.Cargo, mobjInNonPaymentUpdate.InNonPayment.Items)
                    Me.Text = Me.Text & " Permit for InNonPayment"
                    Me.UpdateInitialize(mobjInNonPaymentUpdate.InNonPayment.SupportingDocRefs)
                    Me.LoadDeclarantPartyData(mobjInNonPaymentUpdate.InNonPayment.Header)

                Case "TNPUPD"
                    Me.HeaderInitialize(mobjTranshipmentMovementUpdate.TranshipmentMovement.Header, mobjTranshipmentMovementUpdate.TranshipmentMovement.Cargo, mobjTranshipmentMovementUpdate.TranshipmentMovement.Items)
                    Me.Text = Me.Text & " Permit for TranshipmentMovement"
                    Me.UpdateInitialize(mobjTranshipmentMovementUpdate.TranshipmentMovement.SupportingDocRefs)
                    Me.LoadDeclarantPartyData(mobjTranshipmentMovementUpdate.TranshipmentMovement.Header)

                Case "OUTUPD"
                    Me.HeaderInitialize(mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Items)
                    Me.Text = Me.Text & " Permit for Outward"
                    Me.UpdateInitialize(mobjOutwardUpdate.Outward.SupportingDocRefs)
                    Me.LoadDeclarantPartyData(mobjOutwardUpdate.Outward.Header)

            End Select
            ' Save starts disabled for every kind. Only Init_State, the File menu handler or a
            ' SaveItem=Enable StateChange event can turn it on.
            Me.ChangeState_MenuItem("&Save", False)
            Me.tsbtnSave.Enabled = False

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:" & "frmCancellation_Load" & " " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Load_Party"
    ''' <summary>
    ''' Builds a declarant party from the current user's account and makes it the only entry in the
    ''' permit's party list. The field is Nothing on entry to every call, because it starts Nothing
    ''' and this method resets it at the end, so a fresh Party is built each time. A value is copied
    ''' only where the new Party holds a blank after trimming. The job number, CR number and user ID
    ''' come from the header; the IC number, names and telephone number come from the account.
    ''' </summary>
    Public Sub LoadDeclarantPartyData(ByRef objHeader As QuareVel.UC.Header)
        Dim objAccount As New TradEConnectUC.Account
        With objAccount
            .UserID = mstrUserID
            .LoadRecord()
        End With

        If mobjPartyDeclarant Is Nothing Then
            mobjPartyDeclarant = New QuareVel.UC.Party
            ' Len of a trimmed value is 0 for an empty or all-space string, and only such blank
            ' fields are filled.
            If Len(mobjPartyDeclarant.JobNumber.Trim) = 0 Then mobjPartyDeclarant.JobNumber = objHeader.JobNumber
            If Len(mobjPartyDeclarant.CRNumber.Trim) = 0 Then mobjPartyDeclarant.CRNumber = objHeader.CRNumber
            If Len(mobjPartyDeclarant.UserID.Trim) = 0 Then mobjPartyDeclarant.UserID = objHeader.UserID
            ' The IC number is the first character of the nationality followed by the account's
            ' number. For example, nationality Abc and number 1234567 give A1234567. An empty
            ' nationality adds nothing, because Mid returns an empty string.
            If Len(mobjPartyDeclarant.ICNumber.Trim) = 0 Then mobjPartyDeclarant.ICNumber = Mid(objAccount.Nationality, 1, 1) & objAccount.ICNumber
            If Len(mobjPartyDeclarant.Name1.Trim) = 0 Then mobjPartyDeclarant.Name1 = objAccount.Name1
            If Len(mobjPartyDeclarant.Name2.Trim) = 0 Then mobjPartyDeclarant.Name2 = objAccount.Name2
            If Len(mobjPartyDeclarant.Name3.Trim) = 0 Then mobjPartyDeclarant.Name3 = objAccount.Name3
            If Len(mobjPartyDeclarant.TelephoneNumber.Trim) = 0 Then mobjPartyDeclarant.TelephoneNumber = objAccount.TelephoneNumber
            ' A blank type defaults to DT.
            If Len(mobjPartyDeclarant.Type.Trim) = 0 Then mobjPartyDeclarant.Type = "DT"

            Select Case mstrMessageType
                Case "IPTUPD"
                    ' A missing party list is created before the declarant is added to it.
                    If mobjInPaymentUpdate.InPayment.Parties Is Nothing Then
                        mobjInPaymentUpdate.InPayment.Parties = New QuareVel.UC.Parties
                        mobjInPaymentUpdate.InPayment.Parties.Add(mobjPartyDeclarant)
                    Else
                        ' An existing list is cleared before the add, so after this call the
                        ' permit's list holds the declarant added here in place of any earlier
                        ' entries.
                        mobjInPaymentUpdate.InPayment.Parties.Clear()
                        mobjInPaymentUpdate.InPayment.Parties.Add(mobjPartyDeclarant)
                    End If

                Case "INPUPD"
                    If mobjInNonPaymentUpdate.InNonPayment.Parties Is Nothing Then
                        mobjInNonPaymentUpdate.InNonPayment.Parties = New QuareVel.UC.Parties
                        mobjInNonPaymentUpdate.InNonPayment.Parties.Add(mobjPartyDeclarant)
                    Else
                        mobjInNonPaymentUpdate.InNonPayment.Parties.Clear()
                        mobjInNonPaymentUpdate.InNonPayment.Parties.Add(mobjPartyDeclarant)
                    End If

                Case "TNPUPD"
                    If mobjTranshipmentMovementUpdate.TranshipmentMovement.Parties Is Nothing Then
                        mobjTranshipmentMovementUpdate.TranshipmentMovement.Parties = New QuareVel.UC.Parties
                        mobjTranshipmentMovementUpdate.TranshipmentMovement.Parties.Add(mobjPartyDeclarant)
                    Else
                        mobjTranshipmentMovementUpdate.TranshipmentMovement.Parties.Clear()
                        mobjTranshipmentMovementUpdate.TranshipmentMovement.Parties.Add(mobjPartyDeclarant)
                    End If

                Case "OUTUPD"
                    If mobjOutwardUpdate.Outward.Parties Is Nothing Then
                        mobjOutwardUpdate.Outward.Parties = New QuareVel.UC.Parties
                        mobjOutwardUpdate.Outward.Parties.Add(mobjPartyDeclarant)
                    Else
                        mobjOutwardUpdate.Outward.Parties.Clear()
                        mobjOutwardUpdate.Outward.Parties.Add(mobjPartyDeclarant)
                    End If

            End Select
        End If
        ' Dropping the field's reference here keeps the Is Nothing test above true on every later
        ' call, while the party object itself stays in the permit's list.
        mobjPartyDeclarant = Nothing
    End Sub

#End Region

#Region "Header01 State Initialization"
    ''' <summary>
    ''' Loads the declaration type lookup from IPTDeclarationType.xml on first use, whichever permit
    ''' kind is chosen. It then hands that lookup, together with the header, cargo, items, update
    ''' type and shared declaration field, to Header011. Every property is assigned before
    ''' Bind_Controls is called.
    ''' </summary>
    Private Sub HeaderInitialize(ByRef objHeader As QuareVel.UC.Header, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items)

        If mdaDeclarationType Is Nothing Then
            mdaDeclarationType = New CalnoRixDataAccess
            ' The file name is appended straight onto the directory read when the form was
            ' constructed.
            mdaDeclarationType.XMLFileName = mstrXMLPath & "IPTDeclarationType.xml"
        End If

        If mdsDeclarationType Is Nothing Then
            ' Only the first table of the returned DataSet is used, so the file must yield at
            ' least one table, or Tables(0) throws below.
            mdsDeclarationType = mdaDeclarationType.GetData()
        End If

        If mtblDeclarationType Is Nothing Then
            mtblDeclarationType = mdsDeclarationType.Tables(0)
        End If

        If mastrDeclarationType Is Nothing Then
            ' ReDim with upper bound 1 makes a two-element array with indices 0 and 1, holding the
            ' column names Code and Description.
            ReDim mastrDeclarationType(1)
            mastrDeclarationType(0) = "Code"
            mastrDeclarationType(1) = "Description"
        End If

        Header011.UpdateType = mstrUpdateType
        Header011.PermitHeader = objHeader
        Header011.PermitCargo = objCargo
        Header011.PermitItems = objItems
        Header011.DeclarationTypeCodeDataTable = mtblDeclarationType
        Header011.DeclarationTypeCodeDataString = mastrDeclarationType
        Header011.DeclarationField = mobjDeclarationField
        Header011.Bind_Controls()

    End Sub
#End Region

#Region "Update State Initialization"

    ''' <summary>
    ''' Binds the three update controls in turn. Update011 gets the update record with the indicator
    ''' lookup from UpdateIndicator.xml. Update021 gets the update record and header with the reason
    ''' lookup from ReasonForCancellation.xml. Update031 gets the update record and supporting
    ''' documents with the document type table from SupportingDocumentType.xml. Each lookup loads
    ''' only while its cached field is Nothing, and each control's properties are set before its own
    ''' Bind_Controls call.
    ''' </summary>
    Private Sub UpdateInitialize(ByVal objSupportingDocRefs As QuareVel.UC.SupportingDocRefs)

        If mdaIndicatorType Is Nothing Then
            mdaIndicatorType = New CalnoRixDataAccess
            ' The indicator lookup goes to Update011 through the properties named for declaration
            ' type codes, as the header's lookup does.
            mdaIndicatorType.XMLFileName = mstrXMLPath & "UpdateIndicator.xml"
        End If

        If mdsIndicatorType Is Nothing Then
            mdsIndicatorType = mdaIndicatorType.GetData()
        End If

        If mtblIndicatorType Is Nothing Then
            mtblIndicatorType = mdsIndicatorType.Tables(0)
        End If

        If mastrIndicatorType Is Nothing Then
            ReDim mastrIndicatorType(1)

            mastrIndicatorType(0) = "Code"
            mastrIndicatorType(1) = "Description"
        End If



        ' The permit-number column names are shared by Update011 and Update021. Only these names
        ' are prepared; no permit-number table is loaded here.
        If mastrPermitNumber Is Nothing Then
            ReDim mastrPermitNumber(1)

            mastrPermitNumber(0) = "Permit_Number"
            mastrPermitNumber(1) = "Job_Number"
        End If

        ' An unmatched MessageType leaves PermitUpdate at whatever the control already holds, but
        ' the remaining properties are still set and Bind_Controls still runs.
        Select Case mstrMessageType
            Case "IPTUPD"
                Update011.PermitUpdate = mobjInPaymentUpdate.InPaymentUpdate
            Case "INPUPD"
                Update011.PermitUpdate = mobjInNonPaymentUpdate.InNonPaymentUpdate
            Case "TNPUPD"
                Update011.PermitUpdate = mobjTranshipmentMovementUpdate.TranshipmentMovementUpdate
            Case "OUTUPD"
                Update011.PermitUpdate = mobjOutwardUpdate.OutwardUpdate
        End Select


        Update011.UpdateType = mstrUpdateType
        Update011.PermitNumberDataString = mastrPermitNumber
        Update011.DeclarationTypeCodeDataTable = mtblIndicatorType
        Update011.DeclarationTypeCodeDataString = mastrIndicatorType
        Update011.DeclarationField = mobjDeclarationField
        Update011.Bind_Controls()

        ' The reason lookup goes only to Update021, with the same Code and Description column
        ' layout as the other lookups.
        If mdaReason Is Nothing Then
            mdaReason = New CalnoRixDataAccess
            mdaReason.XMLFileName = mstrXMLPath & "ReasonForCancellation.xml"
        End If

        If mdsReason Is Nothing Then
            mdsReason = mdaReason.GetData()
        End If

        If mtblReason Is Nothing Then
            mtblReason = mdsReason.Tables(0)
        End If

        If mastrReason Is Nothing Then
            ReDim mastrReason(1)

            mastrReason(0) = "Code"
            mastrReason(1) = "Description"
        End If

        ' Update021 is the only update control that also receives the permit header.
        Select Case mstrMessageType
            Case "IPTUPD"
                Update021.PermitUpdate = mobjInPaymentUpdate.InPaymentUpdate
                Update021.PermitHeader = mobjInPaymentUpdate.InPayment.Header
            Case "INPUPD"
                Update021.PermitUpdate = mobjInNonPaymentUpdate.InNonPaymentUpdate
                Update021.PermitHeader = mobjInNonPaymentUpdate.InNonPayment.Header
            Case "TNPUPD"
                Update021.PermitUpdate = mobjTranshipmentMovementUpdate.TranshipmentMovementUpdate
                Update021.PermitHeader = mobjTranshipmentMovementUpdate.TranshipmentMovement.Header
            Case "OUTUPD"
                Update021.PermitUpdate = mobjOutwardUpdate.OutwardUpdate
                Update021.PermitHeader = mobjOutwardUpdate.Outward.Header
        End Select

        ' Update021 receives the permit-number column names under a replacement-permit property,
        ' next to its reason table.
        Update021.ReplacementPermitNumberDataString = mastrPermitNumber
        Update021.ReasonDataTable = mtblReason
        Update021.ReasonDataString = mastrReason
        Update021.DeclarationField = mobjDeclarationField
        Update021.Bind_Controls()

        ' The supporting document types need only a table; no column-name array is built for them.
        If mdaSupportingDocumentType Is Nothing Then
            mdaSupportingDocumentType = New CalnoRixDataAccess
            mdaSupportingDocumentType.XMLFileName = mstrXMLPath & "SupportingDocumentType.xml"
        End If

        If mdsSupportingDocumentType Is Nothing Then
            mdsSupportingDocumentType = mdaSupportingDocumentType.GetData()
        End If

        If mtblSupportingDocumentType Is Nothing Then
            mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)
        End If


        ' An unmatched MessageType leaves Update031's PermitUpdate unchanged, as above.
        Select Case mstrMessageType
            Case "IPTUPD"
                Update031.PermitUpdate = mobjInPaymentUpdate.InPaymentUpdate
                Update031.PermitSupportDocRefs = mobjInPaymentUpdate.InPayment.SupportingDocRefs
            Case "INPUPD"
                Update031.PermitUpdate = mobjInNonPaymentUpdate.InNonPaymentUpdate
                Update031.PermitSupportDocRefs = mobjInNonPaymentUpdate.InNonPayment.SupportingDocRefs
            Case "TNPUPD"
                Update031.PermitUpdate = mobjTranshipmentMovementUpdate.TranshipmentMovementUpdate
                Update031.PermitSupportDocRefs = mobjTranshipmentMovementUpdate.TranshipmentMovement.SupportingDocRefs
            Case "OUTUPD"
                Update031.PermitUpdate = mobjOutwardUpdate.OutwardUpdate
                Update031.PermitSupportDocRefs = mobjOutwardUpdate.Outward.SupportingDocRefs
        End Select

        ' This assignment comes after the Select, so the parameter is what Update031 keeps. The
        ' Load handler passes the same kind's SupportingDocRefs, so on that path both sources are
        ' the same collection.
        Update031.PermitSupportDocRefs = objSupportingDocRefs
        Update031.DocumentTypeDataTable = mtblSupportingDocumentType
        Update031.Bind_Controls()


    End Sub

    ''' <summary>
    ''' Shows the CR number, user ID, mailbox ID and current time in the status strip. It then
    ''' stamps the permit's message with the current time and copies the mailbox ID from the status
    ''' strip into the header's DeclarantID. Save is enabled when the header's DeclarationIndicator
    ''' is True and disabled when it is False or the header is Nothing. If the permit object itself
    ''' is Nothing, Save keeps its current state.
    ''' </summary>
    Private Sub Init_State()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        ' Date.Now.ToString formats the time in the current culture.
        tsStatusDateFormat.Text = Date.Now.ToString

        Select Case mstrMessageType
            Case "IPTUPD"
                ' Is Nothing = False has the same meaning as IsNot Nothing.
                If mobjInPaymentUpdate.InPayment Is Nothing = False Then
                    mobjInPaymentUpdate.InPayment.TradeNetMessage.DateCreated = Date.Now
                    mobjInPaymentUpdate.InPayment.Header.DeclarantID = tsStatusMailboxID.Text
                    mobjInPaymentUpdate.UpdateType = mstrUpdateType
                    If mobjInPaymentUpdate.InPayment.Header Is Nothing = False Then
                        ' DeclarationIndicator alone decides the Save state; this check does not
                        ' run the mandatory field scan.
                        If mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator Then
                            Me.ChangeState_MenuItem("&Save", True)
                            Me.tsbtnSave.Enabled = True
                        Else
                            Me.ChangeState_MenuItem("&Save", False)
                            Me.tsbtnSave.Enabled = False
                        End If
                    Else
                        Me.ChangeState_MenuItem("&Save", False)
                        Me.tsbtnSave.Enabled = False
                    End If
                End If

            Case "INPUPD"
                If mobjInNonPaymentUpdate.InNonPayment Is Nothing = False Then
                    mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.DateCreated = Date.Now
                    mobjInNonPaymentUpdate.InNonPayment.Header.DeclarantID = tsStatusMailboxID.Text
                    If mobjInNonPaymentUpdate.InNonPayment.Header Is Nothing = False Then
                        If mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator Then
                            Me.ChangeState_MenuItem("&Save", True)
                            Me.tsbtnSave.Enabled = True
                        Else
                            Me.ChangeState_MenuItem("&Save", False)
                            Me.tsbtnSave.Enabled = False
                        End If
                    Else
                        Me.ChangeState_MenuItem("&Save", False)
                        Me.tsbtnSave.Enabled = False
                    End If
                End If

            Case "TNPUPD"
                If mobjTranshipmentMovementUpdate.TranshipmentMovement Is Nothing = False Then
                    mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.DateCreated = Date.Now
                    mobjTranshipmentMovementUpdate.TranshipmentMovement.Header.DeclarantID = tsStatusMailboxID.Text
                    If mobjTranshipmentMovementUpdate.TranshipmentMovement.Header Is Nothing = False Then
                        If mobjTranshipmentMovementUpdate.TranshipmentMovement.Header.DeclarationIndicator Then
                            Me.ChangeState_MenuItem("&Save", True)
                            Me.tsbtnSave.Enabled = True
                        Else
                            Me.ChangeState_MenuItem("&Save", False)
                            Me.tsbtnSave.Enabled = False
                        End If
                    Else
                        Me.ChangeState_MenuItem("&Save", False)
                        Me.tsbtnSave.Enabled = False
                    End If
                End If

            Case "OUTUPD"
                If mobjOutwardUpdate.Outward Is Nothing = False Then
                    mobjOutwardUpdate.Outward.TradeNetMessage.DateCreated = Date.Now
                    mobjOutwardUpdate.Outward.Header.DeclarantID = tsStatusMailboxID.Text
                    If mobjOutwardUpdate.Outward.Header Is Nothing = False Then
                        If mobjOutwardUpdate.Outward.Header.DeclarationIndicator Then
                            Me.ChangeState_MenuItem("&Save", True)
                            Me.tsbtnSave.Enabled = True
                        Else
                            Me.ChangeState_MenuItem("&Save", False)
                            Me.tsbtnSave.Enabled = False
                        End If
                    Else
                        Me.ChangeState_MenuItem("&Save", False)
                        Me.tsbtnSave.Enabled = False
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Public entry point that refreshes the status strip and the Save state through Init_State;
    ''' any exception is rethrown to the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Init_State()

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the container's direct children, plus one more level inside group boxes and panels,
    ''' and returns True once a mandatory input is found empty; the result is also left in
    ''' mbolRequiredMandatory. Controls nested deeper are not visited. The controls named
    ''' cmbDeclarationType and txtDeclarationType are skipped even when mandatory, except that combo
    ''' boxes inside a panel are checked without that exclusion.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCustomControl As System.Windows.Forms.Control) As Boolean
        mbolRequiredMandatory = False

        Dim ctrlColl As System.Windows.Forms.Control.ControlCollection
        Dim ctrl As System.Windows.Forms.Control
        Dim ctrlChild As System.Windows.Forms.Control
        Dim arrData As New ArrayList

        ctrlColl = objCustomControl.Controls
        For Each ctrl In ctrlColl
            ' This line stops the outer loop in the two cases that set the flag without leaving
            ' it. The first is the top-level check box case, which has no Exit For. The second is
            ' an Exit For inside a group box or panel loop, which leaves only the inner loop.
            If mbolRequiredMandatory Then Exit For

            ' Only these control types are examined; labels, buttons and any other controls are
            ' passed over.
            If TypeOf ctrl Is CalnoRixCheckBox Or _
                TypeOf ctrl Is CalnoRixComboBox Or _
                TypeOf ctrl Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Or _
                TypeOf ctrl Is CalnoRixMaskedTextBox Or _
                TypeOf ctrl Is CalnoRixNumericTextBox Or _
                TypeOf ctrl Is CalnoRixTextBox Or _
                TypeOf ctrl Is GroupBox Or TypeOf ctrl Is System.Windows.Forms.Panel Then

                ' Among top-level check boxes, only the one named cbxSupplyIndicator counts, and
                ' it counts as missing when it is unchecked.
                If TypeOf ctrl Is CalnoRixCheckBox Then
                    If DirectCast(ctrl, CalnoRixCheckBox).Mandatory Then
                        If ctrl.Name = "cbxSupplyIndicator" Then
                            If DirectCast(ctrl, CheckBox).Checked = False Then
                                mbolRequiredMandatory = True
                            End If
                        End If
                    End If
                End If

                If TypeOf ctrl Is CalnoRixComboBox Then
                    ' A mandatory combo box counts as missing when its displayed text is empty,
                    ' whether or not an item is selected.
                    If DirectCast(ctrl, CalnoRixComboBox).Mandatory AndAlso Not ctrl.Name = "cmbDeclarationType" Then
                        If ctrl.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If
                End If

                If TypeOf ctrl Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Then
                    ' The date picker's text is trimmed first, so text made only of spaces also
                    ' counts as missing.
                    If DirectCast(ctrl, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Mandatory AndAlso Len(ctrl.Text.Trim) = 0 Then
                        mbolRequiredMandatory = True
                        Exit For
                    End If
                End If
                
                If TypeOf ctrl Is CalnoRixMaskedTextBox Then
                    If DirectCast(ctrl, CalnoRixMaskedTextBox).Mandatory Then
                        If ctrl.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If
                End If

                If TypeOf ctrl Is CalnoRixNumericTextBox Then
                    If DirectCast(ctrl, CalnoRixNumericTextBox).Mandatory Then
                        ' Val reads only a leading number, so empty text, 0, 0.00 or text starting
                        ' with a letter all give 0 and count as missing.
                        If Val(ctrl.Text) = 0 Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If
                End If

                If TypeOf ctrl Is CalnoRixTextBox Then
                    ' Text made only of spaces is not empty here, unlike the date picker test, so
                    ' it passes as filled.
                    If DirectCast(ctrl, CalnoRixTextBox).Mandatory AndAlso ctrl.Name <> "txtDeclarationType" Then
                        If ctrl.Text = "" Then
                            mbolRequiredMandatory = True
                            Exit For
                        End If
                    End If
                End If

                If TypeOf ctrl Is GroupBox Then
                    ' Inside a group box the same rules apply one level down, with one difference:
                    ' a mandatory check box counts as missing only when its Text is empty,
                    ' whatever its checked state, and no check box name is singled out.
                    For Each ctrlChild In ctrl.Controls
                        If TypeOf ctrlChild Is CalnoRixCheckBox Or _
                            TypeOf ctrlChild Is CalnoRixComboBox Or _
                            TypeOf ctrlChild Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Or _
                            TypeOf ctrlChild Is CalnoRixMaskedTextBox Or _
                            TypeOf ctrlChild Is CalnoRixNumericTextBox Or _
                            TypeOf ctrlChild Is CalnoRixTextBox Then

                            If TypeOf ctrlChild Is CalnoRixCheckBox Then
                                If DirectCast(ctrlChild, CalnoRixCheckBox).Mandatory Then
                                    If ctrlChild.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If
                            End If

                            If TypeOf ctrlChild Is CalnoRixComboBox Then
                                If DirectCast(ctrlChild, CalnoRixComboBox).Mandatory AndAlso Not ctrlChild.Name = "cmbDeclarationType" Then
                                    If ctrlChild.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If
                            End If

                            If TypeOf ctrlChild Is CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker Then
                                If DirectCast(ctrlChild, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker).Mandatory AndAlso Len(ctrlChild.Text.Trim) = 0 Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If

                            If TypeOf ctrlChild Is CalnoRixMaskedTextBox Then
                                If DirectCast(ctrlChild, CalnoRixMaskedTextBox).Mandatory Then
                                    If ctrlChild.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If
                            End If

                            If TypeOf ctrlChild Is CalnoRixNumericTextBox Then
                                If DirectCast(ctrlChild, CalnoRixNumericTextBox).Mandatory Then
                                    If Val(ctrlChild.Text) = 0 Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If
                            End If

                            If TypeOf ctrlChild Is CalnoRixTextBox Then
                                If DirectCast(ctrlChild, CalnoRixTextBox).Mandatory AndAlso ctrlChild.Name <> "txtDeclarationType" Then
                                    If ctrlChild.Text = "" Then
                                        mbolRequiredMandatory = True
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                ' Inside a panel only combo boxes are checked, and cmbDeclarationType is not
                ' excluded there.
                If TypeOf ctrl Is Panel Then
                    For Each ctrlChild In ctrl.Controls
                        If TypeOf ctrlChild Is CalnoRixComboBox Then
                            If DirectCast(ctrlChild, CalnoRixComboBox).Mandatory Then
                                If ctrlChild.Text = "" Then
                                    mbolRequiredMandatory = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' Returns False when no mandatory input is empty, including for a container with no
        ' children.
        Return mbolRequiredMandatory

    End Function
    ''' <summary>
    ''' Overload for supporting document references; the answer comes from the collection's own
    ''' RequiredMandatory. A Nothing argument raises NullReferenceException, which is rethrown to
    ''' the caller.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objSupportingDocRefs As QuareVel.UC.SupportingDocRefs) As Boolean

        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objSupportingDocRefs.RequiredMandatory()

            Return mbolRequiredMandatory

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

#End Region

#Region "Item Test Data"
    ''' <summary>
    ''' Builds an Items collection of three items for one job, CR number and user ID. Each item has
    ''' a single GDS description together with its HSCode, quantity, NMB unit, origin, invoice
    ''' number and CIFFOBAmount. The collection is held only in a local variable and is released
    ''' when the method returns.
    ''' </summary>
    Private Sub ItemTestData()
        Dim objItem As QuareVel.UC.Item
        Dim objItemDescription As QuareVel.UC.ItemDescription
        Dim objItemDescriptions As QuareVel.UC.ItemDescriptions

        ' The first three arguments are the same values given as JobNumber, CRNumber and UserID to
        ' every item and description below.
        Dim objItems As New QuareVel.UC.Items("20060806001", "11080890000N", "V10T001", True)

        ' The fourth argument equals the item's SequenceNumber and the description's ItemNumber: 1
        ' here, and 2 and 3 for the next items.
        objItemDescriptions = New QuareVel.UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 1, "GDS", True)
        objItemDescription = New QuareVel.UC.ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 1
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "PRISON VANS OVER 2500 TO 3000 CC DI"
        objItemDescription.Description2 = "ESEL DRIVEN (NMB)"
        objItemDescriptions.Add(objItemDescription)

        objItem = New QuareVel.UC.Item
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 1
        objItem.HSCode = "87033314"
        objItem.ItemQuantity = 12
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "PH"
        objItem.ItemDescriptions = objItemDescriptions
        objItem.ItemInvoiceNumber = "INV000"
        objItem.CIFFOBAmount = 1000
        objItems.Add(objItem)

        ' Each item then gets a new description collection, built with New below, so no two items
        ' share descriptions.
        objItemDescription = Nothing
        objItemDescriptions = Nothing
        objItem = Nothing

        objItemDescriptions = New QuareVel.UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 2, "GDS", True)
        objItemDescription = New QuareVel.UC.ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 2
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objItemDescription.Description3 = " DRIVEN IN CKD (NMB)"
        objItemDescriptions.Add(objItemDescription)

        objItem = New QuareVel.UC.Item
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 2
        objItem.HSCode = "87033326"
        objItem.ItemQuantity = 23
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "AU"
        objItem.ItemDescriptions = objItemDescriptions
        objItem.ItemInvoiceNumber = "INV001"
        objItem.CIFFOBAmount = 2000
        objItems.Add(objItem)

        objItemDescription = Nothing
        objItemDescriptions = Nothing
        objItem = Nothing

        objItemDescriptions = New QuareVel.UC.ItemDescriptions("20060806001", "11080890000N", "V10T001", 3, "GDS", True)
        objItemDescription = New QuareVel.UC.ItemDescription
        objItemDescription.JobNumber = "20060806001"
        objItemDescription.CRNumber = "11080890000N"
        objItemDescription.UserID = "V10T001"
        objItemDescription.ItemNumber = 3
        objItemDescription.DescriptionType = "GDS"
        objItemDescription.SequenceNumber = 1
        objItemDescription.Description1 = "OTHER PASSENGER VEHICLES OVER 2500"
        objItemDescription.Description2 = "TO 3000 CC 8 PERSONS OR LESS DIESEL"
        objItemDescription.Description3 = " DRIVEN IN CKD (NMB)"
        objItemDescriptions.Add(objItemDescription)

        objItem = New QuareVel.UC.Item
        objItem.JobNumber = "20060806001"
        objItem.CRNumber = "11080890000N"
        objItem.UserID = "V10T001"
        objItem.SequenceNumber = 3
        objItem.HSCode = "87033326"
        objItem.ItemQuantity = 24
        objItem.ItemUOM = "NMB"
        objItem.CountryOrigin = "SG"
        objItem.ItemDescriptions = objItemDescriptions
        objItem.ItemInvoiceNumber = "INV001"
        objItem.CIFFOBAmount = 3000
        objItems.Add(objItem)

        objItemDescription = Nothing
        objItemDescriptions = Nothing
        objItem = Nothing

    End Sub

#End Region

#Region "Menu Strip"
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim objReports As CalnoRix.Reports.Reports
        Dim objReports1 As CalnoRix.Reports.Reports

        ' This must run first, because the status chosen below depends on the flag it leaves in
        ' mbolRequiredMandatory.
        Check_Cancellation_CompleteIndicator()

        ' Incomplete input does not block the save; it only lowers the status to I.
        If mbolRequiredMandatory Then
            Select Case mstrMessageType
                Case "IPTUPD"
                    mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
                Case "INPUPD"
                    mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"
                Case "TNPUPD"
                    mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "I"
                Case "OUTUPD"
                    mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "I"
            End Select

        Else
            Select Case mstrMessageType
                Case "IPTUPD"
                    mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "C"
                Case "INPUPD"
                    mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "C"
                Case "TNPUPD"
                    mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "C"
                Case "OUTUPD"
                    mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "C"
            End Select

        End If
        ' For OUTUPD, these names come out as OUTUPD_New and OUTUPD_Edit.
        Dim strTransNameNew As String
        Dim strTransNameEdit As String
        Dim strTransName As String = mstrMessageType
        strTransNameNew = mstrMessageType & "_New"
        strTransNameEdit = mstrMessageType & "_Edit"

        ' Any RecordType other than New or Edit saves nothing, but the form is still marked saved
        ' and closed below.
        Select Case mstrRecordType
            Case "New"
                Select Case mstrMessageType
                    Case "IPTUPD"
                        Call mobjInPaymentUpdate.Save()
                    Case "INPUPD"
                        Call mobjInNonPaymentUpdate.Save()
                    Case "TNPUPD"
                        Call mobjTranshipmentMovementUpdate.Save()
                    Case "OUTUPD"
                        Call mobjOutwardUpdate.Save()
                End Select
                objReports = New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, strTransNameNew, "Saving a newly created " & strTransName & "")
                MessageBox.Show("Saved Successful.", "Cancellation", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Case "Edit"
                Select Case mstrMessageType
                    Case "IPTUPD"
                        Call mobjInPaymentUpdate.Update()
                    Case "INPUPD"
                        Call mobjInNonPaymentUpdate.Update()
                    Case "TNPUPD"
                        Call mobjTranshipmentMovementUpdate.Update()
                    Case "OUTUPD"
                        Call mobjOutwardUpdate.Update()
                End Select

                objReports1 = New CalnoRix.Reports.Reports
                ' The Edit entry uses the _Edit transaction name with the text "Saving a edited"
                ' followed by the message type.
                objReports1.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, strTransNameEdit, "Saving a edited " & strTransName & "")
                MessageBox.Show("Saved Successful.", "Cancellation", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Else
                MessageBox.Show("Saved Un-successful.", "Cancellation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        Me.Cursor = Cursors.Default
        ' Set before Close so that FormClosing does not ask to save again.
        mbolSaved = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Exit from the menu or the toolbar only closes the form; FormClosing then decides whether to
    ''' save.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, tsbtnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enables or disables every drop-down item, under each top-level menu, whose text exactly
    ''' equals strMenuItem, ampersand included (for example &amp;Save). It also sets the toolbar
    ''' Save button to the same state. The loop variables are typed ToolStripMenuItem, so every
    ''' top-level item and every drop-down item, separators included, must be of that type or the
    ''' loop throws InvalidCastException.
    ''' </summary>
    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        Dim mnuItem As ToolStripMenuItem
        Dim mnuSubItem As ToolStripMenuItem
        For Each mnuItem In Me.mnuCancellation.Items
            For Each mnuSubItem In mnuItem.DropDownItems
                ' Matching is on the displayed text, so a renamed menu item stops being switched.
                If mnuSubItem.Text = strMenuItem Then
                    mnuSubItem.Enabled = bolEnabled
                End If
            Next
        Next

        If bolEnabled Then
            Me.tsbtnSave.Enabled = True
        Else
            Me.tsbtnSave.Enabled = False
        End If
    End Sub
#End Region

#Region "Check Cancellation CompleteIndicator"
    ''' <summary>
    ''' Sets mbolRequiredMandatory by checking Header011, Update011, Update021 and then the permit's
    ''' supporting document references, stopping at the first that reports a missing input.
    ''' Update031 is not scanned as a control; its documents are checked through the collection's
    ''' own RequiredMandatory instead.
    ''' </summary>
    Private Sub Check_Cancellation_CompleteIndicator()
        mbolRequiredMandatory = False


        Me.mbolRequiredMandatory = Me.RequiredMandatory(Header011)
        ' Each later check runs only while nothing missing has been found so far.
        If mbolRequiredMandatory = False Then Me.mbolRequiredMandatory = Me.RequiredMandatory(Me.Update011)
        If mbolRequiredMandatory = False Then Me.mbolRequiredMandatory = Me.RequiredMandatory(Me.Update021)
        ' An unmatched MessageType leaves the result from the three control scans.
        If mbolRequiredMandatory = False Then
            Select Case mstrMessageType
                Case "IPTUPD"
                    mbolRequiredMandatory = Me.RequiredMandatory(mobjInPaymentUpdate.InPayment.SupportingDocRefs)
                Case "INPUPD"
                    mbolRequiredMandatory = Me.RequiredMandatory(mobjInNonPaymentUpdate.InNonPayment.SupportingDocRefs)
                Case "TNPUPD"
                    mbolRequiredMandatory = Me.RequiredMandatory(mobjTranshipmentMovementUpdate.TranshipmentMovement.SupportingDocRefs)
                Case "OUTUPD"
                    mbolRequiredMandatory = Me.RequiredMandatory(mobjOutwardUpdate.Outward.SupportingDocRefs)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Runs when the File menu is clicked. Save is enabled only if Update021 reports the
    ''' declaration confirmed and has no empty mandatory input. When the declaration is confirmed
    ''' but incomplete, Save keeps whatever state it had; when it is not confirmed, Save is
    ''' disabled.
    ''' </summary>
    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click
        If Me.Update021.ConfirmDeclaration Then
            ' Only Update021 is scanned here, not the header or the other update controls.
            Me.mbolRequiredMandatory = Me.RequiredMandatory(Me.Update021)
            If Not mbolRequiredMandatory Then
                Me.ChangeState_MenuItem("&Save", True)
                Me.tsbtnSave.Enabled = True
            End If
        Else
            Me.ChangeState_MenuItem("&Save", False)
            Me.tsbtnSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Writes only an audit entry, for example CopyOUTUPDData with the text "Copying of OUTUPD
    ''' Records"; no permit data is copied here.
    ''' </summary>
    Private Sub tsbtnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnCopy.Click
        Dim strTransactionName As String = mstrMessageType
        Dim objReports As CalnoRix.Reports.Reports

        objReports = New CalnoRix.Reports.Reports
        objReports.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "Copy" & strTransactionName & "Data", "Copying of " & strTransactionName & " Records")

    End Sub
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Dim objReports1 As CalnoRix.Reports.Reports
        Check_Cancellation_CompleteIndicator()

        If mbolRequiredMandatory Then
            Select Case mstrMessageType
                Case "IPTUPD"
                    mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "I"
                Case "INPUPD"
                    mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"
                Case "TNPUPD"
                    mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "I"
                Case "OUTUPD"
                    mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "I"
            End Select

        Else
            Select Case mstrMessageType
                Case "IPTUPD"
                    mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus = "C"
                Case "INPUPD"
                    mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus = "C"
                Case "TNPUPD"
                    mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "C"
                Case "OUTUPD"
                    mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "C"
            End Select

        End If
        Dim strTransNameNew As String
        Dim strTransNameEdit As String
        Dim strTransName As String = mstrMessageType
        strTransNameNew = mstrMessageType & "_New"
        strTransNameEdit = mstrMessageType & "_Edit"

        ' Any RecordType other than New or Edit skips saving but still falls through to the close
        ' below.
        Select Case mstrRecordType
            Case "New"
                Select Case mstrMessageType
                    Case "IPTUPD"
                        ' The job number is taken before Save so that the audit text below has it;
                        ' the message box reads the number again after the save.
                        mstrCancelJobRef = mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber
                        Call mobjInPaymentUpdate.Save()
                        Select Case mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Case "INPUPD"
                        mstrCancelJobRef = mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.JobNumber
                        Call mobjInNonPaymentUpdate.Save()

                        Select Case mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.MessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().MessageType & ".", "In Non-Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().MessageType & ".", "In Non-Payment - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Case "TNPUPD"
                        mstrCancelJobRef = mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.JobNumber
                        Call mobjTranshipmentMovementUpdate.Save()
                        Select Case mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.JobNumber & "/" & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageType & ".", "TranshipmentMovement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.JobNumber & "/" & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageType & ".", "TranshipmentMovement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Case "OUTUPD"
                        mstrCancelJobRef = mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber
                        Call mobjOutwardUpdate.Save()
                        Select Case mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                End Select
            Case "Edit"
                Select Case mstrMessageType
                    Case "IPTUPD"
                        mstrCancelJobRef = mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber
                        Call mobjInPaymentUpdate.Update()
                        Select Case mobjInPaymentUpdate.InPayment.TradeNetMessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjInPaymentUpdate.InPayment.TradeNetMessage.JobNumber & "/" & mobjInPaymentUpdate.InPayment.TradeNetMessage.MessageType & ".", "In Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Case "INPUPD"
                        mstrCancelJobRef = mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage.JobNumber
                        Call mobjInNonPaymentUpdate.Update()

                        Select Case mobjInNonPaymentUpdate.InNonPayment.TradeNetMessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().MessageType & ".", "In Non-Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().JobNumber & "/" & mobjInNonPaymentUpdate.InNonPayment.TradeNetMessage().MessageType & ".", "In Non-Payment Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Case "TNPUPD"
                        mstrCancelJobRef = mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.JobNumber
                        Call mobjTranshipmentMovementUpdate.Update()
                        Select Case mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.JobNumber & "/" & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageType & ".", "TranshipmentMovement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful " & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.JobNumber & "/" & mobjTranshipmentMovementUpdate.TranshipmentMovement.TradeNetMessage.MessageType & ".", "TranshipmentMovement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                    Case "OUTUPD"
                        mstrCancelJobRef = mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber
                        Call mobjOutwardUpdate.Update()
                        Select Case mobjOutwardUpdate.Outward.TradeNetMessageStatus
                            Case "I"
                                MessageBox.Show("Partial Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Case "C"
                                MessageBox.Show("Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End Select
                End Select

                ' Only the Edit branch audits, with text such as "Updated Cancellation Permit for
                ' : OUTUPD/" followed by the job number; a New save through this button writes no
                ' audit entry.
                objReports1 = New CalnoRix.Reports.Reports
                objReports1.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, strTransNameEdit, "Updated Cancellation Permit for : " & strTransName & "/" & mstrCancelJobRef)
            Case Else
                MessageBox.Show("Saved Un-successful.", "Cancellation", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' mbolSaved is set before Close so the closing prompt is skipped; FlushMemory runs after
        ' Close returns.
        Me.Cursor = Cursors.Default
        mbolSaved = True
        Me.Close()
        FlushMemory()

    End Sub

    ''' <summary>
    ''' Handles StateChange from the shared declaration field, where sender carries a string of the
    ''' form action=value. For SaveItem=Enable, InStr finds = at position 9 (counting from 1), so
    ''' Substring(9) gives Enable and Substring(0, 8) gives SaveItem. Only the SaveItem action is
    ''' acted on. A value other than Enable or Disable leaves bolEnabled False and therefore
    ''' disables Save.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        ' The cast is outside the Try, so a sender that is not a string throws back to the raiser
        ' of the event. A Nothing sender passes the blank test below and ends with no action.
        Dim strTemp As String = CType(sender, String)

        Dim strAction As String = ""
        Dim strFieldName As String = ""
        Dim bolEnabled As Boolean = False

        Try

            ' Blank text skips parsing and leaves the action empty, so the Select does nothing.
            If Len(Trim(strTemp)) > 0 Then
                strFieldName = strTemp.Substring(InStr(1, strTemp, "="))
                ' With no = in the text, InStr returns 0 and Substring(0, -1) throws
                ' ArgumentOutOfRangeException, which the Catch below reports and logs.
                strAction = strTemp.Substring(0, InStr(1, strTemp, "=") - 1)
            End If


            Select Case strAction
                Case "SaveItem"
                    Select Case strFieldName
                        Case "Enable"
                            bolEnabled = True
                        Case "Disable"
                            bolEnabled = False
                    End Select
                    ' The Save menu item and the toolbar button are both set to the same state.
                    Me.ChangeState_MenuItem("&Save", bolEnabled)
                    If bolEnabled Then
                        Me.tsbtnSave.Enabled = True
                    Else
                        Me.tsbtnSave.Enabled = False
                    End If

            End Select

            strFieldName = Nothing
            strAction = Nothing

            Exit Sub

        Catch ex As Exception
            ' Logged the same way as in the Load handler: the prompt-free log only for
            ' administrators, then the error database.
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

            Exit Sub
        Finally
            bolEnabled = False
        End Try

    End Sub


    ''' <summary>
    ''' Asks to save only when neither Save handler has run. Yes marks the header's
    ''' DeclarationIndicator True and runs the toolbar Save, which sets mbolSaved before calling
    ''' Close, so no second prompt appears. No closes without saving. Cancel keeps the form open.
    ''' </summary>
    Private Sub frmCancellation_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If mbolSaved = False Then
            Dim objDialogResult As New System.Windows.Forms.DialogResult
            objDialogResult = MessageBox.Show("Do you want to SAVE your cancellation before you exit?", "Cancellation - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If objDialogResult = DialogResult.Yes Then
                e.Cancel = False
                Select Case mstrMessageType
                    Case "IPTUPD"
                        ' Set before the save, so the saved header carries DeclarationIndicator
                        ' True.
                        mobjInPaymentUpdate.InPayment.Header.DeclarationIndicator = True
                    Case "INPUPD"
                        mobjInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator = True
                    Case "TNPUPD"
                        mobjTranshipmentMovementUpdate.TranshipmentMovement.Header.DeclarationIndicator = True
                    Case "OUTUPD"
                        mobjOutwardUpdate.Outward.Header.DeclarationIndicator = True
                End Select
                Call tsbtnSave_Click(tsbtnSave, System.EventArgs.Empty)
            ElseIf objDialogResult = DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub


#End Region

#Region "Flush Memory"
    ''' <summary>
    ''' Forces a full garbage collection and waits for pending finalizers. Then, on Windows
    ''' NT-family systems, it calls SetProcessWorkingSetSize with -1 for both sizes, which asks
    ''' Windows to trim as many pages as it can from the working set. This is done first for this
    ''' process and then for every process named TradeConnect. Any exception is caught and ignored.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' Only Win32NT platforms get the working-set calls; elsewhere only the collection
            ' runs.
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)

                ' GetProcessesByName takes the process name without .exe. If this process has that
                ' name, it is trimmed a second time in the loop.
                Dim arrProcess() As Process = Process.GetProcessesByName("TradeConnect")

                For Each objProcess As Process In arrProcess
                    SetProcessWorkingSetSize(objProcess.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Win32 function from kernel32, called with process handles. It returns nonzero on success,
    ''' and FlushMemory ignores the result.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, _
       ByVal minimumWorkingSetSize As IntPtr, _
       ByVal maximumWorkingSetSize As IntPtr) As Integer

#End Region

End Class
