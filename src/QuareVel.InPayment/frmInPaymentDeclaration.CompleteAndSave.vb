Option Explicit On

Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC

Partial Public Class frmInPaymentDeclaration
    Inherits Form

#Region "Destriptions:         Declarations"
#Region " dllImports "
    ''' <summary>
    ''' Win32 call that FlushMemory uses to trim a process's working set.
    ''' </summary>
#If False Then ' declared twice: the copy in frmInPaymentDeclaration.vb is kept
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" ( _
        ByVal process As IntPtr, _
                ByVal minimumWorkingSetSize As IntPtr, _
                ByVal maximumWorkingSetSize As IntPtr) As Integer
#End If
#End Region

#Region "                   PrivateQuareVelDeclarations"
    '--------------------Private QuareVelDeclarations-------------------'
#End Region

#Region "                   Controls"
#End Region

#End Region

#Region "Destriptions:         Sub-Functions"

#Region "Descriptions:         Completed-Controls"
#Region "objCheckCompleted"
    ''' <summary>
    ''' Runs each section's Initialize call and then checks that section's tab for missing
    ''' mandatory data. ImageIndex 0 shows the incomplete marker and -1 clears it. The top tabs
    ''' are 0 header, 1 cargo, 2 transport, 3 parties, 4 documents, 5 invoices, 6 items and 7
    ''' summary. The combined result sets TradeNetMessage.MessageStatus.
    ''' </summary>
    Private Sub Check_InPayment_CompleteIndicator()
        Dim objInvoices As QuareVel.UC.Invoices
        Dim objItems As QuareVel.UC.Items
        Dim bsInvoices As BindingSource
        Dim bsItems As BindingSource
        Try
            Dim i As Integer
            Dim j As Integer
            ' ==========================================Inpayment Declaration===================================
            '------------------------------1.1 & 1.2 Header Changes---------------------------------------
            HeaderInitialize(mobjInPayment.Header, _
                             mobjInPayment.Cargo, _
                             mobjInPayment.Items, _
                             mobjInPayment.HeaderCustomsProcedureCodes)
            ' Each tab is checked after its section's Initialize call. Keep that order when
            ' adding sections.
            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInPayment.TabPages(0))
            If mbolRequiredMandatory = True Then
                Me.tabInPayment.TabPages(0).ImageIndex = 0
            Else
                Me.tabInPayment.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            '------------------------------3.1 Cargo Changes---------------------------------------
            CargoInitialize(mobjInPayment.Cargo, _
                            mobjInPayment.CargoTransportEquipments, _
                            mobjInPayment.Header, _
                            mobjInPayment.Items)
            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInPayment.TabPages(1))

            If mbolRequiredMandatory = True Then
                Me.tabInPayment.TabPages(1).ImageIndex = 0
            Else
                ' Passing the page check is not enough for cargo. Missing transport equipment
                ' data or a True result from Container1.Check_Container also marks the tab.
                mbolRequiredMandatory = Me.RequiredMandatory(mobjInPayment.CargoTransportEquipments)
                If Container1.Check_Container = True Then
                    mbolRequiredMandatory = True
                End If
                If mbolRequiredMandatory = True Then
                    Me.tabInPayment.TabPages(1).ImageIndex = 0
                Else

                    Me.tabInPayment.TabPages(1).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False
            '------------------------------4.1  Transport Changes---------------------------------------
            TransportInitialize(mobjInPayment.Transports, _
                                mobjInPayment.Header, _
                                mobjInPayment.Parties, _
                                mobjInPayment.Cargo)
            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInPayment.TabPages(2))
            If mbolRequiredMandatory = True Then
                Me.tabInPayment.TabPages(2).ImageIndex = 0
            Else
                Me.tabInPayment.TabPages(2).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            '------------------------------5.1 Party Changes---------------------------------------'
            PartyInitialize(mobjInPayment.Parties, _
                            mobjInPayment.Header, _
                            mobjInPayment.Transports, _
                            mobjInPayment.Items)

            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(0))
            If mbolRequiredMandatory = True Then
                Me.tabParty.TabPages(0).ImageIndex = 0
            Else
                Me.tabParty.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(1))
            If mbolRequiredMandatory = True Then
                Me.tabParty.TabPages(1).ImageIndex = 0
            Else
                Me.tabParty.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(2))
            If mbolRequiredMandatory = True Then
                Me.tabParty.TabPages(2).ImageIndex = 0
            Else
                Me.tabParty.TabPages(2).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            ' The Parties tab is clear only when all three party sub-tabs are clear.
            If Me.tabParty.TabPages(0).ImageIndex = -1 And Me.tabParty.TabPages(1).ImageIndex = -1 And Me.tabParty.TabPages(2).ImageIndex = -1 Then
                Me.tabInPayment.TabPages(3).ImageIndex = -1
            Else
                Me.tabInPayment.TabPages(3).ImageIndex = 0
            End If
            '------------------------------6.1Documents Changes---------------------------------------
            DocumentsInitialize(mobjInPayment.Header, _
                                mobjInPayment.Licences, _
                                mobjInPayment.SupportingDocRefs)
            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInPayment.TabPages(4))
            If mbolRequiredMandatory = True Then
                Me.tabInPayment.TabPages(4).ImageIndex = 0
            Else
                ' The documents tab also fails on missing data in SupportingDocRefs.
                mbolRequiredMandatory = Me.RequiredMandatory(mobjInPayment.SupportingDocRefs)
                If mbolRequiredMandatory = True Then
                    Me.tabInPayment.TabPages(4).ImageIndex = 0
                Else
                    Me.tabInPayment.TabPages(4).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False
            '------------------------------7.1 Invoices Changes---------------------------------------
            InvoicesInitialize(mobjInPayment.Invoices, _
                               mobjInPayment.Header, _
                               mobjInPayment.Cargo, _
                               mobjInPayment.Items)
            ' When there are no invoices, or the data source is absent, the branches below
            ' check the invoice pages once without the invoice list checks.
            objInvoices = Invoice021.InvoicesBindingSource.DataSource
            If objInvoices Is Nothing = False Then
                If objInvoices.Count <> 0 Then
                    ' Runs once per row of mbsInvoices. The body reads the invoice each
                    ' control currently shows, and i is only a counter.
                    For i = 0 To Me.mbsInvoices.Count - 1
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInvoice.TabPages(0))
                        'If Invoice button is activated in GST Invoice Panel

                        If Invoice011.SupplierManufacterNameState = True And Invoice021.InvoiceNumberState = True And Invoice021.InvoiceDateState = True Then

                            If InvoiceList1.Check_InvoiceList = True Then
                                mbolRequiredMandatory = True    'set mandatory checking on InvoiceList
                                Check_Invoice_CompleteIndicator()
                            End If

                        ElseIf Invoice011.SupplierManufacterNameState = True Then

                            If InvoiceList1.Check_GSTInvoiceList = True Then
                                mbolRequiredMandatory = True    'set mandatory checking on InvoiceList
                                Check_Invoice_CompleteIndicator()

                            End If

                             '(Not M-43) If Invoice button is activated in Invoice Panel
                        ElseIf Invoice021.InvoiceNumberState = True And Invoice021.InvoiceDateState = True Then

                            If InvoiceList1.Check_BKTInvoiceList = True Then
                                mbolRequiredMandatory = True    'set mandatory checking on InvoiceList
                                Check_Invoice_CompleteIndicator()
                            End If

                        End If
                        If mbolRequiredMandatory = True Then
                            Me.tabInvoice.TabPages(0).ImageIndex = 0
                            mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                        Else
                            Me.tabInvoice.TabPages(0).ImageIndex = -1
                            mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                        End If
                        Check_Invoice_CompleteIndicator()
                        mbolRequiredMandatory = False
                        ' The second invoice tab is checked only when UseInvoiceIndicator is
                        ' True. Otherwise it is cleared so it cannot hold back completion.
                        If Invoice011.UseInvoiceIndicator = True Then
                            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInvoice.TabPages(1))
                            If mbolRequiredMandatory = True Then

                                Me.tabInvoice.TabPages(1).ImageIndex = 0
                                mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                            Else
                                Me.tabInvoice.TabPages(1).ImageIndex = -1
                                mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                            End If
                            Check_Invoice_CompleteIndicator()
                            mbolRequiredMandatory = False
                        Else
                            Me.tabInvoice.TabPages(1).ImageIndex = -1
                        End If

                    Next
                    ' Each pass of the loop overwrites the invoice sub-tab icons, so only the
                    ' last pass decides whether the Invoices tab is marked.
                    If Me.tabInvoice.TabPages(0).ImageIndex = -1 And Me.tabInvoice.TabPages(1).ImageIndex = -1 Then
                        Me.tabInPayment.TabPages(5).ImageIndex = -1
                    Else
                        Me.tabInPayment.TabPages(5).ImageIndex = 0
                    End If
                Else
                    mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInvoice.TabPages(0))
                    If mbolRequiredMandatory = True Then
                        Me.tabInvoice.TabPages(0).ImageIndex = 0
                    Else
                        Me.tabInvoice.TabPages(0).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False
                    If Invoice011.UseInvoiceIndicator = True Then
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInvoice.TabPages(1))
                        If mbolRequiredMandatory = True Then
                            Me.tabInvoice.TabPages(1).ImageIndex = 0
                        Else
                            Me.tabInvoice.TabPages(1).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False
                    Else
                        Me.tabInvoice.TabPages(1).ImageIndex = -1
                    End If
                    If Me.tabInvoice.TabPages(0).ImageIndex = -1 And Me.tabInvoice.TabPages(1).ImageIndex = -1 Then
                        Me.tabInPayment.TabPages(5).ImageIndex = -1
                    Else
                        Me.tabInPayment.TabPages(5).ImageIndex = 0
                    End If
                End If
            Else
                mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInvoice.TabPages(0))
                If mbolRequiredMandatory = True Then
                    Me.tabInvoice.TabPages(0).ImageIndex = 0
                Else
                    Me.tabInvoice.TabPages(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False
                If Invoice011.UseInvoiceIndicator = True Then
                    mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInvoice.TabPages(1))
                    If mbolRequiredMandatory = True Then
                        Me.tabInvoice.TabPages(1).ImageIndex = 0
                    Else
                        Me.tabInvoice.TabPages(1).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False
                Else
                    Me.tabInvoice.TabPages(1).ImageIndex = -1
                End If
                If Me.tabInvoice.TabPages(0).ImageIndex = -1 And Me.tabInvoice.TabPages(1).ImageIndex = -1 Then
                    Me.tabInPayment.TabPages(5).ImageIndex = -1
                Else
                    Me.tabInPayment.TabPages(5).ImageIndex = 0
                End If
            End If
            '------------------------------8.1 Item Changes---------------------------------------
            ItemsInitialize(mobjInPayment.Items, _
                            mobjInPayment.Header, _
                            mobjInPayment.Cargo, _
                            mobjInPayment.Transports, _
                            mobjInPayment.Parties, _
                            mobjInPayment.Invoices)
            objItems = Item01B1.ItemsBindingSource.DataSource
            If Not (objItems) Is Nothing Then
                If objItems.Count <> 0 Then

                    For j = 0 To Me.mbsItems.Count - 1
                        ' The general item tab also fails on a missing HS code or country of
                        ' origin reported by ItemList1.
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabItem.TabPages(0))


                        If ItemList1.CheckHSCode_ItemList = True Then
                            mbolRequiredMandatory = True    'set mandatory checking on ItemList
                        End If
                        If ItemList1.Check_ItemCountryOrigin = True Then
                            mbolRequiredMandatory = True    'set mandatory checking on ItemList
                        End If
                        ' This indexes mobjInPayment.Items by the loop counter, so it needs at
                        ' least mbsItems.Count entries. No description, or a first description
                        ' whose Description1 is Nothing or empty, counts as missing.
                        If mobjInPayment.Items(j).ItemDescriptions.Count = 0 Then
                            mbolRequiredMandatory = True    'set mandatory checking on GeneralDescriptionList
                        Else
                            If mobjInPayment.Items(j).ItemDescriptions(0).Description1 Is Nothing OrElse mobjInPayment.Items(j).ItemDescriptions(0).Description1.Length = 0 Then  'set mandatory checking on GeneralDescription
                                mbolRequiredMandatory = True
                            End If
                        End If

                        If mbolRequiredMandatory = True Then
                            Me.tabItem.TabPages(0).ImageIndex = 0
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                            ' Leaves the item loop at the first item whose general tab is
                            ' incomplete. The Items tab is marked, the remaining item sub-tabs
                            ' and items are not checked, and control resumes at the label
                            ' below and then the summary check.
                            GoTo ShowImage_InPayment
                        Else
                            Me.tabItem.TabPages(0).ImageIndex = -1
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False
                        '------------------------------1.2 Item Changes---------------------------------------
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabItem.TabPages(1))
                        If mbolRequiredMandatory = True Then
                            Me.tabItem.TabPages(1).ImageIndex = 0
                            mobjCurrentItem = Item04A1.PermitCurrentItem
                        Else
                            Me.tabItem.TabPages(1).ImageIndex = -1
                            mobjCurrentItem = Item04A1.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False
                        '------------------------------1.3 Item Changes---------------------------------------
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabItem.TabPages(2))
                        If mbolRequiredMandatory = True Then
                            Me.tabItem.TabPages(2).ImageIndex = 0
                            mobjCurrentItem = Item071.PermitCurrentItem
                        Else
                            Me.tabItem.TabPages(2).ImageIndex = -1
                            mobjCurrentItem = Item071.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False
                        '------------------------------1.4 Item Changes---------------------------------------
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabItem.TabPages(3))

                        ' The quantity, brand name and alcohol percent checks below can only
                        ' mark the tab on top of the page result from the line above.
                        If ItemList1.CheckItemQuantity_ItemList = True Then ' set mandatory checking for QuantityList
                            mbolRequiredMandatory = True
                        End If

                        If ItemList1.Check_ItemBrandName() = True Then
                            mbolRequiredMandatory = True
                        End If

                        If ItemList1.Check_ItemAlcoholPercent() Then
                            mbolRequiredMandatory = True
                        End If

                        If mbolRequiredMandatory = True Then
                            Me.tabItem.TabPages(3).ImageIndex = 0
                            mobjCurrentItem = Item051.PermitCurrentItem
                        Else

                            Me.tabItem.TabPages(3).ImageIndex = -1
                            mobjCurrentItem = Item051.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False
                        '------------------------------1.5 Item Changes---------------------------------------
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabItem.TabPages(4))

                        ' As on the quantity tab, the CheckCIFFOBAmount_ItemList result can
                        ' only mark the tab on top of the page result from the line above.
                        If ItemList1.CheckCIFFOBAmount_ItemList = True Then  'set mandatory checking for CIFFOB amount
                            mbolRequiredMandatory = True
                        End If

                        If mbolRequiredMandatory = True Then
                            Me.tabItem.TabPages(4).ImageIndex = 0
                            mobjCurrentItem = Item061.PermitCurrentItem
                        Else
                            Me.tabItem.TabPages(4).ImageIndex = -1
                            mobjCurrentItem = Item061.PermitCurrentItem
                        End If
                        Check_Item_CompleteIndicator()
                        mbolRequiredMandatory = False
                        '------------------------------End---------------------------------------
                        If Me.tabItem.TabPages(0).ImageIndex = -1 And Me.tabItem.TabPages(1).ImageIndex = -1 And Me.tabItem.TabPages(2).ImageIndex = -1 And Me.tabItem.TabPages(3).ImageIndex = -1 And Me.tabItem.TabPages(4).ImageIndex = -1 Then
                            If j = 0 Then Me.tabInPayment.TabPages(6).ImageIndex = -1
                        Else
                            Me.tabInPayment.TabPages(6).ImageIndex = 0
                        End If
                    Next
                Else
                    ' An empty item list marks the Items tab, so a declaration without items
                    ' can never reach status "C".
                    Me.tabInPayment.TabPages(6).ImageIndex = 0
                    GoTo ShowImage_InPayment
                End If
            Else
' Target of both GoTo jumps. It is also reached directly when the item data source is Nothing.
ShowImage_InPayment:    Me.tabInPayment.TabPages(6).ImageIndex = 0
            End If

            SummaryInitialize(mobjInPayment.Summary, _
                              mobjInPayment.Header, _
                              mobjInPayment.HeaderRemarks, _
                              mobjInPayment.Items, _
                              mobjInPayment.Transports, _
                              mobjInPayment.Cargo, _
                              mobjInPayment.Invoices)

            mbolRequiredMandatory = Me.RequiredMandatory(Me.tabInPayment.TabPages(7))
            If mbolRequiredMandatory = True Then
                Me.tabInPayment.TabPages(7).ImageIndex = 0
            Else
                Me.tabInPayment.TabPages(7).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
        ' The declaration is complete ("C") only when none of the eight top tabs carries the
        ' marker. One marked tab makes it "I".
        If Me.tabInPayment.TabPages(0).ImageIndex = -1 And Me.tabInPayment.TabPages(1).ImageIndex = -1 And Me.tabInPayment.TabPages(2).ImageIndex = -1 And Me.tabInPayment.TabPages(3).ImageIndex = -1 And Me.tabInPayment.TabPages(4).ImageIndex = -1 And Me.tabInPayment.TabPages(5).ImageIndex = -1 And Me.tabInPayment.TabPages(6).ImageIndex = -1 And Me.tabInPayment.TabPages(7).ImageIndex = -1 Then
            mobjInPayment.TradeNetMessage.MessageStatus = "C"
        Else
            mobjInPayment.TradeNetMessage.MessageStatus = "I"
        End If
        Catch ex As Exception
            ' Passes the error to the caller. tsbtnSave_Click has no Try, so the error leaves
            ' the Save click handler before anything is saved.
            Throw ex
        Finally

            If IsNothing(bsInvoices) = False Then
                bsInvoices = Nothing
            End If
            If IsNothing(objInvoices) = False Then
                objInvoices = Nothing
            End If
            If IsNothing(bsItems) = False Then
                bsItems = Nothing
            End If
            If IsNothing(objItems) = False Then
                objItems = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles state messages of the form "ButtonType=Value". Only "SaveItem" is acted on, and
    ''' it toggles the "&amp;Save" menu item.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strMessage As String
        Dim strButtonType As String
        Dim strValue As String
        Dim bolSaveItem As Boolean

        ' The sender carries the message text, not a control. This conversion sits outside the
        ' Try, so a sender that is not text fails before the handler below.
        strMessage = sender
        strButtonType = ""
        strValue = ""
        bolSaveItem = False
        Try
            ' A Nothing or blank sender leaves both parts empty, so no case matches and the
            ' menu is untouched.
            If Len(Trim(strMessage)) > 0 Then
                ' Splits "name=value" at the first "=". For "SaveItem=Enable", InStr gives 9,
                ' so Substring(9) is "Enable" and Substring(0, 8) is "SaveItem". A message
                ' with no "=" makes the length -1, Substring throws, and the Catch below
                ' reports it.
                strValue = strMessage.Substring(InStr(1, strMessage, "="))
                strButtonType = strMessage.Substring(0, InStr(1, strMessage, "=") - 1)
            End If


            Select Case strButtonType
                Case "SaveItem"
                    ' Any value other than "Enable" leaves bolSaveItem False, which disables
                    ' the Save menu item.
                    Select Case strValue
                        Case "Enable"
                            bolSaveItem = True
                        Case "Disable"
                            bolSaveItem = False
                    End Select
                    Call Me.ChangeState_MenuItem("&Save", bolSaveItem)
            End Select
            strValue = Nothing
            strButtonType = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message + ". Error has been logged")
            ' The local log without a prompt is written only for administrators. The error
            ' database log is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            bolSaveItem = Nothing
        End Try
    End Sub
#End Region

#End Region

#End Region

#Region "Description          Toolbar Event (FileOpen, FileSave, FileClose)"

    '---------------------- Save Button -------------------------
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Call Check_InPayment_CompleteIndicator()
        ' A declaration whose DeclarationIndicator is False is saved as incomplete ("I") even
        ' when every tab passed.
        If mobjInPayment.Header.DeclarationIndicator = False Then
            mobjInPayment.TradeNetMessage.MessageStatus = "I"
        End If

        Select Case mstrRecordType

            Case "New"
                mobjInPayment.Save()

                ' Only statuses "I" and "C" show a message.
                Select Case mobjInPayment.TradeNetMessage.MessageStatus
                    Case Is = "I"

                        MessageBox.Show("Partial Saved Successful   " & mobjInPayment.TradeNetMessage.JobNumber & "/" & _
                        mobjInPayment.TradeNetMessage.MessageType & ".", _
                                                              "In Payment - Declaration", _
                                                              MessageBoxButtons.OK, _
                                                              MessageBoxIcon.Information)
                    Case Is = "C"

                        MessageBox.Show("Saved Successful   " & mobjInPayment.TradeNetMessage.JobNumber & "/" & _
                        mobjInPayment.TradeNetMessage.MessageType & ".", _
                                                        "In Payment - Declaration", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Information)
                End Select

            Case "Edit"
                mobjInPayment.Update()

                Select Case mobjInPayment.TradeNetMessage.MessageStatus
                    Case Is = "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjInPayment.TradeNetMessage.JobNumber & "/" & _
                                                           mobjInPayment.TradeNetMessage.MessageType & ".", _
                                                           "In Payment - Declaration", _
                                                           MessageBoxButtons.OK, _
                                                           MessageBoxIcon.Information)
                    Case Is = "C"
                        MessageBox.Show("Saved Successful   " & mobjInPayment.TradeNetMessage.JobNumber & "/" & _
                        mobjInPayment.TradeNetMessage.MessageType & ".", _
                                                        "In Payment - Declaration", _
                                                        MessageBoxButtons.OK, _
                                                        MessageBoxIcon.Information)
                End Select

            Case Else
                MessageBox.Show("Saved Un-successful.", _
                                "In Payment - Declaration", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)

        End Select
        Call DeleteTempFile()
        Me.Cursor = Cursors.Default
        ' This is set on every path, including Case Else, so the Me.Close below never raises
        ' the save prompt in FormClosing.
        mbolSaved = True
        Me.Close()
        FlushMemory()
    End Sub

    '----------------------- Close Form -----------------------
    Private Sub frmInPaymentDeclaration_FormClosing(ByVal sender As System.Object, _
                                                    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If mbolSaved = False Then
            Dim objResult As DialogResult

            objResult = MessageBox.Show("Do you want to SAVE your declaration before you exit?", _
                                        "InPayment Declaration - Exit", _
                                         MessageBoxButtons.YesNoCancel, _
                                         MessageBoxIcon.Question)

            ' Yes saves before closing, No closes without saving, and Cancel keeps the form
            ' open.
            If objResult = DialogResult.Yes Then
                e.Cancel = False
                ' Setting DeclarationIndicator first keeps tsbtnSave_Click from forcing the
                ' status to "I", so the status then comes only from the tab checks.
                mobjInPayment.Header.DeclarationIndicator = True
                ' tsbtnSave_Click sets mbolSaved and calls Me.Close again. Because mbolSaved
                ' is already True by then, that nested FormClosing skips this prompt.
                Call tsbtnSave_Click(tsbtnSave, System.EventArgs.Empty)
            ElseIf objResult = DialogResult.Cancel Then
                e.Cancel = True
            End If

        End If
        ' Runs on every closing attempt but Cancel, which keeps the form open.
        If Not e.Cancel Then Call DeleteTempFile()
    End Sub

    Private Sub frmBWClose(ByVal sender As Object, ByVal e As System.EventArgs)
        bolfrmBWClosed = True
    End Sub

    Private Sub HSCodeOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Opens the link in a new Chrome window. If starting Chrome throws, the same link
            ' goes to Internet Explorer instead.
            Process.Start("chrome.exe", "--new-window " + CalnoRixRegReader.getUsefulLink("TradEConnect_HSCode"))
        Catch ex As Exception
            Process.Start("iexplore.exe", CalnoRixRegReader.getUsefulLink("TradEConnect_HSCode"))
        End Try
    End Sub

    Private Sub CompanyUENOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Any failure is ignored, so the menu item simply does nothing.
            Dim strWebURL As String = CalnoRixRegReader.getUsefulLink("TradEConnect_UENSearch")
            Dim objCalnorixNavigateWebURL As New CalnoRixNavigateWebURL()
            objCalnorixNavigateWebURL.NavigateWebURL(strWebURL, "default")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TradExchangeOnlineSearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim strWebURL As String = CalnoRixRegReader.getUsefulLink("TradEConnect_TradExchange")
            Dim objCalnorixNavigateWebURL As New CalnoRixNavigateWebURL()
            objCalnorixNavigateWebURL.NavigateWebURL(strWebURL, "default")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tspStrategicGoods_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Allows one browser window at a time. The flag is cleared when the window opens
            ' and set again by frmBWClose once that window is disposed.
            If bolfrmBWClosed Then
                Dim strWebURL As String = CalnoRixRegReader.getUsefulLink("TradEConnect_StrategicGoods")
                Dim objfrmWebBrowser As New frmWebBrowser(strWebURL)
                objfrmWebBrowser.Show()
                bolfrmBWClosed = False
                AddHandler objfrmWebBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tsbPrefEstSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If bolfrmBWClosed Then
                Dim strWebURL As String = CalnoRixRegReader.getUsefulLink("TradEConnect_AVASearch")
                Dim objfrmWebBrowser As New frmWebBrowser(strWebURL)
                objfrmWebBrowser.Show()
                bolfrmBWClosed = False
                AddHandler objfrmWebBrowser.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub FlushMemory()
        Try
            ' Collecting and then waiting for finalizers releases what can be freed before the
            ' working set is trimmed.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = System.PlatformID.Win32NT Then
                ' Passing -1 for both sizes asks Windows to trim the working set, removing as
                ' many pages as it can. The same is done below for every process named
                ' "TradeConnect". Any failure, such as being refused access to another
                ' process, is ignored.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)

                Dim objprocess As System.Diagnostics.Process = Nothing
                For Each objprocess In System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                    SetProcessWorkingSetSize(objprocess.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Function DeleteTempFile() As Boolean
        Try
            ' Deletes files in the database directory whose names contain "objInvalidHSCode".
            ' The whole loop sits in one Try, so a file that cannot be deleted stops the
            ' remaining deletes. The function never assigns its result, so it returns False.
            For Each foundFile As String In System.IO.Directory.GetFiles(CalnoRixRegReader.getDatabaseDirectory(), "*objInvalidHSCode*")

                System.IO.File.Delete(foundFile)
            Next
        Catch ex As Exception

        End Try
    End Function
#End Region

End Class
