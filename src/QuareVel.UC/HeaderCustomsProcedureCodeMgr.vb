' Keeps an in-memory dictionary of HeaderCustomsProcedureCode objects keyed by their Key string,
' loaded from the data components for one job, CR, user and sequence selection. A single shared
' instance is created on the first GetInstance call, and its constructor runs Load. Later
' GetInstance calls return that instance whatever arguments they pass, so Refresh is how the
' contents are reloaded for another selection. Load builds each header from a data row. For each
' header it then makes a second data call to fill the child processing codes before adding the
' header to the dictionary.
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports TradEConnectUC

Public Class HeaderCustomsProcedureCodeMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' Shared by every caller of GetInstance.
    ''' </summary>
    Private Shared mobjHeaderCustomsProcedureCodeMgr As HeaderCustomsProcedureCodeMgr

    ''' <summary>
    ''' Arguments matter only on the first call: if the first call passes job "J1", a later call
    ''' passing "J9" still returns the J1 contents.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As HeaderCustomsProcedureCodeMgr
        If mobjHeaderCustomsProcedureCodeMgr Is Nothing Then
            mobjHeaderCustomsProcedureCodeMgr = New HeaderCustomsProcedureCodeMgr(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        End If
        Return mobjHeaderCustomsProcedureCodeMgr
    End Function

    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)

    End Sub

    ''' <summary>
    ''' Keyed by obj.Key; DictionaryBase throws if that key is already present.
    ''' </summary>
    Public Sub Add(ByVal obj As HeaderCustomsProcedureCode)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing key, because the underlying Hashtable returns null for a key
    ''' it does not hold.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As HeaderCustomsProcedureCode
        Return CType(Dictionary.Item(Key), HeaderCustomsProcedureCode)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Dim objHeaderCustomsProcedureCodeRow As DataRow
        Dim objHeaderCustomsProcessingCodeRow As DataRow
        Dim objHeaderCustomsProcedureCodeDS As DataSet
        Dim objHeaderCustomsProcessingCodeDS As DataSet
        Dim objHeaderCustomsProcedureCodeDC As IHeaderCustomsProcedureCode
        Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode
        Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
        Try
            objHeaderCustomsProcedureCodeDC = New HeaderCustomsProcedureCodeDC
            ' The selection arguments are passed straight to LoadRecords; the rows to read come
            ' from its first table.
            objHeaderCustomsProcedureCodeDS = objHeaderCustomsProcedureCodeDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            objHeaderCustomsProcedureCodeDC = Nothing

            For Each objHeaderCustomsProcedureCodeRow In objHeaderCustomsProcedureCodeDS.Tables(0).Rows
                ' The key joins the trimmed job, CR and user with the sequence digits and no
                ' separator; for example, "J1 ", "C2", "U3" and 4 give "J1C2U34".
                objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCode(Convert.ToString(objHeaderCustomsProcedureCodeRow("Job_Number")).Trim & Convert.ToString(objHeaderCustomsProcedureCodeRow("CR_Number")).Trim & Convert.ToString(objHeaderCustomsProcedureCodeRow("User_ID")).Trim & (Convert.ToInt32(objHeaderCustomsProcedureCodeRow("Sequence_Number"))).ToString)
                With objHeaderCustomsProcedureCode
                    ' With Loading on, the property setters below store values without calling
                    ' Validate.
                    .Loading = True
                    .Key = Convert.ToString(objHeaderCustomsProcedureCodeRow("Job_Number")).Trim & Convert.ToString(objHeaderCustomsProcedureCodeRow("CR_Number")).Trim & Convert.ToString(objHeaderCustomsProcedureCodeRow("User_ID")).Trim & (Convert.ToInt32(objHeaderCustomsProcedureCodeRow("Sequence_Number"))).ToString
                    ' Convert.ToString turns a DBNull column into an empty string, while
                    ' Convert.ToInt32 on a DBNull sequence number throws.
                    .JobNumber = Convert.ToString(objHeaderCustomsProcedureCodeRow("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objHeaderCustomsProcedureCodeRow("CR_Number")).Trim()
                    .UserID = Convert.ToString(objHeaderCustomsProcedureCodeRow("User_ID")).Trim()
                    .SequenceNumber = Convert.ToInt32(objHeaderCustomsProcedureCodeRow("Sequence_Number"))
                    .CustomsProcedureCode = Convert.ToString(objHeaderCustomsProcedureCodeRow("CustomsProcedureCode")).Trim()
                    .AdditionalProcedureCode = Convert.ToString(objHeaderCustomsProcedureCodeRow("AdditionalProcedureCode")).Trim()
                    .CustomsProcedureShortCode = Convert.ToString(objHeaderCustomsProcedureCodeRow("CustomsProcedureShortCode")).Trim()
                    .Description = Convert.ToString(objHeaderCustomsProcedureCodeRow("Description")).Trim()

                    objHeaderCustomsProcessingCodeDC = New HeaderCustomsProcessingCodeDC
                    ' One extra data call per header row, using the same trimmed key parts, to
                    ' fetch that header's processing codes.
                    objHeaderCustomsProcessingCodeDS = objHeaderCustomsProcessingCodeDC.LoadRecords(Convert.ToString(objHeaderCustomsProcedureCodeRow("Job_Number")).Trim, Convert.ToString(objHeaderCustomsProcedureCodeRow("CR_Number")).Trim, Convert.ToString(objHeaderCustomsProcedureCodeRow("User_ID")).Trim, Convert.ToInt32(objHeaderCustomsProcedureCodeRow("Sequence_Number")))
                    objHeaderCustomsProcessingCodeDC = Nothing
                    For Each objHeaderCustomsProcessingCodeRow In objHeaderCustomsProcessingCodeDS.Tables(0).Rows
                        ' The child key extends the parent key with the trimmed procedure code and
                        ' the additional sequence digits, so "J1C2U34" with "X1" and 2 gives
                        ' "J1C2U34X12".
                        objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode(Convert.ToString(objHeaderCustomsProcessingCodeRow("Job_Number")).Trim & Convert.ToString(objHeaderCustomsProcessingCodeRow("CR_Number")).Trim & Convert.ToString(objHeaderCustomsProcessingCodeRow("User_ID")).Trim & (Convert.ToInt32(objHeaderCustomsProcessingCodeRow("Sequence_Number"))).ToString & Convert.ToString(objHeaderCustomsProcessingCodeRow("CustomsProcedureCode")).Trim & (Convert.ToInt32(objHeaderCustomsProcessingCodeRow("Additional_Sequence_Number"))).ToString)
                        With objHeaderCustomsProcessingCode
                            .Loading = True
                            .Key = Convert.ToString(objHeaderCustomsProcessingCodeRow("Job_Number")).Trim & Convert.ToString(objHeaderCustomsProcessingCodeRow("CR_Number")).Trim & Convert.ToString(objHeaderCustomsProcessingCodeRow("User_ID")).Trim & (Convert.ToInt32(objHeaderCustomsProcessingCodeRow("Sequence_Number"))).ToString & Convert.ToString(objHeaderCustomsProcessingCodeRow("CustomsProcedureCode")).Trim & (Convert.ToInt32(objHeaderCustomsProcessingCodeRow("Additional_Sequence_Number"))).ToString

                            .JobNumber = Convert.ToString(objHeaderCustomsProcessingCodeRow("Job_Number")).Trim()
                            .CRNumber = Convert.ToString(objHeaderCustomsProcessingCodeRow("CR_Number")).Trim()
                            .UserID = Convert.ToString(objHeaderCustomsProcessingCodeRow("User_ID")).Trim()
                            .SequenceNumber = Convert.ToInt32(objHeaderCustomsProcessingCodeRow("Sequence_Number"))
                            .CustomsProcedureCode = Convert.ToString(objHeaderCustomsProcessingCodeRow("CustomsProcedureCode")).Trim()
                            .AdditionalSequenceNumber = Convert.ToInt32(objHeaderCustomsProcessingCodeRow("Additional_Sequence_Number"))
                            .ProcessingCodeOne = Convert.ToString(objHeaderCustomsProcessingCodeRow("Processing_Code_One")).Trim()
                            .ProcessingCodeTwo = Convert.ToString(objHeaderCustomsProcessingCodeRow("Processing_Code_Two")).Trim()
                            .ProcessingCodeThree = Convert.ToString(objHeaderCustomsProcessingCodeRow("Processing_Code_Three")).Trim()
                            ' A null Complete_Indicator is treated as False rather than failing
                            ' the conversion.
                            If IsDBNull(objHeaderCustomsProcessingCodeRow("Complete_Indicator")) Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(objHeaderCustomsProcessingCodeRow("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(objHeaderCustomsProcessingCodeRow("Task_ID")).Trim()
                            If IsDBNull(objHeaderCustomsProcessingCodeRow("Time_Stamp")) Then
                                ' A null Time_Stamp becomes CalnoRixConstant.MinDate instead
                                ' of failing the conversion.
                                .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(objHeaderCustomsProcessingCodeRow("Time_Stamp"))
                            End If
                            ' Loading is turned off only after every child field is set.
                            .Loading = False
                        End With
                        objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)
                        objHeaderCustomsProcessingCode = Nothing
                    Next
                    objHeaderCustomsProcessingCodeRow = Nothing
                    objHeaderCustomsProcessingCodeDS = Nothing

                    ' The header's completion, task and time stamp are read after its children are
                    ' loaded, with the same null handling as the children.
                    If IsDBNull(objHeaderCustomsProcedureCodeRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objHeaderCustomsProcedureCodeRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objHeaderCustomsProcedureCodeRow("Task_ID")).Trim()
                    If IsDBNull(objHeaderCustomsProcedureCodeRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objHeaderCustomsProcedureCodeRow("Time_Stamp"))
                    End If
                    ' Clearing Loading here means later edits to this header go through Validate
                    ' again.
                    .Loading = False
                End With
                ' A duplicate key among the rows makes Add throw, and the exception is rethrown to
                ' the caller.
                Add(objHeaderCustomsProcedureCode)
            Next
            objHeaderCustomsProcedureCodeDS = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ' The dictionary is cleared before reloading; if Load throws partway, the dictionary keeps
        ' only the headers added before the failure.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
    End Sub

End Class
