Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.Business.Rules.OMLodgement
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities

Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

#Region " Variable "

#End Region

#Region " SearchOnline "


    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            If bolfrmBWClosed = True Then
                Dim frmBW As New frmWebBrowser("http://www.uen.gov.sg/uen/basicSearch.do")
                frmBW.Show()
                bolfrmBWClosed = False
                ' Hooked to Disposed so that closing the window, however it happens, reaches
                ' frmBWClose.
                AddHandler frmBW.Disposed, AddressOf frmBWClose
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub TradeExchangeOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            If bolfrmBWClosed = True Then
                Dim frmBW As New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal")
                frmBW.Show()
                bolfrmBWClosed = False
                AddHandler frmBW.Disposed, AddressOf frmBWClose
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub tspStrategicGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            If bolfrmBWClosed = True Then
                Dim frmBW As New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC")
                frmBW.Show()
                bolfrmBWClosed = False
                AddHandler frmBW.Disposed, AddressOf frmBWClose
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub tsbPrefEstSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            If bolfrmBWClosed = True Then
                Dim frmBW As New frmWebBrowser("http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/")
                frmBW.Show()
                bolfrmBWClosed = False
                AddHandler frmBW.Disposed, AddressOf frmBWClose
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Closing validates the focused control only, as on Windows (FocusedValidation).
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return CalnoRix.Windows.Control.Base.ValidateFocusedChild(Me, Function() MyBase.ValidateChildren())
    End Function

    Public Sub FlushMemory()
        Try
            '// Prevents the current Windows Foreground Application from
            '// hogging ALL the memory.  You have to Use the Form's 
            '// (Task Manager) memory to flush.
            System.GC.Collect()
            ' Finalizers run here, before the working set is trimmed.
            System.GC.WaitForPendingFinalizers()

            ' The working-set calls are made only on the NT platform family.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to trim the working set; pages are moved
                ' out, not freed, and return on next access.
                SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)

                Dim currProcesses As Process() = Process.GetProcessesByName("TradeConnect")
                Dim currProcess As Process
                ' Any failure, such as denied access to another process's handle, drops into the
                ' Catch and skips the remaining processes.
                For Each currProcess In currProcesses
                    SetProcessWorkingSetSize(currProcess.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
