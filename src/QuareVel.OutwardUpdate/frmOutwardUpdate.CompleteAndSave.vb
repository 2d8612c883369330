Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.About
Imports CalnoRix.Windows.Control.Base.Lookup
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.Base.Others.GridWithCheckBox
Imports CalnoRix.Utilities
Imports CalnoRix.Reports
Imports TradEConnectDC
Imports TradEConnectShared
Imports QuareVel.UC
Imports QuareVel.Business
Imports System.Windows.Forms

Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

    Private WithEvents mbsItems As System.Windows.Forms.BindingSource

    ''' <summary>
    ''' Runs each section's initialiser and mandatory-field check in tab order. Each incomplete tab
    ''' gets image 0 and each complete one gets -1. The record is marked complete ("C") only when
    ''' all nine top-level tabs are clear, otherwise partial ("I"). mbolRequiredMandatory is a
    ''' scratch flag reset between checks so one section's result does not carry into the next.
    ''' </summary>
    Private Sub Check_OutwardUpdate_CompleteIndicator()
        Dim objItems As Items
        Dim bsItems As BindingSource
        Try
            Dim i As Integer
            AmendmentInitialize(mobjOutwardUpdate.OutwardUpdate, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.OutwardUpdate.Amendment, mobjOutwardUpdate.OutwardUpdate.Amendment.AmendmentReasonsS)
            mbolRequiredMandatory = RequiredMandatory(tabOutwardUpdate.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabOutwardUpdate.TabPages(0).ImageIndex = 0
            Else
                ' A missing or blank first amendment reason marks the amendment tab incomplete
                ' even when its page fields pass.
                If mobjOutwardUpdate.OutwardUpdate.Amendment.AmendmentReasonsS.Count = 0 Then
                    mbolRequiredMandatory = True
                ElseIf mobjOutwardUpdate.OutwardUpdate.Amendment.AmendmentReasonsS Is Nothing Or _
                mobjOutwardUpdate.OutwardUpdate.Amendment.AmendmentReasonsS(0).Reason.Length = 0 Then
                    mbolRequiredMandatory = True
                End If
                If mbolRequiredMandatory = True Then
                    tabOutwardUpdate.TabPages(0).ImageIndex = 0
                Else
                    tabOutwardUpdate.TabPages(0).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False
            HeaderInitialize(mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Items, _
            mobjOutwardUpdate.Outward.HeaderCustomsProcedureCodes)
            mbolRequiredMandatory = RequiredMandatory(tabOutwardUpdate.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabOutwardUpdate.TabPages(1).ImageIndex = 0
            Else
                tabOutwardUpdate.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            ' Without a certificate of origin, the certificate is replaced with empty detail
            ' collections before the certificate tab is initialised and checked, so earlier
            ' certificate data is discarded.
            If mobjHeader.WithCOIndicator = True Then
                CertificateInitialize(mobjOutwardUpdate.Outward.Certificate, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Items)
            Else
                mobjOutwardUpdate.Outward.Certificate = New Certificate
                mobjOutwardUpdate.Outward.Certificate.CertificateDetails = New CertificateDetailsS
                mobjOutwardUpdate.Outward.Certificate.CertificateDetailsOthers = New CertificateDetailsOthersS
                CertificateInitialize(mobjOutwardUpdate.Outward.Certificate, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Items)
            End If
            mbolRequiredMandatory = RequiredMandatory(tabOutwardUpdate.TabPages(2))
            If mbolRequiredMandatory = True Then
                tabOutwardUpdate.TabPages(2).ImageIndex = 0
            Else
                tabOutwardUpdate.TabPages(2).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            CargoInitialize(mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.CargoTransportEquipments, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Items)
            mbolRequiredMandatory = RequiredMandatory(tabOutwardUpdate.TabPages(3))
            If mbolRequiredMandatory = True Then
                tabOutwardUpdate.TabPages(3).ImageIndex = 0
            Else
                ' The cargo tab is complete only when both the page fields and the transport
                ' equipment collection pass.
                mbolRequiredMandatory = RequiredMandatory(mobjOutwardUpdate.Outward.CargoTransportEquipments)
                If mbolRequiredMandatory = True Then
                    tabOutwardUpdate.TabPages(3).ImageIndex = 0
                Else
                    tabOutwardUpdate.TabPages(3).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False
            TransportInitialize(mobjOutwardUpdate.Outward.Transports, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Parties, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Items)
            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabTransport.TabPages(0).ImageIndex = 0
            Else
                tabTransport.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            DoTransportTab(1, mobjOutwardUpdate.Outward.Transports, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Parties, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Items)
            mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabTransport.TabPages(1).ImageIndex = 0
            Else
                tabTransport.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            ' The transport tab is incomplete if either transport sub-tab is.
            If (tabTransport.TabPages(0).ImageIndex = -1 And tabTransport.TabPages(1).ImageIndex = -1) Then
                tabOutwardUpdate.TabPages(4).ImageIndex = -1
            Else
                tabOutwardUpdate.TabPages(4).ImageIndex = 0
            End If
            PartyInitialize(mobjOutwardUpdate.Outward.Parties, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Transports, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Certificate)
            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(0).ImageIndex = 0
            Else : tabParty.TabPages(0).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(1).ImageIndex = 0
            Else : tabParty.TabPages(1).ImageIndex = -1
            End If
            mbolRequiredMandatory = False

            mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2))
            If mbolRequiredMandatory = True Then
                tabParty.TabPages(2).ImageIndex = 0
            Else : tabParty.TabPages(2).ImageIndex = -1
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

            ' The party tab is clear only when all five party sub-tabs are clear.
            If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 And _
                      tabParty.TabPages(3).ImageIndex = -1 And tabParty.TabPages(4).ImageIndex = -1 Then
                tabOutwardUpdate.TabPages(5).ImageIndex = -1
            Else : tabOutwardUpdate.TabPages(5).ImageIndex = 0
            End If

            DocumentsInitialize(mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Licences, mobjOutwardUpdate.Outward.SupportingDocRefs)
            mbolRequiredMandatory = RequiredMandatory(tabOutwardUpdate.TabPages(6))
            If mbolRequiredMandatory = True Then
                tabOutwardUpdate.TabPages(6).ImageIndex = 0
            Else
                ' The documents tab also requires the supporting document references to pass.
                mbolRequiredMandatory = RequiredMandatory(mobjOutwardUpdate.Outward.SupportingDocRefs)
                If mbolRequiredMandatory = True Then
                    tabOutwardUpdate.TabPages(6).ImageIndex = 0
                Else
                    tabOutwardUpdate.TabPages(6).ImageIndex = -1
                End If
            End If
            mbolRequiredMandatory = False

            ItemsInitialize(mobjOutwardUpdate.Outward.Items, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Transports, mobjOutwardUpdate.Outward.Parties, mobjOutwardUpdate.Outward.Certificate)
            objItems = Item01B1.ItemsBindingSource.DataSource
            ' A declaration with no items always leaves the item tab incomplete.
            If Not objItems Is Nothing AndAlso objItems.Count <> 0 Then
                ' Loops over the binding source count but indexes Outward.Items, so both must hold
                ' the same items in the same order.
                For i = 0 To mbsItems.Count - 1
                    mbsItems.Position = i
                    ' Without a certificate of origin, each item's certificate descriptions are
                    ' reset to empty.
                    If mobjHeader.WithCOIndicator = False Then
                        mobjOutwardUpdate.Outward.Items(i).ItemCertificate.ItemDescriptions = New ItemCertificateDescriptions
                    End If
                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                    If ItemList1.CheckHSCode_ItemList = True Then mbolRequiredMandatory = True
                    If ItemList1.Check_ItemCountryOrigin = True Then
                        mbolRequiredMandatory = True
                    End If
                    ' An item needs at least one description, and its first Description1 must be
                    ' non-empty.
                    If mobjOutwardUpdate.Outward.Items(i).ItemDescriptions.Count = 0 Then
                        mbolRequiredMandatory = True
                    ElseIf mobjOutwardUpdate.Outward.Items(i).ItemDescriptions(0).Description1 Is Nothing OrElse _
                    mobjOutwardUpdate.Outward.Items(i).ItemDescriptions(0).Description1.Length = 0 Then
                        mbolRequiredMandatory = True
                    End If
                    If mbolRequiredMandatory = True Then
                        tabItem.TabPages(0).ImageIndex = 0
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                        tabOutwardUpdate.TabPages(7).ImageIndex = 0
                        ' The loop stops at the first item that fails its general or CASC checks,
                        ' so later items are not checked and their sub-tab images keep their
                        ' previous values.
                        Exit For
                    Else
                        tabItem.TabPages(0).ImageIndex = -1
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                        Check_Item_CompleteIndicator()
                    End If
                    mbolRequiredMandatory = False
                    ' Strategic goods need at least one CASC product, and its first product code
                    ' must be non-empty. Without that flag the CASC sub-tab is always clear.
                    If mobjHeader.StrategicGoodsIndicator = True Then
                        mbolRequiredMandatory = RequiredMandatory(mobjOutwardUpdate.Outward.Items(i).ItemCASCProducts)
                        If mobjOutwardUpdate.Outward.Items(i).ItemCASCProducts.Count = 0 Then
                            mbolRequiredMandatory = True
                        ElseIf mobjOutwardUpdate.Outward.Items(i).ItemCASCProducts(0).CASCProductCode Is Nothing OrElse _
                        mobjOutwardUpdate.Outward.Items(i).ItemCASCProducts(0).CASCProductCode.Length = 0 Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(1).ImageIndex = 0
                            mobjCurrentItem = Item04A1.PermitCurrentItem
                            tabOutwardUpdate.TabPages(7).ImageIndex = 0
                            Exit For
                        Else
                            tabItem.TabPages(1).ImageIndex = -1
                            mobjCurrentItem = Item04A1.PermitCurrentItem
                            mbolRequiredMandatory = False
                            If Not mobjCurrentItem Is Nothing Then
                                If mobjOutwardUpdate.Outward.Items(i).ItemCASCProducts.Count <> 0 Then
                                    ' Only the first CASC product's additional entries are
                                    ' checked.
                                    mbolRequiredMandatory = RequiredMandatory(mobjOutwardUpdate.Outward.Items(i).ItemCASCProducts(0).ItemCASCProductAdditionals)
                                    If Item04A1.Check_dgvCASCProductAdditional Then
                                        mbolRequiredMandatory = True
                                    End If
                                    If mbolRequiredMandatory = True Then
                                        tabItem.TabPages(1).ImageIndex = 0
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                        tabOutwardUpdate.TabPages(7).ImageIndex = 0
                                        Exit For
                                    Else
                                        tabItem.TabPages(1).ImageIndex = -1
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                    End If
                                End If
                            End If
                        End If

                    Else
                        tabItem.TabPages(1).ImageIndex = -1
                    End If
                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))
                    If mbolRequiredMandatory = True Then
                        tabItem.TabPages(2).ImageIndex = 0
                        mobjCurrentItem = Item071.PermitCurrentItem
                    Else
                        tabItem.TabPages(2).ImageIndex = -1
                        mobjCurrentItem = Item071.PermitCurrentItem
                    End If
                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))
                    If ItemList1.CheckItemQuantity_ItemList = True Then mbolRequiredMandatory = True
                    If ItemList1.Check_ItemAlcoholPercent = True Then
                        mbolRequiredMandatory = True
                    End If
                    If mbolRequiredMandatory = True Then
                        tabItem.TabPages(3).ImageIndex = 0
                        mobjCurrentItem = Item051.PermitCurrentItem
                    Else
                        tabItem.TabPages(3).ImageIndex = -1
                        mobjCurrentItem = Item051.PermitCurrentItem
                    End If
                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))
                    If ItemList1.CheckCIFFOBAmount_ItemList = True Then
                        mbolRequiredMandatory = True
                    End If
                    If mbolRequiredMandatory = True Then
                        tabItem.TabPages(4).ImageIndex = 0
                        mobjCurrentItem = Item06C1.PermitCurrentItem
                    Else
                        tabItem.TabPages(4).ImageIndex = -1
                        mobjCurrentItem = Item06C1.PermitCurrentItem
                    End If
                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                    If mobjHeader.WithCOIndicator = True Then
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(5))
                        If mobjOutwardUpdate.Outward.Items(i).ItemCertificate.ItemDescriptions.Count = 0 Then
                            mbolRequiredMandatory = True
                        ElseIf mobjOutwardUpdate.Outward.Items(i).ItemCertificate.ItemDescriptions(0).Description1 Is Nothing OrElse _
                        mobjOutwardUpdate.Outward.Items(i).ItemCertificate.ItemDescriptions(0).Description1.Length = 0 Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory = True Then
                            tabItem.TabPages(5).ImageIndex = 0
                            mobjCurrentItem = Item101.PermitCurrentItem
                        Else
                            tabItem.TabPages(5).ImageIndex = -1
                            mobjCurrentItem = Item101.PermitCurrentItem
                        End If
                    End If
                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                    ' As with the party tab, the item tab is only ever set to incomplete here and
                    ' never cleared.
                    If (tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 _
                    And tabItem.TabPages(2).ImageIndex = -1 And tabItem.TabPages(3).ImageIndex = -1 _
                    And tabItem.TabPages(4).ImageIndex = -1 _
                    And tabItem.TabPages(5).ImageIndex = -1 _
                    And tabOutwardUpdate.TabPages(7).ImageIndex = -1) Then

                    Else : tabOutwardUpdate.TabPages(7).ImageIndex = 0
                    End If
                Next i
            Else
                tabOutwardUpdate.TabPages(7).ImageIndex = 0
            End If

            SummaryInitialize(mobjOutwardUpdate.Outward.Summary, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.HeaderRemarks, mobjOutwardUpdate.Outward.Items, mobjOutwardUpdate.Outward.Transports, mobjOutwardUpdate.Outward.Cargo)
            mbolRequiredMandatory = RequiredMandatory(tabOutwardUpdate.TabPages(8))
            If mbolRequiredMandatory = True Then
                tabOutwardUpdate.TabPages(8).ImageIndex = 0
            Else
                tabOutwardUpdate.TabPages(8).ImageIndex = -1
            End If
            mbolRequiredMandatory = False
            If tabOutwardUpdate.TabPages(0).ImageIndex = -1 And tabOutwardUpdate.TabPages(1).ImageIndex = -1 _
                And tabOutwardUpdate.TabPages(2).ImageIndex = -1 And tabOutwardUpdate.TabPages(3).ImageIndex = -1 _
                And tabOutwardUpdate.TabPages(4).ImageIndex = -1 And tabOutwardUpdate.TabPages(5).ImageIndex = -1 _
                And tabOutwardUpdate.TabPages(6).ImageIndex = -1 And tabOutwardUpdate.TabPages(7).ImageIndex = -1 _
                And tabOutwardUpdate.TabPages(8).ImageIndex = -1 Then
                ' "C" gives the "Saved Successful" message on save. "I" gives "Partial Saved
                ' Successful".
                mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "C"
            Else
                mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "I"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            bsItems = Nothing
            objItems = Nothing
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs)
        Dim strChgTo As String = CStr(sender)
        Dim strChild As String = ""
        Dim strAction As String = ""
        Dim bolNewState As Boolean = False
        Try
            If Len(Trim(strChgTo)) > 0 Then
                ' sender carries a "Child=Action" string. InStr is 1-based, so its result is the
                ' index just past "=". For "SaveItem=Enable", InStr returns 9, giving action
                ' "Enable" and child "SaveItem". A string without "=" makes Substring(0, -1)
                ' throw, and that is caught and logged below.
                strAction = strChgTo.Substring(InStr(1, strChgTo, "="))
                strChild = strChgTo.Substring(0, InStr(1, strChgTo, "=") - 1)
            End If
            ' An empty or blank sender leaves strChild empty, so nothing changes.
            Select Case strChild
                Case "SaveItem"
                    ' Any action other than "Enable" leaves bolNewState False, so the Save menu
                    ' item is disabled.
                    Select Case strAction
                        Case "Enable"
                            bolNewState = True
                        Case "Disable"
                            bolNewState = False
                    End Select
                    ChangeState_MenuItem("&Save", bolNewState)
            End Select
            strAction = Nothing
            strChild = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            ' The exception is written to the event log only for administrators, but ErrorDatabase
            ' records it for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        Finally
            bolNewState = False
        End Try
    End Sub

    Private Sub tabInvoice_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
    End Sub

    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Check_OutwardUpdate_CompleteIndicator()
        ' A declaration that is not flagged as ready is always saved as partial ("I"), even when
        ' every tab passed the completeness check.
        If mobjOutwardUpdate.Outward.Header.DeclarationIndicator = False Then
            mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus = "I"
        End If
        ' Only "New" inserts and only "Edit" updates. Any other record type saves nothing and
        ' reports failure, but the form still closes.
        Select Case mstrRecordType
            Case "New"
                mobjOutwardUpdate.Save()
                Select Case mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case "Edit"
                mobjOutwardUpdate.Update()
                Select Case mobjOutwardUpdate.Outward.TradeNetMessage.MessageStatus
                    Case "I"
                        MessageBox.Show("Partial Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case "C"
                        MessageBox.Show("Saved Successful   " & mobjOutwardUpdate.Outward.TradeNetMessage.JobNumber & "/" & mobjOutwardUpdate.Outward.TradeNetMessage.MessageType & ".", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
            Case Else
                MessageBox.Show("Saved Un-successful.", "Outward Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
        ' The per-job invalid HS code file is removed after every save attempt, whether it
        ' succeeded or not.
        If IO.File.Exists(CalnoRixRegReader.getSystemDirectory & mobjOutwardUpdate.Outward.Header.JobNumber & "-objInvalidHSCode.dat") Then
            IO.File.Delete(CalnoRixRegReader.getSystemDirectory & mobjOutwardUpdate.Outward.Header.JobNumber & "-objInvalidHSCode.dat")
        End If
        Me.Cursor = Cursors.Default
        ' mbolSaved must be set before Close, or FormClosing would ask again whether to save a
        ' record that has just been saved.
        mbolSaved = True
        MyBase.Close()
        FlushMemory()
    End Sub

    ''' <summary>
    ''' Answering Yes sets DeclarationIndicator first so the save takes its status from the
    ''' completeness check rather than being forced to partial. The save then calls Close again from
    ''' inside this handler, but mbolSaved is already True, so the prompt is not shown twice. No
    ''' closes without saving and deletes the per-job HS code file. Cancel keeps that file and
    ''' keeps the form open.
    ''' </summary>
    Private Sub frmOutwardUpdate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If mbolSaved = False Then
            Dim result As DialogResult = MessageBox.Show("Do you want to SAVE your declaration before you exit?", "Outward Update - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                e.Cancel = False
                mobjOutwardUpdate.Outward.Header.DeclarationIndicator = True
                tsbtnSave_Click(tsbtnSave, System.EventArgs.Empty)
            ElseIf result = DialogResult.No Then
                If IO.File.Exists(CalnoRixRegReader.getSystemDirectory & mobjOutwardUpdate.Outward.Header.JobNumber & "-objInvalidHSCode.dat") Then
                    IO.File.Delete(CalnoRixRegReader.getSystemDirectory & mobjOutwardUpdate.Outward.Header.JobNumber & "-objInvalidHSCode.dat")
                End If
            ElseIf result = DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmBWClose(ByVal sender As System.Object, ByVal e As EventArgs)
        bolfrmBWClosed = True
    End Sub

    Private Sub HSCodeOnlineSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Opens at most one search browser at a time. The flag is set again when that browser
            ' is disposed.
            If bolfrmBWClosed = True Then
                Dim frmBCList As New frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA")
                frmBCList.Show()
                bolfrmBWClosed = False
                AddHandler frmBCList.Disposed, AddressOf frmBWClose
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at frmOutwardUpdate-HSCodeOnlineSearchToolStripMenuItem_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
