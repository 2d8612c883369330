' Holds a list of transhipment movement updates read through the DC.TranshipmentMovementUpdateDC
' data-access object. The constructor overloads differ only in their filter arguments, and each
' one hands its arguments to the matching private Load. Each Load fetches a DataSet, turns every
' row of its first table into an item seeded from four key columns, has that item load its own
' full record, and appends it. Some overloads also filter by update indicator or advance a
' ToolStripProgressBar. After loading, callers can look items up by a combined lowercase key, copy
' out one item's header, or sort by job number in descending order.
Imports System.ComponentModel
Imports TradEConnect.Comms
Imports TradEConnectUC
Imports QuareVel.Shared
Imports QuareVel.Shared.Enums

''' <summary>
''' Inheriting List(Of T) gives callers Add, Clear, Sort and indexing directly. Items keep the row
''' order of the DataSet, and nothing here rejects rows with the same key, so duplicates stay in the
''' list.
''' </summary>
Public Class TranshipmentMovementUpdates
    Inherits List(Of TranshipmentMovementUpdate)


    ''' <summary>
    ''' Loads by CR number, user and message type. When blnLoad is False, every constructor leaves
    ''' the list empty and ignores its other arguments, so the caller can fill it later through
    ''' Refresh or Add.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Call Load(strCRNumber, strUserID, strMessageType)
        End If

    End Sub

    ''' <summary>
    ''' Same keys as the first constructor, plus a message status that is passed on to the
    ''' data-access query.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Call Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If

    End Sub

    ''' <summary>
    ''' Adds an update indicator on top of the status. That Load overload applies the indicator to
    ''' the loaded items rather than sending it to the query.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Call Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus)
        End If

    End Sub


    ''' <summary>
    ''' Date-ranged and indicator-filtered load that reports progress. The bar must not be Nothing,
    ''' because Load sets its Maximum before reading any row.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef ObjProgressbar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Call Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, dteDateTo, ObjProgressbar)
        End If

    End Sub

    ''' <summary>
    ''' Date-ranged load with no indicator or status filter; it also drives the progress bar.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Call Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If

    End Sub

    ''' <summary>
    ''' Unfiltered load. If the query returns no rows, the list simply stays as it was.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Dim odrTranshipmentMovementUpdate As DataRow
        Dim odsTranshipmentMovementUpdate As DataSet
        Dim oTranshipmentMovementUpdateDC As Interfaces.ITranshipmentMovementUpdate
        Dim oTranshipmentMovementUpdate As TranshipmentMovementUpdate

        Try

            oTranshipmentMovementUpdateDC = New DC.TranshipmentMovementUpdateDC
            ' The DC object is used only for this one query and then dropped. Tables(0) below
            ' assumes the returned DataSet holds at least one table.
            odsTranshipmentMovementUpdate = oTranshipmentMovementUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            oTranshipmentMovementUpdateDC = Nothing

            For Each odrTranshipmentMovementUpdate In odsTranshipmentMovementUpdate.Tables(0).Rows

                ' Convert.ToString turns a DBNull column into an empty string, so Trim never runs
                ' on Nothing for a null key column. The constructor receives only the four trimmed
                ' keys.
                oTranshipmentMovementUpdate = New TranshipmentMovementUpdate(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                ' LoadRecord is called with the same trimmed keys to fill in the rest of the item.
                ' Every row therefore costs one further call after the list query: for example, 50
                ' rows means 1 list query plus 50 LoadRecord calls.
                oTranshipmentMovementUpdate.LoadRecord(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, _
                                        Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                Add(oTranshipmentMovementUpdate)

            Next odrTranshipmentMovementUpdate

            odsTranshipmentMovementUpdate = Nothing

        Catch ex As Exception
            ' Items are added row by row, so an exception part way through leaves the list holding
            ' every item added before the failing row. The exception still reaches the caller.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same as the unfiltered load, except the message status is passed to LoadRecords as a fourth
    ''' argument.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)

        Dim odrTranshipmentMovementUpdate As DataRow
        Dim odsTranshipmentMovementUpdate As DataSet
        Dim oTranshipmentMovementUpdateDC As Interfaces.ITranshipmentMovementUpdate
        Dim oTranshipmentMovementUpdate As TranshipmentMovementUpdate

        Try

            oTranshipmentMovementUpdateDC = New DC.TranshipmentMovementUpdateDC
            odsTranshipmentMovementUpdate = oTranshipmentMovementUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            oTranshipmentMovementUpdateDC = Nothing

            For Each odrTranshipmentMovementUpdate In odsTranshipmentMovementUpdate.Tables(0).Rows

                oTranshipmentMovementUpdate = New TranshipmentMovementUpdate(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                oTranshipmentMovementUpdate.LoadRecord(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, _
                                        Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                Add(oTranshipmentMovementUpdate)

            Next odrTranshipmentMovementUpdate

            odsTranshipmentMovementUpdate = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' strUpdateIndicator is not passed to LoadRecords. The query runs on the status alone, and the
    ''' indicator is checked against each fully loaded item at the If below.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String)

        Dim odrTranshipmentMovementUpdate As DataRow
        Dim odsTranshipmentMovementUpdate As DataSet
        Dim oTranshipmentMovementUpdateDC As Interfaces.ITranshipmentMovementUpdate
        Dim oTranshipmentMovementUpdate As TranshipmentMovementUpdate

        Try

            oTranshipmentMovementUpdateDC = New DC.TranshipmentMovementUpdateDC
            odsTranshipmentMovementUpdate = oTranshipmentMovementUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            oTranshipmentMovementUpdateDC = Nothing

            For Each odrTranshipmentMovementUpdate In odsTranshipmentMovementUpdate.Tables(0).Rows

                oTranshipmentMovementUpdate = New TranshipmentMovementUpdate(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                oTranshipmentMovementUpdate.LoadRecord(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, _
                                        Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                ' The check runs only after LoadRecord, so rejected rows still cost a record load.
                ' Example: rows with codes "A", "B", "A" and strUpdateIndicator "A" give three
                ' LoadRecord calls but only two added items.
                If oTranshipmentMovementUpdate.TranshipmentMovementUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    Add(oTranshipmentMovementUpdate)
                End If

            Next odrTranshipmentMovementUpdate

            odsTranshipmentMovementUpdate = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Sends every filter, including the indicator and both dates, to the query, and then applies
    ''' the indicator again to the loaded items.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)

        Dim odrTranshipmentMovementUpdate As DataRow
        Dim odsTranshipmentMovementUpdate As DataSet
        Dim oTranshipmentMovementUpdateDC As Interfaces.ITranshipmentMovementUpdate
        Dim oTranshipmentMovementUpdate As TranshipmentMovementUpdate

        Try

            oTranshipmentMovementUpdateDC = New DC.TranshipmentMovementUpdateDC
            odsTranshipmentMovementUpdate = oTranshipmentMovementUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, dteDateTo)
            oTranshipmentMovementUpdateDC = Nothing

            ' Maximum is set to the row count before any item is built. The bar's Value is not
            ' reset here, so it keeps whatever value the caller left it at.
            objProgressBar.Maximum = odsTranshipmentMovementUpdate.Tables(0).Rows.Count

            For Each odrTranshipmentMovementUpdate In odsTranshipmentMovementUpdate.Tables(0).Rows

                oTranshipmentMovementUpdate = New TranshipmentMovementUpdate(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                oTranshipmentMovementUpdate.LoadRecord(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, _
                                        Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                ' Same in-memory indicator check as the non-date overload, applied after
                ' LoadRecord.
                If oTranshipmentMovementUpdate.TranshipmentMovementUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    Add(oTranshipmentMovementUpdate)
                End If

                ' PerformStep runs for every row, kept or dropped. With Step 1 and Value starting
                ' at 0, the bar therefore reaches Maximum even when most rows are filtered out;
                ' for example, 40 rows with 12 kept leaves the bar at 40 of 40 and the list at 12.
                objProgressBar.PerformStep()

            Next odrTranshipmentMovementUpdate

            odsTranshipmentMovementUpdate = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Uses LoadAllRecords, which takes the date range but no status or indicator, and adds every
    ''' returned row.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)

        Dim odrTranshipmentMovementUpdate As DataRow
        Dim odsTranshipmentMovementUpdate As DataSet
        Dim oTranshipmentMovementUpdateDC As Interfaces.ITranshipmentMovementUpdate
        Dim oTranshipmentMovementUpdate As TranshipmentMovementUpdate

        Try

            oTranshipmentMovementUpdateDC = New DC.TranshipmentMovementUpdateDC
            odsTranshipmentMovementUpdate = oTranshipmentMovementUpdateDC.LoadAllRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            oTranshipmentMovementUpdateDC = Nothing

            ' Maximum equals the row count and every row is added and stepped. With Step 1 and
            ' Value starting at 0, the bar ends at Maximum, just as the number of items added
            ' equals the row count.
            objProgressBar.Maximum = odsTranshipmentMovementUpdate.Tables(0).Rows.Count

            For Each odrTranshipmentMovementUpdate In odsTranshipmentMovementUpdate.Tables(0).Rows

                oTranshipmentMovementUpdate = New TranshipmentMovementUpdate(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                oTranshipmentMovementUpdate.LoadRecord(Convert.ToString(odrTranshipmentMovementUpdate.Item("Job_Number")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("CR_Number")).Trim, _
                                        Convert.ToString(odrTranshipmentMovementUpdate.Item("User_ID")).Trim, Convert.ToString(odrTranshipmentMovementUpdate.Item("Message_Type")).Trim)

                Add(oTranshipmentMovementUpdate)
                objProgressBar.PerformStep()

            Next odrTranshipmentMovementUpdate

            odsTranshipmentMovementUpdate = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Clear runs first so the reload replaces the list instead of appending to it. The reload
    ''' always uses the three-argument query, so any status, indicator or date filter given to
    ''' another constructor is not applied again.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Clear()
        Call Load(strCRNumber, strUserID, strMessageType)

    End Sub
#Region "Search List"
    ''' <summary>
    ''' Returns True unconditionally.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns True unconditionally.
    ''' </summary>
    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Linear scan that returns the index of the first item whose lowercased JobNumber, CRNumber,
    ''' UserID and MessageType, joined with no separator, equal the lowercased key; it returns -1
    ''' when nothing matches. prop is not used. Example: the header "J1", "CR9", "U1", "ZM" matches
    ''' the key "j1cr9u1zm" or "J1CR9U1ZM".
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intLC As Integer
        Try
            Do While intLC < Count

                ' The key is cast to String. A key of Nothing makes ToLower throw, and a
                ' non-string key fails the cast.
                If (Me.Item(intLC).TranshipmentMovement.Header.JobNumber.ToLower &
                    Me.Item(intLC).TranshipmentMovement.Header.CRNumber.ToLower &
                    Me.Item(intLC).TranshipmentMovement.Header.UserID.ToLower &
                    Me.Item(intLC).TranshipmentMovement.Header.MessageType.ToLower) = CType(key, String).ToLower Then
                    Return intLC
                End If

                intLC += 1
            Loop
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Uses the same combined lowercase key as FindCore. It never returns Nothing: with no match,
    ''' the caller gets the freshly constructed empty item.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As TranshipmentMovementUpdate

        Dim oTranshipmentMovementUpdate As New TranshipmentMovementUpdate

        Try

            ' Stops at the first match in list order, so when keys repeat, later items are never
            ' copied.
            For Each oTranshipmentMovementUpdateTemp As TranshipmentMovementUpdate In Me

                If (oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.JobNumber.ToLower &
                    oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CRNumber.ToLower &
                    oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.UserID.ToLower &
                    oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.MessageType.ToLower) = CType(key, String).ToLower Then

                    ' Only header fields are copied, one by one, into the new item. JobNumber,
                    ' CRNumber and UserID are trimmed, while every other field is copied as is.
                    ' Anything not listed here keeps whatever the parameterless constructor gave
                    ' it.
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.JobNumber = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.JobNumber.Trim
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CRNumber = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CRNumber.Trim
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.UserID = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.UserID.Trim
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.MessageReference = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.MessageReference
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.UCRID = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.UCRID
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.UCRDate = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.UCRDate
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.UCRSequence = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.UCRSequence
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.DeclarantID = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.DeclarantID
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.IssuingAuthorityID = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.IssuingAuthorityID
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.MessageType = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.MessageType
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.DeclarationType = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.DeclarationType
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.ApplicationType = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.ApplicationType
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.DeclarationIndicator = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.DeclarationIndicator
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.PreviousPermitNumber = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.PreviousPermitNumber
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CertificateAdditionalInformation1 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CertificateAdditionalInformation1
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CertificateAdditionalInformation2 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CertificateAdditionalInformation2
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CertificateAdditionalInformation3 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CertificateAdditionalInformation3
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CertificateAdditionalInformation4 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CertificateAdditionalInformation4
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CertificateAdditionalInformation5 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CertificateAdditionalInformation5
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.AdditionalRecipientID1 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.AdditionalRecipientID1
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.AdditionalRecipientID2 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.AdditionalRecipientID2
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.AdditionalRecipientID3 = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.AdditionalRecipientID3
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.BankerGuaranteeCode = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.BankerGuaranteeCode
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CancellationReasonCode = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CancellationReasonCode
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.StrategicGoodsIndicator = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.StrategicGoodsIndicator
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.SeastoreGoodsIndicator = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.SeastoreGoodsIndicator
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.WithCOIndicator = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.WithCOIndicator
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.CompleteIndicator = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.CompleteIndicator
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.TaskID = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.TaskID
                    oTranshipmentMovementUpdate.TranshipmentMovement.Header.TimeStamp = oTranshipmentMovementUpdateTemp.TranshipmentMovement.Header.TimeStamp

                    ' Leaving the loop here keeps the first match's values, so a later match with
                    ' the same key cannot overwrite them.
                    Exit For

                End If

            Next

            ' Returns a separate object from the stored one.
            Return oTranshipmentMovementUpdate

        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region


#Region "Sorting"

    'this sort call should be in a databinding event instead
    Public Sub DoSort()
        ' Sorts in ascending order by HeaderJobNumber, then reverses the list to give descending
        ' order. The comparison is string-based, not numeric: "J10", "J2", "J9" sort in that
        ' order, then reverse to "J9", "J2", "J10".
        Sort(AddressOf SortTranshipmentMovementUpdate)
        ' List.Sort is not stable, so items that share a job number end up in no guaranteed
        ' relative order after the reverse.
        Reverse()
    End Sub

    ''' <summary>
    ''' Comparison delegate for List.Sort. It places Nothing items before any real item, so after
    ''' DoSort's Reverse they end up last.
    ''' </summary>
    Private Function SortTranshipmentMovementUpdate(ByVal firstTranshipmentMovementUpdate As TranshipmentMovementUpdate, ByVal secondTranshipmentMovementUpdate As TranshipmentMovementUpdate) As Integer

        If firstTranshipmentMovementUpdate Is Nothing Then
            If secondTranshipmentMovementUpdate Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondTranshipmentMovementUpdate Is Nothing Then
                Return 1
            Else
                ' String CompareTo uses the current culture's ordering, so the sort order can
                ' depend on the machine's culture settings.
                Return firstTranshipmentMovementUpdate.HeaderJobNumber.CompareTo(secondTranshipmentMovementUpdate.HeaderJobNumber)
            End If
        End If

    End Function
#End Region

End Class
