' Holds a list of outward update permits built from the rows a data component returns for a CR
' number, user and message type, optionally narrowed by status, date range, or approval and party
' filters. Each constructor passes its filters to the matching Load overload unless blnLoad is
' False. Every Load asks OutwardUpdatePermitDC for a DataSet, turns each row of its first table
' into an OutwardUpdatePermit through LoadRecord, and appends it. Refresh empties the list and
' reloads with the basic filter. GetItem and FindCore look permits up by a lowercase composite
' key, and DoSort orders them by job number, highest first.
Imports QuareVel.DC
Imports System.ComponentModel
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces

''' <summary>
''' Items are appended in the row order of the first table, and the list does not check for
''' duplicate permits, so loading twice without Clear or Refresh repeats them.
''' </summary>
Public Class OutwardUpdatePermits : Inherits List(Of OutwardUpdatePermit)

    ''' <summary>
    ''' With blnLoad False every constructor returns an empty list, leaving the caller to fill it
    ''' later through a public Load overload or Refresh.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType)
        End If

    End Sub

    ''' <summary>
    ''' Adds a message status filter and passes all four strings to the status Load overload.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If

    End Sub

    ''' <summary>
    ''' The progress bar goes on to Load, which sets its Maximum and steps it once per row, so it
    ''' must not be Nothing when blnLoad is True.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If

    End Sub

    ''' <summary>
    ''' Filters by permit approval code, importer name and an approval date range; the rows come
    ''' from LoadProxy rather than LoadRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Load(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub

    ''' <summary>
    ''' Widest search, covering job, declaration type, parties, carriers, flights, vessels and
    ''' approval dates, with progress reported on the given bar.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, _
                    ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, _
                    ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, _
                    ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, _
                 strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If

    End Sub

    ''' <summary>
    ''' Filters by permit number, job number reference and approval date range through LoadProxy.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, _
                    ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType, strPermitNumber, strJobNumberReference, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub

    ''' <summary>
    ''' Basic load used by the first constructor and by Refresh. Each row's Job_Number, CR_Number,
    ''' User_ID and Message_Type pass through Convert.ToString, so a DBNull column becomes an empty
    ''' string, and are trimmed before LoadRecord; a Job_Number of "J1 " is passed as "J1".
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Try
            Dim objOutwardUpdatePermitDC As IOutwardUpdatePermit = New OutwardUpdatePermitDC
            Dim dsPermits As DataSet = objOutwardUpdatePermitDC.LoadRecords(strCRNumber, strUserID, strMessageType)

            objOutwardUpdatePermitDC = Nothing

            ' Only the first table is read, so a DataSet with no tables makes Tables(0) throw,
            ' while an empty table leaves the list unchanged.
            For Each dRow As DataRow In dsPermits.Tables(0).Rows

                Dim objPermit As New OutwardUpdatePermit

                objPermit.LoadRecord(System.Convert.ToString(dRow("Job_Number")).Trim, System.Convert.ToString(dRow("CR_Number")).Trim, _
                                         System.Convert.ToString(dRow("User_ID")).Trim, System.Convert.ToString(dRow("Message_Type")).Trim)

                ' Permits are appended rather than replacing existing items, which is why Refresh
                ' clears the list first.
                Me.Add(objPermit)
            Next

            dsPermits = Nothing

        Catch ex As Exception
            ' Any failure passes on to the caller, and permits added before the failing row stay
            ' in the list.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Handles rows the same way as the basic load, with the query narrowed to a date range and
    ''' each row shown on a progress bar.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                     ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByVal objProgressBar As System.Windows.Forms.ToolStripProgressBar)

        Try
            Dim objOutwardUpdatePermitDC As IOutwardUpdatePermit = New OutwardUpdatePermitDC
            Dim dsPermits As DataSet = objOutwardUpdatePermitDC.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)

            objOutwardUpdatePermitDC = Nothing

            ' Maximum is set to the row count, but Value is not reset and PerformStep moves by the
            ' bar's Step setting. The bar ends full after exactly one step per row only when the
            ' caller starts it at zero with Step 1; with 40 rows and the default Step of 10, it
            ' fills after 4 rows and stays at Maximum.
            objProgressBar.Maximum = dsPermits.Tables(0).Rows.Count

            For Each dRow As DataRow In dsPermits.Tables(0).Rows

                Dim objPermit As New OutwardUpdatePermit

                objPermit.LoadRecord(System.Convert.ToString(dRow("Job_Number")).Trim, System.Convert.ToString(dRow("CR_Number")).Trim, _
                                         System.Convert.ToString(dRow("User_ID")).Trim, System.Convert.ToString(dRow("Message_Type")).Trim)

                Me.Add(objPermit)
                objProgressBar.PerformStep()
            Next

            dsPermits = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Narrows the basic load by message status; otherwise rows become permits exactly as in the
    ''' basic load.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String)

        Try
            Dim objOutwardUpdatePermitDC As IOutwardUpdatePermit = New OutwardUpdatePermitDC
            Dim dsPermits As DataSet = objOutwardUpdatePermitDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)

            objOutwardUpdatePermitDC = Nothing

            For Each dRow As DataRow In dsPermits.Tables(0).Rows

                Dim objPermit As New OutwardUpdatePermit

                objPermit.LoadRecord(System.Convert.ToString(dRow("Job_Number")).Trim, System.Convert.ToString(dRow("CR_Number")).Trim, _
                                         System.Convert.ToString(dRow("User_ID")).Trim, System.Convert.ToString(dRow("Message_Type")).Trim)

                Me.Add(objPermit)
            Next

            dsPermits = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Public, so a list made with blnLoad False can be filled with this filter later; like the
    ''' other loads, it appends rather than replaces.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, _
                    ByVal strImporterName1 As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date)

        Try
            Dim objOutwardUpdatePermitDC As IOutwardUpdatePermit = New OutwardUpdatePermitDC
            Dim dsPermits As DataSet = objOutwardUpdatePermitDC.LoadProxy(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, dtePermitApprovalDateTo, dtePermitApprovalDateFrom)

            objOutwardUpdatePermitDC = Nothing

            For Each dRow As DataRow In dsPermits.Tables(0).Rows

                Dim objPermit As New OutwardUpdatePermit

                objPermit.LoadRecord(System.Convert.ToString(dRow("Job_Number")).Trim, System.Convert.ToString(dRow("CR_Number")).Trim, _
                                         System.Convert.ToString(dRow("User_ID")).Trim, System.Convert.ToString(dRow("Message_Type")).Trim)

                Me.Add(objPermit)
            Next

            dsPermits = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Load(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, _
                    ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, _
                    ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, _
                    ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date, ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)

        Try
            Dim objOutwardUpdatePermitDC As IOutwardUpdatePermit = New OutwardUpdatePermitDC
            Dim dsPermits As DataSet = objOutwardUpdatePermitDC.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, _
                                                             strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)

            objOutwardUpdatePermitDC = Nothing
            ' Same progress contract as the date range load, but here the bar is stepped right
            ' after LoadRecord, so a row whose LoadRecord throws does not advance it.
            objProgressBar.Maximum = dsPermits.Tables(0).Rows.Count

            For Each dRow As DataRow In dsPermits.Tables(0).Rows

                Dim objPermit As New OutwardUpdatePermit

                objPermit.LoadRecord(System.Convert.ToString(dRow("Job_Number")).Trim, System.Convert.ToString(dRow("CR_Number")).Trim, _
                                         System.Convert.ToString(dRow("User_ID")).Trim, System.Convert.ToString(dRow("Message_Type")).Trim)
                objProgressBar.PerformStep()

                Me.Add(objPermit)
            Next

            dsPermits = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Public load by permit number and job number reference over the approval date range,
    ''' appending to the list.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                    ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date)

        Try
            Dim objOutwardUpdatePermitDC As IOutwardUpdatePermit = New OutwardUpdatePermitDC
            Dim dsPermits As DataSet = objOutwardUpdatePermitDC.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strPermitNumber, strJobNumberReference, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)

            objOutwardUpdatePermitDC = Nothing

            For Each dRow As DataRow In dsPermits.Tables(0).Rows

                Dim objPermit As New OutwardUpdatePermit

                objPermit.LoadRecord(System.Convert.ToString(dRow("Job_Number")).Trim, System.Convert.ToString(dRow("CR_Number")).Trim, _
                                         System.Convert.ToString(dRow("User_ID")).Trim, System.Convert.ToString(dRow("Message_Type")).Trim)

                Me.Add(objPermit)
            Next

            dsPermits = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Always reloads with only the CR number, user and message type, whatever filters built the
    ''' list, so any status, date or approval narrowing is lost after a refresh.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Me.Clear()

        Load(strCRNumber, strUserID, strMessageType)

    End Sub


    ''' <summary>
    ''' Reports that the key search in FindCore is available.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first permit whose header JobNumber, CRNumber, UserID and
    ''' MessageType, each lowercased and joined with no separator, equal the lowercased key, or -1
    ''' when none matches. For JobNumber "J1", CRNumber "CR9", UserID "u7" and MessageType "OUT",
    ''' the key "j1cr9u7out" matches in any letter case.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Try
            For j As Int32 = 0 To Me.Count - 1
                ' Header values are compared untrimmed, so a key built from trimmed values matches
                ' only when the header fields hold no surrounding spaces. A Nothing key or header
                ' field makes ToLower throw.
                If (Me(j).Outward.Header.JobNumber.ToLower + Me(j).Outward.Header.CRNumber.ToLower + Me(j).Outward.Header.UserID.ToLower + Me(j).Outward.Header.MessageType.ToLower = CStr(key).ToLower) Then
                    Return j
                End If
            Next

            Return -1

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Looks up a permit by the same composite key as FindCore but returns a new
    ''' OutwardUpdatePermit with header fields copied from the match, so assigning to the result's
    ''' header does not change the list item. When nothing matches, the new permit comes back with
    ''' nothing copied rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As OutwardUpdatePermit

        Dim objOutwardUpdatePermit As New OutwardUpdatePermit

        Try
            For Each objPermit As OutwardUpdatePermit In Me
                If objPermit.Outward.Header.JobNumber.ToLower + objPermit.Outward.Header.CRNumber.ToLower + objPermit.Outward.Header.UserID.ToLower + objPermit.Outward.Header.MessageType.ToLower = CStr(key).ToLower Then


                    ' Only these three key fields are trimmed; the rest, MessageType included, are
                    ' copied as stored, and nothing outside Outward.Header is copied.
                    objOutwardUpdatePermit.Outward.Header.JobNumber = objPermit.Outward.Header.JobNumber.Trim
                    objOutwardUpdatePermit.Outward.Header.CRNumber = objPermit.Outward.Header.CRNumber.Trim
                    objOutwardUpdatePermit.Outward.Header.UserID = objPermit.Outward.Header.UserID.Trim

                    objOutwardUpdatePermit.Outward.Header.MessageReference = objPermit.Outward.Header.MessageReference
                    objOutwardUpdatePermit.Outward.Header.UCRID = objPermit.Outward.Header.UCRID
                    objOutwardUpdatePermit.Outward.Header.UCRDate = objPermit.Outward.Header.UCRDate
                    objOutwardUpdatePermit.Outward.Header.UCRSequence = objPermit.Outward.Header.UCRSequence
                    objOutwardUpdatePermit.Outward.Header.DeclarantID = objPermit.Outward.Header.DeclarantID
                    objOutwardUpdatePermit.Outward.Header.IssuingAuthorityID = objPermit.Outward.Header.IssuingAuthorityID
                    objOutwardUpdatePermit.Outward.Header.MessageType = objPermit.Outward.Header.MessageType
                    objOutwardUpdatePermit.Outward.Header.DeclarationType = objPermit.Outward.Header.DeclarationType
                    objOutwardUpdatePermit.Outward.Header.ApplicationType = objPermit.Outward.Header.ApplicationType
                    objOutwardUpdatePermit.Outward.Header.DeclarationIndicator = objPermit.Outward.Header.DeclarationIndicator
                    objOutwardUpdatePermit.Outward.Header.PreviousPermitNumber = objPermit.Outward.Header.PreviousPermitNumber
                    objOutwardUpdatePermit.Outward.Header.CertificateAdditionalInformation1 = objPermit.Outward.Header.CertificateAdditionalInformation1
                    objOutwardUpdatePermit.Outward.Header.CertificateAdditionalInformation2 = objPermit.Outward.Header.CertificateAdditionalInformation2
                    objOutwardUpdatePermit.Outward.Header.CertificateAdditionalInformation3 = objPermit.Outward.Header.CertificateAdditionalInformation3
                    objOutwardUpdatePermit.Outward.Header.CertificateAdditionalInformation4 = objPermit.Outward.Header.CertificateAdditionalInformation4
                    objOutwardUpdatePermit.Outward.Header.CertificateAdditionalInformation5 = objPermit.Outward.Header.CertificateAdditionalInformation5
                    objOutwardUpdatePermit.Outward.Header.AdditionalRecipientID1 = objPermit.Outward.Header.AdditionalRecipientID1
                    objOutwardUpdatePermit.Outward.Header.AdditionalRecipientID2 = objPermit.Outward.Header.AdditionalRecipientID2
                    objOutwardUpdatePermit.Outward.Header.AdditionalRecipientID3 = objPermit.Outward.Header.AdditionalRecipientID3
                    objOutwardUpdatePermit.Outward.Header.BankerGuaranteeCode = objPermit.Outward.Header.BankerGuaranteeCode
                    objOutwardUpdatePermit.Outward.Header.CancellationReasonCode = objPermit.Outward.Header.CancellationReasonCode
                    objOutwardUpdatePermit.Outward.Header.StrategicGoodsIndicator = objPermit.Outward.Header.StrategicGoodsIndicator
                    objOutwardUpdatePermit.Outward.Header.SeastoreGoodsIndicator = objPermit.Outward.Header.SeastoreGoodsIndicator
                    objOutwardUpdatePermit.Outward.Header.WithCOIndicator = objPermit.Outward.Header.WithCOIndicator
                    objOutwardUpdatePermit.Outward.Header.SubmissionDatetime = objPermit.Outward.Header.SubmissionDatetime
                    objOutwardUpdatePermit.Outward.Header.CompleteIndicator = objPermit.Outward.Header.CompleteIndicator
                    objOutwardUpdatePermit.Outward.Header.TaskID = objPermit.Outward.Header.TaskID
                    objOutwardUpdatePermit.Outward.Header.TimeStamp = objPermit.Outward.Header.TimeStamp

                    ' Stops at the first match, so with duplicate keys the earliest permit in list
                    ' order is the one copied.
                    Exit For

                End If
            Next

            Return objOutwardUpdatePermit

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Sorts ascending by job number and then reverses the list, giving descending order; job
    ''' numbers "A", "C", "B" end as "C", "B", "A". Sort is not stable, so permits sharing a job
    ''' number may come out in any relative order. Any Nothing entries sort first and so end up
    ''' last.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortOutwardUpdatePermit)
        Reverse()
    End Sub

    ''' <summary>
    ''' Comparison used by DoSort: a Nothing entry ranks below any permit, and two permits compare
    ''' by String.CompareTo on HeaderJobNumber, which follows the current culture rather than
    ''' ordinal order.
    ''' </summary>
    Private Function SortOutwardUpdatePermit(ByVal firstOutwardUpdatePermit As OutwardUpdatePermit, ByVal secondOutwardUpdatePermit As OutwardUpdatePermit) As Integer

        'We do sort on some fields as these are easy to use and do sort
        Dim i32CompareResult As Integer

        If firstOutwardUpdatePermit Is Nothing Then
            If secondOutwardUpdatePermit Is Nothing Then
                Return 0
            Else
                ' If x is null and y is not null, y
                ' is greater.
                Return -1
            End If
        Else
            ' If x is not null...
            If secondOutwardUpdatePermit Is Nothing Then
                ' ...and y is null, x is greater.
                Return 1
            Else

                'JobNumber is the sort key
                i32CompareResult = firstOutwardUpdatePermit.HeaderJobNumber.CompareTo(secondOutwardUpdatePermit.HeaderJobNumber)
                ' CompareTo returns a negative, zero or positive value, which Sort uses directly.
                ' A HeaderJobNumber of Nothing on the first permit throws, while Nothing on the
                ' second makes the first rank higher.
                Return i32CompareResult
            End If
        End If

    End Function
End Class
