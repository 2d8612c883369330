' A header pane where the user enters a previous permit number and opens reports for it.
' Bind_Controls fills the combo box's text from the Header object, the combo's list is reloaded
' from the data layer each time it drops down, and the value is written back to that Header when
' the combo validates. A mouse press on the Check Permit button looks up the messages for the
' number, writes report XML for each one according to its message type and opens one maximised
' viewer per message. A DeclarationField object raises StateChange events that carry "Name=Value"
' strings, and these change the combo's state; process memory is trimmed after every check.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectDC
Imports CreateXML

Public Class Header02A
    Inherits PaneCaption

    ''' <summary>
    ''' Win32 call used by FlushMemory. Passing -1 for both the minimum and maximum size asks
    ''' Windows to remove as many pages as it can from the given process's working set. The Int32
    ''' result is nonzero on success and is not examined.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Int32
    'Declarations"
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' Declared WithEvents so that State_Change handles this object's StateChange event. Assigning
    ''' a new object through the DeclarationField property detaches the handler from the old object
    ''' and attaches it to the new one, and assigning Nothing leaves no handler attached.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Holds the most recently opened report viewer. btnCheckPermit_MouseDown disposes it before it
    ''' opens new viewers. When one check opens several viewers, only the last is kept here, so only
    ''' that one is disposed on the next check.
    ''' </summary>
    Private WithEvents mfrmCCP As frmReportViewer
    ''' <summary>
    ''' Holds the exception thrown when an IPTUPT message has a blank refund reference. The
    ''' exception filter in the IPTUPT case compares the caught exception with this field by
    ''' reference, so only that exact instance leads to the update report.
    ''' </summary>
    Private clExc As CalnoRixException
    ''' <summary>
    ''' The permit header this pane works on. Bind_Controls reads PreviousPermitNumber from it,
    ''' cmbPreviousPermitNumber_Validated writes that value back, and the Check Permit handler takes
    ''' CRNumber and UserID from it. It is Nothing until the second constructor or PermitHeader sets
    ''' it.
    ''' </summary>
    Private mobjHeader As Header
    Private mbolViewPreviousPermitReport As Boolean = False
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Column names given to the combo box as SourceDataString on each drop-down. Nothing means the
    ''' drop-down handler falls back to its single default column.
    ''' </summary>
    Private mastrPreviousPermitNumber As String()

    ''' <summary>
    ''' Leaves mobjHeader as Nothing, so PermitHeader must be set before Bind_Controls or a permit
    ''' check. Without it, Bind_Controls rethrows a null-reference error to its caller, and the
    ''' Check Permit handler reports the error in a message box.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the given header. ByRef has no effect here, because the parameter is only read and
    ''' never reassigned.
    ''' </summary>
    Public Sub New(ByRef objHeader As Header)
        InitializeComponent()
        Me.mobjHeader = objHeader
    End Sub

    '''<summary> Sets permit header object.</summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            ' A new header applies from the next bind, validation or permit check. The combo's
            ' text shows the old value until Bind_Controls runs again.
            Me.mobjHeader = value
        End Set
    End Property

    '''<summary> Sets the columns the previous permit number list shows.</summary>
    Public WriteOnly Property PreviousPermitNumberDataString() As String()
        Set(ByVal value As String())
            ' Read on each drop-down, so a change here applies the next time the list opens, not
            ' to a list that is already showing.
            Me.mastrPreviousPermitNumber = value
        End Set
    End Property

    '''<summary> Sets declaration state object.</summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            ' Assigned through the WithEvents field, so from now on StateChange events from this
            ' object run State_Change.
            Me.mobjDeclarationField = Value
        End Set
    End Property

#Region " Event: Handles Header02_Load."
    Private Sub Header02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Nothing to do.
    End Sub
#End Region

#Region "Loading List of Choices"
    ''' <summary> Loads list of choices. 
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True

            'Permit Number
            cmbPreviousPermitNumber.SelectedIndex = -1
            ' The selection is cleared before the items, so no item stays selected while the list
            ' is emptied. The list then stays empty until the next drop-down refills it.
            cmbPreviousPermitNumber.Items.Clear()
            ' Puts the combo back into the automatic loading mode that the drop-down handler also
            ' sets before it assigns a data source.
            cmbPreviousPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Bind Controls"
    ''' <summary> Bind all controls to the relevent data.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            ' The list is reset first and the text is assigned afterwards, so clearing the items
            ' and setting SelectedIndex to -1 cannot blank the header's value. The number shown
            ' does not have to be an item of the list, which stays empty until the user opens it.
            Load_List_Choices() 'Load list of choices.
            ' With no header set this raises a null-reference error, which reaches the caller
            ' through the rethrow below.
            cmbPreviousPermitNumber.Text = mobjHeader.PreviousPermitNumber
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region


#Region " Event: Previous Permit Number Drop Down ."
    ''' <summary> Drops down the previous permit number list.
    '''           Maximum three columns used.
    ''' </summary>
    Private Sub cmbPreviousPermitNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPreviousPermitNumber.DropDown

        Dim objTradEConnect As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim dsOriginData As DataSet, dtbOriginDataTable As DataTable = Nothing
        Dim strDestinationFields As String() = mastrPreviousPermitNumber 'Array of Destination fields
        Dim objHeaderViewPermit As TradEConnectShared.Interfaces.IHeaderViewPermit

        Try
            ' A new data-layer object is created for each drop-down and released straight after
            ' the call, so the list shows what the database holds at the moment the user opens it.
            objHeaderViewPermit = New TradEConnectDC.HeaderViewPermitDC
            ' Called with String.Empty as its argument. Whatever rows the first returned table
            ' holds are the rows the list shows.
            dsOriginData = objHeaderViewPermit.LoadByPreviousPermitNumber(String.Empty)
            objHeaderViewPermit = Nothing

            ' The table is read on every call. A dataset with no tables throws here and is
            ' reported by the handler.
            If (dtbOriginDataTable Is Nothing) Then dtbOriginDataTable = dsOriginData.Tables(0) 'First table
            ' The columns are those the form set through PreviousPermitNumberDataString, else
            ' Permit_Number alone, though the designer sets ColumnNum = 3 with widths 120;130;100.
            If (strDestinationFields Is Nothing) Then strDestinationFields = New String() {"Permit_Number"}

            ' The list is emptied and the selection reset before the new source is assigned, so
            ' the fresh table is loaded into an empty list and not next to rows from an earlier
            ' drop-down.
            cmbPreviousPermitNumber.SelectedIndex = -1
            cmbPreviousPermitNumber.Items.Clear()
            cmbPreviousPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Automatico
            ' Names which columns of dtbOriginDataTable the list shows. For example,
            ' {"Permit_Number"} is used when no columns were set through
            ' PreviousPermitNumberDataString.
            cmbPreviousPermitNumber.SourceDataString = strDestinationFields
            cmbPreviousPermitNumber.SourceDataTable = dtbOriginDataTable
            ' Forces a repaint so the reloaded list is drawn as it drops down.
            cmbPreviousPermitNumber.Invalidate()
        Catch ex As Exception
            ' The same error pattern is used throughout this class. The message is shown to the
            ' user, logged locally without a prompt only when the user is in the Windows
            ' Administrators role, and always sent to the central error database. The list keeps
            ' whatever state it had reached when the error occurred.
            MessageBox.Show("Previous Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)

            'Centralise the error logging in TradEConnectDC. 
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub
	
#Region " TradEConnectUC.Header: To implement new combo box validation style. "

	''' <summary>
	''' Copies whatever the user typed or picked back into the header once the combo has validated.
	''' If no header is set, the value is dropped without any notice.
	''' </summary>
	Private Sub cmbPreviousPermitNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPreviousPermitNumber.Validated

        Dim objTradEConnect As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

        Try
            If mobjHeader IsNot Nothing Then
                mobjHeader.PreviousPermitNumber = objTradEConnect.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Previous Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)

            'Centralise the error logging in TradEConnectDC. 
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try
    End Sub

#End Region

#End Region

#Region " Event: Check Permit.(MouseDown happens before ClLord Validate)"
    ''' <summary> Check whether the permit number is valid or not,
    '''           and displays the original or update permit/certificateOfOrigin.
    ''' </summary>
    Private Sub btnCheckPermit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCheckPermit.MouseDown

        ' The previous viewer is disposed before the text is checked, so a press with an empty
        ' permit number also closes it. IsDisposed covers a viewer the user has already closed,
        ' since closing a form opened with Show disposes it.
        If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()

        Try
            ' The number is read from the combo's text, not from mobjHeader, so the lookup uses
            ' what is on screen whether or not Validated has run yet. Empty text leaves quietly,
            ' and the Finally block still calls FlushMemory.
            If Len(Me.cmbPreviousPermitNumber.Text) = 0 Then Exit Sub
            ' Looks up messages for this CR number, user and trimmed permit number. Text made only
            ' of spaces passes the length check above and is looked up as an empty string.
            Dim objTradeNetMessages As TradeNetMessages = New TradeNetMessages(mobjHeader.CRNumber, mobjHeader.UserID, Me.cmbPreviousPermitNumber.Text.Trim, Me.lblPreviousPermitNumber)
            ' Sorting happens before the loop, so viewers open in the order DoSort sets and the
            ' last one opened is the one kept in mfrmCCP.
            objTradeNetMessages.DoSort()
            ' An empty result is the only case that tells the user the number is invalid. A
            ' message whose type matches no case below is skipped without notice, so a result made
            ' only of such messages shows nothing at all.
            If objTradeNetMessages.Count > 0 Then
                For Each objTradeNetMessage As TradeNetMessage In objTradeNetMessages
                    ' Every type follows the same three steps. First it loads the business object
                    ' for the message's job number, CR number and user. Then it writes the report
                    ' XML for that type, and finally it opens a maximised viewer keyed by the type
                    ' code. Where a type has no data for one of the writer's arguments, a new
                    ' empty object is passed in its place.
                    Select Case objTradeNetMessage.MessageType
                        Case "IPTPMT"
                            Dim objInPaymentPermit As InPaymentPermit = New InPaymentPermit
                            objInPaymentPermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "IPTPMT")
                            ' The declaration writer takes fourteen arguments. Certificate is a
                            ' new empty object for this type, because only the Outward types pass
                            ' their own certificate.
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                                                        objInPaymentPermit.InPayment.Header, _
                                                                                        objInPaymentPermit.InPayment.HeaderRemarks, _
                                                                                        objInPaymentPermit.InPayment.HeaderCustomsProcedureCodes, _
                                                                                        New Certificate, _
                                                                                        objInPaymentPermit.InPayment.Cargo, _
                                                                                        objInPaymentPermit.InPayment.CargoTransportEquipments, _
                                                                                        objInPaymentPermit.InPayment.Transports, _
                                                                                        objInPaymentPermit.InPayment.Parties, _
                                                                                        objInPaymentPermit.InPayment.Licences, _
                                                                                        objInPaymentPermit.InPayment.SupportingDocRefs, _
                                                                                        objInPaymentPermit.InPayment.Invoices, _
                                                                                        objInPaymentPermit.InPayment.Items, _
                                                                                        objInPaymentPermit.InPayment.Summary, _
                                                                                        objInPaymentPermit.Permit)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            ' Show returns at once, so the loop goes on and several viewers can be
                            ' open together when the lookup returns several messages.
                            mfrmCCP.Show()
                            objInPaymentPermit = Nothing
                        Case "INPPMT"
                            Dim objInNonPaymentPermit As InNonPaymentPermit = New InNonPaymentPermit
                            objInNonPaymentPermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "INPPMT")
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                                                        objInNonPaymentPermit.InNonPayment.Header, _
                                                                                        objInNonPaymentPermit.InNonPayment.HeaderRemarks, _
                                                                                        objInNonPaymentPermit.InNonPayment.HeaderCustomsProcedureCodes, _
                                                                                        New Certificate, _
                                                                                        objInNonPaymentPermit.InNonPayment.Cargo, _
                                                                                        objInNonPaymentPermit.InNonPayment.CargoTransportEquipments, _
                                                                                        objInNonPaymentPermit.InNonPayment.Transports, _
                                                                                        objInNonPaymentPermit.InNonPayment.Parties, _
                                                                                        objInNonPaymentPermit.InNonPayment.Licences, _
                                                                                        objInNonPaymentPermit.InNonPayment.SupportingDocRefs, _
                                                                                        objInNonPaymentPermit.InNonPayment.Invoices, _
                                                                                        objInNonPaymentPermit.InNonPayment.Items, _
                                                                                        objInNonPaymentPermit.InNonPayment.Summary, _
                                                                                        objInNonPaymentPermit.Permit)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("INPPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objInNonPaymentPermit = Nothing
                        Case "OUTPMT"
                            Dim objOutwardPermit As OutwardPermit = New OutwardPermit
                            objOutwardPermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "OUTPMT")
                            ' Outward passes its own Certificate but a new empty Invoices, the
                            ' reverse of the in-payment and in-non-payment types.
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                                                        objOutwardPermit.Outward.Header, _
                                                                                        objOutwardPermit.Outward.HeaderRemarks, _
                                                                                        objOutwardPermit.Outward.HeaderCustomsProcedureCodes, _
                                                                                        objOutwardPermit.Outward.Certificate, _
                                                                                        objOutwardPermit.Outward.Cargo, _
                                                                                        objOutwardPermit.Outward.CargoTransportEquipments, _
                                                                                        objOutwardPermit.Outward.Transports, _
                                                                                        objOutwardPermit.Outward.Parties, _
                                                                                        objOutwardPermit.Outward.Licences, _
                                                                                        objOutwardPermit.Outward.SupportingDocRefs, _
                                                                                        New Invoices, _
                                                                                        objOutwardPermit.Outward.Items, _
                                                                                        objOutwardPermit.Outward.Summary, _
                                                                                        objOutwardPermit.Permit)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("OUTPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objOutwardPermit = Nothing
                        Case "TNPPMT"
                            Dim objTranshipmentMovementPermit As TranshipmentMovementPermit = New TranshipmentMovementPermit
                            objTranshipmentMovementPermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "TNPPMT")
                            ' Transhipment movement passes new empty objects for both the
                            ' certificate and the invoices.
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Header, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.HeaderRemarks, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.HeaderCustomsProcedureCodes, _
                                                                                        New Certificate, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Cargo, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.CargoTransportEquipments, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Transports, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Parties, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Licences, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.SupportingDocRefs, _
                                                                                        New Invoices, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Items, _
                                                                                        objTranshipmentMovementPermit.TranshipmentMovement.Summary, _
                                                                                        objTranshipmentMovementPermit.Permit)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("TNPPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objTranshipmentMovementPermit = Nothing
                        Case "COODCI"
                            Dim objCertificateOfOrigin As CertificateOfOrigin = New CertificateOfOrigin
                            objCertificateOfOrigin.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "COODCI")
                            ' The certificate of origin supplies seven of the fourteen arguments:
                            ' header, remarks, transports, parties, supporting documents, items
                            ' and summary. The other seven, the permit included, are new empty
                            ' objects.
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                                                        objCertificateOfOrigin.Header, _
                                                                                        objCertificateOfOrigin.HeaderRemarks, _
                                                                                        New HeaderCustomsProcedureCodes, _
                                                                                        New Certificate, _
                                                                                        New Cargo, _
                                                                                        New CargoTransportEquipments, _
                                                                                        objCertificateOfOrigin.Transports, _
                                                                                        objCertificateOfOrigin.Parties, _
                                                                                        New Licences, _
                                                                                        objCertificateOfOrigin.SupportingDocRefs, _
                                                                                        New Invoices, _
                                                                                        objCertificateOfOrigin.Items, _
                                                                                        objCertificateOfOrigin.Summary, _
                                                                                        New Permit)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("COODCI", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objCertificateOfOrigin = Nothing
                        ' IPTUPT is tried as a refund first. A blank RefundReferenceNumber throws
                        ' on purpose so the Catch below renders the in-payment update instead. Any
                        ' other exception in the refund path goes to the outer handler, whether
                        ' it comes from a load, the writer or the viewer constructor.
                        Case "IPTUPT"
                            Try
                                Dim objRefund As Refund
                                objRefund = New Refund(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objRefund.LoadRecord()
                                ' A Nothing RefundReferenceNumber counts as blank and so also falls
                                ' back to the update report.
                                If Len(Trim(objRefund.RefundReferenceNumber)) > 0 Then
                                    Dim objHeader As Header
                                    ' In this path the header is loaded without setting
                                    ' MessageType. The three named refund cases below set it to
                                    ' their own type string before loading.
                                    objHeader = New Header(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                    objHeader.LoadRecord()
                                    Dim objUpdate As Update = New Update(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                    objUpdate.LoadRecord()
                                    Dim objPermit As Permit = New Permit(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID)
                                    objPermit.LoadRecord()
                                    Dim objParties As Parties
                                    objParties = New Parties(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                    Dim objSummary As Summary
                                    objSummary = New Summary(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                    objSummary.LoadRecord()
                                    ' The refund writer takes only the header, update, parties,
                                    ' summary and permit, not the full set of declaration
                                    ' sections.
                                    NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport( _
                                                                                        objHeader, _
                                                                                        objUpdate, _
                                                                                        objParties, _
                                                                                        objSummary, _
                                                                                        objPermit)
                                    ' The plain IPTUPT refund opens its viewer under IPTUPT, while
                                    ' the named refund cases use IPTUPTR.
                                    mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPT", False)
                                    mfrmCCP.WindowState = FormWindowState.Maximized
                                    mfrmCCP.Show()
                                    objRefund = Nothing
                                Else
                                    ' The exception is stored in clExc before it is thrown, so the
                                    ' filter below can recognise this exact instance and send only
                                    ' this case to the update report.
                                    clExc = New CalnoRixException("Not a refund permit.")
                                    Throw clExc

                                End If
                            Catch ex As Exception When ex Is clExc
                                Dim objInPaymentUpdatePermit As InPaymentUpdatePermit = New InPaymentUpdatePermit
                                objInPaymentUpdatePermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "IPTUPT")
                                ' The update writer takes the same fourteen arguments as the
                                ' permit writer, with New Certificate for this type, plus the
                                ' amendment as a fifteenth argument.
                                NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                                                                            objInPaymentUpdatePermit.InPayment.Header, _
                                                                                            objInPaymentUpdatePermit.InPayment.HeaderRemarks, _
                                                                                            objInPaymentUpdatePermit.InPayment.HeaderCustomsProcedureCodes, _
                                                                                            New Certificate, _
                                                                                            objInPaymentUpdatePermit.InPayment.Cargo, _
                                                                                            objInPaymentUpdatePermit.InPayment.CargoTransportEquipments, _
                                                                                            objInPaymentUpdatePermit.InPayment.Transports, _
                                                                                            objInPaymentUpdatePermit.InPayment.Parties, _
                                                                                            objInPaymentUpdatePermit.InPayment.Licences, _
                                                                                            objInPaymentUpdatePermit.InPayment.SupportingDocRefs, _
                                                                                            objInPaymentUpdatePermit.InPayment.Invoices, _
                                                                                            objInPaymentUpdatePermit.InPayment.Items, _
                                                                                            objInPaymentUpdatePermit.InPayment.Summary, _
                                                                                            objInPaymentUpdatePermit.Permit, _
                                                                                            objInPaymentUpdatePermit.UpdateInPayment.Amendment)
                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPT", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                                objInPaymentUpdatePermit = Nothing
                            End Try
                        ' The three named refund cases share one body. The refund's reference
                        ' number must be non-blank; if it is blank, nothing is shown for the
                        ' message and no fallback report is written. Trim is called on the value
                        ' itself here, so a Nothing reference number raises an error that the
                        ' outer handler reports, unlike the plain IPTUPT case.
                        Case "IPTUPT-FRF Refund Full"
                            Dim objRefund As Refund
                            objRefund = New Refund(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                            objRefund.LoadRecord()
                            If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim objHeader As Header
                                objHeader = New Header(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                ' MessageType is set to the full case string before LoadRecord, so
                                ' it is already in place when the header loads.
                                objHeader.MessageType = objTradeNetMessage.MessageType
                                objHeader.LoadRecord()
                                Dim objUpdate As Update = New Update(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objUpdate.LoadRecord()
                                Dim objPermit As Permit = New Permit(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID)
                                objPermit.LoadRecord()
                                Dim objParties As Parties
                                objParties = New Parties(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                Dim objSummary As Summary
                                objSummary = New Summary(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objSummary.LoadRecord()
                                NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport( _
                                                                                    objHeader, _
                                                                                    objUpdate, _
                                                                                    objParties, _
                                                                                    objSummary, _
                                                                                    objPermit)
                                ' IPTUPTR is the viewer key shared by all three named refund
                                ' cases.
                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPTR", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                                objRefund = Nothing
                            End If
                        ' Same steps as the full refund above; only the message type copied into
                        ' the header differs.
                        Case "IPTUPT-PRG Refund Partial General"
                            Dim objRefund As Refund
                            objRefund = New Refund(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                            objRefund.LoadRecord()
                            If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim objHeader As Header
                                objHeader = New Header(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objHeader.MessageType = objTradeNetMessage.MessageType
                                objHeader.LoadRecord()
                                Dim objUpdate As Update = New Update(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objUpdate.LoadRecord()
                                Dim objPermit As Permit = New Permit(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID)
                                objPermit.LoadRecord()
                                Dim objParties As Parties
                                objParties = New Parties(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                Dim objSummary As Summary
                                objSummary = New Summary(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objSummary.LoadRecord()
                                NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport( _
                                                                                    objHeader, _
                                                                                    objUpdate, _
                                                                                    objParties, _
                                                                                    objSummary, _
                                                                                    objPermit)
                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPTR", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                                objRefund = Nothing
                            End If
                        ' Same steps as the other named refund cases, with this case string copied
                        ' into the header.
                        Case "IPTUPT-PRS Refund Partial Specific"
                            Dim objRefund As Refund
                            objRefund = New Refund(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                            objRefund.LoadRecord()
                            If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim objHeader As Header
                                objHeader = New Header(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objHeader.MessageType = objTradeNetMessage.MessageType
                                objHeader.LoadRecord()
                                Dim objUpdate As Update = New Update(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objUpdate.LoadRecord()
                                Dim objPermit As Permit = New Permit(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID)
                                objPermit.LoadRecord()
                                Dim objParties As Parties
                                objParties = New Parties(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                Dim objSummary As Summary
                                objSummary = New Summary(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, True)
                                objSummary.LoadRecord()
                                NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport( _
                                                                                    objHeader, _
                                                                                    objUpdate, _
                                                                                    objParties, _
                                                                                    objSummary, _
                                                                                    objPermit)
                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPTR", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                                objRefund = Nothing
                            End If

                        ' Update version of INPPMT: the same sections and an empty certificate,
                        ' plus the amendment taken from UpdateInNonPayment.
                        Case "INPUPT"
                            Dim objInNonPaymentUpdatePermit As InNonPaymentUpdatePermit = New InNonPaymentUpdatePermit
                            objInNonPaymentUpdatePermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "INPUPT")
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Header, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.HeaderRemarks, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.HeaderCustomsProcedureCodes, _
                                                                                        New Certificate, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Cargo, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.CargoTransportEquipments, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Transports, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Parties, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Licences, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.SupportingDocRefs, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Invoices, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Items, _
                                                                                        objInNonPaymentUpdatePermit.InNonPayment.Summary, _
                                                                                        objInNonPaymentUpdatePermit.Permit, _
                                                                                        objInNonPaymentUpdatePermit.UpdateInNonPayment.Amendment)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("INPUPT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objInNonPaymentUpdatePermit = Nothing
                        ' Update version of OUTPMT: its own certificate and new empty invoices,
                        ' plus the amendment taken from UpdateOutward.
                        Case "OUTUPT"
                            Dim objOutwardUpdatePermit As OutwardUpdatePermit = New OutwardUpdatePermit
                            objOutwardUpdatePermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "OUTUPT")
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                                                                        objOutwardUpdatePermit.Outward.Header, _
                                                                                        objOutwardUpdatePermit.Outward.HeaderRemarks, _
                                                                                        objOutwardUpdatePermit.Outward.HeaderCustomsProcedureCodes, _
                                                                                        objOutwardUpdatePermit.Outward.Certificate, _
                                                                                        objOutwardUpdatePermit.Outward.Cargo, _
                                                                                        objOutwardUpdatePermit.Outward.CargoTransportEquipments, _
                                                                                        objOutwardUpdatePermit.Outward.Transports, _
                                                                                        objOutwardUpdatePermit.Outward.Parties, _
                                                                                        objOutwardUpdatePermit.Outward.Licences, _
                                                                                        objOutwardUpdatePermit.Outward.SupportingDocRefs, _
                                                                                        New Invoices, _
                                                                                        objOutwardUpdatePermit.Outward.Items, _
                                                                                        objOutwardUpdatePermit.Outward.Summary, _
                                                                                        objOutwardUpdatePermit.Permit, _
                                                                                        objOutwardUpdatePermit.UpdateOutward.Amendment)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("OUTUPT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objOutwardUpdatePermit = Nothing
                        ' Update version of TNPPMT: empty certificate and invoices, plus the
                        ' amendment taken from UpdateTranshipmentMovement.
                        Case "TNPUPT"
                            Dim objTranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit
                            objTranshipmentMovementUpdatePermit.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "TNPUPT")
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderRemarks, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes, _
                                                                                        New Certificate, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Cargo, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.CargoTransportEquipments, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Transports, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Parties, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Licences, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.SupportingDocRefs, _
                                                                                        New Invoices, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Items, _
                                                                                        objTranshipmentMovementUpdatePermit.TranshipmentMovement.Summary, _
                                                                                        objTranshipmentMovementUpdatePermit.Permit, _
                                                                                        objTranshipmentMovementUpdatePermit.UpdateTranshipmentMovement.Amendment)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("TNPUPT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objTranshipmentMovementUpdatePermit = Nothing
                        ' STATUSA and STATUSR are both loaded as type STATUS and are told apart by
                        ' the extra A or R argument, while the viewer opens under the combined
                        ' code.
                        Case "STATUSA"
                            Dim objApprovalMessage As ApprovalMessage = New ApprovalMessage
                            objApprovalMessage.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "STATUS", "A")
                            ' Approval, rejection, error and fee messages each have their own
                            ' writer, which takes the single loaded object instead of the
                            ' declaration sections.
                            NewTradeNetDeclarationXML.WriteApprovalMessageReport(objApprovalMessage)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("STATUSA", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objApprovalMessage = Nothing
                        Case "STATUSR"
                            Dim objRejectionMessage As RejectionMessage = New RejectionMessage
                            objRejectionMessage.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "STATUS", "R")
                            NewTradeNetDeclarationXML.WriteRejectionMessageReport(objRejectionMessage)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("STATUSR", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objRejectionMessage = Nothing
                        Case "ERRORM"
                            Dim objErrorMessage As ErrorMessage = New ErrorMessage
                            objErrorMessage.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID, "ERRORM")
                            NewTradeNetDeclarationXML.WriteErrorMessageReport(objErrorMessage)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("ERRORM", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objErrorMessage = Nothing
                        Case "FEEMSG"
                            Dim objFeeMessage As FeeMessage = New FeeMessage
                            ' FEEMSG is the only type whose LoadRecord takes no type string.
                            objFeeMessage.LoadRecord(objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID)
                            NewTradeNetDeclarationXML.WriteFeeMessageReport(objFeeMessage)
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("FEEMSG", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()
                            objFeeMessage = Nothing
                    End Select
                Next
                objTradeNetMessages = Nothing
            Else
                ' Reached only when the lookup returned no messages at all.
                MessageBox.Show("Please enter valid Previous Permit Number.", "View Report", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Any error ends the whole loop. Messages after the failing one open no viewer, while
            ' viewers that were already opened stay open.
            MessageBox.Show("Header Previous Permit Number : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)

            'Centralise the error logging in TradEConnectDC. 
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            ' Runs on every exit, including the early exit for an empty number and the error path,
            ' so each press ends with a collection and a working-set trim.
            FlushMemory()
        End Try
    End Sub
#End Region

#Region "Handles State Change"
    ''' <summary> Set Colours and Behaviour of controls onscreen .
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            ' Here sender carries a "Name=Value" string, not the object that raised the event, and
            ' CStr converts it so it can be split.
            Dim enumLocal As String = CStr(sender)
            Dim strControlName, strToChange As String

            ' InStr is 1-based and Substring is 0-based, so the same number splits the text around
            ' the first "=". For "PreviousPermitNumber=X", InStr gives 21, Substring(21) yields
            ' "X" and Substring(0, 20) yields "PreviousPermitNumber". A value that itself contains
            ' "=" keeps everything after the first one. With no "=", InStr gives 0, Substring(0,
            ' -1) throws, and the handler below reports the error.
            If Len(Trim(enumLocal)) > 0 Then
                strToChange = enumLocal.Substring(InStr(1, enumLocal, "="))
                strControlName = enumLocal.Substring(0, InStr(1, enumLocal, "=") - 1)
            Else
                ' Blank text matches no case in the Select below, so no control changes.
                strControlName = ""
                strToChange = ""
            End If

            'argument objC As CalnoRix.Windows.Control.Base.CalnoRixComboBox  --- by ref
            Select Case strControlName
                ' Only this name is handled; events for any other control name are ignored.
                Case "PreviousPermitNumber"
                    ' The value part is passed unchanged, together with the combo, to
                    ' Field.ChangeState.
                    Call CalnoRix.Windows.Control.QuareVel.Field.ChangeState(cmbPreviousPermitNumber, strToChange)
            End Select
            strToChange = Nothing
            strControlName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Header02A-StateChange : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)

            'Centralise the error logging in TradEConnectDC. 
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Empties the previous permit number list if it holds items. The combo's text and the header's
    ''' value are left as they are, and the list refills on the next drop-down.
    ''' </summary>
    Public Sub CheckAndClear_Header02AList()
        With cmbPreviousPermitNumber
            If .Items.Count <> 0 Then
                .Items.Clear()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Forces a full garbage collection and waits for finalizers. Then, on Windows NT-family
    ''' systems, it trims the working set of this process and of every running process named
    ''' TradeConnect. Any error, such as being refused the handle of another process, is swallowed,
    ''' so a failed trim never reaches the caller.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            ' Waiting lets objects freed by the collection finish their finalizers before the
            ' working set is trimmed.
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Dim objProcess As System.Diagnostics.Process
                ' -1 for both sizes removes as many pages as possible from this process's working
                ' set; the pages are brought back in when they are next used.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
                ' Processes are matched by name only, so the current process may be trimmed a
                ' second time in this loop.
                Dim allProcesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                For Each objProcess In allProcesses
                    SetProcessWorkingSetSize(objProcess.Handle, New IntPtr(-1), New IntPtr(-1))
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
