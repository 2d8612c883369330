' Holds a list of InPaymentUpdatePermit items filled from the DataSets that
' InPaymentUpdatePermitDC returns through the IInPaymentUpdatePermit interface. Each constructor
' can pass its search arguments to the Load overload with the matching signature. That overload
' fetches one DataSet and walks the rows of its first table. For each row it builds a new item,
' loads it from the row's four key columns and appends it to the list. Loads never clear the list,
' so Refresh clears it first; GetItem and FindCore find items by a case-insensitive composite key,
' and DoSort orders items by job number, highest first.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports QuareVel.Shared
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports System.Windows.Forms
Imports System.DateTime
Imports System.Exception

''' <summary>
''' Deriving from List(Of InPaymentUpdatePermit) gives callers the indexer, Count, Clear, Sort and
''' Reverse directly, and the Load overloads use Add from the base list. Items are only ever added,
''' never replaced, so loading twice without clearing leaves duplicates.
''' </summary>
Public Class InPaymentUpdatePermits
    Inherits List(Of InPaymentUpdatePermit)

#Region "Constructor"
#Region "Retrieve all unprocessed incoming inpayment notifications that match the crnumber, userid and messagetype"
    ''' <summary>
    ''' Passing blnLoad as False returns an empty list. The caller can then fill it through Refresh
    ''' or one of the public Load overloads, because the three-argument Load is private.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strUserID, strMessageType)
        End If

    End Sub
#End Region

#Region "Retrieve all unprocessed incoming inpayment notifications that match the crnumber, userid, messagetype and messagestatus"
    ''' <summary>
    ''' This signature differs from the three-string constructor only by strMessageStatus, which is
    ''' forwarded as a fourth filter to the data layer.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
                  ByVal strMessageType As String, _
                  ByVal strMessageStatus As String, _
                  Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If

    End Sub
#End Region

#Region "Retrieve all incoming inpayment notifications that match the crnumber, userid and messagetype"
    ''' <summary>
    ''' The progress bar is passed ByRef, but only its Maximum and step are used; the reference
    ''' itself is never reassigned. It must not be Nothing when blnLoad is True, because Load sets
    ''' its Maximum without checking.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strUpdateIndicator As String, _
                   ByVal dteDateFrom As System.DateTime, _
                   ByVal dteDateTo As System.DateTime, _
                   ByRef objProgressBar As ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, dteDateFrom, dteDateTo, objProgressBar)
        End If

    End Sub
#End Region

#Region "Retrieve all incoming inpayment notifications that match the crnumber, userid, messagetype, updateindicator and dummyint"
    ''' <summary>
    ''' The integer parameter exists only so this signature differs from the four-string constructor
    ''' above. Its value is not used: the call below always passes 1, which in turn only selects the
    ''' filtering Load overload.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strUpdateIndicator As String, _
                   ByVal intDummyInt As Integer, _
                   Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            ' The literal 1 routes the call to the Load overload that keeps only rows whose loaded
            ' update indicator equals strUpdateIndicator.
            Call Load(strCRNumber, strUserID, strMessageType, strUpdateIndicator, 1)
        End If

    End Sub
#End Region

#Region "Retrieve all incoming inpayments that match the searching criteria for updating inpayments"
    ''' <summary>
    ''' Goes through LoadProxy rather than LoadRecords, using the permit approval code, the importer
    ''' name and an approval date range as search criteria.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String, _
            ByVal strPermitApprovalCode As String, _
            ByVal strImporterName1 As String, _
            ByVal dtePermitApprovalDateFrom As Date, _
            ByVal dtePermitApprovalDateTo As Date, _
            ByRef ObjProgressBar As ToolStripProgressBar, _
            Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, strImporterName1, _
                      dtePermitApprovalDateFrom, dtePermitApprovalDateTo, ObjProgressBar)
        End If

    End Sub
#End Region

#Region "Retrieve all incoming inpayments that match the searching criteria for multiple updating hscodes"
    ''' <summary>
    ''' Passes the declaration type, the trade parties, the carrier agents, the flight and vessel
    ''' identifiers and the approval dates straight through to the matching public Load overload.
    ''' The argument order must match that overload exactly, because several adjacent parameters are
    ''' plain strings and a swap would still compile.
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

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, strInCarrierAgent, strExporterName, strOutCarrierAgent, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If

    End Sub
#End Region

#Region "Retrieve all incoming inpayments that match the searching criteria for merging inpayments"
    ''' <summary>
    ''' Unlike the other search constructors, this one takes no progress bar, so its Load runs
    ''' without any progress reporting.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strJobNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strPermitNumber As String, _
                   ByVal strJobNumberReference As String, _
                   ByVal dtePermitApprovalDateFrom As Date, _
                   ByVal dtePermitApprovalDateTo As Date, _
                   Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strJobNumber, strUserID, strMessageType, strPermitNumber, strJobNumberReference, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
        End If

    End Sub
#End Region

#Region "Retrieve all incoming inpayments that match the searching criteria for updating inpayments"
    ''' <summary>
    ''' This constructor takes no message type, which is what separates its signature from the
    ''' hscode search constructor above, and it adds a supplier or manufacturer name to the search
    ''' criteria.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
            ByVal strJobNumber As String, _
            ByVal strUserID As String, _
            ByVal strPermitNumber As String, _
            ByVal strImporterName As String, _
            ByVal strExporterName As String, _
            ByVal strSupplierManufacturerName As String, _
            ByVal strInFlightNumber As String, _
            ByVal strOutFlightNumber As String, _
            ByVal strInVesselName As String, _
            ByVal strOutVesselName As String, _
            ByVal dtePermitApprovalDateFrom As Date, _
            ByVal dtePermitApprovalDateTo As Date, _
            ByRef objProgressBar As ToolStripProgressBar, _
            Optional ByVal blnLoad As Boolean = True)

        'retrieve all unprocessed inpayment notifications
        'that match the crnumber, userid and messagetype.

        If blnLoad Then
            Call Load(strCRNumber, strJobNumber, strUserID, strPermitNumber, strImporterName, strExporterName, strSupplierManufacturerName, strInFlightNumber, strOutFlightNumber, strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo, objProgressBar)
        End If

    End Sub
#End Region

#End Region

#Region "Load"
    ''' <summary>
    ''' This is the basic fill that Refresh also uses. Each row of the first table becomes one item,
    ''' keyed by its four trimmed key columns, and items are appended in the order the rows arrive.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
          ByVal strUserID As String, _
          ByVal strMessageType As String)

        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            ' A new data-layer object is created on each call and held only through the interface,
            ' so no connection or state is shared between loads.
            objInterface = New InPaymentUpdatePermitDC()
            ' Only the DataSet is kept. If the data layer returns a set with no tables, the
            ' Tables(0) access below fails; an empty first table simply adds nothing.
            objDataSet = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType)
            ' Dropping the reference right after the call limits the data-layer object's lifetime
            ' to the fetch.
            objInterface = Nothing

            ' A row cast to DataRow is expected here. The columns Job_Number, CR_Number, User_ID
            ' and Message_Type must exist in the first table, or the indexer below throws.
            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                ' Convert.ToString turns a DBNull cell into an empty string, so a null column
                ' reaches LoadRecord as "" rather than failing. Trim removes padding, for example
                ' "J001   " becomes "J001". The item fills the rest of its own data from these
                ' four keys.
                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                ' Add appends to the end, so items keep the row order of the DataSet until DoSort
                ' is called.
                Call Add(objInPaymentUpdatePermit)

            Next

            ' Releasing the DataSet reference here lets the rows be collected once every item
            ' holds its own data.
            objDataSet = Nothing

        Catch ex As Exception
            ' Any failure from the data layer, a missing column or LoadRecord reaches the caller.
            ' Items added before the failing row stay in the list.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same row-to-item loop as the three-argument overload; only the data-layer call adds the
    ''' message-status filter.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
                 ByVal strUserID As String, _
                 ByVal strMessageType As String, _
                 ByVal strMessageStatus As String)

        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' The interface overload with four strings is resolved here. The two DataSet walks are
            ' otherwise the same, so a change to the column handling has to be made in every
            ' overload.
            objDataSet = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objInterface = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                Call Add(objInPaymentUpdatePermit)

            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Used by the date-range constructor. It reports progress by setting the bar's Maximum to the
    ''' row count and stepping once for each row added.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal strMessageType As String, _
                    ByVal strUpdateIndicator As String, _
                    ByVal dteDateFrom As System.DateTime, _
                    ByVal dteDateTo As System.DateTime, _
                    ByRef objProgressBar As ToolStripProgressBar)
        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' Both dates go to the data layer in from, to order; no range check is made here, so a
            ' reversed range is passed on unchanged.
            objDataSet = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType, strUpdateIndicator, dteDateFrom, dteDateTo)
            objInterface = Nothing

            ' Maximum is set to the row count, but Value is not reset here. The caller must reset
            ' the bar before a second load, or it starts part filled. With 0 rows the Maximum
            ' becomes 0 and the loop does not run.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                Call Add(objInPaymentUpdatePermit)
                ' PerformStep advances by the bar's Step setting. With the default Step of 1 and
                ' 25 rows, the bar reaches 25 of 25 once the loop finishes.
                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The data layer is given the update indicator, and each loaded item is then checked against
    ''' it again before it is kept. intDummy is never read; it only separates this overload from the
    ''' message-status one.
    ''' </summary>
    Private Sub Load(ByVal strCRNumber As String, _
          ByVal strUserID As String, _
          ByVal strMessageType As String, _
          ByVal strUpdateIndicator As String, _
          ByVal intDummy As Integer)

        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' This calls the same four-string LoadRecords signature as the message-status
            ' overload, so strUpdateIndicator is passed in the slot that the other overload fills
            ' with a status.
            objDataSet = objInterface.LoadRecords(strCRNumber, strUserID, strMessageType, strUpdateIndicator)
            objInterface = Nothing

            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                ' Only items whose UpdateInPayment.UpdateIndicatorCode, as set up by LoadRecord,
                ' equals strUpdateIndicator exactly are added. The comparison is case-sensitive
                ' and untrimmed, so "u" does not match "U", and the rest are discarded.
                If objInPaymentUpdatePermit.UpdateInPayment.UpdateIndicatorCode = strUpdateIndicator Then
                    Call Add(objInPaymentUpdatePermit)
                End If

            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Function to return all inpayments for searching criteria for updating inpayments
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String, _
            ByVal strPermitApprovalCode As String, _
            ByVal strImporterName1 As String, _
            ByVal dtePermitApprovalDateFrom As Date, _
            ByVal dtePermitApprovalDateTo As Date, _
            ByRef ObjProgressBar As ToolStripProgressBar)

        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' Goes through LoadProxy with seven arguments. The two dates are placed into its last
            ' two positions in the order shown, which must agree with the parameter order of that
            ' LoadProxy signature.
            objDataSet = objInterface.LoadProxy(strCRNumber, strUserID, strMessageType, strPermitApprovalCode, _
                                                strImporterName1, dtePermitApprovalDateTo, dtePermitApprovalDateFrom)
            objInterface = Nothing

            ' The bar's Maximum is sized from the returned rows before any step, so stepping once
            ' per row fills it exactly when Step is 1.
            ObjProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                ' Here the bar steps before the item is added, while the other progress overloads
                ' step after Add. Either way, one step is made per row that loads without error.
                ObjProgressBar.PerformStep()

                Call Add(objInPaymentUpdatePermit)

            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Function to return all inpayments for searching criteria for
    ''' multiple updating hscode errors
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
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
        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' The fifteen search arguments are passed positionally in constructor order. Many of
            ' them are strings, so a swap would compile silently and simply search the wrong
            ' column.
            objDataSet = objInterface.LoadProxy(strCRNumber, strJobNumber, strUserID, strMessageType, strDeclarationType, strImporterName, _
                                                strInCarrierAgent, strExporterName, strOutCarrierAgent, _
                                                strInFlightNumber, strOutFlightNumber, _
                                                strInVesselName, strOutVesselName, dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            objInterface = Nothing

            ' Same sizing rule as the other progress overloads: Maximum equals the row count, and
            ' Value is left to the caller.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                Call Add(objInPaymentUpdatePermit)

                ' A row whose LoadRecord throws ends the loop before this step, so the bar stops
                ' short of Maximum.
                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Function to load all incoming inpayments given the searching criteria for merging inpayment
    ''' via Overload Load
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
            ByVal strJobNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String, _
            ByVal strPermitNumber As String, _
            ByVal strJobNumberReference As String, _
            ByVal dtePermitApprovalDateFrom As Date, _
            ByVal dtePermitApprovalDateTo As Date)
        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' Merge searches match on permit number and a job-number reference as well as the
            ' approval dates. This overload reports no progress.
            objDataSet = objInterface.LoadProxy(strCRNumber, strJobNumber, strUserID, _
                                                strMessageType, strPermitNumber, strJobNumberReference, _
                                                dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            objInterface = Nothing

            ' Rows map one-to-one to items. Duplicate key rows returned by the data layer become
            ' duplicate items, because nothing here checks for them.
            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                Call Add(objInPaymentUpdatePermit)

            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Function to load all incoming inpayments given the searching criteria for updating inpayment
    ''' via Overload Load
    ''' </summary>
    Public Sub Load(ByVal strCRNumber As String, _
            ByVal strJobNumber As String, _
            ByVal strUserID As String, _
            ByVal strPermitNumber As String, _
            ByVal strImporterName As String, _
            ByVal strExporterName As String, _
            ByVal strSupplierManufacturerName As String, _
            ByVal strInFlightNumber As String, _
            ByVal strOutFlightNumber As String, _
            ByVal strInVesselName As String, _
            ByVal strOutVesselName As String, _
            ByVal dtePermitApprovalDateFrom As Date, _
            ByVal dtePermitApprovalDateTo As Date, _
            ByRef objProgressBar As ToolStripProgressBar)
        Try

            Dim objDataSet As DataSet
            Dim objInterface As IInPaymentUpdatePermit
            Dim objDataRow As DataRow
            Dim objInPaymentUpdatePermit As InPaymentUpdatePermit

            objInterface = New InPaymentUpdatePermitDC()
            ' There is no message type among these criteria. The supplier or manufacturer name and
            ' the in and out flight and vessel identifiers are passed in the order shown.
            objDataSet = objInterface.LoadProxy(strCRNumber, strJobNumber, strUserID, strPermitNumber, _
                                                strImporterName, strExporterName, strSupplierManufacturerName, _
                                                strInFlightNumber, strOutFlightNumber, _
                                                strInVesselName, strOutVesselName, _
                                                dtePermitApprovalDateFrom, dtePermitApprovalDateTo)
            objInterface = Nothing

            ' Sized before the loop so that each PerformStep below moves the bar one row's worth
            ' toward full.
            objProgressBar.Maximum = objDataSet.Tables(0).Rows.Count

            For Each objDataRow In objDataSet.Tables(0).Rows

                objInPaymentUpdatePermit = New InPaymentUpdatePermit()

                Call objInPaymentUpdatePermit.LoadRecord(Convert.ToString(objDataRow("Job_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("CR_Number")).Trim() _
                                                       , Convert.ToString(objDataRow("User_ID")).Trim() _
                                                       , Convert.ToString(objDataRow("Message_Type")).Trim())

                Call Add(objInPaymentUpdatePermit)
                objProgressBar.PerformStep()
            Next

            objDataSet = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Clear is needed because every Load appends; without it a second call with the same keys
    ''' would hold each item twice. Refresh always repeats the basic three-key search, whichever
    ''' constructor built the list.
    ''' </summary>
    Public Sub Refresh(ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String)

        ' If the reload throws, the list stays cleared and holds only the rows loaded before the
        ' failure.
        Call Clear()
        Call Load(strCRNumber, strUserID, strMessageType)

    End Sub

    ''' <summary>
    ''' Reports that searching is supported; FindCore below is the matching lookup.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Reports that sorting is supported; in this class the ordering comes from DoSort.
    ''' </summary>
    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose composite key matches, or -1. prop is not used.
    ''' key must be a String, or the CType fails; a Nothing key makes ToLower throw.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Try
            For intCnt As Integer = 0 To (Me.Count - 1)
                ' The key is JobNumber, CRNumber, UserID and MessageType joined with no separator
                ' and compared lower-cased. For example, "J1", "CR9", "U1" and "IP" match the key
                ' "j1cr9u1ip" or "J1CR9U1IP". The header values are not trimmed here, so stored
                ' padding must also appear in the key.
                If Me(intCnt).InPayment.Header.JobNumber.ToLower() & _
                    Me(intCnt).InPayment.Header.CRNumber.ToLower() & _
                    Me(intCnt).InPayment.Header.UserID.ToLower() & _
                    Me(intCnt).InPayment.Header.MessageType.ToLower() = _
                    CType(key, String).ToLower() Then
                    Return intCnt
                End If
            Next
            ' -1 is returned for an empty list or when no item's key matches.
            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Uses the same composite key rule as FindCore. It never returns Nothing: when no item
    ''' matches, the freshly constructed, unfilled InPaymentUpdatePermit is returned.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InPaymentUpdatePermit
        ' The result is always a separate object, so changes made to it do not touch the item in
        ' the list.
        Dim objInPaymentUpdatePermit As New InPaymentUpdatePermit()

        Try
            For Each objInPayment As InPaymentUpdatePermit In Me
                ' The first match in list order wins, so after DoSort, duplicates resolve to the
                ' one with the highest job number position.
                If objInPayment.InPayment.Header.JobNumber.ToLower() & _
                objInPayment.InPayment.Header.CRNumber.ToLower() & _
                objInPayment.InPayment.Header.UserID.ToLower() & _
                objInPayment.InPayment.Header.MessageType.ToLower() = _
                CType(key, String).ToLower() Then
                    With objInPaymentUpdatePermit
                        ' Only JobNumber, CRNumber and UserID are trimmed on copy. Every other
                        ' header field is assigned as stored, and only header fields are copied;
                        ' the rest of the source item is left behind.
                        .InPayment.Header.JobNumber = objInPayment.InPayment.Header.JobNumber.Trim()
                        .InPayment.Header.CRNumber = objInPayment.InPayment.Header.CRNumber.Trim()
                        .InPayment.Header.UserID = objInPayment.InPayment.Header.UserID.Trim()
                        ' MessageType is copied further down with the descriptive and indicator
                        ' fields, untrimmed, so the returned key fields can differ in padding from
                        ' the ones used in the comparison.
                        .InPayment.Header.MessageReference = objInPayment.InPayment.Header.MessageReference
                        .InPayment.Header.UCRID = objInPayment.InPayment.Header.UCRID
                        .InPayment.Header.UCRDate = objInPayment.InPayment.Header.UCRDate
                        .InPayment.Header.UCRSequence = objInPayment.InPayment.Header.UCRSequence
                        .InPayment.Header.DeclarantID = objInPayment.InPayment.Header.DeclarantID
                        .InPayment.Header.IssuingAuthorityID = objInPayment.InPayment.Header.IssuingAuthorityID
                        .InPayment.Header.MessageType = objInPayment.InPayment.Header.MessageType
                        .InPayment.Header.DeclarationType = objInPayment.InPayment.Header.DeclarationType
                        .InPayment.Header.ApplicationType = objInPayment.InPayment.Header.ApplicationType
                        .InPayment.Header.DeclarationIndicator = objInPayment.InPayment.Header.DeclarationIndicator
                        .InPayment.Header.PreviousPermitNumber = objInPayment.InPayment.Header.PreviousPermitNumber
                        .InPayment.Header.CertificateAdditionalInformation1 = objInPayment.InPayment.Header.CertificateAdditionalInformation1
                        .InPayment.Header.CertificateAdditionalInformation2 = objInPayment.InPayment.Header.CertificateAdditionalInformation2
                        .InPayment.Header.CertificateAdditionalInformation3 = objInPayment.InPayment.Header.CertificateAdditionalInformation3
                        .InPayment.Header.CertificateAdditionalInformation4 = objInPayment.InPayment.Header.CertificateAdditionalInformation4
                        .InPayment.Header.CertificateAdditionalInformation5 = objInPayment.InPayment.Header.CertificateAdditionalInformation5
                        .InPayment.Header.AdditionalRecipientID1 = objInPayment.InPayment.Header.AdditionalRecipientID1
                        .InPayment.Header.AdditionalRecipientID2 = objInPayment.InPayment.Header.AdditionalRecipientID2
                        .InPayment.Header.AdditionalRecipientID3 = objInPayment.InPayment.Header.AdditionalRecipientID3
                        .InPayment.Header.BankerGuaranteeCode = objInPayment.InPayment.Header.BankerGuaranteeCode
                        .InPayment.Header.CancellationReasonCode = objInPayment.InPayment.Header.CancellationReasonCode
                        .InPayment.Header.StrategicGoodsIndicator = objInPayment.InPayment.Header.StrategicGoodsIndicator
                        .InPayment.Header.SeastoreGoodsIndicator = objInPayment.InPayment.Header.SeastoreGoodsIndicator
                        .InPayment.Header.WithCOIndicator = objInPayment.InPayment.Header.WithCOIndicator
                        .InPayment.Header.SubmissionDatetime = objInPayment.InPayment.Header.SubmissionDatetime
                        .InPayment.Header.CompleteIndicator = objInPayment.InPayment.Header.CompleteIndicator
                        .InPayment.Header.TaskID = objInPayment.InPayment.Header.TaskID
                        .InPayment.Header.TimeStamp = objInPayment.InPayment.Header.TimeStamp
                    End With
                    ' Stops at the first match, so later items with the same key are never copied.
                    Exit For
                End If
            Next
            ' A caller can tell "not found" only by checking the returned header fields, for
            ' example an unset JobNumber, since no Nothing or index is returned.
            Return objInPaymentUpdatePermit
        Catch ex As Exception
            Throw ex
        End Try

    End Function


#Region "Sorting"
    ''' <summary>
    ''' Sorts ascending by HeaderJobNumber, then reverses, so the list ends up in descending order.
    ''' For example, "J1", "J3", "J2" become "J3", "J2", "J1".
    ''' </summary>
    Public Sub DoSort()
        ' List.Sort is not stable, so items with equal job numbers may end up in any order
        ' relative to each other.
        Sort(AddressOf SortInPaymentUpdatePermit)
        ' After the reverse, any Nothing items, which the comparer puts first, move to the end.
        Reverse()
    End Sub
    ''' <summary>
    ''' Orders items by HeaderJobNumber and treats Nothing as smaller than any item, so two Nothing
    ''' items compare equal.
    ''' </summary>
    Private Function SortInPaymentUpdatePermit(ByVal firstInPaymentUpdatePermit As InPaymentUpdatePermit, _
             ByVal secondInPaymentUpdatePermit As InPaymentUpdatePermit) As Integer

        ' These null checks keep the CompareTo call below from ever being made on a Nothing item.
        If firstInPaymentUpdatePermit Is Nothing Then
            If secondInPaymentUpdatePermit Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondInPaymentUpdatePermit Is Nothing Then
                Return 1
            End If
        End If

        ' String.CompareTo uses culture-sensitive comparison, so job numbers order as text: "J10"
        ' sorts before "J9". A Nothing HeaderJobNumber on the first item would throw here.
        Return (firstInPaymentUpdatePermit.HeaderJobNumber.CompareTo(secondInPaymentUpdatePermit.HeaderJobNumber))

    End Function
#End Region

End Class
