' Handles this form's menu commands: four handlers each open a browser form on a fixed web
' address, a save command forwards to the save handler, a quit command closes the form, and
' FlushMemory trims memory use. The browser handlers share the flag bolfrmBWClosed, opening a
' window only while it is True and setting it False once shown. Whether another window can open
' then depends on frmBWClose, which is attached to each browser form's Disposed event.
Imports TradEConnectShared.CExceptionHandler
Imports QuareVel.DatabaseConnection
Imports CalnoRix.Windows.Control.Base
Imports System.Windows.Forms
Imports System.Drawing
Imports QuareVel
Imports QuareVel.Business.Rules.BusinessRule
Imports QuareVel.UC.UCApplicantBatch
Imports QuareVel.UC
Imports System.Data.SqlClient

Partial Public Class frmInPaymentUpdate
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

#Region "Menubar Events"

#Region "Tool Events"

    ''' <summary>
    ''' To link UEN Search page
    ''' </summary>
    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any exception is swallowed silently, so a failed open shows no message.
        Try
            ' While the flag is False, clicks on any of the four browser items do nothing.
            If bolfrmBWClosed Then

                Dim frmWebBrowser As New frmWebBrowser("http://www.uen.gov.sg/uen/basicSearch.do")
                frmWebBrowser.Show()
                ' The flag is cleared only after Show succeeds, so a failure in construction or
                ' Show leaves it True and a later click can retry.
                bolfrmBWClosed = False

                ' Attached after Show, so frmBWClose runs when this browser window is disposed.
                AddHandler frmWebBrowser.Disposed, AddressOf Me.frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' To link Tradexchange Tariff search page
    ''' </summary>
    Private Sub TradeExchageOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed Then
                Dim frmWebBrowser As New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal")
                frmWebBrowser.Show()
                ' Same pattern as the first handler, sharing the one flag.
                bolfrmBWClosed = False

                AddHandler frmWebBrowser.Disposed, AddressOf Me.frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' To link Strategic page
    ''' </summary>
    Private Sub tspStrategicGoods_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed Then
                Dim frmWebBrowser As New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC")
                frmWebBrowser.Show()
                bolfrmBWClosed = False

                AddHandler frmWebBrowser.Disposed, AddressOf Me.frmBWClose
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' To link Prefix code page
    ''' </summary>
    Private Sub tsbPrefEstSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed Then
                Dim frmWebBrowser As New frmWebBrowser("http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/")
                frmWebBrowser.Show()
                bolfrmBWClosed = False

                AddHandler frmWebBrowser.Disposed, AddressOf Me.frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' To Save the Detail information
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Passes SaveToolStripMenuItem as sender so the save handler runs as if that item were
        ' clicked.
        SaveToolStripMenuItem_Click(SaveToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' To Quit Inpayment Update window
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Collects garbage and trims the working set of this process and of the TradeConnect processes.
    ''' </summary>
    Public Sub FlushMemory()
        Try

            ' Waiting after the collection lets queued finalizers run before the working set is
            ' trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to remove as many pages as possible from
                ' the working set.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim prcGetProcess As Process
                ' An empty result skips the loop; an exception while reading a handle is caught by
                ' the outer Catch and ends the loop.
                For Each prcGetProcess In System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                    SetProcessWorkingSetSize(prcGetProcess.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#End Region

End Class
