''' <summary>
''' Holds a list of InNonPaymentPermit objects filled from the data component
''' QuareVel.DC.InNonPaymentPermitDC, which is used through the IInNonPaymentPermit interface. Each
''' constructor passes its filter values to the Load overload with the same parameters. If blnLoad
''' is False, the list starts empty and a public Load can be called later. Every Load turns each row
''' of the first table of the returned DataSet into one InNonPaymentPermit through LoadRecord, using
''' the trimmed job number, CR number, user ID and message type, and appends the items in row order.
''' FindCore and GetItem match on those four header values joined and lower-cased, and DoSort orders
''' the list by job number in descending order.
''' </summary>
Public Class InNonPaymentPermits : Inherits System.Collections.Generic.List(Of InNonPaymentPermit)

    ''' <summary>
    ''' Loads by CR number, user ID and message type, which is the same query Refresh repeats.
    ''' Passing blnLoad as False leaves the list empty and does not touch the data component.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String _
                     , ByVal strUserID As String _
                     , ByVal strMessageType As String _
                     , Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub
    ''' <summary>
    ''' Adds a message status filter to the three-value query; the status goes straight to the
    ''' four-argument LoadRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String _
                     , ByVal strUserID As String _
                     , ByVal strMessageType As String _
                     , ByVal strMessageStatus As String _
                     , Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub
    ''' <summary>
    ''' Loads over a date range and reports progress on the given status-strip bar. The bar must be
    ''' set when blnLoad is True, because Load assigns its Maximum before reading any row.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String _
                     , ByVal strUserID As String _
                     , ByVal strMessageType As String _
                     , ByVal dteDateFrom As Date _
                     , ByVal dteDateTo As Date _
                     , ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar _
                     , Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, _
                 objProgressBar)
        End If
    End Sub
    ''' <summary>
    ''' Fills through LoadProxy with an approval code, an importer name and an approval date range;
    ''' this overload takes no progress bar.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String _
                     , ByVal strUserID As String _
                     , ByVal strMessageType As String _
                     , ByVal strPermitApprovalCode As String _
                     , ByVal strImporterName1 As String _
                     , ByVal dtePermitApprovalDateFrom As Date _
                     , ByVal dtePermitApprovalDateTo As Date _
                     , Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType _
                 , strPermitApprovalCode, strImporterName1 _
                 , dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If
    End Sub
    ''' <summary>
    ''' The widest search, over job, declaration, party, carrier, flight and vessel values plus an
    ''' approval date range, with progress shown on the bar.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String _
                     , ByVal strJobNumber As String _
                     , ByVal strUserID As String _
                     , ByVal strMessageType As String _
                     , ByVal strDeclarationType As String _
                     , ByVal strImporterName As String _
                     , ByVal strInCarrierAgent As String _
                     , ByVal strExporterName As String _
                     , ByVal strOutCarrierAgent As String _
                     , ByVal strInFlightNumber As String _
                     , ByVal strOutFlightNumber As String _
                     , ByVal strInVesselName As String _
                     , ByVal strOutVesselName As String _
                     , ByVal dtePermitApprovalDateFrom As Date _
                     , ByVal dtePermitApprovalDateTo As Date _
                     , ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar _
                     , Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strCRNumber, strJobNumber, strUserID, strMessageType _
                 , strDeclarationType, strImporterName, strInCarrierAgent _
                 , strExporterName, strOutCarrierAgent, strInFlightNumber _
                 , strOutFlightNumber, strInVesselName, strOutVesselName _
                 , dtePermitApprovalDateFrom, dtePermitApprovalDateTo _
                 , objProgressBar)
        End If
    End Sub

    ''' <summary>
    ''' Runs the basic query and appends one item per returned row. Items already in the list stay
    ''' in place, so calling this on a filled list adds the new rows after them; Refresh clears the
    ''' list first for that reason.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String _
                 , ByVal strUserID As String _
                 , ByVal strMessageType As String)
        Try
            Dim objInNonPaymentPermit As QuareVel.Shared.Interfaces.IInNonPaymentPermit = New QuareVel.DC.InNonPaymentPermitDC
            ' The data component reference is dropped right after the query, and only the first
            ' table of the DataSet is read from here on.
            Dim dsList As DataSet = objInNonPaymentPermit.LoadRecords(strCRNumber, strUserID _
                                    , strMessageType) : objInNonPaymentPermit = Nothing
            ' An empty first table adds nothing and leaves the count unchanged, while a DataSet
            ' with no tables makes Tables(0) throw.
            For Each dr As DataRow In dsList.Tables(0).Rows
                Dim objInNonPayments As New InNonPaymentPermit
                ' Convert.ToString turns a DBNull column into an empty string, so Trim never sees
                ' Nothing here, but a missing column name throws. Values are trimmed before
                ' LoadRecord, so a padded value such as "J1  " arrives as "J1".
                objInNonPayments.LoadRecord( _
                    System.Convert.ToString(dr.Item("Job_Number")).Trim, _
                    System.Convert.ToString(dr.Item("CR_Number")).Trim, _
                    System.Convert.ToString(dr.Item("User_ID")).Trim, _
                    System.Convert.ToString(dr.Item("Message_Type")).Trim)
                Me.Add(objInNonPayments)
            Next : dsList = Nothing
        Catch ex As Exception
            ' Any failure, whether in the query or in a row, ends the load at that point, and rows
            ' added before it stay in the list.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Handles rows the same way as the basic Load, but queries over a date range and advances the
    ''' bar once per added item.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String _
                         , ByVal strUserID As String _
                         , ByVal strMessageType As String _
                         , ByVal dteDateFrom As Date _
                         , ByVal dteDateTo As Date _
                         , ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Try
            Dim objInNonPaymentPermit As QuareVel.Shared.Interfaces.IInNonPaymentPermit = New QuareVel.DC.InNonPaymentPermitDC
            Dim dsList As DataSet = objInNonPaymentPermit.LoadRecords(strCRNumber, strUserID _
                                                                      , strMessageType _
                                                                      , dteDateFrom _
                                                                      , dteDateTo) _
                                                                      : objInNonPaymentPermit = Nothing
            ' Maximum is set to the row count before the loop, so 250 rows give a Maximum of 250.
            ' With zero rows the Maximum becomes 0 and no step is performed.
            objProgressBar.Maximum = dsList.Tables(0).Rows.Count
            For Each dr As DataRow In dsList.Tables(0).Rows
                Dim objInNonPayments As New InNonPaymentPermit
                objInNonPayments.LoadRecord( _
                    System.Convert.ToString(dr.Item("Job_Number")).Trim, _
                    System.Convert.ToString(dr.Item("CR_Number")).Trim, _
                    System.Convert.ToString(dr.Item("User_ID")).Trim, _
                    System.Convert.ToString(dr.Item("Message_Type")).Trim)
                Me.Add(objInNonPayments)
                ' The step comes only after the item is added, so if a row fails, the bar stops at
                ' the last row that was loaded.
                objProgressBar.PerformStep()
            Next : dsList = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Status-filtered variant: rows become items exactly as in the basic Load, with no progress
    ''' reporting.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String _
                     , ByVal strUserID As String _
                     , ByVal strMessageType As String _
                     , ByVal strMessageStatus As String)
        Try
            Dim objInNonPaymentPermit As QuareVel.Shared.Interfaces.IInNonPaymentPermit = New QuareVel.DC.InNonPaymentPermitDC
            Dim dsList As DataSet = objInNonPaymentPermit.LoadRecords(strCRNumber _
                                                                      , strUserID _
                                                                      , strMessageType _
                                                                      , strMessageStatus) _
                                                                      : objInNonPaymentPermit = Nothing
            For Each dr As DataRow In dsList.Tables(0).Rows
                Dim objInNonPayments As New InNonPaymentPermit
                objInNonPayments.LoadRecord( _
                    System.Convert.ToString(dr.Item("Job_Number")).Trim, _
                    System.Convert.ToString(dr.Item("CR_Number")).Trim, _
                    System.Convert.ToString(dr.Item("User_ID")).Trim, _
                    System.Convert.ToString(dr.Item("Message_Type")).Trim)
                Me.Add(objInNonPayments)
            Next : dsList = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public, so a list built with blnLoad False can be filled later with these filters. Like
    ''' every Load, it appends to whatever the list already holds.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String _
                                    , ByVal strUserID As String _
                                    , ByVal strMessageType As String _
                                    , ByVal strPermitApprovalCode As String _
                                    , ByVal strImporterName1 As String _
                                    , ByVal dtePermitApprovalDateFrom As Date _
                                    , ByVal dtePermitApprovalDateTo As Date)
        Try
            Dim objInNonPaymentPermit As QuareVel.Shared.Interfaces.IInNonPaymentPermit = New QuareVel.DC.InNonPaymentPermitDC
            ' Goes through LoadProxy rather than LoadRecords, and the DataSet it returns is read
            ' with the same four column names.
            Dim dsList As DataSet = objInNonPaymentPermit.LoadProxy(strCRNumber, strUserID _
                                                                      , strMessageType _
                                                                      , strPermitApprovalCode _
                                                                      , strImporterName1 _
                                                                      , dtePermitApprovalDateTo _
                                                                      , dtePermitApprovalDateFrom) _
                                                                      : objInNonPaymentPermit = Nothing
            For Each dr As DataRow In dsList.Tables(0).Rows
                Dim objInNonPayments As New InNonPaymentPermit
                objInNonPayments.LoadRecord( _
                    System.Convert.ToString(dr.Item("Job_Number")).Trim, _
                    System.Convert.ToString(dr.Item("CR_Number")).Trim, _
                    System.Convert.ToString(dr.Item("User_ID")).Trim, _
                    System.Convert.ToString(dr.Item("Message_Type")).Trim)
                Me.Add(objInNonPayments)
            Next : dsList = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Public counterpart of the widest constructor. Calling it on an existing list appends rather
    ''' than replaces, and objProgressBar must be set because its Maximum is assigned.
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String _
                                    , ByVal strJobNumber As String _
                                    , ByVal strUserID As String _
                                    , ByVal strMessageType As String _
                                    , ByVal strDeclarationType As String _
                                    , ByVal strImporterName As String _
                                    , ByVal strInCarrierAgent As String _
                                    , ByVal strExporterName As String _
                                    , ByVal strOutCarrierAgent As String _
                                    , ByVal strInFlightNumber As String _
                                    , ByVal strOutFlightNumber As String _
                                    , ByVal strInVesselName As String _
                                    , ByVal strOutVesselName As String _
                                    , ByVal dtePermitApprovalDateFrom As Date _
                                    , ByVal dtePermitApprovalDateTo As Date _
                                    , ByRef objProgressBar As System.Windows.Forms.ToolStripProgressBar)
        Try
            Dim objInNonPaymentPermit As QuareVel.Shared.Interfaces.IInNonPaymentPermit = New QuareVel.DC.InNonPaymentPermitDC
            ' Arguments reach LoadProxy in the same order as this method's parameters.
            Dim dsList As DataSet = objInNonPaymentPermit.LoadProxy(strCRNumber _
                                                                      , strJobNumber _
                                                                      , strUserID _
                                                                      , strMessageType _
                                                                      , strDeclarationType _
                                                                      , strImporterName _
                                                                      , strInCarrierAgent _
                                                                      , strExporterName _
                                                                      , strOutCarrierAgent _
                                                                      , strInFlightNumber _
                                                                      , strOutFlightNumber _
                                                                      , strInVesselName _
                                                                      , strOutVesselName _
                                                                      , dtePermitApprovalDateFrom _
                                                                      , dtePermitApprovalDateTo) _
                                                                      : objInNonPaymentPermit = Nothing
            ' The Maximum comes from this call's rows only, so 40 rows give 40 whatever the bar
            ' showed before.
            objProgressBar.Maximum = dsList.Tables(0).Rows.Count
            For Each dr As DataRow In dsList.Tables(0).Rows
                Dim objInNonPayments As New InNonPaymentPermit
                objInNonPayments.LoadRecord( _
                    System.Convert.ToString(dr.Item("Job_Number")).Trim, _
                    System.Convert.ToString(dr.Item("CR_Number")).Trim, _
                    System.Convert.ToString(dr.Item("User_ID")).Trim, _
                    System.Convert.ToString(dr.Item("Message_Type")).Trim)
                Me.Add(objInNonPayments)
                ' One step per item added, matching the Maximum set from the row count.
                objProgressBar.PerformStep()
            Next : dsList = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list with the basic three-value query only. A list first loaded with dates, a
    ''' status or search fields is replaced by the result for these three values alone.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String _
                       , ByVal strUserID As String _
                       , ByVal strMessageType As String)
        ' Clearing first stops the reload from appending a second copy of rows already held.
        Me.Clear()
        Me.Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Reports searching as supported; FindCore is the search this class provides.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Reports sorting as supported; DoSort is the sort this class provides.
    ''' </summary>
    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Returns the index of the first item whose job number, CR number, user ID and message type,
    ''' lower-cased and joined with no separator, equal the lower-cased key; prop is not read. For
    ''' JobNumber "J1", CRNumber "CR9", UserID "U5" and MessageType "IN", both "j1cr9u5in" and
    ''' "J1CR9U5IN" return that item's index. The key must be a String, or CType throws.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim icount As Integer
            ' Walks by index from 0 up to Count - 1, so when several items give the same joined
            ' text, the earliest one wins.
            While icount < Count
                If Me.Item(icount).InNonPayment.Header.JobNumber.ToLower &
                    Me.Item(icount).InNonPayment.Header.CRNumber.ToLower &
                    Me.Item(icount).InNonPayment.Header.UserID.ToLower &
                    Me.Item(icount).InNonPayment.Header.MessageType.ToLower _
                                = CType(key, String).ToLower Then
                    Return icount
                End If
                icount += 1
            End While
            ' -1 means no match, including when the list is empty.
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Looks up by the same joined, lower-cased key as FindCore. It returns a new
    ''' InNonPaymentPermit holding copies of the matching item's header values, not the list entry
    ''' itself.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InNonPaymentPermit
        ' Created before the search, so when nothing matches, the caller gets this blank item back
        ' rather than Nothing.
        Dim objItem As New InNonPaymentPermit
        Try
            For Each objPermit As InNonPaymentPermit In Me
                If objPermit.InNonPayment.Header.JobNumber.ToLower &
                    objPermit.InNonPayment.Header.CRNumber.ToLower &
                    objPermit.InNonPayment.Header.UserID.ToLower &
                    objPermit.InNonPayment.Header.MessageType.ToLower = CType(key _
                                                        , String).ToLower() Then
                    With objItem
                        ' Only the job number, CR number and user ID are trimmed; every other
                        ' header value is copied as it stands, and nothing outside Header is
                        ' copied.
                        .InNonPayment.Header.JobNumber = objPermit.InNonPayment.Header.JobNumber.Trim
                        .InNonPayment.Header.CRNumber = objPermit.InNonPayment.Header.CRNumber.Trim
                        .InNonPayment.Header.UserID = objPermit.InNonPayment.Header.UserID.Trim
                        .InNonPayment.Header.MessageReference = objPermit.InNonPayment.Header.MessageReference
                        .InNonPayment.Header.UCRID = objPermit.InNonPayment.Header.UCRID
                        .InNonPayment.Header.UCRDate = objPermit.InNonPayment.Header.UCRDate
                        .InNonPayment.Header.UCRSequence = objPermit.InNonPayment.Header.UCRSequence
                        .InNonPayment.Header.DeclarantID = objPermit.InNonPayment.Header.DeclarantID
                        .InNonPayment.Header.IssuingAuthorityID = objPermit.InNonPayment.Header.IssuingAuthorityID
                        .InNonPayment.Header.MessageType = objPermit.InNonPayment.Header.MessageType
                        .InNonPayment.Header.DeclarationType = objPermit.InNonPayment.Header.DeclarationType
                        .InNonPayment.Header.ApplicationType = objPermit.InNonPayment.Header.ApplicationType
                        .InNonPayment.Header.DeclarationIndicator = objPermit.InNonPayment.Header.DeclarationIndicator
                        .InNonPayment.Header.PreviousPermitNumber = objPermit.InNonPayment.Header.PreviousPermitNumber
                        .InNonPayment.Header.CertificateAdditionalInformation1 = objPermit.InNonPayment.Header.CertificateAdditionalInformation1
                        .InNonPayment.Header.CertificateAdditionalInformation2 = objPermit.InNonPayment.Header.CertificateAdditionalInformation2
                        .InNonPayment.Header.CertificateAdditionalInformation3 = objPermit.InNonPayment.Header.CertificateAdditionalInformation3
                        .InNonPayment.Header.CertificateAdditionalInformation4 = objPermit.InNonPayment.Header.CertificateAdditionalInformation4
                        .InNonPayment.Header.CertificateAdditionalInformation5 = objPermit.InNonPayment.Header.CertificateAdditionalInformation5
                        .InNonPayment.Header.AdditionalRecipientID1 = objPermit.InNonPayment.Header.AdditionalRecipientID1
                        .InNonPayment.Header.AdditionalRecipientID2 = objPermit.InNonPayment.Header.AdditionalRecipientID2
                        .InNonPayment.Header.AdditionalRecipientID3 = objPermit.InNonPayment.Header.AdditionalRecipientID3
                        .InNonPayment.Header.BankerGuaranteeCode = objPermit.InNonPayment.Header.BankerGuaranteeCode
                        .InNonPayment.Header.CancellationReasonCode = objPermit.InNonPayment.Header.CancellationReasonCode
                        .InNonPayment.Header.StrategicGoodsIndicator = objPermit.InNonPayment.Header.StrategicGoodsIndicator
                        .InNonPayment.Header.SeastoreGoodsIndicator = objPermit.InNonPayment.Header.SeastoreGoodsIndicator
                        .InNonPayment.Header.WithCOIndicator = objPermit.InNonPayment.Header.WithCOIndicator
                        .InNonPayment.Header.CompleteIndicator = objPermit.InNonPayment.Header.CompleteIndicator
                        .InNonPayment.Header.TaskID = objPermit.InNonPayment.Header.TaskID
                        .InNonPayment.Header.TimeStamp = objPermit.InNonPayment.Header.TimeStamp
                        .InNonPayment.Header.SubmissionDatetime = objPermit.InNonPayment.Header.SubmissionDatetime
                        .InNonPayment.Header.DutyExemptionIndicator = objPermit.InNonPayment.Header.DutyExemptionIndicator
                        ' Leaves the loop at the first match, so later items with the same key are
                        ' never copied.
                        Exit For
                    End With
                End If
            Next
            ' Returns the filled copy on a match, or the blank item on none, so callers cannot
            ' test for Nothing to detect a miss.
            Return objItem
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sorts ascending by job number with SortInNonPaymentPermit, then reverses the result to give
    ''' descending order. For example, job numbers "A1", "B2" and "A3" sort to A1, A3, B2 and end as
    ''' B2, A3, A1.
    ''' </summary>
    Public Sub DoSort()
        Dim sortDesignation As New _
                         System.Comparison(Of InNonPaymentPermit)(AddressOf SortInNonPaymentPermit)

        Me.Sort(sortDesignation)
        ' Reversing also moves any Nothing entries, which the comparer sorts first, to the end.
        ' List.Sort is not stable, so items with equal job numbers can end in any order.
        Me.Reverse()
    End Sub
    ''' <summary>
    ''' Comparer for DoSort: Nothing ranks below any item, and two Nothing values count as equal.
    ''' Otherwise the result is the CompareTo of the two HeaderJobNumber values, which is negative,
    ''' zero or positive.
    ''' </summary>
    Private Function SortInNonPaymentPermit(ByVal firstInNonPaymentPermit As InNonPaymentPermit _
                                 , ByVal secondInNonPaymentPermit As _
                                 InNonPaymentPermit) As Integer
        If firstInNonPaymentPermit Is Nothing Then
            If secondInNonPaymentPermit Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondInNonPaymentPermit Is Nothing Then
                Return 1
            Else
                ' CompareTo is called on the first item's HeaderJobNumber, so the sign of the
                ' result follows first versus second, as List.Sort expects.
                Dim n As Integer = firstInNonPaymentPermit.HeaderJobNumber.CompareTo( _
                                        secondInNonPaymentPermit.HeaderJobNumber)
                Return n
            End If
        End If
    End Function
End Class
