' A pane control that edits a permit update object. The host supplies the update object, the
' refund indicator list data, a DeclarationField rules object and an optional job reference
' through properties, then calls Bind_Controls to fill the controls. The Validated handlers write
' each edited value back into the shared update object. The combo handler also shows a description
' from RefundIndicator.xml and passes the code to the rules object, whose StateChange event comes
' back through State_Change as a "name=state" string. Bind_Controls dereferences the update and
' rules objects, so both must be set before it is called.
Imports System.Windows.Forms
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities

Imports TradEConnectDC
Imports System.ComponentModel
Imports QuareVel.Business.Rules

Public Class Update01A
    Inherits PaneCaption

    ''' <summary>
    ''' Read once per instance and joined directly to the file name in the combo handler, so the
    ''' directory value must already end with a separator.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    Private mobjUpdate As Global.QuareVel.UC.Update
    ''' <summary>
    ''' Declared WithEvents so State_Change is attached to whatever object the DeclarationField
    ''' property assigns; assigning a new object moves the handler to it.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    Private mtblUpdateIndicator As DataTable = Nothing
    Private mastrUpdateIndicator As String()

    Private mstrUpdateIndicatorXMLData As String
    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""
    Private mstrJobNumberReference As String = ""
    Public Sub New()
        Call MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    Public Sub New(ByRef objUpdate As Global.QuareVel.UC.Update)
        Call MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjUpdate = objUpdate

    End Sub

    Public WriteOnly Property setCaption() As String
        Set(ByVal value As String)
            PaneCaption1.Caption = value
        End Set
    End Property

    Public Property PermitUpdate() As Global.QuareVel.UC.Update
        Get
            Return mobjUpdate
        End Get
        Set(ByVal value As Global.QuareVel.UC.Update)
            mobjUpdate = value
        End Set
    End Property
    Public WriteOnly Property DeclarationTypeCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblUpdateIndicator = value
        End Set
    End Property
    Public WriteOnly Property DeclarationTypeCodeDataString() As String()
        Set(ByVal value As String())
            mastrUpdateIndicator = value
        End Set
    End Property
    Public WriteOnly Property DeclarationTypeXMLData() As String
        Set(ByVal value As String)
            mstrUpdateIndicatorXMLData = value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
    Public Property UpdateType() As String
        Get
            Return mstrUpdateType
        End Get
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property
    Public WriteOnly Property JobNumberReference() As String
        Set(ByVal value As String)
            mstrJobNumberReference = value
        End Set
    End Property
    Private Sub Update01A_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Fills the refund indicator combo from the string array, plus the DataTable when one was
    ''' supplied.
    ''' </summary>
    Private Sub Load_List_Choices()

        Dim objData As CalnoRixData
        Dim tblData As DataTable


        Dim strError As String


        Try
            ' The selection is reset before the items are cleared so no stale index survives into
            ' the reloaded list.
            cmbRefundIndicator.SelectedIndex = -1
            cmbRefundIndicator.Items.Clear()

            cmbRefundIndicator.LoadingType = CalnoRixComboBox.CaricamentoCombo.Array
            cmbRefundIndicator.SourceDataString = mastrUpdateIndicator
            If Not mtblUpdateIndicator Is Nothing Then
                cmbRefundIndicator.SourceDataTable = mtblUpdateIndicator
            End If
            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub Init_State()
        txtPermitNumber.Mandatory = True
        txtPermitNumber.BackColor = Color.Yellow

    End Sub
    ''' <summary>
    ''' The list is loaded before the combo Text is set, so the stored code can match a loaded item.
    ''' Exceptions are rethrown to the caller rather than shown here.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            Load_List_Choices()
            Init_State()

            txtReplacementPermitNumber.Text = mobjUpdate.ReplacementPermitNumber
            txtPermitNumber.Text = mobjUpdate.UpdatePermitNumber
            cmbRefundIndicator.Text = mobjUpdate.UpdateIndicatorCode
            txtRequestNumber.Text = mobjUpdate.UpdateRequestNumber.ToString
            ' Runs the Validated handler directly so the description box and the rule state match
            ' the loaded code without waiting for the user to leave the combo. It also writes the
            ' combo text back into the update object.
            Call cmbRefundIndicator_Validated(cmbRefundIndicator, System.EventArgs.Empty)

            ' The two branches are inverses. A reference "20123" stores TaskID "123", while an
            ' empty reference with TaskID "123" displays "20123". A one-character reference gives
            ' Mid a negative length, so Mid throws and the exception is rethrown.
            If Len(mstrJobNumberReference) > 0 Then
                txtReference.Text = mstrJobNumberReference
                mobjUpdate.TaskID = Mid(mstrJobNumberReference, 3, Len(mstrJobNumberReference) - 2)
            Else
                txtReference.Text = "20" & mobjUpdate.TaskID
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Errors are shown and always logged to ErrorDatabase, and they are also logged without a
    ''' prompt for administrators. They are not rethrown, so focus still moves on.
    ''' </summary>
    Private Sub txtReplacementPermitNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReplacementPermitNumber.Validated
        Dim txt As CalnoRixTextBox = DirectCast(sender, CalnoRixTextBox)
        Try

            mobjUpdate.ReplacementPermitNumber = txt.Text
        Catch ex As Exception
            MessageBox.Show("Replacement Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    Private Sub cmbRefundIndicator_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRefundIndicator.Validated
        Dim cmb As CalnoRixComboBox = DirectCast(sender, CalnoRixComboBox)
        Dim objData As New CalnoRixData
        Dim strDesc As String = ""

        Try

            mobjUpdate.UpdateIndicatorCode = cmb.Text
            ' Looks up the display text for the chosen code in RefundIndicator.xml under the XML
            ' directory.
            strDesc = objData.GetDescription(cmb.Text, mstrXMLPath & "RefundIndicator.xml", Nothing, 1)
            txtRefundIndicator.Text = strDesc
            ' The rules object may raise StateChange from here, so State_Change can run before
            ' this handler returns.
            mobjDeclarationField.ChangeStateRefundReasonCodeRule01(cmb.Text)
            strDesc = Nothing
            objData = Nothing

        Catch ex As Exception
            MessageBox.Show("Message Type: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtPermitNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPermitNumber.Validated
        Dim txt As CalnoRixTextBox = DirectCast(sender, CalnoRixTextBox)
        Try

            mobjUpdate.UpdatePermitNumber = txt.Text
        Catch ex As Exception
            MessageBox.Show("Update Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender carries a "name=state" string rather than the object that raised the event.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange

        Dim strChangeName As String
        Dim strChangeNewState As String
        Dim strChangeDetails As String = ""

        Try
            strChangeDetails = CStr(sender)
            strChangeName = ""
            strChangeNewState = ""
            ' For "DeclarationType=Disabled", InStr finds "=" at 1-based position 16, so
            ' Substring(16) gives "Disabled" and Substring(0, 15) gives "DeclarationType". Without
            ' "=", InStr returns 0 and Substring(0, -1) throws, which the Catch reports. A blank
            ' string leaves the name empty, so no case matches.
            If Len(Trim(strChangeDetails)) > 0 Then
                strChangeNewState = strChangeDetails.Substring(InStr(1, strChangeDetails, "="))
                strChangeName = strChangeDetails.Substring(0, InStr(1, strChangeDetails, "=") - 1)
            End If
            ' Only the DeclarationType change is acted on. Other names are ignored.
            Select Case strChangeName
                Case "DeclarationType"
                    ' The same new state is applied to both the code combo and its description box
                    ' so they stay consistent.
                    Field.ChangeState(cmbRefundIndicator, strChangeNewState)
                    Field.ChangeState(txtRefundIndicator, strChangeNewState)

            End Select

            strChangeNewState = Nothing
            strChangeName = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update01-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

End Class
