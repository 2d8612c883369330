' Holds a list of certificate-of-origin approvals, one entry for each row of the first table that
' the data component behind SI.ICertificateOfOriginApproval returns. Each constructor passes its
' filter arguments to the matching Load overload unless blnLoad is False. Every Load creates a
' fresh data component, asks it for a DataSet, and builds each entry by calling LoadRecord with
' the row's trimmed Job_Number, CR_Number, User_ID and Message_Type. Load only appends, so Refresh
' clears the list before it reloads. Two overloads also drive a ToolStripProgressBar, and DoSort
' orders the entries by header job number, largest first.
Imports System.ComponentModel
Imports DC = QuareVel.DC
Imports SI = QuareVel.Shared.Interfaces

''' <summary>
''' Because the class inherits List, entries keep the row order of the DataSet until DoSort is
''' called. Rows that repeat the same keys are added again as separate entries, not merged.
''' </summary>
Public Class CertificateOfOriginApprovals
    Inherits List(Of CertificateOfOriginApproval)

    ''' <summary>
    ''' Passing blnLoad as False leaves the list empty, and the caller can fill it later through one
    ''' of the public Load overloads.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load(strCRNumber, strUserID, strMessageType)
    End Sub
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strMessageStatus As String, _
                   Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
    End Sub
    ''' <summary>
    ''' The progress bar is handed on to Load, which sets its Maximum when blnLoad is True, so it
    ''' must not be Nothing in that case.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal dteDateFrom As Date, _
                   ByVal dteDateTo As Date, _
                   ByRef objProgressBar As Windows.Forms.ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
    End Sub
    ''' <summary>
    ''' This constructor and the next one reach public Load overloads, which also read through
    ''' LoadProxy rather than LoadRecords.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal strMessageType As String, _
                   ByVal strPermitApprovalCode As String, _
                   ByVal strImporterName1 As String, _
                   ByVal dtePermitApprovalDateFrom As Date, _
                   ByVal dtePermitApprovalDateTo As Date, _
                   Optional ByVal blnLoad As Boolean = True)


        If blnLoad Then Load(strCRNumber, _
                             strUserID, _
                             strMessageType, _
                             strPermitApprovalCode, _
                             strImporterName1, _
                             dtePermitApprovalDateFrom, _
                             dtePermitApprovalDateTo)
    End Sub
    ''' <summary>
    ''' Of all the constructors, only this one takes a job number as a filter, alongside the
    ''' importer, exporter, carrier, flight and vessel fields.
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
                   ByRef objProgressBar As Windows.Forms.ToolStripProgressBar, _
                   Optional ByVal blnLoad As Boolean = True)


        If blnLoad Then Load(strCRNumber, _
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
    End Sub
    ''' <summary>
    ''' Refresh calls this overload. It is the only one that gives the four key values to the
    ''' CertificateOfOriginApproval constructor as well as to LoadRecord; the other overloads start
    ''' from the parameterless constructor.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String)

        Try
            Dim objDC As SI.ICertificateOfOriginApproval
            Dim objDS As DataSet
            Dim objCertificateOfOriginApproval As CertificateOfOriginApproval

            objDC = New DC.CertificateOfOriginApprovalDC
            ' Only Tables(0) is read, and an empty table leaves the list unchanged.
            ' Convert.ToString turns a DBNull column into an empty string, so the Trim calls below
            ' still succeed on null key columns.
            objDS = objDC.LoadRecords(strCRNumber, strUserID, strMessageType)
            ' The data component is released as soon as the DataSet is in hand, because the rows
            ' are read from the DataSet alone after this point.
            objDC = Nothing

            For Each objDataRow As DataRow In objDS.Tables(0).Rows
                objCertificateOfOriginApproval = New CertificateOfOriginApproval(Convert.ToString(objDataRow.Item("Job_Number")).Trim, _
                                                                                 Convert.ToString(objDataRow.Item("CR_Number")).Trim, _
                                                                                 Convert.ToString(objDataRow.Item("User_ID")).Trim, _
                                                                                 Convert.ToString(objDataRow.Item("Message_Type")).Trim)

                ' LoadRecord receives the same four trimmed keys, so each entry is filled by its
                ' own lookup and not from the other columns of this row.
                objCertificateOfOriginApproval.LoadRecord(Convert.ToString(objDataRow.Item("Job_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("CR_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("User_ID")).Trim, _
                                                          Convert.ToString(objDataRow.Item("Message_Type")).Trim)

                Me.Add(objCertificateOfOriginApproval)
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String, _
                               ByVal dteDateFrom As Date, _
                               ByVal dteDateTo As Date, _
                               ByRef objProgressBar As Windows.Forms.ToolStripProgressBar)
        Try
            Dim objDC As SI.ICertificateOfOriginApproval
            Dim objDS As DataSet
            Dim objCertificateOfOriginApproval As CertificateOfOriginApproval

            objDC = New DC.CertificateOfOriginApprovalDC
            objDS = objDC.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)
            objDC = Nothing
            ' Setting Maximum to the row count before the loop lets each PerformStep below advance
            ' the bar by one row's share; with zero rows the loop never runs.
            objProgressBar.Maximum = objDS.Tables(0).Rows.Count

            For Each objDataRow As DataRow In objDS.Tables(0).Rows
                objCertificateOfOriginApproval = New CertificateOfOriginApproval
                objCertificateOfOriginApproval.LoadRecord(Convert.ToString(objDataRow.Item("Job_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("CR_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("User_ID")).Trim, _
                                                          Convert.ToString(objDataRow.Item("Message_Type")).Trim)
                Me.Add(objCertificateOfOriginApproval)
                objProgressBar.PerformStep()
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' This overload differs from the three-key one only in passing the message status on to
    ''' LoadRecords as an extra filter.
    ''' </summary>
    Private Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String, _
                               ByVal strMessageStatus As String)
        Try
            Dim objDC As SI.ICertificateOfOriginApproval
            Dim objDS As DataSet
            Dim objCertificateOfOriginApproval As CertificateOfOriginApproval

            objDC = New DC.CertificateOfOriginApprovalDC
            objDS = objDC.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)
            objDC = Nothing

            For Each objDataRow As DataRow In objDS.Tables(0).Rows
                objCertificateOfOriginApproval = New CertificateOfOriginApproval
                objCertificateOfOriginApproval.LoadRecord(Convert.ToString(objDataRow.Item("Job_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("CR_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("User_ID")).Trim, _
                                                          Convert.ToString(objDataRow.Item("Message_Type")).Trim)
                Me.Add(objCertificateOfOriginApproval)
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Being public, this overload can be called on a list that already has entries. It appends
    ''' without clearing, so calling it twice with the same filters doubles every entry.
    ''' </summary>
    Public Overloads Sub Load(ByVal strCRNumber As String, _
                               ByVal strUserID As String, _
                               ByVal strMessageType As String, _
                               ByVal strPermitApprovalCode As String, _
                               ByVal strImporterName1 As String, _
                               ByVal dtePermitApprovalDateFrom As Date, _
                               ByVal dtePermitApprovalDateTo As Date)

        Try
            Dim objDC As SI.ICertificateOfOriginApproval
            Dim objDS As DataSet
            Dim objCertificateOfOriginApproval As CertificateOfOriginApproval

            objDC = New DC.CertificateOfOriginApprovalDC
            objDS = objDC.LoadProxy(strCRNumber, _
                                     strUserID, _
                                     strMessageType, _
                                     strPermitApprovalCode, _
                                     strImporterName1, _
                                     dtePermitApprovalDateTo, _
                                     dtePermitApprovalDateFrom)

            objDC = Nothing

            For Each objDataRow As DataRow In objDS.Tables(0).Rows
                objCertificateOfOriginApproval = New CertificateOfOriginApproval
                objCertificateOfOriginApproval.LoadRecord(Convert.ToString(objDataRow.Item("Job_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("CR_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("User_ID")).Trim, _
                                                          Convert.ToString(objDataRow.Item("Message_Type")).Trim)
                Me.Add(objCertificateOfOriginApproval)
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Here the bar is stepped before each Add, where the other progress overload steps after it.
    ''' Either way, the bar moves once per row of Tables(0).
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
                              ByRef objProgressBar As Windows.Forms.ToolStripProgressBar)

        Try
            Dim objDC As SI.ICertificateOfOriginApproval
            Dim objDS As DataSet
            Dim objCertificateOfOriginApproval As CertificateOfOriginApproval

            objDC = New DC.CertificateOfOriginApprovalDC
            objDS = objDC.LoadProxy(strCRNumber, _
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

            objDC = Nothing
            objProgressBar.Maximum = objDS.Tables(0).Rows.Count

            For Each objDataRow As DataRow In objDS.Tables(0).Rows
                objCertificateOfOriginApproval = New CertificateOfOriginApproval
                objCertificateOfOriginApproval.LoadRecord(Convert.ToString(objDataRow.Item("Job_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("CR_Number")).Trim, _
                                                          Convert.ToString(objDataRow.Item("User_ID")).Trim, _
                                                          Convert.ToString(objDataRow.Item("Message_Type")).Trim)
                objProgressBar.PerformStep()

                Me.Add(objCertificateOfOriginApproval)
            Next
            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Clear runs first because Load appends. Whatever overload filled the list before, Refresh
    ''' reloads it with only the three-key filter.
    ''' </summary>
    Public Overloads Sub Refresh(ByVal strCRNumber As String, _
                                  ByVal strUserID As String, _
                                  ByVal strMessageType As String)

        Me.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Both properties always return True and take no state from the list.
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
    ''' The prop argument is not used. The key is matched against the lowercased concatenation of
    ''' JobNumber, CRNumber and UserID, and the index of the first match is returned, or -1 if none
    ''' match. For example, header values J1, C2 and Ab give j1c2ab, which the key J1C2AB matches.
    ''' The key and all three header values must be non-Nothing strings, because ToLower is called
    ''' on each.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, _
                                     ByVal key As Object) As Integer
        Dim intIndex As Integer

        Try
            For intIndex = 0 To Count - 1
                If (Me(intIndex).Header.JobNumber.ToLower & _
                    Me(intIndex).Header.CRNumber.ToLower & _
                    Me(intIndex).Header.UserID.ToLower = CStr(key).ToLower) Then

                    Return intIndex
                End If

            Next
            Return -1

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Function GetItem(ByVal key As Object) As CertificateOfOriginApproval

        Dim objCertificateOfOriginApprovals As New CertificateOfOriginApproval
        Dim objCertificateOfOrigins As CertificateOfOrigins
        objCertificateOfOrigins = Nothing


        objCertificateOfOriginApprovals.CertificateOfOrigin = objCertificateOfOrigins.GetItem(key)
        Return objCertificateOfOriginApprovals
    End Function

    ''' <summary>
    ''' The comparer gives ascending job number order, and Reverse turns it into descending order.
    ''' For example, A, C, B sorts to A, B, C and then becomes C, B, A. Any Nothing entries, which
    ''' the comparer places first, end up last. List.Sort is not stable, so entries with equal job
    ''' numbers may come out in any order.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortCertificateOfOriginApproval)

        ' reverse order 
        Reverse()
    End Sub
    ''' <summary>
    ''' Nothing ranks below any entry and equal to another Nothing. This keeps the comparison
    ''' consistent, so Sort never calls HeaderJobNumber on a missing entry.
    ''' </summary>
    Private Function SortCertificateOfOriginApproval(ByVal firstCertificateOfOriginApproval As CertificateOfOriginApproval, _
                                                     ByVal secondCertificateOfOriginApproval As CertificateOfOriginApproval) As Integer
        Dim intResult As Integer

        If firstCertificateOfOriginApproval Is Nothing Then
            If secondCertificateOfOriginApproval Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If secondCertificateOfOriginApproval Is Nothing Then
                Return 1
            End If
        End If

        ' The result is the HeaderJobNumber values' own CompareTo, so only its sign matters to
        ' Sort.
        intResult = firstCertificateOfOriginApproval.HeaderJobNumber.CompareTo(secondCertificateOfOriginApproval.HeaderJobNumber)
        Return intResult
    End Function
End Class
