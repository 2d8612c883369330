Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The reasons of an amendment: Update11A's note above two Update09 grids, one for the amendment
''' reasons and one for the permit extension reasons.
''' </summary>
Public Class Update11
    Inherits PaneCaption

    Friend WithEvents Update11A1 As Update11A
    Friend WithEvents updAmendmentReasons As Update09
    Friend WithEvents updExtensionReasons As Update09

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjAmendment As Global.QuareVel.UC.Amendment

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Update11A1 = Place(Me, "Update11A1", New Update11A, 0, 0, 810, 24)
        Add_Label(Me, "Amendment Reasons :", 3, 30)
        updAmendmentReasons = Place(Me, "updAmendmentReasons", New Update09, 0, 46, 810, 158)
        Add_Label(Me, "Extension Reasons :", 3, 208)
        updExtensionReasons = Place(Me, "updExtensionReasons", New Update09, 0, 224, 810, 158)
        AddHandler updAmendmentReasons.BindingNavigatorAddNewItem.Click, Sub() Key_New_Reasons(updAmendmentReasons.PermitAmendmentReasons, "AME")
        AddHandler updExtensionReasons.BindingNavigatorAddNewItem.Click, Sub() Key_New_Reasons(updExtensionReasons.PermitAmendmentReasons, "EXT")
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "Update11"
        Me.Size = New Size(810, 385)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitAmendment() As Global.QuareVel.UC.Amendment
        Set(ByVal value As Global.QuareVel.UC.Amendment)
            mobjAmendment = value
        End Set
    End Property

    Public Property PermitAmendmentReasons() As Global.QuareVel.UC.AmendmentReasonsS
        Get
            Return updAmendmentReasons.PermitAmendmentReasons
        End Get
        Set(ByVal value As Global.QuareVel.UC.AmendmentReasonsS)
            updAmendmentReasons.PermitAmendmentReasons = value
        End Set
    End Property

    Public Property PermitExtensionReasons() As Global.QuareVel.UC.AmendmentReasonsS
        Get
            Return updExtensionReasons.PermitAmendmentReasons
        End Get
        Set(ByVal value As Global.QuareVel.UC.AmendmentReasonsS)
            updExtensionReasons.PermitAmendmentReasons = value
        End Set
    End Property

    ''' <summary>
    ''' A reason added through a grid's Add takes the amendment's keys and its list's qualifier,
    ''' under which the reasons are saved and read again.
    ''' </summary>
    Private Sub Key_New_Reasons(ByVal objReasons As Global.QuareVel.UC.AmendmentReasonsS, ByVal strQualifier As String)
        For Each objReason As Global.QuareVel.UC.AmendmentReasons In objReasons
            If objReason.JobNumber.Trim.Length = 0 Then
                objReason.JobNumber = mobjHeader.JobNumber
                objReason.CRNumber = mobjHeader.CRNumber
                objReason.UserID = mobjHeader.UserID
                objReason.Qualifier = strQualifier
            End If
        Next
    End Sub

    Public Sub Bind_Controls()
        updAmendmentReasons.Bind_Controls()
        updExtensionReasons.Bind_Controls()
    End Sub

End Class
