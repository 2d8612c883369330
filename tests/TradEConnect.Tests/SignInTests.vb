Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' The start's sign-in dialog, and the helpers of the start tests (one class, so that they run
''' one after the other on the one database).
''' </summary>
Partial Public Class StartTests

    Private Shared Function Field(ByVal strSQL As String, ByVal ParamArray objValues() As Object) As Object
        Using objConn As New SQLiteConnection("Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3") & ";Version=3;")
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For intValue As Integer = 0 To objValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intValue, objValues(intValue))
                Next
                Return objCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Sub Fill(ByVal frm As Form, ByVal strControl As String, ByVal strText As String)
        frm.Controls.Find(strControl, True)(0).Text = strText
    End Sub

    Private Shared Function Press(ByVal frm As Form, ByVal strButton As String) As Form
        CType(frm.Controls.Find(strButton, True)(0), Button).PerformClick()
        Return frm
    End Function

    ''' <summary>
    ''' A running timer that answers the dialogs of the start: signs in as SUPER and cancels the
    ''' activation key (none is stored, and none is entered). Any other open form goes to
    ''' objOther, which says whether it took it.
    ''' </summary>
    Private Shared Function StartDialogs(Optional ByVal objOther As Func(Of Form, Boolean) = Nothing) As Timer
        Dim tmrDialogs As New Timer With {.Interval = 200}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms
                                            If TypeOf frmOpen Is frmLogin Then
                                                Fill(frmOpen, "txtUserID", "SUPER")
                                                Fill(frmOpen, "txtPassword", "super")
                                                Press(frmOpen, "btnOK")
                                                Exit For
                                            ElseIf TypeOf frmOpen Is frmSerialKey Then
                                                Press(frmOpen, "btnCancel")
                                                Exit For
                                            ElseIf objOther IsNot Nothing AndAlso objOther(frmOpen) Then
                                                Exit For
                                            End If
                                        Next
                                    End Sub
        tmrDialogs.Start()
        Return tmrDialogs
    End Function

    <Fact>
    Public Sub SignInRefusesAWrongPassword()
        Using frm As New frmLogin
            frm.Show()
            Fill(frm, "txtUserID", "SUPER")
            Fill(frm, "txtPassword", "wrong")
            Press(frm, "btnOK")
            Assert.Equal(DialogResult.None, frm.DialogResult)
            Assert.Equal("Invalid User ID or Password.", frm.Controls.Find("lblMessage", True)(0).Text)
        End Using
    End Sub

End Class
