' Holds IN non-payment messages for a CR number and user in two in-memory collections, both filled
' from rows returned by QuareVel.DC.InNonPaymentDC. InNonPaymentMgr is a process-wide dictionary
' created once through GetInstance. Its Load routines copy each row straight into an
' InNonPayment's TradeNetMessage and key the item by the trimmed job number, CR number and user
' ID, with the message type appended in the three-argument form. InNonPayments is a list whose
' constructors call LoadRecords with more or fewer filter arguments and then let each InNonPayment
' load itself through LoadRecord. Both types offer Refresh, which empties the collection before
' loading again, and InNonPayments adds lookup by a case-insensitive composite key and a
' descending job-number sort.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities

Imports System.Linq

''' <summary>
''' Single instance of IN non payment message collection
''' </summary>
''' <remarks></remarks>
Public Class InNonPaymentMgr
    Inherits System.Collections.DictionaryBase

#Region " Fields "

    ''' <summary>
    ''' The one shared instance handed out by GetInstance. It stays Nothing until a GetInstance call
    ''' completes its load, and nothing here resets it, so its contents change only through Add,
    ''' Remove and Refresh.
    ''' </summary>
    Private Shared mobjInNonPaymentMgr As InNonPaymentMgr

#End Region
#Region " Constructors "

    ''' <summary>
    ''' Creates and loads the shared collection only when none exists yet; any later call, through
    ''' either overload, returns the existing instance and ignores its arguments, so a different CR
    ''' number or user needs Refresh. When this overload creates it, keys are job number &amp; CR
    ''' number &amp; user ID, e.g. "J1" + "CR9" + "U1" gives "J1CR9U1".
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As InNonPaymentMgr
        If mobjInNonPaymentMgr Is Nothing Then
            mobjInNonPaymentMgr = New InNonPaymentMgr(strCRNumber, strUserID)
        End If
        Return mobjInNonPaymentMgr
    End Function
    ''' <summary>
    ''' Same single-creation rule, but a first load through this overload appends the message type
    ''' to every key, e.g. "J1CR9U1IN", so Item and Remove lookups must use whichever key form the
    ''' creating call chose.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As InNonPaymentMgr
        If mobjInNonPaymentMgr Is Nothing Then
            mobjInNonPaymentMgr = New InNonPaymentMgr(strCRNumber, strUserID, strMessageType)
        End If
        Return mobjInNonPaymentMgr
    End Function
    ''' <summary>
    ''' Protected, so only this class and its subclasses can construct it. Loading runs inside the
    ''' constructor, so if the data layer throws, no instance is stored and the next GetInstance
    ''' call tries again.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)

        MyBase.New()
        Load(strCRNumber, strUserID)

    End Sub
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        MyBase.New()
        Load(strCRNumber, strUserID, strMessageType)

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Add new IN non payment message to the collection
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal obj As InNonPayment)
        ' Keys the entry by obj.Key, which Load builds before calling this. The underlying
        ' Hashtable raises ArgumentException for a key already present, so two rows with the same
        ' key stop a load partway.
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Retreive specific IN non payment message from the collection
    ''' </summary>
    ''' <param name="Key"></param>
    ''' <remarks></remarks>
    Public Function Item(ByVal Key As Object) As InNonPayment
        ' Returns Nothing for an absent key, because the dictionary's indexer yields Nothing for a
        ' missing key and CType passes it through; callers must check the result.
        Return CType(Dictionary.Item(Key), InNonPayment)
    End Function

    ''' <summary>
    ''' Remove specific IN non payment message from the collection
    ''' </summary>
    ''' <param name="Key"></param>
    ''' <remarks></remarks>
    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present leaves the collection unchanged and raises no error.
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Load all IN non payment message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)

        Dim objRow As DataRow = Nothing
        Dim dstTmp As DataSet
        Dim objInterface As IInNonPayment
        Dim objInNonPayment As InNonPayment

        Try
            objInterface = New QuareVel.DC.InNonPaymentDC
            ' Only table 0 of the returned DataSet is read; LoadProxy receives just the CR number
            ' and user ID.
            dstTmp = objInterface.LoadProxy(strCRNumber, strUserID)
            objInterface = Nothing
            For Each objRow In dstTmp.Tables(0).Rows

            ' Every text column here goes through Convert.ToString, which turns DBNull into an
            ' empty string before Trim, so the text fields get "" rather than Nothing.
            objInNonPayment = New InNonPayment(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim)

            With objInNonPayment
                ' Loading stays True across the field assignments and is set back to False before
                ' the item is added. If an assignment throws, that item never reaches the
                ' dictionary and keeps Loading True.
                .Loading = True
                ' Create key value for this message. Used for look up in the collection manager
                .Key = Convert.ToString(objRow("Job_Number")).Trim & Convert.ToString(objRow("CR_Number")).Trim & Convert.ToString(objRow("User_ID")).Trim
                ' TradeNet mail data
                .TradeNetMessage.JobNumber = Convert.ToString(objRow("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(objRow("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(objRow("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(objRow("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(objRow("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(objRow("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(objRow("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(objRow("Received_Interchange_Number")).Trim

                ' A null date column is stored as CalnoRixConstant.MinDate, so every date field
                ' always holds a DateTime. The same rule applies to the other dates and the time
                ' stamp.
                If IsDBNull(objRow("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(objRow("Date_Created"))
                End If
                If IsDBNull(objRow("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(objRow("Date_Submitted"))
                End If
                If IsDBNull(objRow("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(objRow("Date_Received"))
                End If
                If IsDBNull(objRow("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(objRow("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(objRow("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(objRow("Task_ID")).Trim
                If IsDBNull(objRow("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(objRow("Time_Stamp"))
                End If


                .Loading = False
            End With

            ' An item is added only after all of its fields are set. If one row fails, the earlier
            ' rows stay in the dictionary, and that row and the ones after it are missing.
            Add(objInNonPayment)
            Next

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Load all IN non payment message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Dim objRow As DataRow = Nothing
        Dim dstTmp As DataSet
        Dim objInterface As IInNonPayment
        Dim objInNonPayment As InNonPayment

        Try
            objInterface = New QuareVel.DC.InNonPaymentDC
            ' Same LoadProxy call and columns as the two-argument Load; here Message_Type also
            ' goes to the InNonPayment constructor and onto the end of the key.
            dstTmp = objInterface.LoadProxy(strCRNumber, strUserID)
            objInterface = Nothing
            For Each objRow In dstTmp.Tables(0).Rows

            objInNonPayment = New InNonPayment(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)

            With objInNonPayment
                .Loading = True
                ' Create key value for this message. Used for look up in the collection manager
                .Key = Convert.ToString(objRow("Job_Number")).Trim & Convert.ToString(objRow("CR_Number")).Trim & Convert.ToString(objRow("User_ID")).Trim & Convert.ToString(objRow("Message_Type")).Trim
                ' TradeNet mail data
                .TradeNetMessage.JobNumber = Convert.ToString(objRow("Job_Number")).Trim
                .TradeNetMessage.CRNumber = Convert.ToString(objRow("CR_Number")).Trim
                .TradeNetMessage.UserID = Convert.ToString(objRow("User_ID")).Trim
                .TradeNetMessage.MessageType = Convert.ToString(objRow("Message_Type")).Trim
                .TradeNetMessage.MessageStatus = Convert.ToString(objRow("Message_Status")).Trim
                .TradeNetMessage.DocumentStatus = Convert.ToString(objRow("Document_Status")).Trim
                .TradeNetMessage.SentInterchangeNumber = Convert.ToString(objRow("Sent_Interchange_Number")).Trim
                .TradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(objRow("Received_Interchange_Number")).Trim

                ' Null date and time-stamp columns fall back to CalnoRixConstant.MinDate, as in
                ' the other Load, so both key forms hold a DateTime in every date field.
                If IsDBNull(objRow("Date_Created")) Then
                    .TradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateCreated = Convert.ToDateTime(objRow("Date_Created"))
                End If
                If IsDBNull(objRow("Date_Submitted")) Then
                    .TradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateSubmitted = Convert.ToDateTime(objRow("Date_Submitted"))
                End If
                If IsDBNull(objRow("Date_Received")) Then
                    .TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateReceived = Convert.ToDateTime(objRow("Date_Received"))
                End If
                If IsDBNull(objRow("Date_Last_Saved")) Then
                    .TradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.DateLastSaved = Convert.ToDateTime(objRow("Date_Last_Saved"))
                End If
                .TradeNetMessage.UserID = Convert.ToString(objRow("User_ID")).Trim
                .TradeNetMessage.TaskID = Convert.ToString(objRow("Task_ID")).Trim
                If IsDBNull(objRow("Time_Stamp")) Then
                    .TradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    .TradeNetMessage.TimeStamp = Convert.ToDateTime(objRow("Time_Stamp"))
                End If


                .Loading = False
            End With

            ' With trimmed values "J1", "CR9", "U1" and "IN" this item is stored under
            ' "J1CR9U1IN". A repeated key raises from Add.
            Add(objInNonPayment)
            Next

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' ReLoad all IN non payment message
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clearing first means the old entries are gone even if Load then fails; only the rows
        ' read before the failure remain.
        Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Reloads the shared instance with message-type-suffixed keys, whatever key form GetInstance
    ''' first used.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

#End Region
End Class

''' <summary>
''' List of IN non payment messages
''' </summary>
''' <remarks></remarks>
Public Class InNonPayments
    Inherits List(Of InNonPayment)

#Region " Constructors "

    ''' <summary>
    ''' With blnLoad False the list starts empty and no data-layer call is made. The same holds for
    ''' the other constructors.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    ''' <summary>
    ''' The message status is forwarded to LoadRecords together with the CR number, user ID and
    ''' message type.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' When blnLoad is True the progress bar must not be Nothing, because Load sets its Maximum and
    ''' steps it; it is passed ByRef but never reassigned.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime, ByRef ObjProgressbar As ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo, ObjProgressbar)
        End If
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Load all IN non payment message
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Dim objRow As DataRow
        Dim dstTmp As DataSet
        Dim objInterface As IInNonPayment
        Dim objInNonPayment As InNonPayment

        Try
            objInterface = New QuareVel.DC.InNonPaymentDC
            ' Only the four key columns of each row are read here; each item then loads its own
            ' data through LoadRecord, so N rows mean N further LoadRecord calls.
            dstTmp = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType)
            objInterface = Nothing

            For Each objRow In dstTmp.Tables(0).Rows
                objInNonPayment = New InNonPayment
                ' LoadRecord receives the trimmed job number, CR number, user ID and message type.
                ' Any return value it has is not checked, so the item is added unless LoadRecord
                ' throws.
                objInNonPayment.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                Add(objInNonPayment)
            Next

            dstTmp = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Load all IN non payment message of a message status
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)

        Dim objRow As DataRow
        Dim dstTmp As DataSet
        Dim objInterface As IInNonPayment
        Dim objInNonPayment As InNonPayment

        Try
            objInterface = New QuareVel.DC.InNonPaymentDC
            ' Same row-to-item path as the three-argument Load; only the LoadRecords overload and
            ' its status argument differ.
            dstTmp = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objInterface = Nothing

            For Each objRow In dstTmp.Tables(0).Rows
                objInNonPayment = New InNonPayment
                objInNonPayment.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                Add(objInNonPayment)
            Next

            dstTmp = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' Load all IN non payment message of a message status within a date range
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime, ByRef objProgressBar As ToolStripProgressBar)

        Dim objRow As DataRow
        Dim dstTmp As DataSet
        Dim objInterface As IInNonPayment
        Dim objInNonPayment As InNonPayment

        Try
            objInterface = New QuareVel.DC.InNonPaymentDC
            dstTmp = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus, dteDateFrom, dteDateTo)
            objInterface = Nothing

            ' Maximum is set to the row count before the loop, and PerformStep runs once after
            ' each item is added. With 40 rows Maximum is 40; with no rows Maximum is 0 and the
            ' bar is never stepped.
            objProgressBar.Maximum = dstTmp.Tables(0).Rows.Count

            For Each objRow In dstTmp.Tables(0).Rows
                objInNonPayment = New InNonPayment
                objInNonPayment.LoadRecord(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim, Convert.ToString(objRow("Message_Type")).Trim)
                Add(objInNonPayment)
                objProgressBar.PerformStep()
            Next

            dstTmp = Nothing

        Catch objException As Exception
            Throw objException
        End Try

    End Sub

    ''' <summary>
    ''' ReLoad all IN non payment message
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' Only the three-argument form can be reloaded this way. Clear runs first, so a failed
        ' load leaves only the items read before the failure.
        Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' This and SupportsSortingCore always return True, and no code in this class reads either
    ''' property.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Find the index of the message with the given key
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim I As Integer

        Try
            While I < Count
                ' The four Header fields are lowercased and joined untrimmed, then compared with
                ' the lowercased key. JobNumber "J1", CRNumber "CR9", UserID "U1" and MessageType
                ' "IN" match key "j1cr9u1in" or "J1CR9U1IN", but not if a field carries trailing
                ' spaces.
                If Me(I).Header.JobNumber.ToLower & Me(I).Header.CRNumber.ToLower & Me(I).Header.UserID.ToLower & Me(I).Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return I
                End If
                I += 1
            End While
            ' -1 means no item matched; an empty list always gives -1.
            Return -1
        Catch objException As Exception
            Throw objException
        End Try
    End Function

    ''' <summary>
    ''' Retreive a copy of the header of the message with the given key
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetItem(ByVal key As Object) As InNonPayment
        ' The result is a new InNonPayment, not a list item, and it is returned even when no key
        ' matches. A miss therefore gives an object whose header holds only what the parameterless
        ' constructor set, not Nothing.
        Dim objInNonPayment As New InNonPayment

        Try
            For Each objItem As InNonPayment In Me
                ' Same untrimmed, lowercased key rule as FindCore.
                If objItem.Header.JobNumber.ToLower & objItem.Header.CRNumber.ToLower & objItem.Header.UserID.ToLower & objItem.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' Only Header values are copied. JobNumber, CRNumber and UserID are trimmed;
                    ' the remaining fields, including MessageType, are copied as they stand.
                    objInNonPayment.Header.JobNumber = objItem.Header.JobNumber.Trim
                    objInNonPayment.Header.CRNumber = objItem.Header.CRNumber.Trim
                    objInNonPayment.Header.UserID = objItem.Header.UserID.Trim
                    objInNonPayment.Header.MessageReference = objItem.Header.MessageReference
                    objInNonPayment.Header.UCRID = objItem.Header.UCRID
                    objInNonPayment.Header.UCRDate = objItem.Header.UCRDate
                    objInNonPayment.Header.UCRSequence = objItem.Header.UCRSequence
                    objInNonPayment.Header.DeclarantID = objItem.Header.DeclarantID
                    objInNonPayment.Header.IssuingAuthorityID = objItem.Header.IssuingAuthorityID
                    objInNonPayment.Header.MessageType = objItem.Header.MessageType
                    objInNonPayment.Header.DeclarationType = objItem.Header.DeclarationType
                    objInNonPayment.Header.ApplicationType = objItem.Header.ApplicationType
                    objInNonPayment.Header.DeclarationIndicator = objItem.Header.DeclarationIndicator
                    objInNonPayment.Header.PreviousPermitNumber = objItem.Header.PreviousPermitNumber
                    objInNonPayment.Header.CertificateAdditionalInformation1 = objItem.Header.CertificateAdditionalInformation1
                    objInNonPayment.Header.CertificateAdditionalInformation2 = objItem.Header.CertificateAdditionalInformation2
                    objInNonPayment.Header.CertificateAdditionalInformation3 = objItem.Header.CertificateAdditionalInformation3
                    objInNonPayment.Header.CertificateAdditionalInformation4 = objItem.Header.CertificateAdditionalInformation4
                    objInNonPayment.Header.CertificateAdditionalInformation5 = objItem.Header.CertificateAdditionalInformation5
                    objInNonPayment.Header.AdditionalRecipientID1 = objItem.Header.AdditionalRecipientID1
                    objInNonPayment.Header.AdditionalRecipientID2 = objItem.Header.AdditionalRecipientID2
                    objInNonPayment.Header.AdditionalRecipientID3 = objItem.Header.AdditionalRecipientID3
                    objInNonPayment.Header.BankerGuaranteeCode = objItem.Header.BankerGuaranteeCode
                    objInNonPayment.Header.CancellationReasonCode = objItem.Header.CancellationReasonCode
                    objInNonPayment.Header.StrategicGoodsIndicator = objItem.Header.StrategicGoodsIndicator
                    objInNonPayment.Header.SeastoreGoodsIndicator = objItem.Header.SeastoreGoodsIndicator
                    objInNonPayment.Header.WithCOIndicator = objItem.Header.WithCOIndicator
                    objInNonPayment.Header.CompleteIndicator = objItem.Header.CompleteIndicator
                    objInNonPayment.Header.TaskID = objItem.Header.TaskID
                    objInNonPayment.Header.TimeStamp = objItem.Header.TimeStamp
                    objInNonPayment.Header.SubmissionDatetime = objItem.Header.SubmissionDatetime
                    objInNonPayment.Header.DutyExemptionIndicator = objItem.Header.DutyExemptionIndicator
                    ' Stops at the first match, the same item FindCore would report.
                    Exit For
                End If
            Next
            Return objInNonPayment
        Catch objException As Exception
            Throw objException
        End Try
    End Function

    ''' <summary>
    ''' Sort the list by job number, latest first
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DoSort()
        ' Sorts ascending with SortInNonPayment, then reverses, giving descending job-number
        ' order: if the comparison ranks A before B before C, the final order is C, B, A.
        ' List.Sort is not stable, so items with equal job numbers can end up in any relative
        ' order.
        Sort(New Comparison(Of InNonPayment)(AddressOf SortInNonPayment))
        ' Reverse also moves any Nothing entries, which the comparison ranks lowest, to the end of
        ' the list.
        Reverse()
    End Sub

    ''' <summary>
    ''' Ranks Nothing below any item and treats two Nothing values as equal, so Sort never
    ''' dereferences a missing item.
    ''' </summary>
    Private Function SortInNonPayment(ByVal firstInNonPayment As InNonPayment, ByVal secondInNonPayment As InNonPayment) As Integer
        If firstInNonPayment Is Nothing Then
            If secondInNonPayment Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondInNonPayment Is Nothing Then
                Return 1
            Else
                ' Items are ordered by HeaderJobNumber's CompareTo alone; no other field breaks
                ' ties.
                Return firstInNonPayment.HeaderJobNumber.CompareTo(secondInNonPayment.HeaderJobNumber)
            End If
        End If
    End Function

#End Region
End Class
