' Holds a list of non-payment update records read from the data layer, filled by whichever Load
' overload the chosen constructor calls. Each Load asks a DC.InNonPaymentUpdateDC object, through
' the IInNonPaymentUpdate interface, for a DataSet. For every row of its first table it builds an
' InNonPaymentUpdate from the trimmed Job_Number, CR_Number, User_ID and Message_Type columns and
' has that item load its full record. Some overloads keep only items whose UpdateIndicatorCode
' equals the requested indicator, and the date-range overloads step a toolbar progress bar once
' per row. Lookups match items on a lowercase key joined from job number, CR number, user ID and
' message type, and DoSort orders the list by job number from highest to lowest.
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Enumerations

''' <summary>
''' Being a List, the collection is its own storage: the Load overloads append with Add, Refresh
''' empties it with Clear, and DoSort reorders it in place.
''' </summary>
Public Class InNonPaymentUpdates
    Inherits List(Of InNonPaymentUpdate)

#Region "Constructor"
    ''' <summary>
    ''' Passing False for blnLoad leaves the list empty, so the caller can fill it later, for
    ''' example through Refresh.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    ''' <summary>
    ''' Also filters by message status, which is handed straight to the data layer.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' Takes an update indicator on top of the status, but the matching Load applies that indicator
    ''' in memory rather than in the query.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' Date-range form with progress reporting: the bar's Maximum is reset to the row count before
    ''' any row is read.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' Date-range form without status or indicator; its Load calls LoadAllRecords rather than
    ''' LoadRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Keeps every row the data layer returns for the CR number, user and message type.
    ''' Convert.ToString turns a DBNull key column into an empty string, so such a row still yields
    ''' an item, keyed by empty text.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objRow As System.Data.DataRow
            Dim objDataSet As System.Data.DataSet
            Dim objInNonPaymentUpdateDC As IInNonPaymentUpdate
            Dim objInNonPaymentUpdate As InNonPaymentUpdate

            objInNonPaymentUpdateDC = New DC.InNonPaymentUpdateDC
            objDataSet = objInNonPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            objInNonPaymentUpdateDC = Nothing

            ' Only the first table of the DataSet is read, and an empty table leaves the list
            ' unchanged.
            For Each objRow In objDataSet.Tables(0).Rows
                ' Each key column is trimmed before use, so surrounding spaces stored in the
                ' columns don't reach the item.
                objInNonPaymentUpdate = New InNonPaymentUpdate(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                ' The constructor only sets the keys; LoadRecord fills the rest of the item,
                ' including the UpdateIndicatorCode that other overloads filter on.
                objInNonPaymentUpdate.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)

                Add(objInNonPaymentUpdate)
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the three-key load, but the query is also narrowed by message status; every returned
    ''' row is kept.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Try
            Dim objRow As System.Data.DataRow
            Dim objDataSet As System.Data.DataSet
            Dim objInNonPaymentUpdateDC As IInNonPaymentUpdate
            Dim objInNonPaymentUpdate As InNonPaymentUpdate

            objInNonPaymentUpdateDC = New DC.InNonPaymentUpdateDC
            objDataSet = objInNonPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objInNonPaymentUpdateDC = Nothing

            For Each objRow In objDataSet.Tables(0).Rows
                objInNonPaymentUpdate = New InNonPaymentUpdate(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                objInNonPaymentUpdate.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)

                Add(objInNonPaymentUpdate)
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String)
        Try
            Dim objRow As System.Data.DataRow
            Dim objDataSet As System.Data.DataSet
            Dim objInNonPaymentUpdateDC As IInNonPaymentUpdate
            Dim objInNonPaymentUpdate As InNonPaymentUpdate

            objInNonPaymentUpdateDC = New DC.InNonPaymentUpdateDC
            ' Only the status goes to the data layer here; strUpdateIndicator is applied
            ' afterwards, item by item.
            objDataSet = objInNonPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objInNonPaymentUpdateDC = Nothing

            For Each objRow In objDataSet.Tables(0).Rows
                objInNonPaymentUpdate = New InNonPaymentUpdate(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                objInNonPaymentUpdate.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)

                ' Keeps an item only when its loaded UpdateIndicatorCode equals strUpdateIndicator
                ' under the = string comparison. For example, with indicator "A", rows whose code
                ' is "B" are still read and loaded but then dropped, so Count can end up smaller
                ' than the row count.
                If objInNonPaymentUpdate.InNonPaymentUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    Add(objInNonPaymentUpdate)
                End If
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Here the indicator goes to the data layer together with the status and the date range, and
    ''' the same equality test is applied again to each loaded item.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Try
            Dim objRow As System.Data.DataRow
            Dim objDataSet As System.Data.DataSet
            Dim objInNonPaymentUpdateDC As IInNonPaymentUpdate
            Dim objInNonPaymentUpdate As InNonPaymentUpdate

            objInNonPaymentUpdateDC = New DC.InNonPaymentUpdateDC
            objDataSet = objInNonPaymentUpdateDC.LoadRecords(strCRNumber, strUserID, strMessageType, strUpdateIndicator, strMessageStatus, dteDateFrom, dteDateTo)
            objInNonPaymentUpdateDC = Nothing

            ' Maximum is the full row count, not the number of items kept, because the bar is
            ' stepped once per row read. With 10 rows of which 4 match, the bar takes 10 steps
            ' while the list gains 4 items.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objRow In objDataSet.Tables(0).Rows
                objInNonPaymentUpdate = New InNonPaymentUpdate(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                objInNonPaymentUpdate.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)

                If objInNonPaymentUpdate.InNonPaymentUpdate.UpdateIndicatorCode = strUpdateIndicator Then
                    Add(objInNonPaymentUpdate)
                End If

                ' Stepped after the filter test, so dropped rows move the bar forward too.
                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Try
            Dim objRow As System.Data.DataRow
            Dim objDataSet As System.Data.DataSet
            Dim objInNonPaymentUpdateDC As IInNonPaymentUpdate
            Dim objInNonPaymentUpdate As InNonPaymentUpdate

            objInNonPaymentUpdateDC = New DC.InNonPaymentUpdateDC
            ' No status or indicator is given, so every row returned for the date range is kept.
            objDataSet = objInNonPaymentUpdateDC.LoadAllRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            objInNonPaymentUpdateDC = Nothing

            ' As in the other progress overload, the bar is sized to the rows returned; here each
            ' row is also added, so the number of steps equals the number of items gained.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objRow In objDataSet.Tables(0).Rows
                objInNonPaymentUpdate = New InNonPaymentUpdate(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                objInNonPaymentUpdate.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)

                Add(objInNonPaymentUpdate)

                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' The list is emptied first, because otherwise the reloaded items would be appended after the
    ''' old ones. Only the three-key load is reached here, so a list first built with status,
    ''' indicator or dates comes back without those filters.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Clear()
        Load(strCRNumber, strUserID, strMessageType)

    End Sub
#End Region

#Region "Overrides"
    Protected ReadOnly Property SupportsSearchingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Linear search that ignores prop. Each item's job number, CR number, user ID and message type
    ''' are lowercased and joined with nothing between them, then compared with the lowercased key.
    ''' For job "J1", CR "C2", user "U3" and type "M4", the key "j1c2u3m4" in any case returns that
    ''' item's index. Returns -1 when nothing matches, including on an empty list; a Nothing key
    ''' throws once the first item is compared.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            For intLoop As Integer = 0 To Count - 1
                If Me(intLoop).InNonPayment.Header.JobNumber.ToLower & Me(intLoop).InNonPayment.Header.CRNumber.ToLower & Me(intLoop).InNonPayment.Header.UserID.ToLower & Me(intLoop).InNonPayment.Header.MessageType.ToLower = CType(key, String).ToLower Then
                    Return intLoop
                End If
            Next
            Return (-1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Get Functions"
    ''' <summary>
    ''' Matches on the same joined lowercase key as FindCore, but returns a new InNonPaymentUpdate
    ''' instead of the stored one, with header fields copied from the match. When no item matches,
    ''' the new object is returned as its parameterless constructor left it, so the caller gets an
    ''' object back rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InNonPaymentUpdate
        Try
            Dim objInNonPaymentUpdate As New InNonPaymentUpdate

            With Me
                For Each objItem As InNonPaymentUpdate In Me
                    If objItem.InNonPayment.Header.JobNumber.ToLower & objItem.InNonPayment.Header.CRNumber.ToLower & objItem.InNonPayment.Header.UserID.ToLower & objItem.InNonPayment.Header.MessageType.ToLower = CType(key, String).ToLower Then
                        ' Job number, CR number and user ID are trimmed as they are copied; the
                        ' other header fields are copied as they stand, and nothing outside
                        ' InNonPayment.Header is carried over.
                        objInNonPaymentUpdate.InNonPayment.Header.JobNumber = objItem.InNonPayment.Header.JobNumber.Trim
                        objInNonPaymentUpdate.InNonPayment.Header.CRNumber = objItem.InNonPayment.Header.CRNumber.Trim
                        objInNonPaymentUpdate.InNonPayment.Header.UserID = objItem.InNonPayment.Header.UserID.Trim
                        objInNonPaymentUpdate.InNonPayment.Header.MessageReference = objItem.InNonPayment.Header.MessageReference
                        objInNonPaymentUpdate.InNonPayment.Header.UCRID = objItem.InNonPayment.Header.UCRID
                        objInNonPaymentUpdate.InNonPayment.Header.UCRDate = objItem.InNonPayment.Header.UCRDate
                        objInNonPaymentUpdate.InNonPayment.Header.UCRSequence = objItem.InNonPayment.Header.UCRSequence
                        objInNonPaymentUpdate.InNonPayment.Header.DeclarantID = objItem.InNonPayment.Header.DeclarantID
                        objInNonPaymentUpdate.InNonPayment.Header.IssuingAuthorityID = objItem.InNonPayment.Header.IssuingAuthorityID
                        objInNonPaymentUpdate.InNonPayment.Header.MessageType = objItem.InNonPayment.Header.MessageType
                        objInNonPaymentUpdate.InNonPayment.Header.DeclarationType = objItem.InNonPayment.Header.DeclarationType
                        objInNonPaymentUpdate.InNonPayment.Header.ApplicationType = objItem.InNonPayment.Header.ApplicationType
                        objInNonPaymentUpdate.InNonPayment.Header.DeclarationIndicator = objItem.InNonPayment.Header.DeclarationIndicator
                        objInNonPaymentUpdate.InNonPayment.Header.PreviousPermitNumber = objItem.InNonPayment.Header.PreviousPermitNumber
                        objInNonPaymentUpdate.InNonPayment.Header.CertificateAdditionalInformation1 = objItem.InNonPayment.Header.CertificateAdditionalInformation1
                        objInNonPaymentUpdate.InNonPayment.Header.CertificateAdditionalInformation2 = objItem.InNonPayment.Header.CertificateAdditionalInformation2
                        objInNonPaymentUpdate.InNonPayment.Header.CertificateAdditionalInformation3 = objItem.InNonPayment.Header.CertificateAdditionalInformation3
                        objInNonPaymentUpdate.InNonPayment.Header.CertificateAdditionalInformation4 = objItem.InNonPayment.Header.CertificateAdditionalInformation4
                        objInNonPaymentUpdate.InNonPayment.Header.CertificateAdditionalInformation5 = objItem.InNonPayment.Header.CertificateAdditionalInformation5
                        objInNonPaymentUpdate.InNonPayment.Header.AdditionalRecipientID1 = objItem.InNonPayment.Header.AdditionalRecipientID1
                        objInNonPaymentUpdate.InNonPayment.Header.AdditionalRecipientID2 = objItem.InNonPayment.Header.AdditionalRecipientID2
                        objInNonPaymentUpdate.InNonPayment.Header.AdditionalRecipientID3 = objItem.InNonPayment.Header.AdditionalRecipientID3
                        objInNonPaymentUpdate.InNonPayment.Header.BankerGuaranteeCode = objItem.InNonPayment.Header.BankerGuaranteeCode
                        objInNonPaymentUpdate.InNonPayment.Header.CancellationReasonCode = objItem.InNonPayment.Header.CancellationReasonCode
                        objInNonPaymentUpdate.InNonPayment.Header.StrategicGoodsIndicator = objItem.InNonPayment.Header.StrategicGoodsIndicator
                        objInNonPaymentUpdate.InNonPayment.Header.SeastoreGoodsIndicator = objItem.InNonPayment.Header.SeastoreGoodsIndicator
                        objInNonPaymentUpdate.InNonPayment.Header.WithCOIndicator = objItem.InNonPayment.Header.WithCOIndicator
                        objInNonPaymentUpdate.InNonPayment.Header.CompleteIndicator = objItem.InNonPayment.Header.CompleteIndicator
                        objInNonPaymentUpdate.InNonPayment.Header.TaskID = objItem.InNonPayment.Header.TaskID
                        objInNonPaymentUpdate.InNonPayment.Header.TimeStamp = objItem.InNonPayment.Header.TimeStamp
                        objInNonPaymentUpdate.InNonPayment.Header.SubmissionDatetime = objItem.InNonPayment.Header.SubmissionDatetime
                        objInNonPaymentUpdate.InNonPayment.Header.DutyExemptionIndicator = objItem.InNonPayment.Header.DutyExemptionIndicator

                        ' Stops at the first match, so when keys are duplicated the earliest item
                        ' in list order wins.
                        Exit For
                    End If
                Next
            End With

            Return objInNonPaymentUpdate
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Sorting Functions"
    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber and then reverses, giving descending order; job numbers
    ''' J1, J3, J2 end up as J3, J2, J1. Nothing entries sort first in the ascending pass, so they
    ''' end up last.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortInNonPaymentUpdate)
        Reverse()
    End Sub

    ''' <summary>
    ''' Comparison for List.Sort. Nothing counts as less than any item and two Nothings are equal,
    ''' so a missing item is never dereferenced; otherwise the result comes from CompareTo on the
    ''' two job numbers.
    ''' </summary>
    Private Function SortInNonPaymentUpdate(ByVal firstInNonPaymentUpdate As InNonPaymentUpdate, ByVal secondInNonPaymentUpdate As InNonPaymentUpdate) As Integer
        If firstInNonPaymentUpdate Is Nothing Then
            If secondInNonPaymentUpdate Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondInNonPaymentUpdate Is Nothing Then
                Return 1
            Else
                Return firstInNonPaymentUpdate.HeaderJobNumber.CompareTo(secondInNonPaymentUpdate.HeaderJobNumber)
            End If
        End If
    End Function
#End Region

End Class
