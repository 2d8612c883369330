' Shows and edits a certificate's preference content percent and currency code, and lets a rules
' object enable or disable those two fields. Bind_Controls fills the currency combo once, runs the
' rules check, then copies the certificate's values into the controls. The Validated handlers
' write user edits back to the same certificate object. The rules object reports field states
' through its StateChange event as "Name=State" strings; State_Change parses them, clears a
' field's values on "Disable" and passes the state to Field.ChangeState. The header, certificate,
' currency sources and DeclarationField must be assigned before Bind_Controls, because
' Check_State_Fields reads the header and the certificate details.
Imports System.Data
Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectDC
Imports TradEConnectUC

Imports QuareVel.UC
Imports QuareVel.Business.Rules

Public Class Certificate03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Base Methods "

    Public Sub New()

        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the certificate is stored here; the header, currency sources and rules object still
    ''' have to be set through the properties.
    ''' </summary>
    Public Sub New(ByRef objCertificate As Global.QuareVel.UC.Certificate)
        Me.InitializeComponent()
        mobjCertificate = objCertificate
    End Sub

    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitCertificate() As Global.QuareVel.UC.Certificate
        Get
            Return mobjCertificate
        End Get
        Set(ByVal value As Global.QuareVel.UC.Certificate)
            mobjCertificate = value
        End Set
    End Property

    Public WriteOnly Property CurrencyCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCurrencyCode = value
        End Set

    End Property

    Public WriteOnly Property CurrencyCodeDataString() As String()
        Set(ByVal value As String())
            mastrCurrencyCode = value
        End Set

    End Property

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCertificate As Global.QuareVel.UC.Certificate

    Private mastrCurrencyCode As String()
    Private mtblCurrencyCode As DataTable

    'Rules Manager
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Makes sure the combo items are loaded only once for each instance of this pane.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

#End Region

#Region " Form Events "

    Private Sub Certificate03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region


#Region " Load Controls & state "

    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                With Me.cmbCurrencyCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MemoryData

                    .SourceDataString = mastrCurrencyCode
                    ' The string array is always assigned, even when Nothing, but the table is
                    ' assigned only when one was supplied.
                    If mtblCurrencyCode IsNot Nothing Then .SourceDataTable = mtblCurrencyCode
                    mbolListLoaded = True
                End With
            Else
                ' On later binds only the selection is reset, so currency sources set after the
                ' first load are not reloaded.
                Me.cmbCurrencyCode.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        'Preference Content %
        Me.Check_State_Fields()


    End Sub

    ''' <summary>
    ''' Nothing happens when no rules object is set; otherwise mobjCertificate and mobjHeader must
    ''' not be Nothing.
    ''' </summary>
    Public Sub Check_State_Fields()

        Dim strCertificateTypes As String = ""

        '----------------------------
        'Rules: Preference Content %
        '----------------------------
        If mobjDeclarationField IsNot Nothing Then
            ' The type list keeps a comma at both ends, e.g. details of types A and B give
            ' ",A,B,", and no details give ",".
            strCertificateTypes = ","
            Dim objCertificateDetail As Global.QuareVel.UC.CertificateDetails
            For Each objCertificateDetail In mobjCertificate.CertificateDetails
                If objCertificateDetail IsNot Nothing Then
                    strCertificateTypes = strCertificateTypes & objCertificateDetail.CertificateType & ","
                End If
            Next

            'Preference Content %
            mobjDeclarationField.ChangeStatePercentOfPreferenceContentRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator, strCertificateTypes)

            'Certificate Currency Code
            mobjDeclarationField.ChangeStateCertificateCurrencyCodeRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)

        End If

    End Sub


#End Region

#Region " Bind Controls "

    ''' <summary>
    ''' The rules run before the values are copied, so a field cleared by a "Disable" state shows
    ''' the reset value (0 or blank) taken from the certificate.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            Me.Load_List_Choices()
            Me.Init_State()

            Me.txtPercentOfPreferenceContent.Text = Me.mobjCertificate.PreferenceContentPercent.ToString
            Me.cmbCurrencyCode.Text = Me.mobjCertificate.CurrencyCode

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Field Change Events "

    Private Sub txtPercentOfPreferenceContent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPercentOfPreferenceContent.Validated
        Dim objSender As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            ' IsNumeric accepts decimals and CInt rounds them, e.g. "12.6" becomes 13; blank or
            ' non-numeric text sets 0, and a value too large for Integer throws and goes to the
            ' Catch.
            If IsNumeric(objSender.Text) Then
                Me.mobjCertificate.PreferenceContentPercent = CInt(objSender.Text)
            Else
                objSender.Text = ""
                Me.mobjCertificate.PreferenceContentPercent = 0
            End If
        Catch ex As Exception
            MessageBox.Show("Percent of Preference Content: " & ex.Message & ". Error has been logged")
            ' The local exception log is used only for administrators, while the database log is
            ' written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCurrencyCode.Validated
        Dim objSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Try
            ' The trimmed text is stored as typed, whether or not it matches an item in the list.
            Me.mobjCertificate.CurrencyCode = Trim(objSender.Text)
        Catch ex As Exception
            MessageBox.Show("Other Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


#End Region

#Region " State Change "

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            ' The sender is expected to be a "Name=State" string, e.g.
            ' "CertificateCurrencyCode=Disable": InStr gives the 1-based position 24 of "=", so
            ' Substring(24) yields "Disable" and Substring(0, 23) yields the name. A string
            ' without "=" makes Substring(0, -1) throw, and the error is shown by the Catch.
            Dim strSource As String = CStr(sender)
            Dim strTemp01 As String = ""
            Dim strTemp02 As String = ""

            If Len(Trim(strSource)) > 0 Then
                strTemp02 = strSource.Substring(InStr(1, strSource, "=", CompareMethod.Binary))
                strTemp01 = strSource.Substring(0, InStr(1, strSource, "=", CompareMethod.Binary) - 1)
            End If

            ' A blank sender leaves both parts empty, and unknown names match no case and are
            ' ignored.
            Select Case strTemp01
                Case "PercentOfPreferenceContent"
                    ' Clearing comes before the state change, so a disabled field keeps no old
                    ' value in the control or in the certificate.
                    If strTemp02 = "Disable" Then
                        Me.Clear_Values_PercentOfPreferenceContent()
                    End If
                    Field.ChangeState(Me.txtPercentOfPreferenceContent, strTemp02)
                Case "CertificateCurrencyCode"
                    If strTemp02 = "Disable" Then
                        Me.Clear_Values_CertificateCurrencyCode()
                    End If
                    Field.ChangeState(Me.cmbCurrencyCode, strTemp02)
            End Select

            strTemp02 = Nothing
            strTemp01 = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Certificate03-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub Clear_Values_PercentOfPreferenceContent()
        Me.txtPercentOfPreferenceContent.Text = ""
        ' The control is always cleared, but the certificate is reset only when one has been
        ' assigned.
        If Me.mobjCertificate IsNot Nothing Then
            Me.mobjCertificate.PreferenceContentPercent = 0
        End If
    End Sub

    Private Sub Clear_Values_CertificateCurrencyCode()
        Me.cmbCurrencyCode.Text = ""
        If Me.mobjCertificate IsNot Nothing Then
            Me.mobjCertificate.CurrencyCode = ""

        End If
    End Sub
#End Region
End Class
