' Lets the user edit the remarks of a party trader object. Bind_Controls copies the object's
' Remarks into the text box, and when the box is validated its trimmed text is written back to the
' object. The object comes from the constructor or from CodePartyTrader, and it must be set before
' Bind_Controls runs or the box is validated.
Imports CalnoRix.Windows.Control.Base
Public Class pnlRemarks

    Inherits CalnoRix.Windows.Control.Base.PaneCaption


#Region "Member variables"

    ''' <summary>
    ''' Bind_Controls and the Validated handler both use this object directly, with no check that it
    ''' has been set.
    ''' </summary>
    Dim WithEvents mobjPartyTraderCode As TradEConnectUC.PartyTrader
#End Region

#Region "Constructors"

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Sub New(ByRef objPartyTraderCode As TradEConnectUC.PartyTrader)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjPartyTraderCode = objPartyTraderCode
    End Sub

#End Region

#Region "Objects Properties"
    Public Property CodePartyTrader() As TradEConnectUC.PartyTrader
        Get
            Return mobjPartyTraderCode
        End Get
        Set(ByVal Value As TradEConnectUC.PartyTrader)
            mobjPartyTraderCode = Value
        End Set
    End Property
#End Region

    Private Sub Remarks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

#Region "Methods"

    Private Sub Load_List_Choices()
    End Sub

    Public Sub Bind_Controls()

        Try

            ' This is called before the object's values are copied into the controls, so that any
            ' list sources are in place first.
            Load_List_Choices()


            With mobjPartyTraderCode
                Me.txtRemarks.Text = .Remarks
            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Event handlers"
    Private Sub txtRemarks_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks.Validated
        Dim objTextBox As CalnoRixTextBox = sender

        Try
            ' Trim drops leading and trailing spaces, so "  late delivery " is stored as "late
            ' delivery". If the setter throws, a message box tells the user and the error goes to
            ' the error database; administrators also get a local log entry.
            mobjPartyTraderCode.Remarks = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Remarks: " & ex.Message & ". Error has been logged", "Party Trader Code")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

End Class
