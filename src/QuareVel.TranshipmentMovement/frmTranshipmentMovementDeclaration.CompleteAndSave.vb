Imports System.IO
Imports QuareVel.BusinessRules.Utility
Imports TradEConnectDC
Imports CalnoRix.Utilities

Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

#Region "Var Decl"
#End Region

    ''' <summary>
    ''' Re-runs each section's initialise routine and then marks every tab: ImageIndex 0 flags a tab
    ''' with missing mandatory data and -1 clears the flag. MessageStatus ends as "C" only when all
    ''' seven top-level tabs are clear, and "I" otherwise.
    ''' </summary>
    Private Sub Check_TranshipmentMovement_CompleteIndicator()
        Dim objItems As UC.Items
        Dim bsItems As BindingSource
        Dim intCntr As Integer
        Try
            Call HeaderInitialize(mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Cargo, mobjTranshipmentMovement.Items, mobjTranshipmentMovement.HeaderCustomsProcedureCodes)
            mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabTranshipmentMovement.TabPages(0).ImageIndex = 0
            Else
                tabTranshipmentMovement.TabPages(0).ImageIndex = -1
            End If
            ' The shared flag is reset after every section so one section's result cannot carry
            ' into the next tab's check.
            mbolRequiredMandatory = False

            Call CargoInitialize(mobjTranshipmentMovement.Cargo, mobjTranshipmentMovement.CargoTransportEquipments, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Items)
            mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabTranshipmentMovement.TabPages(1).ImageIndex = 0
            Else
                ' The equipment rows are checked only when the Cargo tab page itself passes.
                ' Either failure flags the Cargo tab.
                mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.CargoTransportEquipments)
                If mbolRequiredMandatory = True Then
                    tabTranshipmentMovement.TabPages(1).ImageIndex = 0
                Else
                    tabTranshipmentMovement.TabPages(1).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False

            Call TransportInitialize(mobjTranshipmentMovement.Transports, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Parties, mobjTranshipmentMovement.Cargo, mobjTranshipmentMovement.Items)
            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabTransport.TabPages(0).ImageIndex = 0
            Else
                tabTransport.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            Call DoTransportTab(1, mobjTranshipmentMovement.Transports, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Parties, mobjTranshipmentMovement.Cargo, mobjTranshipmentMovement.Items)
            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabTransport.TabPages(1).ImageIndex = 0
            Else
                tabTransport.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' The Transport top-level tab is flagged if either of its two sub-tabs is flagged.
            If (tabTransport.TabPages(0).ImageIndex = -1 And tabTransport.TabPages(1).ImageIndex = -1) Then
                Me.tabTranshipmentMovement.TabPages(2).ImageIndex = -1
            Else
                Me.tabTranshipmentMovement.TabPages(2).ImageIndex = 0
            End If

            Call PartyInitialize(mobjTranshipmentMovement.Parties, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Transports, mobjTranshipmentMovement.Cargo)
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(0).ImageIndex = 0
            Else
                tabParty.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(1).ImageIndex = 0
            Else
                tabParty.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(2).ImageIndex = 0
            Else
                tabParty.TabPages(2).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(3))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(3).ImageIndex = 0
            Else
                tabParty.TabPages(3).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(4))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(4).ImageIndex = 0
            Else
                tabParty.TabPages(4).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' The Party tab is clear only when all five party sub-tabs are clear.
            If (tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 And tabParty.TabPages(3).ImageIndex = -1 And tabParty.TabPages(4).ImageIndex = -1) Then
                Me.tabTranshipmentMovement.TabPages(3).ImageIndex = -1
            Else
                Me.tabTranshipmentMovement.TabPages(3).ImageIndex = 0
            End If

            Call DocumentsInitialize(mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Licences, mobjTranshipmentMovement.SupportingDocRefs)
            mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(4))
            If mbolRequiredMandatory = True Then
                tabTranshipmentMovement.TabPages(4).ImageIndex = 0
            Else
                mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.SupportingDocRefs)
                If mbolRequiredMandatory = True Then
                    tabTranshipmentMovement.TabPages(4).ImageIndex = 0
                Else
                    tabTranshipmentMovement.TabPages(4).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False


            Call ItemsInitialize(mobjTranshipmentMovement.Items, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Cargo, mobjTranshipmentMovement.Transports, mobjTranshipmentMovement.Parties)
            ' If the item list has no data source, the Items tab flag is left as it was. If it has
            ' zero items, the Items tab is flagged.
            objItems = Item01B1.ItemsBindingSource.DataSource
            If Not objItems Is Nothing Then
                If objItems.Count <> 0 Then
                    ' The loop counts mbsItems but indexes mobjTranshipmentMovement.Items, so both
                    ' must hold the same items in the same order.
                    For intCntr = 0 To mbsItems.Count - 1
                        mbsItems.Position = intCntr
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                        ' The HS code result and the later checks in this block can only add a
                        ' flag to the tab check from the line above.
                        If ItemList1.CheckHSCode_ItemList() = True Then
                            mbolRequiredMandatory = True
                        End If
                        If ItemList1.Check_ItemCountryOrigin() = True Then
                            mbolRequiredMandatory = True
                        End If
                        ' An item counts as complete only if it has at least one description and
                        ' the first one has a non-empty Description1.
                        If mobjTranshipmentMovement.Items.Item(intCntr).ItemDescriptions.Count = 0 Then
                            mbolRequiredMandatory = True
                        Else
                            If mobjTranshipmentMovement.Items.Item(intCntr).ItemDescriptions.Item(0).Description1 Is Nothing OrElse mobjTranshipmentMovement.Items.Item(intCntr).ItemDescriptions.Item(0).Description1.Length = 0 Then
                                mbolRequiredMandatory = True
                            End If
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(0).ImageIndex = 0
                            ' mobjCurrentItem is set in both branches because
                            ' Check_Item_CompleteIndicator runs next and works on it.
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                        Else
                            tabItem.TabPages(0).ImageIndex = -1
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                        End If
                        Call Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False

                        ' CASC product data is checked only for strategic goods. For any other
                        ' declaration the tab is always cleared.
                        If mobjHeader.StrategicGoodsIndicator = True Then
                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.Items.Item(intCntr).ItemCASCProducts)
                            If mobjTranshipmentMovement.Items.Item(intCntr).ItemCASCProducts.Count = 0 Then
                                mbolRequiredMandatory = True
                            Else
                                If mobjTranshipmentMovement.Items.Item(intCntr).ItemCASCProducts.Item(0).CASCProductCode Is Nothing OrElse mobjTranshipmentMovement.Items.Item(intCntr).ItemCASCProducts.Item(0).CASCProductCode.Length = 0 Then
                                    mbolRequiredMandatory = True
                                End If
                            End If
                            If mbolRequiredMandatory = True Then
                                tabItem.TabPages(1).ImageIndex = 0
                                mobjCurrentItem = Item04A1.PermitCurrentItem
                                Me.tabTranshipmentMovement.TabPages(5).ImageIndex = 0
                                ' Exit For stops at the first item that fails the strategic goods
                                ' check. The remaining items and the item-tab summary below are
                                ' skipped, so the Items tab stays flagged.
                                Exit For
                            Else
                                tabItem.TabPages(1).ImageIndex = -1
                                mobjCurrentItem = Item04A1.PermitCurrentItem
                            End If
                            mbolRequiredMandatory = False
                            If Me.mobjCurrentItem IsNot Nothing Then
                                ' Only the first CASC product's additional rows are checked.
                                If mobjTranshipmentMovement.Items.Item(intCntr).ItemCASCProducts.Count <> 0 Then
                                    mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.Items.Item(intCntr).ItemCASCProducts(0).ItemCASCProductAdditionals)
                                    If Item04A1.Check_dgvCASCProductAdditional = True Then
                                        mbolRequiredMandatory = True
                                    End If
                                    If mbolRequiredMandatory = True Then
                                        tabItem.TabPages(1).ImageIndex = 0
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                        Me.tabTranshipmentMovement.TabPages(5).ImageIndex = 0
                                        Exit For
                                    Else
                                        tabItem.TabPages(1).ImageIndex = -1
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                    End If
                                End If
                            End If
                        Else
                            tabItem.TabPages(1).ImageIndex = -1
                        End If
                        Call Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False

                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(2).ImageIndex = 0
                            mobjCurrentItem = Item07A1.PermitCurrentItem
                        Else
                            tabItem.TabPages(2).ImageIndex = -1
                            mobjCurrentItem = Item07A1.PermitCurrentItem
                        End If
                        Call Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))
                        ' The quantity and alcohol checks can only add a flag to the tab check
                        ' from the line above.
                        If ItemList1.CheckItemQuantity_ItemList() = True Then
                            mbolRequiredMandatory = True
                        End If
                        If ItemList1.Check_ItemAlcoholPercent() = True Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(3).ImageIndex = 0
                            mobjCurrentItem = Item051.PermitCurrentItem
                        Else
                            tabItem.TabPages(3).ImageIndex = -1
                            mobjCurrentItem = Item051.PermitCurrentItem
                        End If
                        Call Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False

                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))
                        If ItemList1.CheckCIFFOBAmount_ItemList() = True Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(4).ImageIndex = 0
                            mobjCurrentItem = Item06C1.PermitCurrentItem
                        Else
                            tabItem.TabPages(4).ImageIndex = -1
                            mobjCurrentItem = Item06C1.PermitCurrentItem
                        End If
                        Call Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False

                        ' Only the first pass can clear this value, so a flag left by an earlier
                        ' item stays after a full loop.
                        If tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And tabItem.TabPages(2).ImageIndex = -1 And tabItem.TabPages(3).ImageIndex = -1 And tabItem.TabPages(4).ImageIndex = -1 Then
                            If intCntr = 0 Then Me.tabTranshipmentMovement.TabPages(5).ImageIndex = -1
                        Else
                            Me.tabTranshipmentMovement.TabPages(5).ImageIndex = 0
                        End If
                    Next
                Else
                    Me.tabTranshipmentMovement.TabPages(5).ImageIndex = 0
                End If
            End If

            Call SummaryInitialize(mobjTranshipmentMovement.Summary, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.HeaderRemarks, mobjTranshipmentMovement.Items, mobjTranshipmentMovement.Transports, mobjTranshipmentMovement.Cargo)
            mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(6))
            If mbolRequiredMandatory = True Then
                tabTranshipmentMovement.TabPages(6).ImageIndex = 0
            Else
                tabTranshipmentMovement.TabPages(6).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            ' "C" marks a complete declaration and "I" marks an incomplete one. The save handler
            ' reads this value to choose its message.
            If tabTranshipmentMovement.TabPages(0).ImageIndex = -1 And tabTranshipmentMovement.TabPages(1).ImageIndex = -1 And tabTranshipmentMovement.TabPages(2).ImageIndex = -1 And tabTranshipmentMovement.TabPages(3).ImageIndex = -1 And tabTranshipmentMovement.TabPages(4).ImageIndex = -1 And tabTranshipmentMovement.TabPages(5).ImageIndex = -1 And tabTranshipmentMovement.TabPages(6).ImageIndex = -1 Then
                mobjTranshipmentMovement.TradeNetMessage.MessageStatus = "C"
            Else
                mobjTranshipmentMovement.TradeNetMessage.MessageStatus = "I"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            bsItems = Nothing
        End Try
    End Sub
#Region "State Change Notification, tabInvoice_Selecting"
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        ' sender carries a message of the form "Name=State". For "SaveItem=Enable", InStr returns
        ' 9, so Substring(9) gives "Enable" and Substring(0, 8) gives "SaveItem".
        Dim strMessage As String = sender
        Dim strCtrlArray As String = ""
        Dim strState As String = ""
        Dim bolEnable As Boolean = False
        Try
            ' A blank or Nothing message leaves strCtrlArray empty, so no case matches and nothing
            ' changes. A message without "=" makes InStr return 0, and Substring(0, -1) throws
            ' into the Catch.
            If Len(Trim(strMessage)) > 0 Then
                strState = strMessage.Substring(InStr(1, strMessage, "="))
                strCtrlArray = strMessage.Substring(0, InStr(1, strMessage, "=") - 1)
            End If
            Select Case strCtrlArray
                Case "SaveItem"
                    ' A state other than "Enable" or "Disable" leaves bolEnable False, which
                    ' disables Save.
                    If strState = "Enable" Then
                        bolEnable = True
                    ElseIf strState = "Disable" Then
                        bolEnable = False
                    End If
                    Call ChangeState_MenuItem("&Save", bolEnable)
            End Select
            strState = Nothing
            strCtrlArray = Nothing
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            ' The local log is written only for administrators. The database log is always
            ' written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        Finally
            bolEnable = Nothing
        End Try
    End Sub

    Private Sub tabInvoice_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
    End Sub
#End Region

#Region "ToolStripButton tsbtnSave_Click"
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Dim strSaveMessage(4) As String
        ' Completeness is recomputed immediately before saving, so the status saved matches the
        ' current data.
        Call Check_TranshipmentMovement_CompleteIndicator()
        ' Without the declaration indicator, the record is always saved as partial, even if every
        ' tab is complete.
        If mobjTranshipmentMovement.Header.DeclarationIndicator = False Then
            mobjTranshipmentMovement.TradeNetMessage.MessageStatus = "I"
        End If
        ' "New" inserts the record and "Edit" updates it. Any other record type saves nothing, yet
        ' the form still marks itself saved and closes below.
        Select Case mstrRecordType
            Case "New"
                Call mobjTranshipmentMovement.Save()
                Select Case mobjTranshipmentMovement.TradeNetMessage.MessageStatus
                    Case "I"
                        strSaveMessage(0) = "Partial Saved Successful   "
                        strSaveMessage(1) = mobjTranshipmentMovement.TradeNetMessage.JobNumber
                        strSaveMessage(2) = "/"
                        strSaveMessage(3) = mobjTranshipmentMovement.TradeNetMessage.MessageType
                        strSaveMessage(4) = "."
                        System.Windows.Forms.MessageBox.Show(strSaveMessage(0) + strSaveMessage(1) + strSaveMessage(2) + strSaveMessage(3) + strSaveMessage(4), "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        strSaveMessage(0) = "Saved Successful   "
                        strSaveMessage(1) = mobjTranshipmentMovement.TradeNetMessage.JobNumber
                        strSaveMessage(2) = "/"
                        strSaveMessage(3) = mobjTranshipmentMovement.TradeNetMessage.MessageType
                        strSaveMessage(4) = "."
                        System.Windows.Forms.MessageBox.Show(strSaveMessage(0) + strSaveMessage(1) + strSaveMessage(2) + strSaveMessage(3) + strSaveMessage(4), "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            Case "Edit"
                Call mobjTranshipmentMovement.Update()
                Select Case mobjTranshipmentMovement.TradeNetMessage.MessageStatus
                    Case "I"
                        strSaveMessage(0) = "Partial Saved Successful   "
                        strSaveMessage(1) = mobjTranshipmentMovement.TradeNetMessage.JobNumber
                        strSaveMessage(2) = "/"
                        strSaveMessage(3) = mobjTranshipmentMovement.TradeNetMessage.MessageType
                        strSaveMessage(4) = "."
                        System.Windows.Forms.MessageBox.Show(strSaveMessage(0) + strSaveMessage(1) + strSaveMessage(2) + strSaveMessage(3) + strSaveMessage(4), "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        strSaveMessage(0) = "Saved Successful   "
                        strSaveMessage(1) = mobjTranshipmentMovement.TradeNetMessage.JobNumber
                        strSaveMessage(2) = "/"
                        strSaveMessage(3) = mobjTranshipmentMovement.TradeNetMessage.MessageType
                        strSaveMessage(4) = "."
                        System.Windows.Forms.MessageBox.Show(strSaveMessage(0) + strSaveMessage(1) + strSaveMessage(2) + strSaveMessage(3) + strSaveMessage(4), "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

            Case Else
                System.Windows.Forms.MessageBox.Show("Saved Un-successful.", "Transhipment Movement - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select

        ' The per-job invalid HS code file is removed after every save attempt, whatever its
        ' outcome.
        If File.Exists(CalnoRixRegReader.getSystemDirectory + mobjTranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat") = True Then
            File.Delete(CalnoRixRegReader.getSystemDirectory + mobjTranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat")
        End If
        Me.Cursor = Cursors.Default
        ' mbolSaved must be set before Close so the closing prompt does not ask to save again.
        mbolSaved = True
        Call FlushMemory()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Yes saves and closes through the save handler. No closes without saving and leaves the
    ''' per-job HS code file in place. Cancel deletes that file and keeps the form open.
    ''' </summary>
    Private Sub frmTranshipmentMovementDeclaration_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim myResult As DialogResult
        If mbolSaved = False Then
            myResult = MessageBox.Show("Do you want to SAVE your declaration before you exit?", "Transhipment Movement - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If myResult = DialogResult.Yes Then
                e.Cancel = False
                ' Setting the indicator stops the save handler from forcing the status to partial.
                mobjTranshipmentMovement.Header.DeclarationIndicator = True
                Call tsbtnSave_Click(tsbtnSave, System.EventArgs.Empty)
            ElseIf myResult = DialogResult.Cancel Then
                If File.Exists(CalnoRixRegReader.getSystemDirectory + mobjTranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat") = True Then
                    File.Delete(CalnoRixRegReader.getSystemDirectory + mobjTranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat")
                End If
                e.Cancel = True
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Resets the flag when the lookup browser is disposed, so another lookup window can be opened.
    ''' </summary>
    Private Sub frmBWClose(ByVal sender As Object, ByVal e As System.EventArgs)
        bolfrmBWClosed = True
    End Sub

    Private Sub HSCodeOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Only one lookup browser window is allowed at a time. Opening one clears the flag,
            ' and its Disposed event sets it again.
            If bolfrmBWClosed = True Then
                Dim objfrmBrowser As New CalnoRix.Windows.Control.Base.frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA")
                objfrmBrowser.Show()
                bolfrmBWClosed = False
                ' Any error while opening the browser is swallowed, and the click does nothing
                ' visible.
                AddHandler objfrmBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed = True Then
                Dim objfrmBrowser As New CalnoRix.Windows.Control.Base.frmWebBrowser("http://www.uen.gov.sg/uen/basicSearch.do")
                objfrmBrowser.Show()
                bolfrmBWClosed = False
                AddHandler objfrmBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TradeExchangeOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed = True Then
                Dim objfrmBrowser As New CalnoRix.Windows.Control.Base.frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal")
                objfrmBrowser.Show()
                bolfrmBWClosed = False
                AddHandler objfrmBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tspStrategicGoods_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed = True Then
                Dim objfrmBrowser As New CalnoRix.Windows.Control.Base.frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC")
                objfrmBrowser.Show()
                bolfrmBWClosed = False
                AddHandler objfrmBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tsbPrefEstSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed = True Then
                Dim objfrmBrowser As New CalnoRix.Windows.Control.Base.frmWebBrowser("http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/")
                objfrmBrowser.Show()
                bolfrmBWClosed = False
                AddHandler objfrmBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full garbage collection and waits for finalizers before trimming memory, so memory
    ''' freed by finalizers is also released.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to trim the working set of the process.
                ' This runs only on NT-family platforms.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                ' Every running process named "TradeConnect" is trimmed as well, not just this
                ' one. Any failure is ignored.
                Dim objProcesses() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                Dim i As Integer
                For i = 0 To objProcesses.Length - 1 Step 1
                    SetProcessWorkingSetSize(objProcesses(i).Handle, -1, -1)
                Next i
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
