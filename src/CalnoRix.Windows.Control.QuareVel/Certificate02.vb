' Edits up to two certificate entries on a pane. Each slot pairs a type combo, a description box
' and an additional-copies box with one CertificateDetails object. The header, the certificate
' and, optionally, the DeclarationField are supplied through properties before Bind_Controls runs.
' Bind_Controls finds both slots in the certificate's collection using a header-based key, fills
' the combos once, applies rule states and pushes slot values into the controls. Validated
' handlers write edits back and re-run the rules with both chosen types, and StateChange messages
' of the form key=state enable, disable or clear controls. When the pane validates, the
' certificate's collection is rebuilt from the slots that have a job number.
Imports TradEConnectUC
Imports QuareVel.Business.Rules
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities.CalnoRixData

Public Class Certificate02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Set once, when the control is created. The file name is appended without a separator, so
    ''' this directory string is expected to end with one.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCertificate As Global.QuareVel.UC.Certificate
    ''' <summary>
    ''' Slot 1 is looked up with suffix "1" and slot 2 with suffix "2". The same objects are read by
    ''' the Validated handlers and re-added to the certificate's collection.
    ''' </summary>
    Private mobjCertificateDetails1 As Global.QuareVel.UC.CertificateDetails
    Private mobjCertificateDetails2 As Global.QuareVel.UC.CertificateDetails
    ''' <summary>
    ''' When both list sources are set, the table replaces the string array as the combo source,
    ''' because it is assigned after the array in Load_List_Choices.
    ''' </summary>
    Private mtblCertificateType As DataTable
    Private mastrCertificateType() As String
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives its StateChange events. Assigning a new
    ''' object through DeclarationField moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' Makes Load_List_Choices fill the combos only once per instance. Sources set after the first
    ''' Bind_Controls are not reloaded.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#Region "Constructors"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stores the caller's certificate and reads its slots at once. Bind_Controls repeats this
    ''' read, so a header assigned later is used at that point.
    ''' </summary>
    Public Sub New(ByRef objCertificate As Global.QuareVel.UC.Certificate)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjCertificate = objCertificate

        Me.GetCertificateDetails(mobjCertificate)

    End Sub
#End Region

#Region "Properties"
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the reference. Slots are read again from it on the next Bind_Controls.
    ''' </summary>
    Public WriteOnly Property PermitCertificate() As Global.QuareVel.UC.Certificate
        Set(ByVal Value As Global.QuareVel.UC.Certificate)
            mobjCertificate = Value
        End Set
    End Property
    Public Property PermitCertificateDetails1() As Global.QuareVel.UC.CertificateDetails
        Get
            Return mobjCertificateDetails1
        End Get
        Set(ByVal Value As Global.QuareVel.UC.CertificateDetails)
            mobjCertificateDetails1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Private, so outside code reaches slot 2 only through the certificate's collection.
    ''' </summary>
    Private Property PermitCertificateDetails2() As Global.QuareVel.UC.CertificateDetails
        Get
            Return mobjCertificateDetails2
        End Get
        Set(ByVal Value As Global.QuareVel.UC.CertificateDetails)
            mobjCertificateDetails2 = Value
        End Set
    End Property

    Public WriteOnly Property CertificateTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCertificateType = value
        End Set
    End Property

    Public WriteOnly Property CertificateTypeDataString() As String()
        Set(ByVal value() As String)
            mastrCertificateType = value
        End Set
    End Property


    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set

    End Property
#End Region

#Region "methods"
    ''' <summary>
    ''' Leaves both slot fields untouched when the certificate or its collection is Nothing. Gives
    ''' two new empty slots when the collection is empty, and otherwise fetches each slot by key.
    ''' </summary>
    Public Sub GetCertificateDetails(ByVal objCertificate As Global.QuareVel.UC.Certificate)
        Try
            If objCertificate IsNot Nothing Then
                If objCertificate.CertificateDetails IsNot Nothing Then
                    If objCertificate.CertificateDetails.Count <> 0 Then
                        ' The key joins the header's job number, CR number and user ID, then adds
                        ' the slot digit. For example, "J1", "C2" and "U3" give "J1C2U31".
                        mobjCertificateDetails1 = objCertificate.CertificateDetails.GetItem(mobjHeader.JobNumber + mobjHeader.CRNumber + mobjHeader.UserID + "1")

                        ' The defaults are filled in only when all four identifying fields are
                        ' blank. A partly filled item is kept exactly as stored.
                        If Len(mobjCertificateDetails1.JobNumber.Trim) = 0 And _
                            Len(mobjCertificateDetails1.CRNumber.Trim) = 0 And _
                            Len(mobjCertificateDetails1.UserID.Trim) = 0 And _
                            Len(mobjCertificateDetails1.SequenceNumber.ToString.Trim) = 0 Then
                            If Len(mobjCertificateDetails1.JobNumber.Trim) = 0 Then mobjCertificateDetails1.JobNumber = mobjHeader.JobNumber
                            If Len(mobjCertificateDetails1.CRNumber.Trim) = 0 Then mobjCertificateDetails1.CRNumber = mobjHeader.CRNumber
                            If Len(mobjCertificateDetails1.UserID.Trim) = 0 Then mobjCertificateDetails1.UserID = mobjHeader.UserID
                            If Len(mobjCertificateDetails1.SequenceNumber.ToString.Trim) = 0 Then mobjCertificateDetails1.SequenceNumber = 1
                        End If

                        ' Same lookup and defaulting as slot 1, but with suffix "2" and sequence
                        ' number 2.
                        mobjCertificateDetails2 = objCertificate.CertificateDetails.GetItem(mobjHeader.JobNumber + mobjHeader.CRNumber + mobjHeader.UserID + "2")

                        If Len(mobjCertificateDetails2.JobNumber.Trim) = 0 And _
                            Len(mobjCertificateDetails2.CRNumber.Trim) = 0 And _
                            Len(mobjCertificateDetails2.UserID.Trim) = 0 And _
                            Len(mobjCertificateDetails2.SequenceNumber.ToString.Trim) = 0 Then
                            If Len(mobjCertificateDetails2.JobNumber.Trim) = 0 Then mobjCertificateDetails2.JobNumber = mobjHeader.JobNumber
                            If Len(mobjCertificateDetails2.CRNumber.Trim) = 0 Then mobjCertificateDetails2.CRNumber = mobjHeader.CRNumber
                            If Len(mobjCertificateDetails2.UserID.Trim) = 0 Then mobjCertificateDetails2.UserID = mobjHeader.UserID
                            If Len(mobjCertificateDetails2.SequenceNumber.ToString.Trim) = 0 Then mobjCertificateDetails2.SequenceNumber = 2
                        End If
                    Else
                        mobjCertificateDetails1 = New Global.QuareVel.UC.CertificateDetails
                        mobjCertificateDetails2 = New Global.QuareVel.UC.CertificateDetails
                    End If
                End If
            End If


        Catch ex As Exception
            ' Rethrown, so callers such as Bind_Controls and the constructor receive the failure.
            Throw ex
        End Try
    End Sub

    Private Sub Certificate02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

    ''' <summary>
    ''' The first call clears both combos and sets them to load from the string array, with the
    ''' table replacing it when present. Later calls only clear the selection, keeping the loaded
    ''' items.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                cmbCertificateType1.SelectedIndex = -1
                cmbCertificateType1.Items.Clear()
                cmbCertificateType1.LoadingType = CalnoRixComboBox.CaricamentoCombo.arrayDiStringhe
                cmbCertificateType1.SourceDataString = mastrCertificateType
                If mtblCertificateType IsNot Nothing Then
                    Me.cmbCertificateType1.SourceDataTable = mtblCertificateType
                End If

                cmbCertificateType2.SelectedIndex = -1
                cmbCertificateType2.Items.Clear()
                cmbCertificateType2.LoadingType = CalnoRixComboBox.CaricamentoCombo.arrayDiStringhe
                cmbCertificateType2.SourceDataString = mastrCertificateType
                If mtblCertificateType IsNot Nothing Then
                    Me.cmbCertificateType2.SourceDataTable = mtblCertificateType
                End If

                ' Set only after both combos are loaded, so an exception before this point means
                ' the next call tries the full load again.
                mbolListLoaded = True
            Else
                cmbCertificateType1.SelectedIndex = -1
                cmbCertificateType2.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Me.Check_State_Fields()

    End Sub

    ''' <summary>
    ''' Runs three DeclarationField rules using the header's message type and the WithCOIndicator.
    ''' Any resulting StateChange events arrive in State_Change. It does nothing when no
    ''' DeclarationField is set, and it needs mobjHeader to be assigned.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField IsNot Nothing Then
            ' The trailing 1 is the only extra argument among these three calls.
            Me.mobjDeclarationField.ChangeStateCertificateTypeFor1Rule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator, 1)
            Me.mobjDeclarationField.ChangeStateCertificateCopiesRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator)
            Me.mobjDeclarationField.ChangeStateCertificateTypeRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator)
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Slots must exist before their values are read, the lists must be loaded
    ''' before Text is set, and the rule states are applied first. If a rule raises a Disable, the
    ''' clear routines blank that slot's type or copies before they are read back below.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Me.GetCertificateDetails(mobjCertificate)
            Me.Load_List_Choices()
            Me.Init_State()

            'Binding routine
            cmbCertificateType1.Text = mobjCertificateDetails1.CertificateType
            ' Called directly so the description box, the slot fields and the rules update without
            ' waiting for the user to leave the combo.
            cmbCertificateType1_Validated(cmbCertificateType1, System.EventArgs.Empty)
            Me.txtAdditionalCopies1.Text = mobjCertificateDetails1.CopiesNumeric.ToString()

            cmbCertificateType2.Text = mobjCertificateDetails2.CertificateType
            cmbCertificateType2_Validated(cmbCertificateType2, System.EventArgs.Empty)
            Me.txtAdditionalCopies2.Text = mobjCertificateDetails2.CopiesNumeric.ToString()


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the typed code into slot 1 and shows its description from CertificateType.xml. It
    ''' then re-runs the rules that depend on the chosen types. Errors are reported and logged here
    ''' instead of being rethrown.
    ''' </summary>
    Private Sub cmbCertificateType1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCertificateType1.Validated
        Dim objData As CalnoRix.Utilities.CalnoRixData
        Dim strDescription As String = ""
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        objData = New CalnoRix.Utilities.CalnoRixData
        Try
            ' The identity fields are stamped only for a non-blank type, so a slot with no type
            ' can keep a blank job number and be left out of the collection on pane validation.
            If Len(objCalnoRixComboBox.Text.Trim()) <> 0 Then
                mobjCertificateDetails1.JobNumber = mobjHeader.JobNumber
                mobjCertificateDetails1.CRNumber = mobjHeader.CRNumber
                mobjCertificateDetails1.UserID = mobjHeader.UserID
                mobjCertificateDetails1.SequenceNumber = 1
            End If

            'Valorization of Printed value on screen
            mobjCertificateDetails1.CertificateType = objCalnoRixComboBox.Text
            ' The trailing 1 and Nothing arguments are passed straight to the lookup, and the
            ' result is shown beside the combo.
            strDescription = objData.GetDescription(objCalnoRixComboBox.Text, mstrXMLPath & "CertificateType.xml", Nothing, 1)
            txtCertificateType1.Text = strDescription

            If Me.mobjDeclarationField IsNot Nothing Then
                ' Both types are wrapped in commas with this combo first. For example, types "A"
                ' and "" give ",A,,".
                Me.mobjDeclarationField.ChangeStateGSPDonorCountryRule01(Me.mobjHeader.MessageType, "," & objCalnoRixComboBox.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateEntryYearRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator, "," & objCalnoRixComboBox.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjCertificate.ApplicationProductType)
                ' Called so the certificate's collection and the wider rule set reflect the new
                ' type. Only slot 1 does this, and only when a DeclarationField is set.
                Me.Certificate02_Validated(Me, System.EventArgs.Empty)
            End If

        Catch excErr As Exception
            ' The message is always shown and the error is always written to the database log. The
            ' extra event log entry is made only when the user is in the Administrator role.
            MessageBox.Show("Certificate Type 1: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            'Log in Event and Database table errors
            TradEConnectDC.ErrorDatabase.LogException(excErr)
        Finally
            strDescription = Nothing
            objData = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Text that is not numeric, including an empty box, is cleared and stored as 0. For example,
    ''' "3" becomes 3. CInt rounds a decimal to the nearest even whole number, so "2.5" gives 2. A
    ''' value too large for Integer raises an overflow, which the Catch below reports.
    ''' </summary>
    Private Sub txtAdditionalCopies1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalCopies1.Validated
        Dim objCalnoRixTextBox As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)

        Try
            If IsNumeric(objCalnoRixTextBox.Text) Then
                mobjCertificateDetails1.CopiesNumeric = CInt(objCalnoRixTextBox.Text)
            Else
                objCalnoRixTextBox.Text = ""
                mobjCertificateDetails1.CopiesNumeric = 0
            End If
        Catch excErr As Exception
            MessageBox.Show("Additional Copies 1: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            'Log in Event and Database table errors
            TradEConnectDC.ErrorDatabase.LogException(excErr)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors the slot 1 handler for slot 2, but it does not call Certificate02_Validated. The
    ''' collection is therefore rebuilt only when the pane itself validates.
    ''' </summary>
    Private Sub cmbCertificateType2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCertificateType2.Validated
        Dim objData As CalnoRix.Utilities.CalnoRixData
        Dim strDescription As String = ""
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        objData = New CalnoRix.Utilities.CalnoRixData
        Try
            If Len(objCalnoRixComboBox.Text.Trim()) <> 0 Then
                mobjCertificateDetails2.JobNumber = mobjHeader.JobNumber
                mobjCertificateDetails2.CRNumber = mobjHeader.CRNumber
                mobjCertificateDetails2.UserID = mobjHeader.UserID
                mobjCertificateDetails2.SequenceNumber = 2
            End If

            'Valorization of Printed value on screen
            mobjCertificateDetails2.CertificateType = objCalnoRixComboBox.Text
            strDescription = objData.GetDescription(objCalnoRixComboBox.Text, mstrXMLPath & "CertificateType.xml", Nothing, 1)
            Me.txtCertificateType2.Text = strDescription

            If Me.mobjDeclarationField IsNot Nothing Then
                ' Here this combo's text comes first and slot 1's second, the reverse of the order
                ' used by slot 1's handler and by pane validation.
                Me.mobjDeclarationField.ChangeStateGSPDonorCountryRule01(Me.mobjHeader.MessageType, "," & objCalnoRixComboBox.Text & "," & Me.cmbCertificateType1.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateEntryYearRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator, "," & objCalnoRixComboBox.Text & "," & Me.cmbCertificateType1.Text & ",", Me.mobjCertificate.ApplicationProductType)
            End If

        Catch excErr As Exception
            MessageBox.Show("Certificate Type 2: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            'Log in Event and Database table errors
            TradEConnectDC.ErrorDatabase.LogException(excErr)
        Finally
            strDescription = Nothing
            objData = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Same parsing and fallback to 0 as for slot 1, applied to slot 2's copies.
    ''' </summary>
    Private Sub txtAdditionalCopies2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalCopies2.Validated
        Dim objCalnoRixTextBox As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)

        Try
            If IsNumeric(objCalnoRixTextBox.Text) Then
                mobjCertificateDetails2.CopiesNumeric = CInt(objCalnoRixTextBox.Text)
            Else
                objCalnoRixTextBox.Text = ""
                mobjCertificateDetails2.CopiesNumeric = 0
            End If
        Catch excErr As Exception
            MessageBox.Show("Additional Copies 2: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            'Log in Event and Database table errors
            TradEConnectDC.ErrorDatabase.LogException(excErr)
        End Try

    End Sub

    ''' <summary>
    ''' The sender is a string such as "CertificateType=Disable". The text before "=" picks the
    ''' controls, and the text after is handed on as the new state.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strState, strStr, strFieldName As String

        Try
            strStr = CStr(sender)
            strState = ""
            strFieldName = ""
            If Len(Trim(strStr)) > 0 Then
                ' Despite their names, strFieldName receives the part after "=" and strState the
                ' part before it. In "CertificateType=Disable", InStr returns 16, which gives
                ' "Disable" and "CertificateType". Text with no "=" makes the second Substring get
                ' a length of -1, and the Catch reports the exception.
                strFieldName = strStr.Substring(InStr(1, strStr, "="))
                strState = strStr.Substring(0, InStr(1, strStr, "=") - 1)
            End If


            ' Any key not listed here is ignored. For the listed keys, Disable also clears both
            ' the values shown and the values stored in the matching slots.
            Select Case strState
                Case "CertificateTypeFor1"
                    If strFieldName = "Disable" Then
                        Me.Clear_Values_CertificateType1()
                    End If
                    Call Field.ChangeState(Me.cmbCertificateType1, strFieldName)
                Case "CertificateType"
                    If strFieldName = "Disable" Then
                        Me.Clear_Values_CertificateType2()
                    End If
                    Call Field.ChangeState(Me.cmbCertificateType2, strFieldName)
                ' One copies message drives both copies boxes together.
                Case "CertificateCopies"
                    If strFieldName = "Disable" Then
                        Me.Clear_Values_AdditionalCopies1()
                        Me.Clear_Values_AdditionalCopies2()
                    End If

                    Call Field.ChangeState(Me.txtAdditionalCopies1, strFieldName)
                    Call Field.ChangeState(Me.txtAdditionalCopies2, strFieldName)
            End Select
            strFieldName = Nothing
            strState = Nothing
        Catch excErr As Exception
            MessageBox.Show("TradEConnect Error at Certificate02-StateChange: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            'Log in Event and Database table errors
            TradEConnectDC.ErrorDatabase.LogException(excErr)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the certificate's collection from both slots, then re-runs every type-dependent
    ''' rule with both current types in the order slot 1, slot 2.
    ''' </summary>
    Private Sub Certificate02_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        Try
            'Update own certificate object
            Me.mobjCertificate.CertificateDetails.Clear()
            ' A blank job number marks a slot with nothing to save. This happens, for example,
            ' with a new empty slot whose type was never chosen.
            If Len(mobjCertificateDetails1.JobNumber.Trim) <> 0 Then
                Me.mobjCertificate.CertificateDetails.Add(Me.mobjCertificateDetails1)
            End If
            If Len(mobjCertificateDetails2.JobNumber.Trim) <> 0 Then
                Me.mobjCertificate.CertificateDetails.Add(Me.mobjCertificateDetails2)
            End If

            If Me.mobjDeclarationField IsNot Nothing Then
                Me.mobjDeclarationField.ChangeStateEntryYearRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjCertificate.ApplicationProductType)
                Me.mobjDeclarationField.ChangeStateGSPDonorCountryRule01(Me.mobjHeader.MessageType, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateItemCertificateInvoiceNumberRule01(Me.mobjHeader.MessageType, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateItemValueRule01(Me.mobjHeader.MessageType, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateOriginCriterionRule01(Me.mobjHeader.MessageType, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStatePercentOfPreferenceContentRule01(Me.mobjHeader.MessageType, Me.mobjHeader.WithCOIndicator, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",")
                Me.mobjDeclarationField.ChangeStateTextileCategoryCodeRule01(Me.mobjHeader.MessageType, Me.mobjCertificate.ApplicationProductType, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
                Me.mobjDeclarationField.ChangeStateTextileQuotaQuantityRule01(Me.mobjHeader.MessageType, Me.mobjCertificate.ApplicationProductType, "," & Me.cmbCertificateType1.Text & "," & Me.cmbCertificateType2.Text & ",", Me.mobjHeader.WithCOIndicator)
            End If

        Catch excErr As Exception
            MessageBox.Show("TradEConnect Error at Certificate02-Validated: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            'Log in Event and Database table errors
            TradEConnectDC.ErrorDatabase.LogException(excErr)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the combo, its description and the slot's stored type. The null check covers slots
    ''' that were never assigned, as when the certificate or its collection is Nothing. The identity
    ''' fields are kept.
    ''' </summary>
    Private Sub Clear_Values_CertificateType1()
        cmbCertificateType1.Text = ""
        CType(txtCertificateType1, CalnoRixTextBox).Text = ""
        If mobjCertificateDetails1 IsNot Nothing Then
            mobjCertificateDetails1.CertificateType = ""
        End If
    End Sub

    ''' <summary>
    ''' The box is emptied but the slot stores 0, matching what the copies handler stores for
    ''' non-numeric text.
    ''' </summary>
    Private Sub Clear_Values_AdditionalCopies1()
        CType(txtAdditionalCopies1, CalnoRixNumericTextBox).Text = ""
        If mobjCertificateDetails1 IsNot Nothing Then
            mobjCertificateDetails1.CopiesNumeric = 0
        End If
    End Sub

    Private Sub Clear_Values_CertificateType2()
        cmbCertificateType2.Text = ""
        CType(txtCertificateType2, CalnoRixTextBox).Text = ""
        If mobjCertificateDetails2 IsNot Nothing Then
            mobjCertificateDetails2.CertificateType = ""
        End If
    End Sub

    Private Sub Clear_Values_AdditionalCopies2()
        CType(txtAdditionalCopies2, CalnoRixNumericTextBox).Text = ""
        If mobjCertificateDetails2 IsNot Nothing Then
            mobjCertificateDetails2.CopiesNumeric = 0
        End If
    End Sub

#End Region

End Class
