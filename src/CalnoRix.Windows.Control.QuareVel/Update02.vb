' Edits a permit's reason code and looked-up description, replacement permit number, three
' additional recipient IDs and two checkboxes, writing edits into a Header and an Update object
' the host supplies. The host sets those objects, the reason list data and optionally
' DeclarationField, then calls Bind_Controls to fill the reason list, flag mandatory fields and
' copy stored values in. Validated and Click handlers push later edits back, and the replacement
' permit list reloads from the data layer on each drop-down. The view button writes one report per
' recognised message for the typed permit and shows it in a viewer.
#Region " Imports directives "

Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports System.Data
Imports QuareVel.Business.Rules
Imports Microsoft.VisualBasic.ApplicationServices

#End Region

''' <summary>
''' Summary description for Update02.
''' </summary>
Public Class Update02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Private Variables"

    '-- Path XML Data
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()


    '-- Permanent definition
    Private WithEvents mobjDeclarationField As DeclarationField

    '-- Report
    Private WithEvents mfrmCCP As frmReportViewer

    '-- Business Object
    Private mobjUpdate As Global.QuareVel.UC.Update
    ''' <summary>
    ''' Header whose cancellation reason code, additional recipient IDs and declaration indicator
    ''' the handlers read and write. It must be set through PermitHeader before Bind_Controls runs,
    ''' because Bind_Controls and cmbReason_Validated dereference it without a null check.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header

    '-- Exceptions Handling
    Private clExc As CalnoRixException

    '-- View Report ?
    Private mbolViewPermitReport As Boolean = False

    '-- DataTable and arrays for CalnoRixCombo Drop down List
    Private mtblReason As DataTable = Nothing
    ''' <summary>
    ''' Column names given to cmbReason as its source description, paired with mtblReason. Both are
    ''' used only when Load_List_Choices runs, so values set after Bind_Controls have no effect
    ''' until Bind_Controls is called again.
    ''' </summary>
    Private mastrReason() As String
    ''' <summary>
    ''' Columns shown in the replacement permit drop-down. When this is left Nothing, the drop-down
    ''' handler falls back to Permit_Number and Job_Number on every opening.
    ''' </summary>
    Private mastrReplacementPermitNumber() As String

    '-- Boolean for Drop down List
    Private mbolListLoaded As Boolean = False

    '-- Boolean for Mark as complete indicator
    Private mbolMarkCompleteIndicator As Boolean = False

    '-- Boolean for Confirm declaration
    Private mbolConfirmDeclaration As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()

        '
        ' Required for Windows.Forms Class Composition Designer support
        '
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByRef objUpdate As Global.QuareVel.UC.Update)

        '' Required for Windows.Forms Class Composition Designer support
        InitializeComponent()

        '-- Definition of Update Object
        mobjUpdate = objUpdate
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Set Header
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            ' Only the reference is stored, so edits made by this control land directly in the
            ' caller's Header object and need no copy-back step.
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Set Update
    ''' </summary>
    Public WriteOnly Property PermitUpdate() As Global.QuareVel.UC.Update
        Set(ByVal Value As Global.QuareVel.UC.Update)
            ' Replaces the Update object given to the constructor, if there was one. The Validated
            ' handlers test this reference for Nothing before writing, but Bind_Controls and the
            ' view button read it without a test.
            mobjUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' Cancellation Reason Code Data Table
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property ReasonDataTable() As DataTable
        Set(ByVal Value As DataTable)
            '-- Set the Data Table
            mtblReason = Value
        End Set
    End Property

    ''' <summary>
    ''' Cancellation Reason Code String
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property ReasonDataString() As String()
        Set(ByVal Value As String())
            '-- Set the Data String Code
            mastrReason = Value
        End Set
    End Property

    ''' <summary>
    ''' Columns of the replacement permit number list; Permit_Number and Job_Number when not set.
    ''' </summary>
    Public WriteOnly Property ReplacementPermitNumberDataString() As String()
        Set(ByVal Value As String())
            ' The handler reads this field each time the replacement permit list drops down, so a
            ' new value takes effect on the next drop-down rather than at bind time.
            mastrReplacementPermitNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' DeclarationField Object
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            '-- Set the State Object
            mobjDeclarationField = Value
        End Set
    End Property

    ''' <summary>
    ''' Mark as complete declaration
    ''' </summary>
    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            ' Holds the state from the last Click or Validated event of cbxMarkCompleteIndicator.
            ' It starts False, and Bind_Controls does not fill it from the Header or Update
            ' objects.
            Return mbolMarkCompleteIndicator
        End Get
    End Property

    ''' <summary>
    ''' Confirm declaration 
    ''' </summary>
    Public Property ConfirmDeclaration() As Boolean
        Get
            ' The getter reads the live checkbox rather than mbolConfirmDeclaration, so the result
            ' follows user clicks as well as values set through this property.
            Return cbxConfirmDeclaration.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' The private flag is kept alongside the checkbox state, but the getter never reads it
            ' back.
            mbolConfirmDeclaration = Value
            ' The setter only sets the box. The Header's DeclarationIndicator and the
            ' DeclarationField state are written in the Click and Validated handlers, not here.
            cbxConfirmDeclaration.Checked = Value
        End Set
    End Property

#End Region

#Region "Update02 Events"

    ''' <summary>
    ''' Update Load Sub
    ''' </summary>
    Private Sub Update02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Flags the reason code and its description as mandatory and paints them yellow. Bind_Controls
    ''' calls this after Load_List_Choices, so every bind applies the highlighting again.
    ''' </summary>
    Public Sub Init_State()
        '--Set the new information
        cmbReason.Mandatory = True
        cmbReason.BackColor = Color.Yellow

        ' The description box is flagged too, even though cmbReason_Validated overwrites its text
        ' with the looked-up description.
        txtReason.Mandatory = True
        txtReason.BackColor = Color.Yellow
    End Sub

    ''' <summary>
    ''' Load the list of possible choices for cmbReason
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_List_Choices()
        ' Prepares both combos. cmbReason gets its source columns and table from the values set
        ' through ReasonDataString and ReasonDataTable. cmbReplacementPermitNumber is only cleared
        ' and switched to source loading, and its data is left to the drop-down handler.
        ' Exceptions are rethrown, so Bind_Controls, and through it the host, decides how to
        ' report them.
        Try
            '-- Clear Combo
            cmbReason.SelectedIndex = -1
            ' The index is reset before the items are cleared, so the combo ends with no selection
            ' and an empty list.
            cmbReason.Items.Clear()

            '-- Change the combo loading type.
            cmbReason.LoadingType = CalnoRixComboBox.CaricamentoCombo.DaSorgente

            '-- Association of the array of data which represents the data in cmbReason
            cmbReason.SourceDataString = mastrReason
            ' The table is assigned only when one was supplied. A Nothing value leaves whatever
            ' SourceDataTable the combo already holds.
            If Not mtblReason Is Nothing Then
                cmbReason.SourceDataTable = mtblReason
            End If

            '-- Clear Combo
            cmbReplacementPermitNumber.SelectedIndex = -1
            ' The replacement list is emptied here but not refilled.
            ' cmbReplacementPermitNumber_DropDown fills it when the user opens it.
            cmbReplacementPermitNumber.Items.Clear()

            '-- Change the combo loading type.
            cmbReplacementPermitNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DaSorgente

            ' This is set only after every step above has succeeded, because any exception skips
            ' this line.
            mbolListLoaded = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Bind Controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Bind_Controls()

        ' Order matters here. The lists and mandatory flags are set up before any Text is
        ' assigned. Both mobjUpdate and mobjHeader must already be set, because they are read
        ' without null checks, and a Nothing reference raises an exception that is rethrown to the
        ' caller.
        Try
            '-- Load List
            Load_List_Choices()

            '-- Init State
            Init_State()

            '-- Dont Add Item ChangeState
            '-- Bind Update Values

            '-- Replacement Permit Number
            cmbReplacementPermitNumber.Text = mobjUpdate.ReplacementPermitNumber

            '-- Cancellation Reason
            '-- Code
            cmbReason.Text = mobjHeader.CancellationReasonCode
            ' The Validated handler is called directly because assigning Text does not validate
            ' the control. The call fills txtReason with the description for the stored code and
            ' writes the code back to the Header. Failures inside it are caught and logged there,
            ' so the recipient IDs below still get bound.
            cmbReason_Validated(cmbReason, EventArgs.Empty)

            '-- Additionnal Recipient ID's
            txtAdditionalRecipientID1.Text = mobjHeader.AdditionalRecipientID1
            ' The recipient IDs are copied as stored. Edits to them flow back only through their
            ' Validated handlers.
            txtAdditionalRecipientID2.Text = mobjHeader.AdditionalRecipientID2
            txtAdditionalRecipientID3.Text = mobjHeader.AdditionalRecipientID3

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Change cmbReason
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbReason_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReason.Validated
        ' The cast relies on the sender being a CalnoRixComboBox. Bind_Controls passes cmbReason
        ' itself as sender, so one code path serves both the direct call and the real event.
        Dim objCurrentComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        '-- Usefull variables
        Dim objclData As New CalnoRixData
        Dim strReason As String = ""

        ' The code is stored in the Header before the lookup. If the lookup fails, the Header
        ' still holds whatever the user typed, while txtReason keeps its previous text. The
        ' description is read from ReasonForCancellation.xml in the directory captured when the
        ' control was constructed. The path is built by plain concatenation, so that directory
        ' string must end with its separator.
        Try
            '-- Code
            mobjHeader.CancellationReasonCode = objCurrentComboBox.Text

            '-- Text
            strReason = objclData.GetDescription(objCurrentComboBox.Text, mstrXMLPath & "ReasonForCancellation.xml", Nothing, 1)

            '-- Show Description
            txtReason.Text = strReason

            strReason = Nothing
            objclData = Nothing

        Catch Excpt As Exception
            ' Errors are shown to the user and then logged. The local exception log receives them
            ' only for users in the Windows Administrator role, and the error database receives
            ' them for every user. Nothing is rethrown, so focus moves on normally after a failed
            ' lookup.
            MessageBox.Show("Reason: " & Excpt.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(Excpt)
            End If
            TradEConnectDC.ErrorDatabase.LogException(Excpt)
        End Try
    End Sub

    ''' <summary>
    ''' Replacement Permit Number Drop Down while the replacement number is correct
    ''' Check if there is already an item in list, if yes then no refresh of the data
    ''' because the combobox working like a cache
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbReplacementPermitNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReplacementPermitNumber.DropDown
        '-- Working variables
        Dim astrColumns() As String = mastrReplacementPermitNumber

        ' This runs on every drop-down. The proxy data is fetched again and the items are rebuilt
        ' each time, so the list reflects the data layer at the moment it opens, and any earlier
        ' items are discarded.
        Dim objCurrentComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        '-- Working variables
        Dim objData As DataSet

        '-- Working variables
        Dim dt As DataTable = Nothing

        Try

            ' The data access object is used through its interface and released at once. Only the
            ' DataSet it returns is kept.
            Dim objIHeaderViewPermit As TradEConnectShared.Interfaces.IHeaderViewPermit = New TradEConnectDC.HeaderViewPermitDC()
            objData = objIHeaderViewPermit.LoadProxy()
            objIHeaderViewPermit = Nothing

            '-- If the Data Table is empty
            If dt Is Nothing Then
                ' dt starts as Nothing in each call, so this branch always takes the first table
                ' of the DataSet. A DataSet with no tables raises an exception, which the Catch
                ' below reports.
                dt = objData.Tables(0)
            End If

            '-- If the Data String is empty
            If astrColumns Is Nothing Then
                ' These are the default columns when ReplacementPermitNumberDataString was never
                ' set. The field itself stays Nothing, so this default array is built again on
                ' each drop-down.
                Dim strSemp(1) As String
                strSemp(0) = "Permit_Number"
                strSemp(1) = "Job_Number"
                astrColumns = strSemp
            End If

            '-- Clear Combo
            cmbReplacementPermitNumber.SelectedIndex = -1
            ' The list is cleared before the new source is attached, so rows from the previous
            ' opening do not pile up.
            cmbReplacementPermitNumber.Items.Clear()

            '-- Change the combo loading type.
            cmbReplacementPermitNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DaSorgente

            '-- Association of the array of data which represents the data in cmbReplacementPermitNumber
            cmbReplacementPermitNumber.SourceDataString = astrColumns
            If Not dt Is Nothing Then
                cmbReplacementPermitNumber.SourceDataTable = dt
            End If

            ' Invalidate forces a repaint, so the rebuilt list shows at once.
            cmbReplacementPermitNumber.Invalidate()

        Catch ex As Exception
            ' No exception leaves this handler. A data failure shows a message and is logged by
            ' the same role-based rule as the other handlers, and the list stays as far as it was
            ' filled.
            MessageBox.Show("Replacement Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validate the replacement permit number used by FOI
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbReplacementPermitNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReplacementPermitNumber.Validated
        '-- Local Variables
        Dim objCurrentComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        ' Blank or whitespace-only text is ignored, so clearing the combo never clears the stored
        ' replacement number. The value saved is the untrimmed text: " P1 " is stored as " P1 ",
        ' while "   " leaves the old value in place.
        Try
            '-- As it is required, composite with subfields
            '-- and manual management is very important to make sure that
            '-- the user has set at least one value, if he has not its been filled'
            '-- with empty values. He has convinced a value, we do save into 
            '-- the Update02 mapping, other wise undo the action
            If Not mobjUpdate Is Nothing Then
                If Len(objCurrentComboBox.Text.Trim) <> 0 Then
                    '-- Set the value
                    mobjUpdate.ReplacementPermitNumber = objCurrentComboBox.Text
                End If
            End If
        Catch ex As Exception
            ' Failures while storing the number are shown and logged, not rethrown, so the user
            ' can still leave the field.
            MessageBox.Show("Replacement Permit Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Additional Recipient ID 1
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAdditionalRecipientID1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalRecipientID1.Validated
        '-- Local Variables
        Dim objCurrentTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        ' This follows the same rule as the replacement number. Non-blank text is copied untrimmed
        ' into the Header's first additional recipient ID, and blank text keeps whatever ID the
        ' Header already held.
        Try
            '-- As it is required, composite with subfields
            '-- and manual management is very important to make sure that
            '-- the user has set at least one value, if he has not its been filled'
            '-- with empty values. He has convinced a value, we do save into 
            '-- the Update02 mapping, other wise undo the action
            If Not mobjUpdate Is Nothing Then
                If Len(objCurrentTextBox.Text.Trim) <> 0 Then
                    '-- Set the value
                    mobjHeader.AdditionalRecipientID1 = objCurrentTextBox.Text
                End If
            End If
        Catch ex As Exception
            ' A failure here is reported by field name, so the message identifies which of the
            ' three recipient boxes failed.
            MessageBox.Show("Additional Recipient ID 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Additional Recipient ID 2
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAdditionalRecipientID2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalRecipientID2.Validated
        '-- Local Variables
        Dim objCurrentTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        ' This mirrors the first recipient handler for the second ID. Blank text keeps the
        ' Header's previous value.
        Try
            '-- As it is required, composite with subfields
            '-- and manual management is very important to make sure that
            '-- the user has set at least one value, if he has not its been filled'
            '-- with empty values. He has convinced a value, we do save into 
            '-- the Update02 mapping, other wise undo the action
            If Not mobjUpdate Is Nothing Then
                If Len(objCurrentTextBox.Text.Trim) <> 0 Then
                    '-- Set the value
                    mobjHeader.AdditionalRecipientID2 = objCurrentTextBox.Text
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Additional Recipient ID 3
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtAdditionalRecipientID3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalRecipientID3.Validated
        '-- Local Variables
        Dim objCurrentTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)

        ' This mirrors the first recipient handler for the third ID. Blank text keeps the Header's
        ' previous value.
        Try
            '-- As it is required, composite with subfields
            '-- and manual management is very important to make sure that
            '-- the user has set at least one value, if he has not its been filled'
            '-- with empty values. He has convinced a value, we do save into 
            '-- the Update02 mapping, other wise undo the action
            If Not mobjUpdate Is Nothing Then
                If Len(objCurrentTextBox.Text.Trim) <> 0 Then
                    '-- Set the value
                    mobjHeader.AdditionalRecipientID3 = objCurrentTextBox.Text
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Declaration Indicator checkbox status
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbxConfirmDeclaration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Click
        '-- Local Variables
        Dim objCurrentCheckBox As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

        ' Click and Validated run the same two steps. The Header and DeclarationField are brought
        ' in line both when the user toggles the box and when focus leaves it, and repeating the
        ' write with an unchanged value alters nothing.
        Try
            '-- Check if the Update object exists
            If Not mobjUpdate Is Nothing Then
                '-- Set the value
                mobjHeader.DeclarationIndicator = objCurrentCheckBox.Checked
            End If

            '-- Set Change to Create mode
            If Not mobjDeclarationField Is Nothing Then
                ' The checked state is passed to DeclarationField.ChangeStateSaveItem. The call is
                ' skipped when the host never set DeclarationField, which leaves the Header update
                ' above as the only effect.
                mobjDeclarationField.ChangeStateSaveItem(objCurrentCheckBox.Checked)
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Declaration Indicator checkbox status
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbxConfirmDeclaration_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Validated
        '-- Local Variables
        Dim objCurrentCheckBox As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

        ' This repeats the Click handler's writes when focus leaves the box, so the Header matches
        ' the box even if the Click path was not taken.
        Try
            '-- Check if the Update object exists
            If Not mobjUpdate Is Nothing Then
                '-- Set the value
                mobjHeader.DeclarationIndicator = objCurrentCheckBox.Checked
            End If

            '-- Set Change to Create mode
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(objCurrentCheckBox.Checked)
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mark as complete indicator checkbox status
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Click
        '-- Local Variables
        Dim objCurrentCheckBox As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

        ' Only the private flag changes. The Header and Update objects stay untouched, and the
        ' host reads the flag through MarkCompleteIndicator.
        Try
            '-- Set the value 
            mbolMarkCompleteIndicator = objCurrentCheckBox.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mark as complete indicator checkbox status
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Validated
        '-- Local Variables
        Dim objCurrentCheckBox As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)

        ' This is the same assignment as the Click handler, applied again when focus leaves the
        ' box.
        Try
            '-- Set the value 
            mbolMarkCompleteIndicator = objCurrentCheckBox.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' View Replacement Permit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnViewReplacePermit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnViewReplacePermit.MouseDown
        '-- If in error the Viewer is not disposed, overload of Viewer'
        Dim objTNM As Global.QuareVel.UC.TradeNetMessages

        ' MouseDown starts the lookup for the permit number typed in cmbReplacementPermitNumber.
        ' The previous viewer is disposed, and the messages for that number are loaded and sorted.
        ' For each message, its case writes a report through CreateXML.NewTradeNetDeclarationXML
        ' and opens a maximised frmReportViewer named after the message type. Message types
        ' without a case are skipped silently.
        Try

            ' Only the viewer referenced by mfrmCCP is disposed. When the previous press opened
            ' several reports, the earlier viewers are no longer referenced here and stay open.
            If Not IsNothing(mfrmCCP) AndAlso Not mfrmCCP.IsDisposed Then
                mfrmCCP.Dispose()
            End If

            '-- If there is no Permit Number there's nothing to do
            If Len(cmbReplacementPermitNumber.Text.Trim) = 0 Then Exit Sub

            ' This is reached only with non-blank text. The Exit Sub above still runs the Finally
            ' block and its memory flush. The lookup combines the current Update's CR number and
            ' user ID with the trimmed permit number. mobjUpdate must be set, or the resulting
            ' exception is reported by the outer Catch.
            objTNM = New Global.QuareVel.UC.TradeNetMessages( _
                mobjUpdate.CRNumber, _
                mobjUpdate.UserID, _
                cmbReplacementPermitNumber.Text.Trim, _
                lblReplacementPermitNumber)

            ' Sorting before the loop fixes the order in which reports are written and viewers
            ' opened. With several messages, the last one handled ends up in mfrmCCP.
            objTNM.DoSort()

            ' An empty result shows an information box instead of opening anything.
            If objTNM.Count > 0 Then
                Dim objTNMSngl As Global.QuareVel.UC.TradeNetMessage

                For Each objTNMSngl In objTNM
                    ' Trim removes padding around the stored type, so "IPTPMT  " still matches the
                    ' first case.
                    Select Case Trim(objTNMSngl.MessageType)
                        Case "IPTPMT"
                            ' Each permit case follows the same pattern. It creates the business
                            ' object and calls LoadRecord with the job number, CR number, user ID
                            ' and type code. It then writes the report from the object's parts and
                            ' opens the viewer whose name matches the type.
                            Dim objIPaymentPermit As New Global.QuareVel.UC.InPaymentPermit
                            '-- Load the record
                            objIPaymentPermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "IPTPMT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                objIPaymentPermit.InPayment.Header _
                                , objIPaymentPermit.InPayment.HeaderRemarks _
                                , objIPaymentPermit.InPayment.HeaderCustomsProcedureCodes _
                                , New Global.QuareVel.UC.Certificate _
                                , objIPaymentPermit.InPayment.Cargo _
                                , objIPaymentPermit.InPayment.CargoTransportEquipments _
                                , objIPaymentPermit.InPayment.Transports _
                                , objIPaymentPermit.InPayment.Parties _
                                , objIPaymentPermit.InPayment.Licences _
                                , objIPaymentPermit.InPayment.SupportingDocRefs _
                                , objIPaymentPermit.InPayment.Invoices _
                                , objIPaymentPermit.InPayment.Items _
                                , objIPaymentPermit.InPayment.Summary _
                                , objIPaymentPermit.Permit)

                            ' The viewer is created only after its report has been written, and
                            ' its name is the same type code used to load the record.
                            mfrmCCP = New frmReportViewer("IPTPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objIPaymentPermit = Nothing
                        Case "INPPMT"
                            ' This repeats the IPTPMT case with the InNonPayment parts, and
                            ' Certificate is again an empty new object.
                            Dim objINonPaymentPermit As New Global.QuareVel.UC.InNonPaymentPermit
                            '-- Load the record
                            objINonPaymentPermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "INPPMT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                objINonPaymentPermit.InNonPayment.Header _
                                , objINonPaymentPermit.InNonPayment.HeaderRemarks _
                                , objINonPaymentPermit.InNonPayment.HeaderCustomsProcedureCodes _
                                , New Global.QuareVel.UC.Certificate _
                                , objINonPaymentPermit.InNonPayment.Cargo _
                                , objINonPaymentPermit.InNonPayment.CargoTransportEquipments _
                                , objINonPaymentPermit.InNonPayment.Transports _
                                , objINonPaymentPermit.InNonPayment.Parties _
                                , objINonPaymentPermit.InNonPayment.Licences _
                                , objINonPaymentPermit.InNonPayment.SupportingDocRefs _
                                , objINonPaymentPermit.InNonPayment.Invoices _
                                , objINonPaymentPermit.InNonPayment.Items _
                                , objINonPaymentPermit.InNonPayment.Summary _
                                , objINonPaymentPermit.Permit)

                            mfrmCCP = New frmReportViewer("INPPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objINonPaymentPermit = Nothing
                        Case "OUTPMT"
                            ' Unlike the two inward cases, the outward permit supplies its own
                            ' Certificate, and Invoices is passed as an empty new object.
                            Dim objOutwardPermit As New Global.QuareVel.UC.OutwardPermit
                            '-- Load the record
                            objOutwardPermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "OUTPMT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                objOutwardPermit.Outward.Header _
                                , objOutwardPermit.Outward.HeaderRemarks _
                                , objOutwardPermit.Outward.HeaderCustomsProcedureCodes _
                                , objOutwardPermit.Outward.Certificate _
                                , objOutwardPermit.Outward.Cargo _
                                , objOutwardPermit.Outward.CargoTransportEquipments _
                                , objOutwardPermit.Outward.Transports _
                                , objOutwardPermit.Outward.Parties _
                                , objOutwardPermit.Outward.Licences _
                                , objOutwardPermit.Outward.SupportingDocRefs _
                                , New Global.QuareVel.UC.Invoices _
                                , objOutwardPermit.Outward.Items _
                                , objOutwardPermit.Outward.Summary _
                                , objOutwardPermit.Permit)

                            mfrmCCP = New frmReportViewer("OUTPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objOutwardPermit = Nothing
                        Case "TNPPMT"
                            ' The transhipment movement case passes both Certificate and Invoices
                            ' as empty new objects.
                            Dim objTranshipmentMovementPermit As New Global.QuareVel.UC.TranshipmentMovementPermit
                            '-- Load the record
                            objTranshipmentMovementPermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "TNPPMT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                objTranshipmentMovementPermit.TranshipmentMovement.Header _
                                , objTranshipmentMovementPermit.TranshipmentMovement.HeaderRemarks _
                                , objTranshipmentMovementPermit.TranshipmentMovement.HeaderCustomsProcedureCodes _
                                , New Global.QuareVel.UC.Certificate _
                                , objTranshipmentMovementPermit.TranshipmentMovement.Cargo _
                                , objTranshipmentMovementPermit.TranshipmentMovement.CargoTransportEquipments _
                                , objTranshipmentMovementPermit.TranshipmentMovement.Transports _
                                , objTranshipmentMovementPermit.TranshipmentMovement.Parties _
                                , objTranshipmentMovementPermit.TranshipmentMovement.Licences _
                                , objTranshipmentMovementPermit.TranshipmentMovement.SupportingDocRefs _
                                , New Global.QuareVel.UC.Invoices _
                                , objTranshipmentMovementPermit.TranshipmentMovement.Items _
                                , objTranshipmentMovementPermit.TranshipmentMovement.Summary _
                                , objTranshipmentMovementPermit.Permit)

                            mfrmCCP = New frmReportViewer("TNPPMT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objTranshipmentMovementPermit = Nothing
                        Case "COODCI"
                            ' The certificate of origin fills only the header, remarks,
                            ' transports, parties, supporting documents, items and summary. Every
                            ' other report argument, including Permit, is an empty new object.
                            Dim objCertificateOfOrigin As New Global.QuareVel.UC.CertificateOfOrigin
                            '-- Load the record
                            objCertificateOfOrigin.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "COODCI")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                objCertificateOfOrigin.Header _
                                , objCertificateOfOrigin.HeaderRemarks _
                                , New Global.QuareVel.UC.HeaderCustomsProcedureCodes _
                                , New Global.QuareVel.UC.Certificate _
                                , New Global.QuareVel.UC.Cargo _
                                , New Global.QuareVel.UC.CargoTransportEquipments _
                                , objCertificateOfOrigin.Transports _
                                , objCertificateOfOrigin.Parties _
                                , New Global.QuareVel.UC.Licences _
                                , objCertificateOfOrigin.SupportingDocRefs _
                                , New Global.QuareVel.UC.Invoices _
                                , objCertificateOfOrigin.Items _
                                , objCertificateOfOrigin.Summary _
                                , New Global.QuareVel.UC.Permit)

                            mfrmCCP = New frmReportViewer("COODCI", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objCertificateOfOrigin = Nothing
                        Case "IPTUPT"
                            ' The refund report is attempted first, and the in-payment update
                            ' report serves as the fallback in the Catch below.
                            Dim objTNRefund As Global.QuareVel.UC.Refund
                            Try
                                '-- For the CheckPermit only the Refund Permit can be asked.
                                '-- The procedure is to catch the error if the requested report is a fixed duty ripple permit.
                                objTNRefund = New Global.QuareVel.UC.Refund(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, True)
                                objTNRefund.LoadRecord()

                                ' A non-blank refund reference number selects the refund report. A
                                ' value of " " trims to length 0 and leads to the fallback. A
                                ' Nothing reference number also ends in the fallback, because
                                ' calling Trim on it throws.
                                If Len(objTNRefund.RefundReferenceNumber.Trim) > 0 Then
                                    ' The refund report needs the header, update, permit, parties
                                    ' and summary for the same job number, CR number and user ID
                                    ' as the message.
                                    Dim objHeader As New Global.QuareVel.UC.Header(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, True)
                                    objHeader.LoadRecord()

                                    Dim objUpdate As New Global.QuareVel.UC.Update(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, True)
                                    objUpdate.LoadRecord()

                                    Dim objPermit As Global.QuareVel.UC.Permit
                                    Dim objParties As Global.QuareVel.UC.Parties
                                    Dim objSummary As Global.QuareVel.UC.Summary

                                    objPermit = New Global.QuareVel.UC.Permit(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID)
                                    objPermit.LoadRecord()

                                    objParties = New Global.QuareVel.UC.Parties(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, True)

                                    objSummary = New Global.QuareVel.UC.Summary(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, True)
                                    objSummary.LoadRecord()

                                    '-- Write the report
                                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(objHeader, objUpdate, objParties, objSummary, objPermit)

                                    objHeader = Nothing
                                    objUpdate = Nothing
                                    objParties = Nothing
                                    objSummary = Nothing
                                    objPermit = Nothing

                                    objTNRefund = Nothing

                                    ' Here the viewer is named IPTUPT, while the three refund
                                    ' variants below open IPTUPTR.
                                    mfrmCCP = New frmReportViewer("IPTUPT", False)
                                    mfrmCCP.WindowState = FormWindowState.Maximized
                                    mfrmCCP.Show()
                                Else
                                    '-- Refund Permit Reference Number not filled because only in 
                                    '-- the Refund Permit
                                    clExc = New CalnoRixException("The Permit Number you have selected is not a Refund Permit.")
                                    ' Throwing inside the inner Try sends control to its Catch. A
                                    ' non-refund record therefore gets the update report instead
                                    ' of an error message.
                                    Throw clExc
                                End If
                            Catch exp As Exception
                                ' This Catch takes every exception type, not only the
                                ' CalnoRixException above. If this fallback also fails, the
                                ' exception goes on to the outer Catch.
                                Dim objIPaymentUpdatePermit As New Global.QuareVel.UC.InPaymentUpdatePermit
                                '-- Load the record
                                objIPaymentUpdatePermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "IPTUPT")
                                '-- Write the report
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                    objIPaymentUpdatePermit.InPayment.Header _
                                    , objIPaymentUpdatePermit.InPayment.HeaderRemarks _
                                    , objIPaymentUpdatePermit.InPayment.HeaderCustomsProcedureCodes _
                                    , New Global.QuareVel.UC.Certificate _
                                    , objIPaymentUpdatePermit.InPayment.Cargo _
                                    , objIPaymentUpdatePermit.InPayment.CargoTransportEquipments _
                                    , objIPaymentUpdatePermit.InPayment.Transports _
                                    , objIPaymentUpdatePermit.InPayment.Parties _
                                    , objIPaymentUpdatePermit.InPayment.Licences _
                                    , objIPaymentUpdatePermit.InPayment.SupportingDocRefs _
                                    , objIPaymentUpdatePermit.InPayment.Invoices _
                                    , objIPaymentUpdatePermit.InPayment.Items _
                                    , objIPaymentUpdatePermit.InPayment.Summary _
                                    , objIPaymentUpdatePermit.Permit _
                                    , objIPaymentUpdatePermit.UpdateInPayment.Amendment)

                                ' The fallback opens the IPTUPT viewer over the update report just
                                ' written.
                                mfrmCCP = New frmReportViewer("IPTUPT", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()

                                objIPaymentUpdatePermit = Nothing
                            End Try
                        Case "IPTUPT-FRF Refund Full"
                            ' The three refund variants run identical code, and only the matched
                            ' type string differs. Unlike plain IPTUPT, a blank refund reference
                            ' number here produces no report, no viewer and no message, and the
                            ' loop moves on.
                            Dim objTNRefund As Global.QuareVel.UC.Refund
                            objTNRefund = New Global.QuareVel.UC.Refund(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                    objTNMSngl.UserID, True)
                            objTNRefund.LoadRecord()

                            If Len(objTNRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim objHeader As New Global.QuareVel.UC.Header(objTNMSngl.JobNumber, _
                                                                           objTNMSngl.CRNumber, _
                                                                           objTNMSngl.UserID, True)
                                ' The full message type, such as "IPTUPT-FRF Refund Full", is
                                ' given to the Header before LoadRecord, so it is already set when
                                ' the record loads. The plain IPTUPT refund path does not set it.
                                objHeader.MessageType = objTNMSngl.MessageType
                                objHeader.LoadRecord()

                                Dim objUpdate As New Global.QuareVel.UC.Update(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                           objTNMSngl.UserID, True)
                                objUpdate.LoadRecord()

                                Dim objPermit As New Global.QuareVel.UC.Permit(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID)
                                objPermit.LoadRecord()

                                Dim objParties As New Global.QuareVel.UC.Parties(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID, True)

                                Dim objSummary As New Global.QuareVel.UC.Summary(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID, True)
                                objSummary.LoadRecord()

                                '-- Write the report
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(objHeader, objUpdate, objParties, objSummary, objPermit)

                                objHeader = Nothing
                                objUpdate = Nothing
                                objParties = Nothing
                                objSummary = Nothing
                                objPermit = Nothing

                                objTNRefund = Nothing

                                ' All three refund variants open the IPTUPTR viewer.
                                mfrmCCP = New frmReportViewer("IPTUPTR", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                            End If
                        ' This partial general refund case matches the full-refund case apart from
                        ' the matched type string.
                        Case "IPTUPT-PRG Refund Partial General"
                            Dim objTNRefund As Global.QuareVel.UC.Refund
                            objTNRefund = New Global.QuareVel.UC.Refund(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                    objTNMSngl.UserID, True)
                            objTNRefund.LoadRecord()

                            If Len(objTNRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim objHeader As New Global.QuareVel.UC.Header(objTNMSngl.JobNumber, _
                                                                           objTNMSngl.CRNumber, _
                                                                           objTNMSngl.UserID, True)
                                objHeader.MessageType = objTNMSngl.MessageType
                                objHeader.LoadRecord()

                                Dim objUpdate As New Global.QuareVel.UC.Update(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                           objTNMSngl.UserID, True)
                                objUpdate.LoadRecord()

                                Dim objPermit As New Global.QuareVel.UC.Permit(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID)
                                objPermit.LoadRecord()

                                Dim objParties As New Global.QuareVel.UC.Parties(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID, True)

                                Dim objSummary As New Global.QuareVel.UC.Summary(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID, True)
                                objSummary.LoadRecord()

                                '-- Write the report
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(objHeader, objUpdate, objParties, objSummary, objPermit)

                                objHeader = Nothing
                                objUpdate = Nothing
                                objParties = Nothing
                                objSummary = Nothing
                                objPermit = Nothing

                                objTNRefund = Nothing

                                mfrmCCP = New frmReportViewer("IPTUPTR", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                            End If
                        ' This partial specific refund case matches the full-refund case apart
                        ' from the matched type string.
                        Case "IPTUPT-PRS Refund Partial Specific"
                            Dim objTNRefund As Global.QuareVel.UC.Refund
                            objTNRefund = New Global.QuareVel.UC.Refund(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                    objTNMSngl.UserID, True)
                            objTNRefund.LoadRecord()

                            If Len(objTNRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim objHeader As New Global.QuareVel.UC.Header(objTNMSngl.JobNumber, _
                                                                           objTNMSngl.CRNumber, _
                                                                           objTNMSngl.UserID, True)
                                objHeader.MessageType = objTNMSngl.MessageType
                                objHeader.LoadRecord()

                                Dim objUpdate As New Global.QuareVel.UC.Update(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                           objTNMSngl.UserID, True)
                                objUpdate.LoadRecord()

                                Dim objPermit As New Global.QuareVel.UC.Permit(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID)
                                objPermit.LoadRecord()

                                Dim objParties As New Global.QuareVel.UC.Parties(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID, True)

                                Dim objSummary As New Global.QuareVel.UC.Summary(objTNMSngl.JobNumber, objTNMSngl.CRNumber, _
                                                                            objTNMSngl.UserID, True)
                                objSummary.LoadRecord()

                                '-- Write the report
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(objHeader, objUpdate, objParties, objSummary, objPermit)

                                objHeader = Nothing
                                objUpdate = Nothing
                                objParties = Nothing
                                objSummary = Nothing
                                objPermit = Nothing

                                objTNRefund = Nothing

                                mfrmCCP = New frmReportViewer("IPTUPTR", False)
                                mfrmCCP.WindowState = FormWindowState.Maximized
                                mfrmCCP.Show()
                            End If
                        Case "INPUPT"
                            ' The update-permit cases call
                            ' WriteNewTradeNetDeclarationUpdateReport, which takes the update
                            ' object's Amendment as an extra final argument.
                            Dim objINonPaymentUpdatePermit As New Global.QuareVel.UC.InNonPaymentUpdatePermit
                            '-- Load the record
                            objINonPaymentUpdatePermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "INPUPT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                objINonPaymentUpdatePermit.InNonPayment.Header _
                                , objINonPaymentUpdatePermit.InNonPayment.HeaderRemarks _
                                , objINonPaymentUpdatePermit.InNonPayment.HeaderCustomsProcedureCodes _
                                , New Global.QuareVel.UC.Certificate _
                                , objINonPaymentUpdatePermit.InNonPayment.Cargo _
                                , objINonPaymentUpdatePermit.InNonPayment.CargoTransportEquipments _
                                , objINonPaymentUpdatePermit.InNonPayment.Transports _
                                , objINonPaymentUpdatePermit.InNonPayment.Parties _
                                , objINonPaymentUpdatePermit.InNonPayment.Licences _
                                , objINonPaymentUpdatePermit.InNonPayment.SupportingDocRefs _
                                , objINonPaymentUpdatePermit.InNonPayment.Invoices _
                                , objINonPaymentUpdatePermit.InNonPayment.Items _
                                , objINonPaymentUpdatePermit.InNonPayment.Summary _
                                , objINonPaymentUpdatePermit.Permit _
                                , objINonPaymentUpdatePermit.UpdateInNonPayment.Amendment)

                            mfrmCCP = New frmReportViewer("INPUPT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objINonPaymentUpdatePermit = Nothing
                        Case "OUTUPT"
                            ' This mirrors the outward permit case, with its own Certificate and
                            ' empty Invoices, plus the UpdateOutward amendment.
                            Dim objOutwardUpdatePermit As New Global.QuareVel.UC.OutwardUpdatePermit
                            '-- Load the record
                            objOutwardUpdatePermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "OUTUPT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                objOutwardUpdatePermit.Outward.Header _
                                , objOutwardUpdatePermit.Outward.HeaderRemarks _
                                , objOutwardUpdatePermit.Outward.HeaderCustomsProcedureCodes _
                                , objOutwardUpdatePermit.Outward.Certificate _
                                , objOutwardUpdatePermit.Outward.Cargo _
                                , objOutwardUpdatePermit.Outward.CargoTransportEquipments _
                                , objOutwardUpdatePermit.Outward.Transports _
                                , objOutwardUpdatePermit.Outward.Parties _
                                , objOutwardUpdatePermit.Outward.Licences _
                                , objOutwardUpdatePermit.Outward.SupportingDocRefs _
                                , New Global.QuareVel.UC.Invoices _
                                , objOutwardUpdatePermit.Outward.Items _
                                , objOutwardUpdatePermit.Outward.Summary _
                                , objOutwardUpdatePermit.Permit _
                                , objOutwardUpdatePermit.UpdateOutward.Amendment)

                            mfrmCCP = New frmReportViewer("OUTUPT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objOutwardUpdatePermit = Nothing
                        Case "TNPUPT"
                            ' This mirrors the transhipment case, with empty Certificate and
                            ' Invoices, plus the UpdateTranshipmentMovement amendment.
                            Dim objTranshipmentMovementUpdatePermit As New Global.QuareVel.UC.TranshipmentMovementUpdatePermit
                            '-- Load the record
                            objTranshipmentMovementUpdatePermit.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "TNPUPT")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                objTranshipmentMovementUpdatePermit.TranshipmentMovement.Header _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderRemarks _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes _
                                , New Global.QuareVel.UC.Certificate _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.Cargo _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.CargoTransportEquipments _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.Transports _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.Parties _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.Licences _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.SupportingDocRefs _
                                , New Global.QuareVel.UC.Invoices _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.Items _
                                , objTranshipmentMovementUpdatePermit.TranshipmentMovement.Summary _
                                , objTranshipmentMovementUpdatePermit.Permit _
                                , objTranshipmentMovementUpdatePermit.UpdateTranshipmentMovement.Amendment)

                            mfrmCCP = New frmReportViewer("TNPUPT", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objTranshipmentMovementUpdatePermit = Nothing
                        Case "STATUSA"
                            ' Status messages are loaded with the type split into "STATUS" and a
                            ' one-letter code, "A" here. The case label and viewer name use the
                            ' combined code.
                            Dim objApprovalMessage As New Global.QuareVel.UC.ApprovalMessage
                            '-- Load the record
                            objApprovalMessage.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "STATUS", "A")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteApprovalMessageReport(objApprovalMessage)

                            mfrmCCP = New frmReportViewer("STATUSA", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objApprovalMessage = Nothing
                        Case "STATUSR"
                            ' This works as in the approval case, with code "R" and the rejection
                            ' report writer.
                            Dim objRejectionMessage As New Global.QuareVel.UC.RejectionMessage
                            '-- Load the record
                            objRejectionMessage.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "STATUS", "R")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteRejectionMessageReport(objRejectionMessage)

                            mfrmCCP = New frmReportViewer("STATUSR", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objRejectionMessage = Nothing
                        Case "ERRORM"
                            ' Error messages pass their type code to LoadRecord as the permits do,
                            ' while FeeMessage below takes no type code.
                            Dim objErrorMessage As New Global.QuareVel.UC.ErrorMessage
                            '-- Load the record
                            objErrorMessage.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID, "ERRORM")
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteErrorMessageReport(objErrorMessage)

                            mfrmCCP = New frmReportViewer("ERRORM", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objErrorMessage = Nothing
                        Case "FEEMSG"
                            Dim objFeeMessage As New Global.QuareVel.UC.FeeMessage
                            '-- Load the record
                            objFeeMessage.LoadRecord(objTNMSngl.JobNumber, objTNMSngl.CRNumber, objTNMSngl.UserID)
                            '-- Write the report
                            CreateXML.NewTradeNetDeclarationXML.WriteFeeMessageReport(objFeeMessage)

                            mfrmCCP = New frmReportViewer("FEEMSG", False)
                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objFeeMessage = Nothing
                    End Select
                Next

                objTNM = Nothing
            Else
                MessageBox.Show("Check Permit Not Available.", "Check Permit", MessageBoxButtons.OK, _
                                       MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' Any failure inside a case ends the whole loop, so messages after the failing one get
            ' no report. Viewers opened earlier in the same press stay open.
            MessageBox.Show("Replacement Permit Number(Check Permit) : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' This runs after every press, including the early exit for a blank permit number and
            ' after errors, so each press triggers a full collection.
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Change State Event, coming from deleguate
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strEventCode As String
        Dim strSender As String
        Dim strCodP As String

        ' DeclarationField raises StateChange with a string sender of the form key=value.
        ' "PreviousReplacementPermitNumber=X" splits into that key and the value "X", and the
        ' value goes to Field.ChangeState for the replacement permit combo, while other keys are
        ' ignored. CStr fails for a sender that does not convert to a string, and the Catch below
        ' reports that failure.
        Try
            '-- Cast
            strSender = CStr(sender)
            strEventCode = ""
            strCodP = ""
            ' Blank senders leave both parts empty, and an empty key matches no case.
            If Len(Trim(strSender)) > 0 Then
                ' InStr is 1-based, so its result is also the 0-based index just past "=". For
                ' "AB=CD" it returns 3, and Substring(3) gives "CD". Without "=", InStr returns 0
                ' and the whole string becomes the value.
                strCodP = strSender.Substring(InStr(1, strSender, "="))
                ' For "AB=CD", the length 3 - 1 = 2 yields "AB". Without "=", the length becomes
                ' -1, Substring throws, and the Catch reports the error.
                strEventCode = strSender.Substring(0, InStr(1, strSender, "=") - 1)
            End If

            Select Case strEventCode
                Case "PreviousReplacementPermitNumber"
                    '-- Cancel Mode
                    Field.ChangeState(cmbReplacementPermitNumber, strCodP)
                Case Else
            End Select

            strCodP = Nothing
            strEventCode = Nothing
        Catch Excp As Exception
            ' As in the other handlers, failures are shown and logged but not passed back to
            ' DeclarationField.
            MessageBox.Show("TradEConnect Error at Update02-StateChange : " & Excp.Message & ". Error has been logged")
            If My.User.IsInRole(BuiltInRole.Administrator) Then '-- Log the exception with CalnoRixExceptionManager
                CalnoRixExceptionEvent.LogNoPrompt(Excp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(Excp)
        End Try
    End Sub

    ''' <summary>
    ''' Check the list is empty
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckAndClear_Update02List()
        '-- If the Combo List is not empty
        If cmbReplacementPermitNumber.Items.Count <> 0 Then
            '-- Clear the combo
            cmbReplacementPermitNumber.Items.Clear()
        End If
    End Sub

    ' GC.Collect forces a full garbage collection.
    ' GC.WaitForPendingFinalizers suspends the current thread until the finalizer thread 
    '   remove all objects for which finalizers have been called.
    ' SetProcessWorkingSetSize sets the minimum working set size to minus one for both 
    '   the minimum and maximum working set sizes, causing the OS to remove as much of the 
    '   process's working set as possible from memory.
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" ( _
        ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
    ''' <summary>
    ''' This is called from the view button's Finally block after each press and is public, so the
    ''' host can call it too.
    ''' </summary>
    Public Sub FlushMemory()
        ' Any failure, such as lacking rights to another process's handle, is swallowed, so memory
        ' trimming never surfaces as an error to the user.
        Try
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            ' Win32NT covers the Windows NT family. On other platforms only the collection and
            ' finalizer wait run.
            If System.Environment.OSVersion.Platform = System.PlatformID.Win32NT Then
                Dim pid As System.Diagnostics.Process
                ' The current process is trimmed first, and its return value is ignored. The loop
                ' below may trim it again if its name matches.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
                ' Processes are looked up by a fixed name, and each one is trimmed. The matches
                ' can include other running instances besides this process.
                Dim allpros() As Process = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                For Each pid In allpros
                    SetProcessWorkingSetSize(pid.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
