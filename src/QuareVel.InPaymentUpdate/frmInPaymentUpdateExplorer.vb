' Loads the in-payment update list picked in a tree view for the user's chosen date range and
' binds it to one shared BindingSource on the explorer form. tviewInpaymentUpdate_Select first
' records the picked node. It then rejects a missing, one-sided or reversed date range with a
' message box and returns before anything is loaded. For a recognised node it builds a
' UC.InPaymentUpdates collection into the field kept for that node and sorts it. It then attaches
' the collection to mbsInPaymentUpdates, updates the match-count and empty-result labels, and
' calls New_Load_List_Choices last. The date fields, the per-node collection fields and the
' binding source are form-level state that this method reads and replaces, so mdteDateFrom and
' mdteDateTo must hold the user's range before it is called.
Imports QuareVel.Business.Rules
Imports QuareVel.UC
Imports CalnoRix
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports CalnoRix.Windows.Control
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel.Others
Imports UC = QuareVel.UC

Partial Public Class frmInPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

#Region "Display InPaymentUpdates"

    ''' <summary>
    ''' Takes the text of the selected tree node, and that text alone picks the branch below, so it
    ''' must match a Case label exactly, for example "AMR - Completed". mstrCurrentNode is updated
    ''' before any validation, so it already names the new node even when a date check exits early
    ''' and nothing is reloaded.
    ''' </summary>
    Public Sub tviewInpaymentUpdate_Select(ByVal tvSelectedText As String)
        ' Date Issued From and To
        mstrCurrentNode = tvSelectedText

        ' CalnoRixConstant.MinDate marks a date the user has not set. The two one-sided cases are
        ' rejected here and in the next check, before the ordering check runs.
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            ' Returning here leaves the previously bound list, the count label and the Duplicate
            ' menu exactly as they were; only mstrCurrentNode has moved to the new node.
            MessageBox.Show("Please select 'Date To'.", "In-PaymentUpdate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            ' Mirror of the check above for a To date set while From is still at MinDate.
            MessageBox.Show("Please select 'Date From'.", "In-PaymentUpdate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' This runs only after both one-sided cases are ruled out. If it came first, a From date
        ' set with To still at MinDate would give To < From, and the user would see this ordering
        ' message instead of being asked for 'Date To'. Equal dates pass, so a single-day range is
        ' accepted.
        If mdteDateTo < mdteDateFrom Then
            ' Example: From on the 10th and To on the 5th of the same month stops here, and
            ' nothing is queried.
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In-PaymentUpdate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' When both dates are at MinDate they are equal, so they pass the ordering check above.
        ' This test catches that case so an unset range never reaches a constructor call.
        If mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In-PaymentUpdate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Each coded label has the form "<code> - <state>". The code becomes the fourth
        ' constructor argument, and the state becomes one letter: Partly Completed gives "I",
        ' Completed gives "C" and Sent gives "S". Node text that matches no label falls through
        ' with nothing reloaded, leaving the menu, labels and binding as they were.
        Select Case tvSelectedText
            ' This is the first of eighteen coded branches. All of them follow the same steps and
            ' differ only in the code, the state letter, the field that receives the collection
            ' and whether Duplicate is enabled.
            Case "AME - Partly Completed"
                ' Duplicate is enabled for every Partly Completed and Completed list and disabled
                ' for every Sent list. The IPTUPD branch never touches it, so there it keeps
                ' whatever the last coded branch set.
                mnuDuplicate.Enabled = True

                ' The same progress bar control is handed to the constructor below. It is shown
                ' and reset to 0 with a step of 1 first, so each load starts it from zero rather
                ' than from the value the previous load left.
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' Builds a fresh collection from the status-bar CR number and user ID, the fixed
                ' "IPTUPD" group, code "AME", state "I" and the validated date range. The result
                ' replaces whatever this field held from an earlier selection, while the fields
                ' for other nodes keep their last collection.
                mobjAMEPartlyCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "AME", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                ' Sorting happens before the collection is attached to the binding source, so the
                ' source receives it already ordered.
                mobjAMEPartlyCompletedInPaymentUpdates.DoSort()
                ' The bar is hidden only after building and sorting finish, so it is visible just
                ' while this branch is loading.
                ToolStripProgressBar1.Visible = False

                ' The binding source is created on the first load that gets this far and is reused
                ' afterwards, so anything bound to it keeps the same object across selections.
                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    ' On a reused source the previous collection is detached first, so the source
                    ' is briefly empty before the new collection is attached below.
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                ' Each branch attaches its own field here, so after this line the binding source
                ' always points at the collection for the node just selected.
                mbsInPaymentUpdates.DataSource = mobjAMEPartlyCompletedInPaymentUpdates
                ' The count shown is read from the collection itself. With three rows the label
                ' reads "There were 3 record(s) found.", and with none it reads 0 and the notice
                ' below appears.
                lblTotalMatch.Text = "There were " & mobjAMEPartlyCompletedInPaymentUpdates.Count & " record(s) found."
                ' A count of zero shows lblSearchResultInfo and any other count hides it, so a
                ' notice left over from an earlier empty search is cleared.
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                ' Called last, after the binding source, count label and notice are all updated,
                ' so it runs against the newly attached list.
                New_Load_List_Choices()
            ' Same steps as the branch above, but with state "C"; Duplicate stays enabled.
            Case "AME - Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' The result lands in mobjAMECompletedInPaymentUpdates, so the AME
                ' partly-completed collection loaded earlier is left untouched.
                mobjAMECompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "AME", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMECompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjAMECompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMECompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' Sent lists pass state "S" and are the only coded lists that turn Duplicate off.
            Case "AME - Sent"
                mnuDuplicate.Enabled = False

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' For node "AME - Sent" this call receives "AME" and "S", and the result replaces
                ' mobjAMESentInPaymentUpdates.
                mobjAMESentInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "AME", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMESentInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjAMESentInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMESentInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' The AMR branches repeat the AME steps with code "AMR" and their own three fields.
            Case "AMR - Partly Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' AMR with state "I"; the previous contents of
                ' mobjAMRPartlyCompletedInPaymentUpdates are replaced.
                mobjAMRPartlyCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "AMR", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMRPartlyCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjAMRPartlyCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMRPartlyCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "AMR - Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' AMR with state "C" goes into mobjAMRCompletedInPaymentUpdates.
                mobjAMRCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "AMR", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMRCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjAMRCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMRCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "AMR - Sent"
                ' Off for AMR Sent, as for every Sent list.
                mnuDuplicate.Enabled = False

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' AMR with state "S" goes into mobjAMRSentInPaymentUpdates.
                mobjAMRSentInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "AMR", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMRSentInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjAMRSentInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMRSentInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' The CNL branches use code "CNL" with the same I, C and S mapping.
            Case "CNL - Partly Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' CNL with state "I" goes into mobjCNLPartlyCompletedInPaymentUpdates.
                mobjCNLPartlyCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "CNL", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjCNLPartlyCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjCNLPartlyCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjCNLPartlyCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "CNL - Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' CNL with state "C" goes into mobjCNLCompletedInPaymentUpdates.
                mobjCNLCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "CNL", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjCNLCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjCNLCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjCNLCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "CNL - Sent"
                mnuDuplicate.Enabled = False

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' Traced for node "CNL - Sent": Duplicate has just been disabled, this call gets
                ' "CNL" and "S", and the sorted result is bound and counted exactly as in the
                ' branches above.
                mobjCNLSentInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "CNL", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjCNLSentInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjCNLSentInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjCNLSentInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' The FRF branches use code "FRF".
            Case "FRF - Partly Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' FRF with state "I" goes into mobjFRFPartlyCompletedInPaymentUpdates.
                mobjFRFPartlyCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "FRF", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjFRFPartlyCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjFRFPartlyCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjFRFPartlyCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "FRF - Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' FRF with state "C" goes into mobjFRFCompletedInPaymentUpdates.
                mobjFRFCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "FRF", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjFRFCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjFRFCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjFRFCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "FRF - Sent"
                mnuDuplicate.Enabled = False

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' FRF with state "S" goes into mobjFRFSentInPaymentUpdates; Duplicate was disabled
                ' just above.
                mobjFRFSentInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "FRF", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjFRFSentInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjFRFSentInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjFRFSentInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' The PRG branches use code "PRG".
            Case "PRG - Partly Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' PRG with state "I" goes into mobjPRGPartlyCompletedInPaymentUpdates.
                mobjPRGPartlyCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "PRG", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjPRGPartlyCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjPRGPartlyCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjPRGPartlyCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "PRG - Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' PRG with state "C" goes into mobjPRGCompletedInPaymentUpdates.
                mobjPRGCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "PRG", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjPRGCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjPRGCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjPRGCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "PRG - Sent"
                mnuDuplicate.Enabled = False

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' PRG with state "S" goes into mobjPRGSentInPaymentUpdates.
                mobjPRGSentInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "PRG", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjPRGSentInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjPRGSentInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjPRGSentInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' The PRS branches are the last coded group and use code "PRS".
            Case "PRS - Partly Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' PRS with state "I" goes into mobjPRSPartlyCompletedInPaymentUpdates.
                mobjPRSPartlyCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "PRS", "I", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjPRSPartlyCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjPRSPartlyCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjPRSPartlyCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "PRS - Completed"
                mnuDuplicate.Enabled = True

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' PRS with state "C" goes into mobjPRSCompletedInPaymentUpdates.
                mobjPRSCompletedInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "PRS", "C", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjPRSCompletedInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjPRSCompletedInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjPRSCompletedInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            Case "PRS - Sent"
                mnuDuplicate.Enabled = False

                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' PRS with state "S" goes into mobjPRSSentInPaymentUpdates.
                mobjPRSSentInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "PRS", "S", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjPRSSentInPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjPRSSentInPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjPRSSentInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()
            ' The group node itself is handled differently from the coded branches. It does not
            ' show, reset or hide the progress bar, although it still passes the bar to the
            ' constructor, and it leaves the Duplicate menu as the previous selection set it.
            Case "IPTUPD"
                ' Uses the shorter constructor, which takes no code or state letter, and stores
                ' the result in mobjAMEAllInPaymentUpdates, replacing the previous collection held
                ' there.
                mobjAMEAllInPaymentUpdates = New UC.InPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMEAllInPaymentUpdates.DoSort()

                If mbsInPaymentUpdates Is Nothing Then
                    mbsInPaymentUpdates = New BindingSource
                Else
                    mbsInPaymentUpdates.DataSource = Nothing
                End If

                mbsInPaymentUpdates.DataSource = mobjAMEAllInPaymentUpdates
                ' Here the total is read from the binding source after the new collection is
                ' attached, rather than from the collection as the coded branches do.
                lblTotalMatch.Text = "There were " & mbsInPaymentUpdates.Count & " record(s) found."
                If mbsInPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                ' Called last, after the labels are set, as in every other branch.
                New_Load_List_Choices()

        End Select

    End Sub

#End Region

End Class
