' Hosts the editing pane for a permit update request: the permit number, the update indicator code
' with its looked-up description, and the request number. Typed values go into a shared Update
' object through the controls' Validated handlers. The host must supply the Update object, the
' UpdateType and the list sources before calling Bind_Controls. That call fills the lists once,
' marks the mandatory fields, and copies the object's current values back into the controls. A
' mouse press on the check button loads every TradeNet message stored for the typed permit number.
' For each message it writes the report data for that message type and opens a maximized report
' viewer, then trims the process working set.
Imports System.Runtime.InteropServices
Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Imports CustomsProcedureCode.BusinessTier.Control
Imports PartyTrader.BusinessTier.Control
Imports CASCProductCode.BusinessTier.Control
Imports SingaporePlace.BusinessTier.Control
Imports Country.BusinessTier.Control
Imports InternationalPort.BusinessTier.Control
Imports HarmoniseSystemCode.BusinessTier.Control
Imports CreateXML

Imports QuareVel.UC
Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' Inherits the caption pane from PaneCaption, so setCaption only forwards to PaneCaption1 and the
''' rest of the layout comes from the designer.
''' </summary>
Public Class Update01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "declaration"
    ''' <summary>
    ''' Read once when the control is constructed. UpdateIndicator.xml is appended directly to this
    ''' value, so the directory it returns must already end with a path separator.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory

    ''' <summary>
    ''' The update object that cmbPermitNumber_Validated and txtRequestNumber_Validated write into.
    ''' Bind_Controls and btnCheckPermit_MouseDown dereference it without a check, so it must be set
    ''' through the second constructor or PermitUpdate before either runs.
    ''' </summary>
    Private mobjUpdate As Global.QuareVel.UC.Update

    ''' <summary>
    ''' Holds the exception raised inside the IPTUPT branch when the loaded refund has no reference
    ''' number.
    ''' </summary>
    Private clExc As CalnoRixException

    ''' <summary>
    ''' Declared WithEvents so State_Change receives its StateChange event; the handler is attached
    ''' only once the DeclarationField property assigns an object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField

    ''' <summary>
    ''' Holds the most recently opened report viewer, so the next press of the check button can
    ''' dispose it before opening new ones.
    ''' </summary>
    Private WithEvents mfrmCCP As calnoRix.Windows.Control.Base.frmReportViewer

    Private mbolViewPermitReport As Boolean = False

    ''' <summary>
    ''' Optional table source for the indicator list; Load_List_Choices passes it on only when it is
    ''' not Nothing.
    ''' </summary>
    Private mtblUpdateIndicator As DataTable = Nothing
    ''' <summary>
    ''' String source for the indicator list, given to the combo as its SourceDataString.
    ''' </summary>
    Private mastrUpdateIndicator As String()
    Private mstrUpdateIndicatorXMLData As String
    ''' <summary>
    ''' Set once Load_List_Choices has finished, so repeated Bind_Controls calls do not clear and
    ''' reload the lists or reapply the cancellation presets.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    ''' <summary>
    ''' Selects preset values in Load_List_Choices; only "Cancellation" is acted on there.
    ''' </summary>
    Private mstrUpdateType As String
    ''' <summary>
    ''' Columns for the permit list; when left Nothing, cmbPermitNumber_DropDown falls back to
    ''' Permit_Number and Job_Number.
    ''' </summary>
    Private mastrPermitNumber As String()

    ''' <summary>
    ''' Win32 SetProcessWorkingSetSize from kernel32, used only by FlushMemory to trim working sets
    ''' after reports are opened.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Int32
#End Region

    ''' <summary>
    ''' Designer constructor; mobjUpdate stays Nothing until PermitUpdate is assigned.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the designer controls first, then keeps the given update object as the target of all
    ''' edits made in this pane.
    ''' </summary>
    Public Sub New(ByRef objUpdate As Global.QuareVel.UC.Update)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjUpdate = objUpdate
    End Sub

    Public WriteOnly Property setCaption() As String

        Set(ByVal Value As String)

            PaneCaption1.Caption = Value

        End Set

    End Property

    ''' <summary>
    ''' Gives the host access to the same update object the Validated handlers fill, so it can read
    ''' the edited values back.
    ''' </summary>
    Public Property PermitUpdate() As Global.QuareVel.UC.Update

        Get

            Return (mobjUpdate)

        End Get

        Set(ByVal Value As Global.QuareVel.UC.Update)

            mobjUpdate = Value

        End Set

    End Property

    ''' <summary>
    ''' Only stores the table; nothing reaches the combo until Load_List_Choices runs, so it must be
    ''' set before the first Bind_Controls.
    ''' </summary>
    Public WriteOnly Property DeclarationTypeCodeDataTable() As DataTable

        Set(ByVal Value As DataTable)

            mtblUpdateIndicator = Value

        End Set

    End Property

    ''' <summary>
    ''' Like DeclarationTypeCodeDataTable, this takes effect only on the first Load_List_Choices
    ''' run.
    ''' </summary>
    Public WriteOnly Property DeclarationTypeCodeDataString() As String()

        Set(ByVal Value As String())

            mastrUpdateIndicator = Value

        End Set

    End Property

    ''' <summary>
    ''' The columns the permit number list shows; Permit_Number and Job_Number when not set.
    ''' </summary>
    Public WriteOnly Property PermitNumberDataString() As String()

        Set(ByVal Value As String())

            mastrPermitNumber = Value

        End Set

    End Property

    ''' <summary>
    ''' Stored only; nothing shown in this control reads the value back.
    ''' </summary>
    Public WriteOnly Property DeclarationTypeXMLData() As String

        Set(ByVal Value As String)

            mstrUpdateIndicatorXMLData = Value

        End Set

    End Property

    ''' <summary>
    ''' Assigning here hooks State_Change to the object's StateChange event through the WithEvents
    ''' field; assigning another object moves the handler to that object.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField

        Set(ByVal Value As DeclarationField)

            mobjDeclarationField = Value

        End Set

    End Property

    ''' <summary>
    ''' Must be set, even to an empty string, before Bind_Controls. Load_List_Choices calls Trim on
    ''' it, and Nothing would throw out of Bind_Controls.
    ''' </summary>
    Public Property UpdateType() As String
        Get

            Return mstrUpdateType

        End Get

        Set(ByVal Value As String)

            mstrUpdateType = Value

        End Set
    End Property

    Private Sub Update01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Prepares the two combos and applies presets for the chosen update type, at most once per
    ''' control instance because of the mbolListLoaded guard.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try

            If Not mbolListLoaded Then

                With cmbUpdateIndicator
                    ' Clears the selection before the items, so no stale selection refers to an
                    ' item that has just been removed.
                    .SelectedIndex = -1
                    .Items.Clear()
                    ' Configured the same way as cmbPermitNumber in its DropDown handler:
                    ' ComboString loading with a string array source and an optional table source.
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ComboString
                    .SourceDataString = mastrUpdateIndicator
                    ' The table is assigned only when the host supplied one; otherwise the combo's
                    ' table source is left as it was.
                    If mtblUpdateIndicator IsNot Nothing Then .SourceDataTable = mtblUpdateIndicator
                End With

                ' Only reset here; the permit list is filled lazily by cmbPermitNumber_DropDown
                ' each time the list is opened.
                With cmbPermitNumber
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ComboString
                End With

                ' Len returns an Integer and If treats any non-zero value as True. For example,
                ' "Cancellation" gives 12 and passes, while "" or "   " gives 0 and skips the
                ' presets.
                If Len(mstrUpdateType.Trim) Then

                    Select Case mstrUpdateType

                        Case "Cancellation"

                            ' Setting Text in code does not raise Validated, so the handlers below
                            ' are called directly to run their side effects.
                            cmbUpdateIndicator.Text = "CNL"

                            ' Fills txtUpdateIndicator with the description of CNL read from
                            ' UpdateIndicator.xml. The update object's indicator code is not
                            ' written by this handler.
                            cmbUpdateIndicator_Validated(cmbUpdateIndicator, EventArgs.Empty)

                            ' Preset request number for a cancellation.
                            txtRequestNumber.Text = "1"

                            ' Pushes the 1 into mobjUpdate.UpdateRequestNumber when an update
                            ' object is present. Bind_Controls later copies the model back into
                            ' the text box, so that value then shows as 1.
                            txtRequestNumber_Validated(txtRequestNumber, EventArgs.Empty)

                    End Select

                End If

                ' Set only after every step succeeds; if an exception escapes, the next
                ' Bind_Controls runs the whole setup again.
                mbolListLoaded = True

            End If

        Catch ex As Exception

            ' Rethrown to Bind_Controls, which rethrows again, so list setup errors reach whoever
            ' called Bind_Controls rather than a message box.
            Throw (ex)

        End Try

    End Sub

    ''' <summary>
    ''' Flags the permit number, the indicator code and its description as mandatory with a yellow
    ''' background; the request number box is not flagged.
    ''' </summary>
    Private Sub Init_State()

        cmbPermitNumber.Mandatory = True
        cmbPermitNumber.BackColor = Color.Yellow

        txtUpdateIndicator.Mandatory = True
        txtUpdateIndicator.BackColor = Color.Yellow

        cmbUpdateIndicator.Mandatory = True
        cmbUpdateIndicator.BackColor = Color.Yellow

    End Sub

    ''' <summary>
    ''' Entry point for the host. It prepares lists and field states, then shows the update object's
    ''' current values. It requires mobjUpdate and UpdateType to be set; failures go to the caller.
    ''' </summary>
    Public Sub Bind_Controls()

        Try

            ' Lists come first so the texts assigned below are not wiped by the Items.Clear calls
            ' inside Load_List_Choices.
            Load_List_Choices()
            Init_State()

            ' These assignments overwrite any presets from Load_List_Choices with the model's own
            ' values. For a cancellation whose model has a different indicator code, the combo
            ' ends up showing the model's code, not CNL.
            cmbPermitNumber.Text = mobjUpdate.UpdatePermitNumber
            cmbUpdateIndicator.Text = mobjUpdate.UpdateIndicatorCode
            ' UpdateRequestNumber is converted with ToString, so a model value of 0 shows as "0",
            ' not as an empty box.
            txtRequestNumber.Text = mobjUpdate.UpdateRequestNumber.ToString

            ' Refreshes the description text for whichever indicator code the model supplied,
            ' because setting Text above raises no Validated event.
            cmbUpdateIndicator_Validated(cmbUpdateIndicator, EventArgs.Empty)

        Catch ex As Exception

            Throw (ex)

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the permit list from the data layer every time the drop-down opens, so newly stored
    ''' permits appear without rebinding the pane.
    ''' </summary>
    Private Sub cmbPermitNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.DropDown

        Dim cmbCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        ' Starts from the host-supplied column names; Nothing here triggers the default pair
        ' below.
        Dim strDataString As String() = mastrPermitNumber
        Dim tblDataTable As DataTable = Nothing
        Dim dsTradeNetDeclaration As DataSet
        Dim objIHeaderViewPermit As IHeaderViewPermit

        Try

            objIHeaderViewPermit = New HeaderViewPermitDC
            ' LoadProxy returns a DataSet; only its first table is used as the list source.
            dsTradeNetDeclaration = objIHeaderViewPermit.LoadProxy()
            objIHeaderViewPermit = Nothing

            ' tblDataTable is still Nothing at this point, so Tables(0) is taken every time. A
            ' DataSet with no tables makes this throw, and the error path below reports it.
            If tblDataTable Is Nothing Then tblDataTable = dsTradeNetDeclaration.Tables(0)

            If strDataString Is Nothing Then
                strDataString = New String() {"Permit_Number", "Job_Number"}
            End If


            ' Same reset-then-load order as Load_List_Choices: selection first, then items, then
            ' loading type and sources.
            With cmbPermitNumber
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ComboString
                .SourceDataString = strDataString
                If tblDataTable IsNot Nothing Then .SourceDataTable = tblDataTable
                ' Forces a repaint so the newly bound list is drawn while the drop-down is
                ' opening.
                .Invalidate()
            End With

        Catch ex As Exception

            ' Errors are reported and logged here instead of rethrown, because this runs from a UI
            ' event with no caller to handle them.
            MessageBox.Show("Replacement Permit Number: " & ex.Message & ". Error has been logged")
            ' Local prompt-free logging happens only for users in the Administrator role; the
            ' database log below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies the typed permit number into the update object when focus leaves the combo.
    ''' </summary>
    Private Sub cmbPermitNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPermitNumber.Validated

        Dim cmbCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Try

            If mobjUpdate IsNot Nothing Then

                ' Only non-blank text is stored, trimmed. Clearing the combo leaves the previous
                ' permit number in the model rather than blanking it.
                If Len(cmbCombo.Text.Trim) Then mobjUpdate.UpdatePermitNumber = cmbCombo.Text.Trim

            End If

        Catch ex As Exception

            MessageBox.Show("Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the indicator code's description and shows it in txtUpdateIndicator. The model's
    ''' indicator code is not touched here.
    ''' </summary>
    Private Sub cmbUpdateIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUpdateIndicator.Validated

        Dim cmbCombo As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim objCalnoRixData As New CalnoRixData
        Dim strDescription As String = ""

        Try

            ' A blank code skips the lookup, so the old description stays in place.
            If Len(cmbCombo.Text.Trim) Then

                ' Looks up the untrimmed combo text in UpdateIndicator.xml under the configured
                ' directory. What GetDescription returns for an unknown code is decided inside
                ' CalnoRixData.
                strDescription = objCalnoRixData.GetDescription(cmbCombo.Text, mstrXMLPath & "UpdateIndicator.xml", Nothing, 1)
                txtUpdateIndicator.Text = strDescription

                ' These Nothing assignments run only when a lookup happened; for blank input the
                ' locals simply go out of scope.
                strDescription = Nothing
                objCalnoRixData = Nothing

            End If

        Catch ex As Exception

            ' Errors use the "Message Type" prefix, unlike the field name shown on screen, so logs
            ' from this handler can be found under that text.
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Converts the request number text and stores it in the update object when focus leaves the
    ''' box.
    ''' </summary>
    Private Sub txtRequestNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRequestNumber.Validated

        Dim txtText As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender

        Try

            If mobjUpdate IsNot Nothing Then

                ' Blank input leaves the model's current request number unchanged.
                If Len(txtText.Text.Trim) Then

                    ' CInt parses the text and rounds any fraction to the nearest even integer:
                    ' "3" gives 3, "2.5" gives 2, "3.5" gives 4. Non-numeric text such as "abc"
                    ' throws, is reported below, and leaves the model unchanged.
                    mobjUpdate.UpdateRequestNumber = CInt(txtText.Text)

                End If

            End If

        Catch ex As Exception

            MessageBox.Show("Request Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on MouseDown, not Click, so it fires as soon as the button is pressed. It shows a
    ''' report for every stored TradeNet message on the typed permit.
    ''' </summary>
    Private Sub btnCheckPermit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCheckPermit.MouseDown

        Try

            ' Closes the viewer left from the previous press before any new one is created; the
            ' IsDisposed check avoids disposing a form the user already closed.
            If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()

            ' A blank permit number ends the handler here, after the old viewer is closed;
            ' FlushMemory still runs from Finally.
            If Len(cmbPermitNumber.Text.Trim) = 0 Then Exit Sub

            ' Needs mobjUpdate for the CR number and user ID; the trimmed permit number selects
            ' the messages, and lblPermitNumber is passed in as well.
            Dim objMessages As New Global.QuareVel.UC.TradeNetMessages(mobjUpdate.CRNumber, mobjUpdate.UserID, cmbPermitNumber.Text.Trim, Me.lblPermitNumber)

            ' Sorts the collection before iterating, so viewers open in the order DoSort defines.
            objMessages.DoSort()

            ' An empty collection skips the loop and shows the "not available" box instead.
            If objMessages.Count > 0 Then

                For Each objMessage As Global.QuareVel.UC.TradeNetMessage In objMessages

                    ' Each recognised message type loads its record by job number, CR number and
                    ' user ID, writes report data, then opens a maximized viewer keyed by a report
                    ' code. Message types not listed here are skipped without notice.
                    Select Case objMessage.MessageType

                        Case "IPTPMT"
                            ' The in-payment permit supplies every section except the certificate,
                            ' which is filled with a new Certificate object.
                            Dim objInPaymentPermit As New InPaymentPermit
                            objInPaymentPermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "IPTPMT")

                            ' The writer takes its fourteen sections in a fixed order: header,
                            ' remarks, procedure codes, certificate, cargo, equipment, transports,
                            ' parties, licences, supporting documents, invoices, items, summary,
                            ' permit.
                            Call WriteNewTradeNetDeclarationReport( _
                                    objInPaymentPermit.InPayment.Header, _
                                    objInPaymentPermit.InPayment.HeaderRemarks, _
                                    objInPaymentPermit.InPayment.HeaderCustomsProcedureCodes, _
                                    New Global.QuareVel.UC.Certificate, _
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

                            ' The viewer is created only after the writer call returns. Its key
                            ' matches the message type, and False is passed as the second
                            ' argument.
                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTPMT", False)

                            ' mfrmCCP is replaced on each matching message, so after a permit with
                            ' several messages only the last viewer is held for disposal on the
                            ' next press.
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objInPaymentPermit = Nothing

                        Case "INPPMT"
                            ' Same flow as IPTPMT, using the non-payment permit's sections and a
                            ' new Certificate in the certificate slot.
                            Dim objInNonPaymentPermit As New InNonPaymentPermit
                            objInNonPaymentPermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "INPPMT")

                            Call WriteNewTradeNetDeclarationReport( _
                                    objInNonPaymentPermit.InNonPayment.Header, _
                                    objInNonPaymentPermit.InNonPayment.HeaderRemarks, _
                                    objInNonPaymentPermit.InNonPayment.HeaderCustomsProcedureCodes, _
                                    New Global.QuareVel.UC.Certificate, _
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
                            ' The outward permit has its own certificate section, so the real one
                            ' is passed and a new Invoices object fills the invoice slot.
                            Dim objOutwardPermit As New OutwardPermit
                            objOutwardPermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "OUTPMT")

                            Call WriteNewTradeNetDeclarationReport( _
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
                                   New Global.QuareVel.UC.Invoices, _
                                   objOutwardPermit.Outward.Items, _
                                   objOutwardPermit.Outward.Summary, _
                                   objOutwardPermit.Permit)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("OUTPMT", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objOutwardPermit = Nothing

                        Case "TNPPMT"
                            ' Transhipment movement permits get new objects in both the
                            ' certificate and invoice slots.
                            Dim objTranshipmentMovementPermit As New TranshipmentMovementPermit
                            objTranshipmentMovementPermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "TNPPMT")

                            Call WriteNewTradeNetDeclarationReport( _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Header, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.HeaderRemarks, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.HeaderCustomsProcedureCodes, _
                                    New Global.QuareVel.UC.Certificate, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Cargo, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.CargoTransportEquipments, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Transports, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Parties, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Licences, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.SupportingDocRefs, _
                                    New Global.QuareVel.UC.Invoices, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Items, _
                                    objTranshipmentMovementPermit.TranshipmentMovement.Summary, _
                                    objTranshipmentMovementPermit.Permit)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("TNPPMT", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objTranshipmentMovementPermit = Nothing

                        Case "COODCI"
                            ' The certificate of origin supplies only header, remarks, transports,
                            ' parties, supporting documents, items and summary. Every other slot,
                            ' the permit included, gets a new object of its type.
                            Dim objCertificateOfOrigin As New CertificateOfOrigin
                            objCertificateOfOrigin.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "COODCI")

                            Call WriteNewTradeNetDeclarationReport( _
                                    objCertificateOfOrigin.Header, _
                                    objCertificateOfOrigin.HeaderRemarks, _
                                    New Global.QuareVel.UC.HeaderCustomsProcedureCodes, _
                                    New Global.QuareVel.UC.Certificate, _
                                    New Global.QuareVel.UC.Cargo, _
                                    New Global.QuareVel.UC.CargoTransportEquipments, _
                                    objCertificateOfOrigin.Transports, _
                                    objCertificateOfOrigin.Parties, _
                                    New Global.QuareVel.UC.Licences, _
                                    objCertificateOfOrigin.SupportingDocRefs, _
                                    New Global.QuareVel.UC.Invoices, _
                                    objCertificateOfOrigin.Items, _
                                    objCertificateOfOrigin.Summary, _
                                    New Global.QuareVel.UC.Permit)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("COODCI", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objCertificateOfOrigin = Nothing

                        ' IPTUPT first tries to render the message as a refund. If the refund has
                        ' no reference number, or anything in the refund path throws, the inner
                        ' Catch renders it as an in-payment update instead.
                        Case "IPTUPT"

                            Try

                                Dim objRefund As New Global.QuareVel.UC.Refund(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objRefund.LoadRecord()
                                ' A refund counts only when its reference number is non-blank
                                ' after trimming; otherwise control goes to the Else branch.
                                If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then

                                    Dim objHeader As New Global.QuareVel.UC.Header(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                    objHeader.LoadRecord()

                                    Dim objUpdate As New Global.QuareVel.UC.Update(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                    objUpdate.LoadRecord()

                                    Dim objPermit As New Global.QuareVel.UC.Permit(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID)
                                    objPermit.LoadRecord()

                                    ' Parties is passed on without a LoadRecord call, unlike
                                    ' Header, Update, Permit and Summary.
                                    Dim objParties As New Global.QuareVel.UC.Parties(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)

                                    Dim objSummary As New Global.QuareVel.UC.Summary(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                    objSummary.LoadRecord()

                                    ' The refund report writer takes only these five objects, not
                                    ' the full declaration section set.
                                    Call WriteNewTradeNetRefundReport(objHeader, _
                                                                      objUpdate, _
                                                                      objParties, _
                                                                      objSummary, _
                                                                      objPermit)

                                    mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPT", False)

                                    mfrmCCP.WindowState = FormWindowState.Maximized
                                    mfrmCCP.Show()

                                    objRefund = Nothing

                                Else

                                    ' Raised on purpose so the Catch below treats this permit as
                                    ' an update rather than a refund; the message text is never
                                    ' shown.
                                    clExc = New CalnoRixException("The Permit Number you have selected is not a Refund Permit.")
                                    Throw (clExc)

                                End If

                            Catch ex As Exception
                                ' Fallback path: loads the in-payment update permit and passes its
                                ' amendment as the fifteenth argument to the update report writer.
                                Dim objInPaymentUpdatePermit As New InPaymentUpdatePermit
                                objInPaymentUpdatePermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "IPTUPT")

                                Call WriteNewTradeNetDeclarationUpdateReport( _
                                        objInPaymentUpdatePermit.InPayment.Header, _
                                        objInPaymentUpdatePermit.InPayment.HeaderRemarks, _
                                        objInPaymentUpdatePermit.InPayment.HeaderCustomsProcedureCodes, _
                                        New Global.QuareVel.UC.Certificate, _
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

                                ' The fallback viewer uses the IPTUPT key, while the refund path
                                ' above also uses IPTUPT; only the suffixed cases below use
                                ' IPTUPTR.
                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPT", False)

                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()

                                objInPaymentUpdatePermit = Nothing

                            End Try


                        ' Handles a full refund. The header gets the message type before
                        ' LoadRecord, and the viewer opens with the IPTUPTR key. A blank refund
                        ' reference shows nothing and gives no message.
                        Case "IPTUPT-FRF Refund Full"
                            Dim objRefund As New Global.QuareVel.UC.Refund(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                            objRefund.LoadRecord()

                            If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then

                                Dim objHeader As New Global.QuareVel.UC.Header(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                ' Assigned before LoadRecord, so the header record is read with
                                ' the suffixed message type already set.
                                objHeader.MessageType = objMessage.MessageType
                                objHeader.LoadRecord()

                                Dim objUpdate As New Global.QuareVel.UC.Update(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objUpdate.LoadRecord()

                                Dim objPermit As New Global.QuareVel.UC.Permit(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID)
                                objPermit.LoadRecord()

                                Dim objParties As New Global.QuareVel.UC.Parties(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)

                                Dim objSummary As New Global.QuareVel.UC.Summary(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objSummary.LoadRecord()

                                Call WriteNewTradeNetRefundReport(objHeader, _
                                                                  objUpdate, _
                                                                  objParties, _
                                                                  objSummary, _
                                                                  objPermit)

                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPTR", False)


                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()

                                objRefund = Nothing

                            End If

                        ' Handles a partial general refund, with steps identical to the full
                        ' refund case, including the IPTUPTR viewer and the silent skip on a blank
                        ' reference.
                        Case "IPTUPT-PRG Refund Partial General"
                            Dim objRefund As New Global.QuareVel.UC.Refund(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                            objRefund.LoadRecord()

                            If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then

                                Dim objHeader As New Global.QuareVel.UC.Header(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objHeader.MessageType = objMessage.MessageType
                                objHeader.LoadRecord()

                                Dim objUpdate As New Global.QuareVel.UC.Update(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objUpdate.LoadRecord()

                                Dim objPermit As New Global.QuareVel.UC.Permit(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID)
                                objPermit.LoadRecord()

                                Dim objParties As New Global.QuareVel.UC.Parties(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)

                                Dim objSummary As New Global.QuareVel.UC.Summary(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objSummary.LoadRecord()

                                Call WriteNewTradeNetRefundReport(objHeader, _
                                                                  objUpdate, _
                                                                  objParties, _
                                                                  objSummary, _
                                                                  objPermit)

                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPTR", False)


                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()

                                objRefund = Nothing

                            End If

                        ' Handles a partial specific refund, with the same steps and the same
                        ' silent skip when the refund reference is blank.
                        Case "IPTUPT-PRS Refund Partial Specific"
                            Dim objRefund As New Global.QuareVel.UC.Refund(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                            objRefund.LoadRecord()
                            If Len(objRefund.RefundReferenceNumber.Trim) > 0 Then

                                Dim objHeader As New Global.QuareVel.UC.Header(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objHeader.MessageType = objMessage.MessageType
                                objHeader.LoadRecord()

                                Dim objUpdate As New Global.QuareVel.UC.Update(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objUpdate.LoadRecord()

                                Dim objPermit As New Global.QuareVel.UC.Permit(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID)
                                objPermit.LoadRecord()

                                Dim objParties As New Global.QuareVel.UC.Parties(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)

                                Dim objSummary As New Global.QuareVel.UC.Summary(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, True)
                                objSummary.LoadRecord()

                                Call WriteNewTradeNetRefundReport(objHeader, _
                                                                  objUpdate, _
                                                                  objParties, _
                                                                  objSummary, _
                                                                  objPermit)

                                mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPTR", False)


                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()

                                objRefund = Nothing

                            End If

                        Case "INPUPT"
                            ' Update messages follow the permit pattern but add the amendment from
                            ' the update part as a fifteenth argument to the update report writer.
                            Dim objInNonPaymentUpdatePermit As New InNonPaymentUpdatePermit
                            objInNonPaymentUpdatePermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "INPUPT")

                            Call WriteNewTradeNetDeclarationUpdateReport( _
                                    objInNonPaymentUpdatePermit.InNonPayment.Header, _
                                    objInNonPaymentUpdatePermit.InNonPayment.HeaderRemarks, _
                                    objInNonPaymentUpdatePermit.InNonPayment.HeaderCustomsProcedureCodes, _
                                    New Global.QuareVel.UC.Certificate, _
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

                        Case "OUTUPT"
                            ' The outward update keeps its real certificate and gets a new
                            ' Invoices object, mirroring the OUTPMT case.
                            Dim objOutwardUpdatePermit As New OutwardUpdatePermit
                            objOutwardUpdatePermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "OUTUPT")

                            Call WriteNewTradeNetDeclarationUpdateReport( _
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
                                   New Global.QuareVel.UC.Invoices, _
                                   objOutwardUpdatePermit.Outward.Items, _
                                   objOutwardUpdatePermit.Outward.Summary, _
                                   objOutwardUpdatePermit.Permit, _
                                   objOutwardUpdatePermit.UpdateOutward.Amendment)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("OUTUPT", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objOutwardUpdatePermit = Nothing

                        Case "TNPUPT"
                            ' The transhipment update gets new objects in the certificate and
                            ' invoice slots, mirroring TNPPMT, plus its amendment.
                            Dim objTranshipmentMovementUpdatePermit As New TranshipmentMovementUpdatePermit
                            objTranshipmentMovementUpdatePermit.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "TNPUPT")

                            Call WriteNewTradeNetDeclarationUpdateReport( _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderRemarks, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes, _
                                    New Global.QuareVel.UC.Certificate, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Cargo, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.CargoTransportEquipments, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Transports, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Parties, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Licences, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.SupportingDocRefs, _
                                    New Global.QuareVel.UC.Invoices, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Items, _
                                    objTranshipmentMovementUpdatePermit.TranshipmentMovement.Summary, _
                                    objTranshipmentMovementUpdatePermit.Permit, _
                                    objTranshipmentMovementUpdatePermit.UpdateTranshipmentMovement.Amendment)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("TNPUPT", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objTranshipmentMovementUpdatePermit = Nothing

                        Case "STATUSA"
                            Dim objStatusA As New Global.QuareVel.UC.ApprovalMessage
                            ' The record is loaded with the separate values "STATUS" and "A",
                            ' while the case label and viewer key use the joined code STATUSA.
                            objStatusA.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "STATUS", "A")

                            Call WriteApprovalMessageReport(objStatusA)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("STATUSA", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objStatusA = Nothing

                        Case "STATUSR"
                            Dim objStatusR As New Global.QuareVel.UC.RejectionMessage
                            ' Same as the approval case, with "R" selecting the rejection record
                            ' and STATUSR keying the viewer.
                            objStatusR.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "STATUS", "R")

                            Call WriteRejectionMessageReport(objStatusR)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("STATUSR", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objStatusR = Nothing

                        Case "ERRORM"
                            Dim objErrorMessage As New Global.QuareVel.UC.ErrorMessage
                            ' Error messages are loaded with the ERRORM code and written by their
                            ' own report writer.
                            objErrorMessage.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID, "ERRORM")

                            Call WriteErrorMessageReport(objErrorMessage)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("ERRORM", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objErrorMessage = Nothing

                        Case "FEEMSG"
                            Dim objFeeMessage As New Global.QuareVel.UC.FeeMessage
                            ' The fee message LoadRecord takes no message-type argument, unlike
                            ' the other message loaders here.
                            objFeeMessage.LoadRecord(objMessage.JobNumber, objMessage.CRNumber, objMessage.UserID)

                            Call WriteFeeMessageReport(objFeeMessage)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("FEEMSG", False)

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objFeeMessage = Nothing

                    End Select

                Next

                objMessages = Nothing

            Else

                ' Shown when DoSort leaves no messages for the typed permit number.
                MessageBox.Show("Check Permit Not Available.", "Check Permit", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If


        Catch ex As Exception

            ' Any failure while loading, writing or opening a report ends the loop early. Viewers
            ' already opened stay open, and the error is reported with this prefix.
            MessageBox.Show("Cancel Permit Number(Check Permit) : " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        Finally
            ' Runs whether the loop finished, hit an error, or exited early on a blank permit
            ' number.
            FlushMemory()
        End Try

    End Sub

    ''' <summary>
    ''' The DeclarationField raises StateChange with a "Field=State" string as the sender, and this
    ''' handler applies the state to the fields it owns.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange

        Try

            ' Converts the sender to a string implicitly; a non-string sender throws and is
            ' reported by the Catch.
            Dim strChange As String = sender
            Dim strField As String = ""
            Dim strState As String = ""

            'GET: INFO FROM OBJECT
            If Len(Trim(strChange)) > 0 Then
                ' InStr is 1-based, so for "AB=CD" it returns 3. Substring(3) then takes
                ' everything after the equals sign, giving "CD".
                strState = strChange.Substring(InStr(1, strChange, "="))
                ' With the same input, Substring(0, 2) gives "AB". Without an equals sign, InStr
                ' returns 0 and the length -1 throws, which the Catch reports.
                strField = strChange.Substring(0, InStr(1, strChange, "=") - 1)
            End If

            'COMPARE IF APPLICABLE CALL CONTROL CHANGE STATE FUNCTION
            Select Case strField

                ' Only a DeclarationType change affects this pane: it is applied to both the
                ' indicator combo and its description box. Other field names fall through with no
                ' effect.
                Case "DeclarationType"
                    Field.ChangeState(cmbUpdateIndicator, strState)
                    Field.ChangeState(txtUpdateIndicator, strState)

            End Select

            strState = Nothing
            strField = Nothing

        Catch ex As Exception

            MessageBox.Show("TradEConnect Error at Update01-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try


    End Sub

    ''' <summary>
    ''' Lets the host drop the permit list entries; Items.Count is used as a Boolean, so an empty
    ''' list is left untouched.
    ''' </summary>
    Public Sub CheckAndClear_Update01List()

        If cmbPermitNumber.Items.Count Then cmbPermitNumber.Items.Clear()

    End Sub

    ''' <summary>
    ''' Public so hosts can call it too. It is also called from btnCheckPermit_MouseDown's Finally
    ''' block after reports are opened.
    ''' </summary>
    Public Sub FlushMemory()

        Try

            ' Changing the maximum set size to -1 for both parameters causes the 
            ' working set of the specified process to be trimmed.     
            ' Garbage collect to help FlushMemory
            GC.Collect()
            ' Waiting for finalizers after the collect lets objects that finalizers release be
            ' reclaimed before the working set is trimmed.
            GC.WaitForPendingFinalizers()

            ' SetProcessWorkingSetSize exists only on NT-family Windows, so other platforms skip
            ' the trimming and keep only the collection.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))

                ' Also trims every running process named TradeConnect, found by name; this can
                ' include the current process a second time.
                Dim objProcesses As Process() = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                Dim objProcess As Process
                For Each objProcess In objProcesses
                    ' Each handle comes from Process; a process that cannot be opened throws, and
                    ' the empty Catch then ends the loop early without reporting it.
                    SetProcessWorkingSetSize(objProcess.Handle, New IntPtr(-1), New IntPtr(-1))
                Next
            End If

        Catch ex As Exception
            ' ignore any errors
        End Try

    End Sub


End Class
