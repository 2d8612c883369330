' Holds OutwardPermit objects filled from the data layer. Each constructor can run a matching Load
' overload. Each Load gets a DataSet from an OutwardPermitDC, used through IOutwardPermit, turns
' every row of its first table into an OutwardPermit via LoadRecord, and appends it to the list.
' The date-range and multi-filter loads also size and advance a ToolStripProgressBar while rows
' are read. After loading, items can be found by joined header keys through FindCore or GetItem,
' reloaded through Refresh, or put in descending job-number order with DoSort.
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
''' <summary>
''' Deriving from List(Of OutwardPermit) supplies Add, Clear, Sort, Reverse, Count and indexing
''' directly. No Load overload clears the list first, so every load adds to whatever is already
''' held.
''' </summary>
Public Class OutwardPermits
    Inherits System.Collections.Generic.List(Of OutwardPermit)

    ''' <summary>
    ''' With blnLoad left True the list is filled at once through the three-string Load. Passing
    ''' False gives an empty list that can be filled later, for example through Refresh with the
    ''' same three values.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then

            Me.Load(strCRNumber, _
                    strUserID, _
                    strMessageType)

        End If

    End Sub
    ''' <summary>
    ''' This adds a message status filter. The work goes to the private four-string Load, so this
    ''' result set can only be produced here. Refresh reloads with the three-string filter instead.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
               ByVal strUserID As String, _
               ByVal strMessageType As String, _
               ByVal strMessageStatus As String, _
               Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then

            Me.Load(strCRNumber, _
                    strUserID, _
                    strMessageType, _
                    strMessageStatus)

        End If

    End Sub

    ''' <summary>
    ''' The progress bar is handed on so the load can size and step it while rows are read. When
    ''' blnLoad is True it must not be Nothing, because Load sets its Maximum without a check and
    ''' the resulting exception is rethrown.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal dteDateFrom As Date, _
                   ByVal dteDateTo As Date, _
                   ByRef objProgressBar As ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then

            Me.Load(strCRNumber, _
                    strUserID, _
                    strMessageType, _
                    dteDateFrom, _
                    dteDateTo, _
                    objProgressBar)

        End If

    End Sub

    ''' <summary>
    ''' This searches by approval code, importer name and approval date range. It goes through the
    ''' public seven-argument Load, which can also be called after constructing with blnLoad False.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strPermitApprovalCode As String, _
                   ByVal strImporterName1 As String, _
                   ByVal dtePermitApprovalDateFrom As Date, _
                   ByVal dtePermitApprovalDateTo As Date, _
                   Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then

            Me.Load(strCRNumber, _
                    strUserID, _
                    strMessageType, _
                    strPermitApprovalCode, _
                    strImporterName1, _
                    dtePermitApprovalDateFrom, _
                    dtePermitApprovalDateTo)

        End If

    End Sub

    ''' <summary>
    ''' This is the widest search: job, declaration, party, carrier, flight and vessel filters plus
    ''' the approval date range. All of them, with the progress bar, go unchanged to the public
    ''' sixteen-argument Load.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
               ByVal strJobNumber As String, _
               ByVal strUserID As String, _
               ByVal strMessageType As String, _
               ByVal strDeclarationType As String, _
               ByVal strImporterName As String, _
               ByVal strInCarrierAgent As String, _
               ByVal strExporterName As String, _
               ByVal strOutCarrierAgent As String, _
               ByVal strInFlightNumber As String, _
               ByVal strOutFlightNumber As String, _
               ByVal strInVesselName As String, _
               ByVal strOutVesselName As String, _
               ByVal dtePermitApprovalDateFrom As Date, _
               ByVal dtePermitApprovalDateTo As Date, _
               ByRef objProgressBar As ToolStripProgressBar, _
               Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then

            Me.Load(strCRNumber, _
                    strJobNumber, _
                    strUserID, _
                    strMessageType, _
                    strDeclarationType, _
                    strImporterName, _
                    strInCarrierAgent, _
                    strExporterName, _
                    strOutCarrierAgent, _
                    strInFlightNumber, _
                    strOutFlightNumber, _
                    strInVesselName, _
                    strOutVesselName, _
                    dtePermitApprovalDateFrom, _
                    dtePermitApprovalDateTo, _
                    objProgressBar)

        End If

    End Sub
    ''' <summary>
    ''' Fetches records by CR number, user and message type and appends one OutwardPermit per row of
    ''' the first table. Existing items are kept, so calling this twice without Clear doubles the
    ''' list. Only the four key columns are read from each row; anything else in a permit is up to
    ''' OutwardPermit.LoadRecord.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String)

        Dim dr As DataRow
        Dim op As OutwardPermit
        Dim ds As DataSet
        Dim ro As IOutwardPermit

        Try
            ro = New OutwardPermitDC
            ds = ro.LoadRecords(strCRNumber, strUserID, strMessageType)

            ro = Nothing

            For Each dr In ds.Tables(0).Rows
                op = New OutwardPermit
                ' Convert.ToString turns a DBNull column into an empty string instead of throwing.
                ' Trim removes padding, so a Job_Number of "J001  " reaches LoadRecord as "J001".
                op.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, _
                              Convert.ToString(dr("CR_Number")).Trim, _
                              Convert.ToString(dr("User_ID")).Trim, _
                              Convert.ToString(dr("Message_Type")).Trim)
                Me.Add(op)
            Next

            ds = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' This date-range variant reports progress. Maximum is set to the row count before the loop,
    ''' and the bar is stepped once per added permit. With 250 rows and a Step of 1, Value rises by
    ''' 250 from where it started and is capped at Maximum.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String, _
                               ByVal dteDateFrom As Date, _
                               ByVal dteDateTo As Date, _
                               ByRef objProgressBar As ToolStripProgressBar)

        Dim dr As DataRow
        Dim op As OutwardPermit
        Dim ds As DataSet
        Dim ro As IOutwardPermit

        Try
            ro = New OutwardPermitDC
            ds = ro.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)

            ro = Nothing

            ' Zero rows gives a Maximum of 0 and no steps. The bar's Step and starting Value are
            ' left as the caller set them.
            objProgressBar.Maximum = ds.Tables(0).Rows.Count

            For Each dr In ds.Tables(0).Rows
                op = New OutwardPermit
                op.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, _
                              Convert.ToString(dr("CR_Number")).Trim, _
                              Convert.ToString(dr("User_ID")).Trim, _
                              Convert.ToString(dr("Message_Type")).Trim)
                Me.Add(op)
                objProgressBar.PerformStep()
            Next

            ds = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' This works like the three-string load with an extra message status filter. It is private and
    ''' reached only from the matching constructor.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String, _
                               ByVal strMessageStatus As String)

        Dim dr As DataRow
        Dim op As OutwardPermit
        Dim ds As DataSet
        Dim ro As IOutwardPermit

        Try
            ro = New OutwardPermitDC
            ds = ro.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)

            ro = Nothing

            For Each dr In ds.Tables(0).Rows
                op = New OutwardPermit
                op.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, _
                              Convert.ToString(dr("CR_Number")).Trim, _
                              Convert.ToString(dr("User_ID")).Trim, _
                              Convert.ToString(dr("Message_Type")).Trim)
                Me.Add(op)
            Next

            ds = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' This is public so a list built with blnLoad False can be filled later. It asks LoadProxy
    ''' rather than LoadRecords for the rows, then builds and appends permits exactly as the other
    ''' overloads do.
    ''' </summary>
    Public Overloads Sub Load(ByVal strCRNumber As String, _
                              ByVal strUserID As String, _
                              ByVal strMessageType As String, _
                              ByVal strPermitApprovalCode As String, _
                              ByVal strImporterName1 As String, _
                              ByVal dtePermitApprovalDateFrom As Date, _
                              ByVal dtePermitApprovalDateTo As Date)

        Dim dr As DataRow
        Dim d As OutwardPermit
        Dim ds As DataSet
        Dim ro As IOutwardPermit

        Try
            ro = New OutwardPermitDC
            ds = ro.LoadProxy(strCRNumber, _
                              strUserID, _
                              strMessageType, _
                              strPermitApprovalCode, _
                              strImporterName1, _
                              dtePermitApprovalDateTo, _
                              dtePermitApprovalDateFrom)

            ro = Nothing

            For Each dr In ds.Tables(0).Rows
                d = New OutwardPermit
                d.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, _
                             Convert.ToString(dr("CR_Number")).Trim, _
                             Convert.ToString(dr("User_ID")).Trim, _
                             Convert.ToString(dr("Message_Type")).Trim)
                Me.Add(d)
            Next

            ds = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' This public multi-filter search goes through LoadProxy. The progress bar is sized from the
    ''' row count and stepped once per row, as in the date-range load. Here the step comes just
    ''' before each Add rather than after it.
    ''' </summary>
    Public Overloads Sub Load(ByVal strCRNumber As String, _
                              ByVal strJobNumber As String, _
                              ByVal strUserID As String, _
                              ByVal strMessageType As String, _
                              ByVal strDeclarationType As String, _
                              ByVal strImporterName As String, _
                              ByVal strInCarrierAgent As String, _
                              ByVal strExporterName As String, _
                              ByVal strOutCarrierAgent As String, _
                              ByVal strInFlightNumber As String, _
                              ByVal strOutFlightNumber As String, _
                              ByVal strInVesselName As String, _
                              ByVal strOutVesselName As String, _
                              ByVal dtePermitApprovalDateFrom As Date, _
                              ByVal dtePermitApprovalDateTo As Date, _
                              ByRef objProgressBar As ToolStripProgressBar)

        Dim dr As DataRow
        Dim d As OutwardPermit
        Dim ds As DataSet
        Dim ro As IOutwardPermit

        Try
            ro = New OutwardPermitDC
            ds = ro.LoadProxy(strCRNumber, _
                              strJobNumber, _
                              strUserID, _
                              strMessageType, _
                              strDeclarationType, _
                              strImporterName, _
                              strInCarrierAgent, _
                              strExporterName, _
                              strOutCarrierAgent, _
                              strInFlightNumber, _
                              strOutFlightNumber, _
                              strInVesselName, _
                              strOutVesselName, _
                              dtePermitApprovalDateFrom, _
                              dtePermitApprovalDateTo)

            ro = Nothing

            objProgressBar.Maximum = ds.Tables(0).Rows.Count

            For Each dr In ds.Tables(0).Rows
                d = New OutwardPermit
                d.LoadRecord(Convert.ToString(dr("Job_Number")).Trim, _
                             Convert.ToString(dr("CR_Number")).Trim, _
                             Convert.ToString(dr("User_ID")).Trim, _
                             Convert.ToString(dr("Message_Type")).Trim)
                objProgressBar.PerformStep()
                Me.Add(d)
            Next

            ds = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Reloads using only the three basic filters. Clear runs first so the fresh rows replace the
    ''' old ones instead of duplicating them. Whatever an earlier overload loaded is replaced by the
    ''' three-filter result set.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Clear()
        Load(strCRNumber, strUserID, strMessageType)

    End Sub

    ''' <summary>
    ''' Always reports True. It is a plain Protected property, not an override, because List(Of T)
    ''' has no member of this name.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return (True)
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose job number, CR number and user ID, each lowercased
    ''' and joined with no separator, equal the lowercased key. For example, JobNumber "J1",
    ''' CRNumber "CR9" and UserID "U7" match the key "j1Cr9u7". It returns -1 when nothing matches.
    ''' The prop argument is ignored, and message type is not part of this key, unlike in GetItem. A
    ''' key that cannot convert to String raises an exception, which is rethrown.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim i As Integer
        Try
            For i = 0 To Me.Count - 1
                If Me.Item(i).Outward.Header.JobNumber.ToLower + Me.Item(i).Outward.Header.CRNumber.ToLower + Me.Item(i).Outward.Header.UserID.ToLower = CType(key, String).ToLower Then
                    Return (i)
                End If
            Next
            Return (-1)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Finds the first item whose job number, CR number, user ID and message type, lowercased and
    ''' joined, equal the lowercased key. It assigns that item's header fields onto a new
    ''' OutwardPermit and returns the new object rather than the list item itself. When nothing
    ''' matches, it still returns the new, unfilled OutwardPermit, never Nothing, so callers must
    ''' check its header to detect a miss.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As OutwardPermit

        Dim o As OutwardPermit
        Dim op As OutwardPermit

        o = New OutwardPermit

        Try

            For Each op In Me
                If op.Outward.Header.JobNumber.ToLower + op.Outward.Header.CRNumber.ToLower + op.Outward.Header.UserID.ToLower + op.Outward.Header.MessageType.ToLower = CType(key, String).ToLower Then
                    ' Only the job number, CR number and user ID are trimmed on the way across;
                    ' every other header field is assigned as it stands.
                    o.Outward.Header.JobNumber = op.Outward.Header.JobNumber.Trim
                    o.Outward.Header.CRNumber = op.Outward.Header.CRNumber.Trim
                    o.Outward.Header.UserID = op.Outward.Header.UserID.Trim
                    o.Outward.Header.MessageReference = op.Outward.Header.MessageReference
                    o.Outward.Header.UCRID = op.Outward.Header.UCRID
                    o.Outward.Header.UCRDate = op.Outward.Header.UCRDate
                    o.Outward.Header.UCRSequence = op.Outward.Header.UCRSequence
                    o.Outward.Header.DeclarantID = op.Outward.Header.DeclarantID
                    o.Outward.Header.IssuingAuthorityID = op.Outward.Header.IssuingAuthorityID
                    o.Outward.Header.MessageType = op.Outward.Header.MessageType
                    o.Outward.Header.DeclarationType = op.Outward.Header.DeclarationType
                    o.Outward.Header.ApplicationType = op.Outward.Header.ApplicationType
                    o.Outward.Header.DeclarationIndicator = op.Outward.Header.DeclarationIndicator
                    o.Outward.Header.PreviousPermitNumber = op.Outward.Header.PreviousPermitNumber
                    o.Outward.Header.CertificateAdditionalInformation1 = op.Outward.Header.CertificateAdditionalInformation1
                    o.Outward.Header.CertificateAdditionalInformation2 = op.Outward.Header.CertificateAdditionalInformation2
                    o.Outward.Header.CertificateAdditionalInformation3 = op.Outward.Header.CertificateAdditionalInformation3
                    o.Outward.Header.CertificateAdditionalInformation4 = op.Outward.Header.CertificateAdditionalInformation4
                    o.Outward.Header.CertificateAdditionalInformation5 = op.Outward.Header.CertificateAdditionalInformation5
                    o.Outward.Header.AdditionalRecipientID1 = op.Outward.Header.AdditionalRecipientID1
                    o.Outward.Header.AdditionalRecipientID2 = op.Outward.Header.AdditionalRecipientID2
                    o.Outward.Header.AdditionalRecipientID3 = op.Outward.Header.AdditionalRecipientID3
                    o.Outward.Header.BankerGuaranteeCode = op.Outward.Header.BankerGuaranteeCode
                    o.Outward.Header.CancellationReasonCode = op.Outward.Header.CancellationReasonCode
                    o.Outward.Header.StrategicGoodsIndicator = op.Outward.Header.StrategicGoodsIndicator
                    o.Outward.Header.SeastoreGoodsIndicator = op.Outward.Header.SeastoreGoodsIndicator
                    o.Outward.Header.WithCOIndicator = op.Outward.Header.WithCOIndicator
                    o.Outward.Header.SubmissionDatetime = op.Outward.Header.SubmissionDatetime
                    o.Outward.Header.CompleteIndicator = op.Outward.Header.CompleteIndicator
                    o.Outward.Header.TaskID = op.Outward.Header.TaskID
                    o.Outward.Header.TimeStamp = op.Outward.Header.TimeStamp
                    ' Exit For stops at the first match, so later items with the same key are
                    ' never copied.
                    Exit For
                End If
            Next

            Return (o)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber and then reverses, giving descending order: job numbers
    ''' "A", "C", "B" end up as "C", "B", "A". Nothing entries sort first in the ascending pass, so
    ''' they finish last. List.Sort is not stable, so items that share a job number have no
    ''' guaranteed relative order.
    ''' </summary>
    Public Sub DoSort()

        Me.Sort(AddressOf SortOutwardPermit)
        Me.Reverse()

    End Sub
    ''' <summary>
    ''' This is the comparison used by DoSort. Nothing counts as smaller than any permit, and two
    ''' Nothing entries are equal. Otherwise the result is whatever HeaderJobNumber's own CompareTo
    ''' returns for the two permits.
    ''' </summary>
    Private Function SortOutwardPermit(ByVal firstOutwardPermit As OutwardPermit, ByVal secondOutwardPermit As OutwardPermit) As Integer

        If firstOutwardPermit Is Nothing Then
            If secondOutwardPermit Is Nothing Then
                Return (0)
            Else
                Return (-1)
            End If
        Else
            If secondOutwardPermit Is Nothing Then
                Return (1)
            Else
                Dim intRet As Integer = firstOutwardPermit.HeaderJobNumber.CompareTo(secondOutwardPermit.HeaderJobNumber)
                Return (intRet)
            End If
        End If

    End Function

End Class
