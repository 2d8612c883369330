' Holds a list of transhipment movement permits read through TranshipmentMovementPermitDC. Each
' constructor, unless blnLoad is False, passes its filter values to a matching Load overload. That
' Load fetches a DataSet and reads the Job_Number, CR_Number, User_ID and Message_Type columns of
' the first table. For each row it calls LoadRecord on a new permit with the trimmed values and
' adds the permit. The list keeps no other state, so Refresh empties it before reloading, while
' FindCore and GetItem match a key built from four header fields and DoSort orders entries by job
' number, highest first.
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
''' Inherits List directly, so Add, Clear, Sort and Reverse are the plain generic list operations
''' and no change notifications are raised when items come or go.
''' </summary>
Public Class TranshipmentMovementPermits
    Inherits System.Collections.Generic.List(Of TranshipmentMovementPermit)

    ''' <summary>
    ''' Passing False for blnLoad leaves the list empty; because this three-filter Load is private,
    ''' Refresh is then the way to fill it from outside.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub
    ''' <summary>
    ''' Adds message status as a fourth filter; with blnLoad False nothing is fetched and the list
    ''' starts empty.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    ''' <summary>
    ''' The progress bar is handed on to Load, which sets its Maximum and steps it per row, so it
    ''' must not be Nothing when blnLoad is True.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If
    End Sub
    ''' <summary>
    ''' This overload's Load is public, so a caller can construct with blnLoad False and call Load
    ''' later with the same arguments.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If
    End Sub

    ''' <summary>
    ''' objProgressBar is ByRef here and in its Load, but neither method assigns the parameter
    ''' itself; only the bar's Maximum and progress change.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' The DataSet must have a first table with Job_Number, CR_Number, User_ID and Message_Type
    ''' columns; a missing table or column raises an exception that is rethrown to the caller, and
    ''' any permits added before the failure stay in the list.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim objData As DataSet
        Dim objRow As DataRow
        Dim objTranshipmentMovementPermit As ITranshipmentMovementPermit
        Dim objItem As TranshipmentMovementPermit

        Try
            objTranshipmentMovementPermit = New TranshipmentMovementPermitDC
            objData = objTranshipmentMovementPermit.LoadRecords(strCRNumber, strUserID, strMessageType)
            objTranshipmentMovementPermit = Nothing

            ' Convert.ToString turns DBNull into an empty string, so a null column reaches
            ' LoadRecord as an empty value rather than failing on Trim.
            For Each objRow In objData.Tables(0).Rows
                objItem = New TranshipmentMovementPermit
                objItem.LoadRecord(Convert.ToString(objRow.Item("Job_Number")).Trim, Convert.ToString(objRow.Item("CR_Number")).Trim, Convert.ToString(objRow.Item("User_ID")).Trim, Convert.ToString(objRow.Item("Message_Type")).Trim)
                Me.Add(objItem)
            Next
            objData = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    Private Overloads Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByVal objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim objData As DataSet
        Dim objRow As DataRow
        Dim objTranshipmentMovementPermit As ITranshipmentMovementPermit
        Dim objItem As TranshipmentMovementPermit

        Try
            objTranshipmentMovementPermit = New TranshipmentMovementPermitDC
            objData = objTranshipmentMovementPermit.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            objTranshipmentMovementPermit = Nothing

            ' Maximum equals the row count and PerformStep runs once per row, so with a Step of 1
            ' and a starting Value of 0 the bar fills exactly; e.g. 40 rows set Maximum to 40 and
            ' reach 40 after the last row. Value and Step are left as the caller set them.
            objProgressBar.Maximum = objData.Tables(0).Rows.Count
            For Each objRow In objData.Tables(0).Rows
                objItem = New TranshipmentMovementPermit
                objItem.LoadRecord(Convert.ToString(objRow.Item("Job_Number")).Trim, Convert.ToString(objRow.Item("CR_Number")).Trim, Convert.ToString(objRow.Item("User_ID")).Trim, Convert.ToString(objRow.Item("Message_Type")).Trim)
                Me.Add(objItem)
                objProgressBar.PerformStep()
            Next
            objData = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    ''' <summary>
    ''' Same row handling as the three-filter Load, with the message status passed to LoadRecords as
    ''' an extra filter.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)
        Dim objData As DataSet
        Dim objRow As DataRow
        Dim objTranshipmentMovementPermit As ITranshipmentMovementPermit
        Dim objItem As TranshipmentMovementPermit

        Try
            objTranshipmentMovementPermit = New TranshipmentMovementPermitDC
            objData = objTranshipmentMovementPermit.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objTranshipmentMovementPermit = Nothing

            For Each objRow In objData.Tables(0).Rows
                objItem = New TranshipmentMovementPermit
                objItem.LoadRecord(Convert.ToString(objRow.Item("Job_Number")).Trim, Convert.ToString(objRow.Item("CR_Number")).Trim, Convert.ToString(objRow.Item("User_ID")).Trim, Convert.ToString(objRow.Item("Message_Type")).Trim)
                Me.Add(objItem)
            Next
            objData = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    ''' <summary>
    ''' Uses LoadProxy rather than LoadRecords, and appends to whatever the list already holds, so
    ''' calling it twice without Clear yields each row twice.
    ''' </summary>
    Public Overloads Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date)
        Dim objData As DataSet
        Dim objRow As DataRow
        Dim objTranshipmentMovementPermit As ITranshipmentMovementPermit
        Dim objItem As TranshipmentMovementPermit

        Try
            objTranshipmentMovementPermit = New TranshipmentMovementPermitDC
            objData = objTranshipmentMovementPermit.LoadProxy(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateTo, dtePermitApprovalDateFrom)
            objTranshipmentMovementPermit = Nothing

            For Each objRow In objData.Tables(0).Rows
                objItem = New TranshipmentMovementPermit
                objItem.LoadRecord(Convert.ToString(objRow.Item("Job_Number")).Trim, Convert.ToString(objRow.Item("CR_Number")).Trim, Convert.ToString(objRow.Item("User_ID")).Trim, Convert.ToString(objRow.Item("Message_Type")).Trim)
                Me.Add(objItem)
            Next
            objData = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
    ''' <summary>
    ''' Passes all thirteen text filters and the approval date range to LoadProxy, then builds one
    ''' permit per returned row.
    ''' </summary>
    Public Overloads Sub Load(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Dim objData As DataSet
        Dim objRow As DataRow
        Dim objTranshipmentMovementPermit As ITranshipmentMovementPermit
        Dim objItem As TranshipmentMovementPermit

        Try
            objTranshipmentMovementPermit = New TranshipmentMovementPermitDC
            objData = objTranshipmentMovementPermit.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            objTranshipmentMovementPermit = Nothing

            objProgressBar.Maximum = objData.Tables(0).Rows.Count
            For Each objRow In objData.Tables(0).Rows
                objItem = New TranshipmentMovementPermit
                objItem.LoadRecord(Convert.ToString(objRow.Item("Job_Number")).Trim, Convert.ToString(objRow.Item("CR_Number")).Trim, Convert.ToString(objRow.Item("User_ID")).Trim, Convert.ToString(objRow.Item("Message_Type")).Trim)
                ' Progress is stepped before the item is added, the opposite order of the
                ' date-range Load; the number of steps per row is the same.
                objProgressBar.PerformStep()
                Me.Add(objItem)
            Next
            objData = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    ''' <summary>
    ''' Refresh always reloads with the three-filter query, whatever filters the list was first
    ''' built with; Clear runs first so the reload replaces the entries rather than appending to
    ''' them.
    ''' </summary>
    Public Overloads Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Clear()
        Me.Load(strCRNumber, strUserID, strMessageType)
    End Sub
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
    ''' The key is converted with CStr and compared case-insensitively, via ToLower, against the job
    ''' number, CR number, user ID and message type run together with no separator. For example job
    ''' "J01", CR "CR9", user "Ann" and type "TM" match the key "j01cr9anntm". The first matching
    ''' index is returned, or -1 when none match or the list is empty.
    ''' </summary>
    Protected Overloads Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer

        Try
            For intIndex = 0 To Me.Count - 1
                If Me(intIndex).TranshipmentMovement.Header.JobNumber.ToLower & Me(intIndex).TranshipmentMovement.Header.CRNumber.ToLower & Me(intIndex).TranshipmentMovement.Header.UserID.ToLower & Me(intIndex).TranshipmentMovement.Header.MessageType.ToLower = CStr(key).ToLower Then
                    Return intIndex
                End If
            Next intIndex

            Return -1
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function
    ''' <summary>
    ''' Uses the same four-field, case-insensitive key as FindCore, but returns a newly built permit
    ''' instead of the list entry. On the first match it copies the header fields across, trimming
    ''' only job number, CR number and user ID. With no match the fresh, unfilled permit is returned
    ''' rather than Nothing, so callers must inspect its fields to detect a miss.
    ''' </summary>
    Public Shadows Function GetItem(ByVal key As Object) As TranshipmentMovementPermit
        Dim objTranshipmentMovementPermit As TranshipmentMovementPermit
        Dim objItem As New TranshipmentMovementPermit

        Try
            For Each objTranshipmentMovementPermit In Me
                If objTranshipmentMovementPermit.TranshipmentMovement.Header.JobNumber.ToLower & objTranshipmentMovementPermit.TranshipmentMovement.Header.CRNumber.ToLower & objTranshipmentMovementPermit.TranshipmentMovement.Header.UserID.ToLower & objTranshipmentMovementPermit.TranshipmentMovement.Header.MessageType.ToLower = CStr(key).ToLower Then
                    ' Only header values are copied; whatever else the matched permit holds is not
                    ' carried over to the returned object.
                    objItem.TranshipmentMovement.Header.JobNumber = objTranshipmentMovementPermit.TranshipmentMovement.Header.JobNumber.Trim
                    objItem.TranshipmentMovement.Header.CRNumber = objTranshipmentMovementPermit.TranshipmentMovement.Header.CRNumber.Trim
                    objItem.TranshipmentMovement.Header.UserID = objTranshipmentMovementPermit.TranshipmentMovement.Header.UserID.Trim
                    objItem.TranshipmentMovement.Header.MessageReference = objTranshipmentMovementPermit.TranshipmentMovement.Header.MessageReference
                    objItem.TranshipmentMovement.Header.UCRID = objTranshipmentMovementPermit.TranshipmentMovement.Header.UCRID
                    objItem.TranshipmentMovement.Header.UCRDate = objTranshipmentMovementPermit.TranshipmentMovement.Header.UCRDate
                    objItem.TranshipmentMovement.Header.UCRSequence = objTranshipmentMovementPermit.TranshipmentMovement.Header.UCRSequence
                    objItem.TranshipmentMovement.Header.DeclarantID = objTranshipmentMovementPermit.TranshipmentMovement.Header.DeclarantID
                    objItem.TranshipmentMovement.Header.IssuingAuthorityID = objTranshipmentMovementPermit.TranshipmentMovement.Header.IssuingAuthorityID
                    objItem.TranshipmentMovement.Header.MessageType = objTranshipmentMovementPermit.TranshipmentMovement.Header.MessageType
                    objItem.TranshipmentMovement.Header.DeclarationType = objTranshipmentMovementPermit.TranshipmentMovement.Header.DeclarationType
                    objItem.TranshipmentMovement.Header.ApplicationType = objTranshipmentMovementPermit.TranshipmentMovement.Header.ApplicationType
                    objItem.TranshipmentMovement.Header.DeclarationIndicator = objTranshipmentMovementPermit.TranshipmentMovement.Header.DeclarationIndicator
                    objItem.TranshipmentMovement.Header.PreviousPermitNumber = objTranshipmentMovementPermit.TranshipmentMovement.Header.PreviousPermitNumber
                    objItem.TranshipmentMovement.Header.CertificateAdditionalInformation1 = objTranshipmentMovementPermit.TranshipmentMovement.Header.CertificateAdditionalInformation1
                    objItem.TranshipmentMovement.Header.CertificateAdditionalInformation2 = objTranshipmentMovementPermit.TranshipmentMovement.Header.CertificateAdditionalInformation2
                    objItem.TranshipmentMovement.Header.CertificateAdditionalInformation3 = objTranshipmentMovementPermit.TranshipmentMovement.Header.CertificateAdditionalInformation3
                    objItem.TranshipmentMovement.Header.CertificateAdditionalInformation4 = objTranshipmentMovementPermit.TranshipmentMovement.Header.CertificateAdditionalInformation4
                    objItem.TranshipmentMovement.Header.CertificateAdditionalInformation5 = objTranshipmentMovementPermit.TranshipmentMovement.Header.CertificateAdditionalInformation5
                    objItem.TranshipmentMovement.Header.AdditionalRecipientID1 = objTranshipmentMovementPermit.TranshipmentMovement.Header.AdditionalRecipientID1
                    objItem.TranshipmentMovement.Header.AdditionalRecipientID2 = objTranshipmentMovementPermit.TranshipmentMovement.Header.AdditionalRecipientID2
                    objItem.TranshipmentMovement.Header.AdditionalRecipientID3 = objTranshipmentMovementPermit.TranshipmentMovement.Header.AdditionalRecipientID3
                    objItem.TranshipmentMovement.Header.BankerGuaranteeCode = objTranshipmentMovementPermit.TranshipmentMovement.Header.BankerGuaranteeCode
                    objItem.TranshipmentMovement.Header.CancellationReasonCode = objTranshipmentMovementPermit.TranshipmentMovement.Header.CancellationReasonCode
                    objItem.TranshipmentMovement.Header.StrategicGoodsIndicator = objTranshipmentMovementPermit.TranshipmentMovement.Header.StrategicGoodsIndicator
                    objItem.TranshipmentMovement.Header.SeastoreGoodsIndicator = objTranshipmentMovementPermit.TranshipmentMovement.Header.SeastoreGoodsIndicator
                    objItem.TranshipmentMovement.Header.WithCOIndicator = objTranshipmentMovementPermit.TranshipmentMovement.Header.WithCOIndicator
                    objItem.TranshipmentMovement.Header.SubmissionDatetime = objTranshipmentMovementPermit.TranshipmentMovement.Header.SubmissionDatetime
                    objItem.TranshipmentMovement.Header.CompleteIndicator = objTranshipmentMovementPermit.TranshipmentMovement.Header.CompleteIndicator
                    objItem.TranshipmentMovement.Header.TaskID = objTranshipmentMovementPermit.TranshipmentMovement.Header.TaskID
                    objItem.TranshipmentMovement.Header.TimeStamp = objTranshipmentMovementPermit.TranshipmentMovement.Header.TimeStamp
                    Exit For
                End If
            Next

            Return objItem
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber and then reverses, giving descending order; e.g. job
    ''' numbers A, C, B become A, B, C and then C, B, A. Entries that are Nothing sort first and so
    ''' end up last, and because List.Sort is not stable, entries with equal job numbers may come
    ''' out in any relative order.
    ''' </summary>
    Public Sub DoSort()
        Me.Sort(AddressOf SortTranshipmentMovementPermit)
        Me.Reverse()
    End Sub

    ''' <summary>
    ''' Comparison delegate for DoSort: Nothing ranks below any permit, two Nothing values are
    ''' equal, and otherwise the result is whatever HeaderJobNumber's own CompareTo returns.
    ''' </summary>
    Private Function SortTranshipmentMovementPermit(ByVal firstTranshipmentMovementPermit As TranshipmentMovementPermit, ByVal secondTranshipmentMovementPermit As TranshipmentMovementPermit) As Integer
        If firstTranshipmentMovementPermit Is Nothing Then
            If secondTranshipmentMovementPermit Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondTranshipmentMovementPermit Is Nothing Then
                Return 1
            Else
                SortTranshipmentMovementPermit = firstTranshipmentMovementPermit.HeaderJobNumber.CompareTo(secondTranshipmentMovementPermit.HeaderJobNumber)
            End If
        End If
    End Function

End Class
