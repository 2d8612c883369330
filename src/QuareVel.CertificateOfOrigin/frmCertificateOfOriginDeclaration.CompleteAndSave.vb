Imports System.Collections.Generic
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Reports
Imports CalnoRix.Utilities
Partial Public Class frmCertificateOfOriginDeclaration
    Inherits System.Windows.Forms.Form

#Region "Module Level Variable"

#End Region

#Region "Private Function"

    Private Sub ChangeState_MenuItem(ByVal strMenuItem As String, ByVal bolEnabled As Boolean)
        For Each objMenu As ToolStripMenuItem In mnuCertificateOfOrigin.Items
            For Each objMenuItem As ToolStripMenuItem In objMenu.DropDownItems
                If objMenuItem.Text = strMenuItem Then
                    objMenuItem.Enabled = bolEnabled
                End If
            Next
        Next

        ' Disabling only affects menu items. The toolbar Save button is only ever switched on
        ' here, never off.
        If bolEnabled = True Then
            tsbtnSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the flag on every tab and sub-tab, then sets the message status to "C" or "I"
    ''' from the result.
    ''' </summary>
    Private Sub Check_CertificateOfOrigin_CompleteIndicator()
        Dim objBindingSource As BindingSource
        Try
            Dim objItems As QuareVel.UC.Items

            Dim intCount As Integer

            ' CERTIFICATE OF ORIGIN: TAB 0
            ' Check Header
            HeaderInitialize(mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Certificate)
            mbolRequiredMandatory = RequiredMandatory(tabCertificateOfOrigin.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabCertificateOfOrigin.TabPages(0).ImageIndex = 0
            Else
                tabCertificateOfOrigin.TabPages(0).ImageIndex = -1
            End If

            'Check Certificate
            mbolRequiredMandatory = False
            CertificateInitialize(mobjCertificateOfOrigin.Certificate, mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Items)
            mbolRequiredMandatory = RequiredMandatory(tabCertificateOfOrigin.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabCertificateOfOrigin.TabPages(1).ImageIndex = 0
            Else
                tabCertificateOfOrigin.TabPages(1).ImageIndex = -1
            End If

            ' Check Transport
            mbolRequiredMandatory = False
            TransportInitialize(mobjCertificateOfOrigin.Transports, mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Parties)
            mbolRequiredMandatory = RequiredMandatory(tabCertificateOfOrigin.TabPages(2))
            If mbolRequiredMandatory = True Then
                tabCertificateOfOrigin.TabPages(2).ImageIndex = 0
            Else
                tabCertificateOfOrigin.TabPages(2).ImageIndex = -1
            End If

            ' CERTIFICATE OF ORIGIN: TAB 1
            ' Check MemberLevelParties
            mbolRequiredMandatory = False
            PartyInitialize(mobjCertificateOfOrigin.Parties, mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Transports, mobjCertificateOfOrigin.Certificate)

            ' EUROPEAN_UNION
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(0).ImageIndex = 0
            Else
                tabParty.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' REPUBLIC_OF_KOREA
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(1).ImageIndex = 0
            Else
                tabParty.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' UNITED_STATES
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(2).ImageIndex = 0
            Else
                tabParty.TabPages(2).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' THE_OTHER_GSP
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(3))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(3).ImageIndex = 0
            Else
                tabParty.TabPages(3).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' The party tab itself is never checked directly. It is flagged when any of the four
            ' party sub-tabs is flagged, and clear only when all four are clear.
            If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 And tabParty.TabPages(3).ImageIndex = -1 Then
                tabCertificateOfOrigin.TabPages(3).ImageIndex = -1
            Else
                tabCertificateOfOrigin.TabPages(3).ImageIndex = 0
            End If

            ' CERTIFICATE OF ORIGIN: TAB 2
            ' Check Attachment
            'Check Document List
            DocumentsInitialize(mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.SupportingDocRefs)
            mbolRequiredMandatory = RequiredMandatory(tabCertificateOfOrigin.TabPages(4))
            If mbolRequiredMandatory = True Then
                tabCertificateOfOrigin.TabPages(4).ImageIndex = 0
            Else
                ' The supporting documents collection is checked only when the page itself passes,
                ' so either one failing flags the attachment tab.
                mbolRequiredMandatory = RequiredMandatory(mobjCertificateOfOrigin.SupportingDocRefs)
                If mbolRequiredMandatory = True Then
                    tabCertificateOfOrigin.TabPages(4).ImageIndex = 0
                Else
                    tabCertificateOfOrigin.TabPages(4).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False

            ' CERTIFICATION OF ORIGIN : TAB 3
            ' Check Items
            ItemsInitialize(mobjCertificateOfOrigin.Items, mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Transports, mobjCertificateOfOrigin.Parties, mobjCertificateOfOrigin.Certificate)
            objItems = Item01B1.ItemsBindingSource.DataSource

            If objItems IsNot Nothing Then

                If objItems.Count <> 0 Then

                    ' The loop counts over the binding source but reads items by the same index
                    ' from the declaration's Items collection, so the two must stay aligned.
                    For intCount = 0 To mbsItems.Count - 1
                        mbsItems.Position = intCount
                        'Item
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                        'item List
                        If ItemList1.CheckHSCode_ItemList = True Then
                            mbolRequiredMandatory = True
                        End If
                        If ItemList1.Check_ItemCountryOrigin = True Then
                            mbolRequiredMandatory = True
                        End If

                        ' A missing first description, or one that is Nothing or empty, counts as
                        ' missing mandatory data for the item.
                        If mobjCertificateOfOrigin.Items(intCount).ItemDescriptions.Count = 0 Then
                            mbolRequiredMandatory = True
                        ElseIf mobjCertificateOfOrigin.Items(intCount).ItemDescriptions.Item(0).Description1 Is Nothing OrElse (mobjCertificateOfOrigin.Items(intCount).ItemDescriptions.Item(0).Description1.Length = 0) Then
                            mbolRequiredMandatory = True
                        End If

                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(0).ImageIndex = 0
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                            tabCertificateOfOrigin.TabPages(5).ImageIndex = 0
                            ' The first item found missing data leaves the items tab flagged and
                            ' stops the loop. Its Item 02 and Item 10 pages are not re-checked on
                            ' this pass.
                            Exit For
                        Else
                            tabItem.TabPages(0).ImageIndex = -1
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                            Check_Item_CompleteIndicator()
                        End If
                        mbolRequiredMandatory = False

                        'Item 02
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(1))
                        'item List
                        If ItemList1.CheckItemQuantity_ItemList = True Then
                            mbolRequiredMandatory = True
                        End If
                        If ItemList1.CheckCIFFOBAmount_ItemList = True Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(1).ImageIndex = 0
                            mobjCurrentItem = Item021.PermitCurrentItem
                        Else
                            tabItem.TabPages(1).ImageIndex = -1
                            mobjCurrentItem = Item021.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False


                        'Item 10
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))
                        ' Applies the same first-description rule as the Item page, but to the
                        ' item's certificate descriptions.
                        If mobjCertificateOfOrigin.Items(intCount).ItemCertificate.ItemDescriptions.Count = 0 Then
                            mbolRequiredMandatory = True
                        ElseIf mobjCertificateOfOrigin.Items(intCount).ItemCertificate.ItemDescriptions.Item(0).Description1 Is Nothing OrElse (mobjCertificateOfOrigin.Items(intCount).ItemCertificate.ItemDescriptions.Item(0).Description1.Length = 0) Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(2).ImageIndex = 0
                            mobjCurrentItem = Item101.PermitCurrentItem
                        Else
                            tabItem.TabPages(2).ImageIndex = -1
                            mobjCurrentItem = Item101.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False

                        ' This is re-evaluated for every item; only the first item can clear
                        ' the items tab, so a flag left by an earlier item stays.
                        If tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And tabItem.TabPages(2).ImageIndex = -1 Then
                            If intCount = 0 Then tabCertificateOfOrigin.TabPages(5).ImageIndex = -1
                        Else
                            tabCertificateOfOrigin.TabPages(5).ImageIndex = 0
                        End If
                    Next
                Else
                    ' An empty item list, or a missing data source below, flags the items tab. A
                    ' declaration with no items therefore always saves as "I".
                    tabCertificateOfOrigin.TabPages(5).ImageIndex = 0
                End If
            Else
                tabCertificateOfOrigin.TabPages(5).ImageIndex = 0
            End If

            ' CERTIFICATION OF ORIGIN : TAB 4
            ' Check Summary
            SummaryInitialize(mobjCertificateOfOrigin.Summary, mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Certificate, mobjCertificateOfOrigin.HeaderRemarks, mobjCertificateOfOrigin.Items)
            mbolRequiredMandatory = RequiredMandatory(tabCertificateOfOrigin.TabPages(6))
            If mbolRequiredMandatory = True Then
                tabCertificateOfOrigin.TabPages(6).ImageIndex = 0
            Else
                tabCertificateOfOrigin.TabPages(6).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            ' The declaration is marked complete ("C") only when all seven top-level tabs show no
            ' flag; any flagged tab makes it incomplete ("I"). ImageIndex 0 is the missing-data
            ' flag and -1 means no image.
            If tabCertificateOfOrigin.TabPages(0).ImageIndex = -1 And tabCertificateOfOrigin.TabPages(1).ImageIndex = -1 And _
                tabCertificateOfOrigin.TabPages(2).ImageIndex = -1 And tabCertificateOfOrigin.TabPages(3).ImageIndex = -1 And _
                tabCertificateOfOrigin.TabPages(4).ImageIndex = -1 And tabCertificateOfOrigin.TabPages(5).ImageIndex = -1 And _
                tabCertificateOfOrigin.TabPages(6).ImageIndex = -1 Then

                mobjCertificateOfOrigin.TradeNetMessage.MessageStatus = "C"
            Else
                mobjCertificateOfOrigin.TradeNetMessage.MessageStatus = "I"

            End If

        Catch objExce As Exception
            Throw objExce
        Finally
            If Not IsNothing(objBindingSource) Then
                objBindingSource = Nothing
            End If
        End Try
    End Sub

#End Region
#Region "Form Level Event"
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strMessage As String = sender
        Dim strAction As String = ""
        Dim strState As String = ""
        Dim bolEnableMenu As Boolean = False

        Try
            ' A blank or Nothing message leaves the action empty, so nothing changes.
            If Len(Trim(strMessage)) > 0 Then

                ' The sender carries a message of the form "Action=State", split at the first "=".
                ' For "SaveItem=Enable", InStr returns 9, so the state is Substring(9) = "Enable"
                ' and the action is Substring(0, 8) = "SaveItem". A message with no "=" makes
                ' Substring(0, -1) throw, and the error is logged below.
                strState = strMessage.Substring(InStr(1, strMessage, "="))
                strAction = strMessage.Substring(0, InStr(1, strMessage, "=") - 1)
            End If

            Select Case strAction
                Case "SaveItem"
                    Select Case strState
                        Case "Enable"
                            ' Any state other than "Enable" leaves the flag False and disables the
                            ' menu item.
                            bolEnableMenu = True
                        Case "Disable"
                            bolEnableMenu = False
                    End Select

                    ' Matches the menu text exactly, including the "&" mnemonic marker.
                    ChangeState_MenuItem("&Save", bolEnableMenu)

            End Select
            strState = Nothing
            strAction = Nothing
        Catch excError As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " + excError.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            TradEConnectDC.ErrorDatabase.LogException(excError)
        Finally
            bolEnableMenu = False
        End Try
    End Sub


    ''' <summary>
    ''' Recomputes completeness, saves or updates, reports the job number and message type, then
    ''' closes the form.
    ''' </summary>
    Private Sub tsbtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Check_CertificateOfOrigin_CompleteIndicator()
        ' A declaration without DeclarationIndicator set is always saved as incomplete, even if
        ' every tab passed the checks above.
        If Not mobjCertificateOfOrigin.Header.DeclarationIndicator Then
            mobjCertificateOfOrigin.TradeNetMessage.MessageStatus = "I"

        End If

        ' "New" inserts and "Edit" updates. Any other record type saves nothing but still closes
        ' the form below.
        Select Case mstrRecordType
            'Save
            Case "New"
                mobjCertificateOfOrigin.Save()

                Select Case mobjCertificateOfOrigin.TradeNetMessage.MessageStatus
                    'MessageBox Partial Save
                    Case "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjCertificateOfOrigin.TradeNetMessage.JobNumber & "/" & mobjCertificateOfOrigin.TradeNetMessage.MessageType & ".", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        'Message Box Complete Save
                    Case "C"
                        MessageBox.Show("Saved Successful   " & mobjCertificateOfOrigin.TradeNetMessage.JobNumber & "/" & mobjCertificateOfOrigin.TradeNetMessage.MessageType & ".", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End Select

            Case "Edit"
                mobjCertificateOfOrigin.Update()

                Select Case mobjCertificateOfOrigin.TradeNetMessage.MessageStatus
                    'MessageBox Partial Save
                    Case "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjCertificateOfOrigin.TradeNetMessage.JobNumber & "/" & mobjCertificateOfOrigin.TradeNetMessage.MessageType & ".", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        'Message Box Complete Save
                    Case "C"
                        MessageBox.Show("Saved Successful   " & mobjCertificateOfOrigin.TradeNetMessage.JobNumber & "/" & mobjCertificateOfOrigin.TradeNetMessage.MessageType & ".", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End Select

            Case Else
                MessageBox.Show("Saved Un-successful.", "Certificate Of Origin - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Select

        DeleteTempFile()
        Me.Cursor = Cursors.Default

        ' Set before Close so the closing handler does not ask to save again.
        mbolSaved = True

        Me.Close()

        ' Release unused mem
        FlushMemory()
    End Sub

    ''' <summary>
    ''' Asks to save unless a save already happened. Yes runs the normal save path, which itself
    ''' closes the form.
    ''' </summary>
    Private Sub frmCertificateOfOriginDeclaration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim resButtonClicked As System.Windows.Forms.DialogResult

        If Not mbolSaved Then
            resButtonClicked = MessageBox.Show( _
            "Do you want to SAVE your declaration before you exit?", _
            "Certificate Of Origin Declaration - Exit", MessageBoxButtons.YesNoCancel, _
            MessageBoxIcon.Question)

            If resButtonClicked = Windows.Forms.DialogResult.Yes Then
                e.Cancel = False
                ' Answering Yes forces the declaration indicator on before saving, so the save is
                ' not downgraded to "I" by that flag alone.
                mobjCertificateOfOrigin.Header.DeclarationIndicator = True
                tsbtnSave_Click(tsbtnSave, EventArgs.Empty)

            ElseIf resButtonClicked = Windows.Forms.DialogResult.Cancel Then
                ' Cancel keeps the form open. No closes without saving. Temp files are deleted in
                ' every case.
                e.Cancel = True

            End If
        End If
        DeleteTempFile()
    End Sub
    Private Sub frmBWClose(ByVal sender As Object, ByVal e As EventArgs)
        bolfrmBWClosed = True
    End Sub

    ' Search Modules
    Private Sub HSCodeOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HSCodeOnlineSearchToolStripMenuItem.Click
        Dim frmWeb As CalnoRix.Windows.Control.Base.frmWebBrowser
        Dim strUseFullLink As String
        Try

            ' All lookup pages share this one flag, so only one lookup browser can be open at a
            ' time. It is reset when that window is disposed.
            If bolfrmBWClosed = True Then
                strUseFullLink = CalnoRixRegReader.getUsefulLink("TradEConnect_HSCode")

                frmWeb = New CalnoRix.Windows.Control.Base.frmWebBrowser(strUseFullLink)
                frmWeb.Show()
                bolfrmBWClosed = False

                ' The handler is attached after Show. The flag is reset only through Disposed, so
                ' a window that is hidden rather than disposed keeps further lookups blocked.
                AddHandler frmWeb.Disposed, AddressOf frmBWClose
            End If
        Catch excError As Exception
            MessageBox.Show("TradEConnect Error at HSCodeOnlineSearch: " + excError.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            TradEConnectDC.ErrorDatabase.LogException(excError)
        End Try
    End Sub

    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CompanyUENOnlineSearchToolStripMenuItem.Click
        Dim frmWeb As CalnoRix.Windows.Control.Base.frmWebBrowser
        Dim strUseFullLink As String
        Try

            If bolfrmBWClosed = True Then
                strUseFullLink = CalnoRixRegReader.getUsefulLink("TradEConnect_UENSearch")

                frmWeb = New CalnoRix.Windows.Control.Base.frmWebBrowser(strUseFullLink)
                frmWeb.Show()
                bolfrmBWClosed = False

                AddHandler frmWeb.Disposed, AddressOf frmBWClose
            End If
        Catch excError As Exception
            MessageBox.Show("TradEConnect Error at CompanyUENOnlineSearch: " + excError.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            TradEConnectDC.ErrorDatabase.LogException(excError)
        End Try
    End Sub

    Private Sub TradExchangeOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmWeb As CalnoRix.Windows.Control.Base.frmWebBrowser
        Dim strUseFullLink As String
        Try

            If bolfrmBWClosed = True Then
                strUseFullLink = CalnoRixRegReader.getUsefulLink("TradEConnect_TradExchange")

                frmWeb = New CalnoRix.Windows.Control.Base.frmWebBrowser(strUseFullLink)
                frmWeb.Show()
                bolfrmBWClosed = False

                AddHandler frmWeb.Disposed, AddressOf frmBWClose
            End If
        Catch excError As Exception

        End Try
    End Sub

    Private Sub tspStrategicGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmWeb As CalnoRix.Windows.Control.Base.frmWebBrowser
        Dim strUseFullLink As String
        Try

            If bolfrmBWClosed = True Then
                strUseFullLink = CalnoRixRegReader.getUsefulLink("TradEConnect_StrategicGoods")

                frmWeb = New CalnoRix.Windows.Control.Base.frmWebBrowser(strUseFullLink)
                frmWeb.Show()
                bolfrmBWClosed = False

                AddHandler frmWeb.Disposed, AddressOf frmBWClose
            End If
        Catch excError As Exception

        End Try
    End Sub

    Private Sub tsbPrefEstSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmWeb As CalnoRix.Windows.Control.Base.frmWebBrowser
        Dim strUseFullLink As String
        Try

            If bolfrmBWClosed = True Then
                strUseFullLink = CalnoRixRegReader.getUsefulLink("TradEConnect_AVASearch")

                frmWeb = New CalnoRix.Windows.Control.Base.frmWebBrowser(strUseFullLink)
                frmWeb.Show()
                bolfrmBWClosed = False

                AddHandler frmWeb.Disposed, AddressOf frmBWClose
            End If
        Catch excError As Exception

        End Try

    End Sub

    Public Sub FlushMemory()
        Try
            ' WaitForPendingFinalizers runs after the collection so objects freed by finalizers
            ' can be reclaimed before the working set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both sizes asks Windows to trim as many pages as possible from
                ' the process working set.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
                Dim procs() As System.Diagnostics.Process
                Dim p As System.Diagnostics.Process
                ' This also trims every running process named "TradeConnect", not just this one.
                procs = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                For Each p In procs
                    SetProcessWorkingSetSize(p.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Function DeleteTempFile() As Boolean

        Try
            ' Removes every file in the database directory whose name contains "objInvalidHSCode".
            ' Delete failures are ignored.
            For Each delFile As String In System.IO.Directory.GetFiles(CalnoRixRegReader.getDatabaseDirectory, "*objInvalidHSCode*")
                System.IO.File.Delete(delFile)

            Next


        Catch excep As Exception


        End Try

    End Function
#End Region

End Class
