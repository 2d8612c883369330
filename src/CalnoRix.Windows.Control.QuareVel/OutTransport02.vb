' A pane that shows and edits the vessel type and vessel name of an outbound transport.
' Bind_Controls prepares the combo box, copies the transport's values into the controls when its
' Direction is "OU", then asks the declaration field object to recompute states from the transport
' mode code. That object answers through its StateChange event, which State_Change splits as
' "Source=State" and combines with the mode code to show, hide, disable or relabel controls. Edits
' go back to the shared Transport object only in each control's Validated handler, and the vessel
' type list is rebound on every drop-down.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.Business.Rules
Imports System.Math

Public Class OutTransport02
    Inherits PaneCaption

#Region "Variables"
    Private mobjHeader As Header
    Private mobjCargo As Cargo
    Private mobjTransport As Transport
    ''' <summary>
    ''' Declared WithEvents so State_Change receives its StateChange event; setting the
    ''' DeclarationField property moves the handler to the new object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Set by the first Load_List_Choices call; later calls only reset the selection.
    ''' </summary>
    Private mbolListLoaded As Boolean = False 'determines whether the list has been loaded before
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The transport given here is the object the Validated handlers write into, so edits reach the
    ''' caller without a separate save step.
    ''' </summary>
    Public Sub New(ByVal objTransport As Transport)
        MyBase.New()
        InitializeComponent()
        Me.mobjTransport = objTransport
    End Sub
#End Region

#Region "Public Properties"
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal Value As Header)
            Me.mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Cargo
        Set(ByVal Value As Cargo)
            Me.mobjCargo = Value
        End Set
    End Property

    Public Property PermitTransport() As Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal Value As Transport)
            mobjTransport = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing unless the form sets VesselTypeCodeDataTable, in which case the drop-down
    ''' handler falls back to the XML file's first table.
    ''' </summary>
    Private mtblVesselTypeCode As DataTable

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property VesselTypeCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblVesselTypeCode = value
        End Set
    End Property

    ''' <summary>
    ''' Pair of column names for the combo, code first and description second; the drop-down handler
    ''' uses its default pair when this is Nothing.
    ''' </summary>
    Private mastrVesselTypeCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property VesselTypeCodeDataString() As String()
        Set(ByVal value As String())
            mastrVesselTypeCode = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
#End Region

#Region "Form Methods"
    Private Sub OutTransport02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_List_Choices()
    End Sub

    ''' <summary>
    ''' No rows are bound here; items are only cleared and the table loading mode chosen, and the
    ''' list is filled when the user opens the drop-down.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                Me.cmbVesselType.SelectedIndex = -1
                Me.cmbVesselType.Items.Clear()
                Me.cmbVesselType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable
                mbolListLoaded = True
            Else
                Me.cmbVesselType.SelectedIndex = -1
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Me.Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Does nothing unless both the declaration field object and the transport are set; any state
    ''' changes the two rule calls raise come back through State_Change.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If Not Me.mobjDeclarationField Is Nothing _
                AndAlso Not Me.mobjTransport Is Nothing Then

                Me.mobjDeclarationField.ChangeStateOutTransportMeansInfo(Me.mobjTransport.TransportModeCode)
                Me.mobjDeclarationField.ChangeStateVesselTypeRule01(Me.mobjTransport.TransportModeCode)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Call after PermitTransport and DeclarationField are set, otherwise no values are copied and
    ''' no states are applied.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Me.Load_List_Choices()
            ' Only outbound transports fill the controls; for any other direction the controls
            ' keep their current text, but Init_State still runs.
            If Not Me.mobjTransport Is Nothing AndAlso _
                Me.mobjTransport.Direction = "OU" Then

                Me.cmbVesselType.Text = Me.mobjTransport.VesselType
                Me.txtVesselName.Text = Me.mobjTransport.VesselName
            End If

            Me.Init_State()

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Sub

#End Region

#Region "ControlsEvenets"
    ''' <summary>
    ''' Each drop-down reads VesselType.xml again and rebinds its first table, unless the form
    ''' handed in a vessel type table.
    ''' </summary>
    Private Sub cmbVesselType_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVesselType.DropDown
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objDataTable As DataTable = mtblVesselTypeCode
        Try
            Dim obj As CalnoRixDataAccess
            If obj Is Nothing Then
                obj = New CalnoRixDataAccess()
                obj.XMLFileName = CalnoRixRegReader.getXMLDirectory & "VesselType.xml"
            End If

            Dim objDS As DataSet
            If objDS Is Nothing Then
                objDS = obj.GetData()
            End If
            ' A table handed in by the form is used in place of the first table read from the
            ' file.
            If objDataTable Is Nothing Then
                objDataTable = objDS.Tables(0)
            End If

            Dim mastrSourceString As String() = mastrVesselTypeCode
            If mastrSourceString Is Nothing Then
                mastrSourceString = New String() {"Vessel_Type_Code", "Vessel_Type_Description"}
            End If

            ' Items are cleared and the loading mode set again before the sources are assigned, so
            ' each rebind starts from an empty list.
            Me.cmbVesselType.Items.Clear()
            Me.cmbVesselType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbVesselType.SourceDataString = mastrSourceString
            Me.cmbVesselType.SourceDataTable = objDataTable
            Me.cmbVesselType.Invalidate() 'to make the control shows modifications before processing

        Catch ex As Exception
            ' The error is shown and logged instead of rethrown, so it does not propagate out of
            ' the event handler.
            MessageBox.Show("Vessel Type Code: " & ex.Message & ". Error has been logged")
            ' The no-prompt log is written only for administrators, while the error database gets
            ' every user's exception.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbVesselType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVesselType.Validated
        Dim objCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            'update the property on validate
            If Not Me.mobjTransport Is Nothing Then
                ' The trimmed text is stored, so "  ABC " becomes "ABC"; an all-blank entry
                ' becomes empty, which CheckStateAndClearValues treats as no value.
                Me.mobjTransport.VesselType = Trim(objCombo.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Vessel Type: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVesselName.Validated
        Dim objTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            'update the property on validate
            If Not Me.mobjTransport Is Nothing Then
                Me.mobjTransport.VesselName = Trim(objTextBox.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Vessel Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "State Updating"
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            ' The sender must be a String of the form "Source=State"; a non-string sender fails
            ' the cast and lands in the Catch.
            Dim strSourceAndState As String = CType(sender, String)
            'Get Source
            Dim strSource As String = ""
            Dim strState As String = ""
            ' A blank string leaves the source empty, so no case matches and only
            ' CheckStateAndClearValues runs.
            If Len(Trim(strSourceAndState)) > 0 Then
                ' InStr is 1-based, so for "VesselType=Optional" it returns 11; Substring(11)
                ' gives "Optional" and Substring(0, 10) gives "VesselType". Without "=" InStr
                ' returns 0, Substring(0, -1) throws and the Catch reports it.
                strState = strSourceAndState.Substring(InStr(1, strSourceAndState, "="))
                strSource = strSourceAndState.Substring(0, InStr(1, strSourceAndState, "=") - 1)
            End If

            Dim strRowKey As String = String.Empty
            If Not Me.mobjTransport Is Nothing Then
                ' With no transport the key stays empty, so an OutTransportMeansInfo change falls
                ' to Case Else and hides the pane.
                strRowKey = Trim(Me.mobjTransport.TransportModeCode)
            End If

            Select Case strSource
                ' Mode "1" shows the pane with an optional type and applies the incoming state to
                ' the name; "2" clears and hides; "3" and "4" show it with the type disabled and
                ' the name optional, and "3" uses the vehicle label.
                Case "OutTransportMeansInfo"
                    Select Case strRowKey
                        Case "1"
                            Field.ChangeState(Me, "Visible")
                            Field.ChangeState(Me.cmbVesselType, "Optional")
                            Field.ChangeState(Me.txtVesselName, strState)

                            'Set Labels
                            Field.ChangeLabel(Me.lblVesselName, _
                                "Transport Identifier/Vessel/Aircraft Reg No :")

                        Case "2"
                            ' Values are cleared before hiding, so the transport does not keep a
                            ' vessel type or name the user can no longer see.
                            Clear_Values()
                            Field.ChangeState(Me, "Invisible")

                        Case "3"
                            Field.ChangeState(Me, "Visible")
                            Field.ChangeState(Me.cmbVesselType, "Disable")
                            Field.ChangeState(Me.txtVesselName, "Optional")

                            'Set Labels
                            Field.ChangeLabel(Me.lblVesselName, _
                            "Transport Identifier/Vehicle Licence/Reg No:")

                        Case "4"
                            Field.ChangeState(Me, "Visible")
                            'Set Labels
                            Field.ChangeLabel(Me.lblVesselName, _
                                "Transport Identifier/Vessel/Aircraft Reg No :")
                            Field.ChangeState(Me.cmbVesselType, "Disable")
                            Field.ChangeState(Me.txtVesselName, "Optional")

                        Case Else   'Should never get here, but incase, clear and hide
                            Clear_Values()
                            Field.ChangeState(Me, "Invisible")

                    End Select

                ' Only the mode, not the incoming state, decides modes "3" and "4": "3" disables
                ' and hides the combo, "4" disables it, and every other mode applies the incoming
                ' state.
                Case "VesselType"
                    Select Case strRowKey
                        Case "3"
                            Field.ChangeState(Me.cmbVesselType, "Disable")
                            Field.ChangeState(Me.cmbVesselType, "Invisible")

                        Case "4"
                            Field.ChangeState(Me.cmbVesselType, "Disable")
                        Case Else
                            Field.ChangeState(Me.cmbVesselType, strState)

                    End Select

            End Select

            ' Runs after every event, including one whose source matched no case, so the control
            ' text follows any values the transport has emptied.
            CheckStateAndClearValues()

            'Clear Memory
            strState = Nothing
            strSource = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport02-State_Change: " _
                 & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both controls are set back to Optional before being blanked, and the transport's fields are
    ''' emptied as well, because a hidden pane gets no Validated event to write them.
    ''' </summary>
    Private Sub Clear_Values()
        Field.ChangeState(Me.cmbVesselType, "Optional")
        Me.cmbVesselType.Text = ""
        Field.ChangeState(Me.txtVesselName, "Optional")
        Me.txtVesselName.Text = ""
        If Not Me.mobjTransport Is Nothing Then
            Me.mobjTransport.VesselType = String.Empty
            Me.mobjTransport.VesselName = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Only blanks controls whose transport value is empty and never copies a non-empty value in;
    ''' in VB a Nothing string compares equal to String.Empty, so Nothing also clears the control.
    ''' </summary>
    Private Sub CheckStateAndClearValues()
        If Not Me.mobjTransport Is Nothing _
            AndAlso Me.mobjTransport.Direction = "OU" Then
            If Me.mobjTransport.VesselType = String.Empty Then
                Me.cmbVesselType.Text = ""
            End If

            If Me.mobjTransport.VesselName = String.Empty Then
                Me.txtVesselName.Text = ""
            End If
        End If
    End Sub
#End Region

End Class
