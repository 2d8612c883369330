' Builds in-memory lists of ItemMarksAndNumbers records for one job, CR number, user and item,
' filled from the DataSet that QuareVel.DC.ItemMarksAndNumbersDC.LoadRecords returns. Two
' near-identical classes do this. ItemMarksAndNumbersList is a BindingList that reports itself as
' searchable for data-bound controls, and ItemMarksAndNumbersS is a plain generic List with the
' same load, refresh and lookup logic. Each row becomes an entry whose key is the trimmed job
' number, CR number and user ID followed by the item and sequence numbers, with no separator.
' Lookups by that key are case-insensitive, and Refresh clears and reloads an existing instance
' with a new query.
Imports System.ComponentModel
Imports TradEConnectUC
Imports Business.Rules.Base
Imports CalnoRix.Utilities
Public Class ItemMarksAndNumbersList
    Inherits BindingList(Of ItemMarksAndNumbers)

    ''' <summary>
    ''' Passing blnLoad as False gives an empty list, which a caller can fill later with Refresh or
    ''' Add.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intItemNumber As Integer, _
                   Optional ByVal blnLoad As Boolean = True)
        ' ***********************************************
        ' Remarks: New for ItemMarksAndNumbersList
        '
        '
        ' Returns: None
        ' ***********************************************
        If blnLoad Then
            Call Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
        End If
    End Sub

    ''' <summary>
    ''' Fetches matching rows through the data component and appends one entry per row of the first
    ''' table. It does not clear the list first, which is why Refresh clears before calling it. If
    ''' any row fails to convert, the exception propagates and the entries added before that row
    ''' stay in the list.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intItemNumber As Integer)
        ' ***********************************************
        ' Remarks: Loads ItemMarksAndNumbersList
        '
        '
        ' Returns: None
        ' ***********************************************
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objData As QuareVel.Shared.Interfaces.IItemMarksAndNumbers
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers

        Try
            objData = New QuareVel.DC.ItemMarksAndNumbersDC
            objDataSet = objData.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber)
            objData = Nothing
            ' Convert.ToString maps a DBNull text column to an empty string, so the Trim calls
            ' below do not fail on null values.
            For Each objRow In objDataSet.Tables(0).Rows
                ' The key is built by plain concatenation: for example, job "J1", CR "C2", user
                ' "U", item 3 and sequence 4 give "J1C2U34". The same string is assigned to Key
                ' again below.
                objItemMarksAndNumbers = New ItemMarksAndNumbers(Convert.ToString(objRow.Item("Job_Number")).Trim() & Convert.ToString(objRow.Item("CR_Number")).Trim() & Convert.ToString(objRow.Item("User_ID")).Trim() & Convert.ToInt32(objRow.Item("Item_Number")).ToString() & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString())
                With objItemMarksAndNumbers
                    ' Loading is set before the property assignments and cleared before Add; in
                    ' Licence, the same flag stops each setter from calling Validate.
                    .Loading = True
                    .Key = Convert.ToString(objRow.Item("Job_Number")).Trim() & Convert.ToString(objRow.Item("CR_Number")).Trim() & Convert.ToString(objRow.Item("User_ID")).Trim() & Convert.ToInt32(objRow.Item("Item_Number")).ToString() & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString()
                    .JobNumber = Convert.ToString(objRow.Item("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objRow.Item("CR_Number")).Trim()
                    .UserID = Convert.ToString(objRow.Item("User_ID")).Trim()
                    .ItemNumber = Convert.ToInt32(objRow.Item("Item_Number"))
                    .SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
                    .MarksAndNumbers = Convert.ToString(objRow.Item("Marks_And_Numbers"))
                    ' A null Complete_Indicator is read as False rather than being passed to
                    ' Convert.ToBoolean, which does not accept DBNull.
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objRow.Item("Task_ID")).Trim()
                    .TimeStamp = Convert.ToDateTime(objRow.Item("Time_Stamp"))
                    .Loading = False
                End With
                ' BindingList.Add raises a ListChanged event for each row, so bound controls
                ' update as rows are appended.
                Call Me.Add(objItemMarksAndNumbers)
            Next
            objDataSet = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears and reloads with the given query; if Load throws, the list keeps only the rows added
    ''' before the failure.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer)
        ' *******************************************************
        ' Remarks: Refreshes ItemMarksAndNumbersList
        '
        ' Returns: None
        ' ********************************************************
        Call Me.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

    ''' <summary>
    ''' Returning True reports through IBindingList.SupportsSearching that this list can be
    ''' searched, so searches reach FindCore below.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order, comparing each entry's lower-cased job number, CR number, user ID,
    ''' item number and sequence number, concatenated without separators, to the lower-cased key
    ''' string; prop is ignored. It returns the index of the first match. When two field splits give
    ''' the same string, for instance item 1 with sequence 23 and item 12 with sequence 3, the
    ''' earlier entry wins. A Nothing key fails at ToLower.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' *********************************************
        ' Remarks: Finds value in the BindingList
        '
        ' Parameters: prop the property descriptor (not used)
        '             key the search value
        '
        ' Returns: i:  The row that contains the search value or -1 if not found
        ' *********************************************
        Dim i As Integer

        Try
            Do While i < Me.Count
                ' The properties are not trimmed here; entries filled by Load already hold trimmed
                ' values, so their concatenation equals the Key built from the row.
                If String.Concat(Me.Items(i).JobNumber.ToLower(), Me.Items(i).CRNumber.ToLower(), Me.Items(i).UserID.ToLower(), Me.Items(i).ItemNumber.ToString().ToLower(), Me.Items(i).SequenceNumber.ToString().ToLower()) = CType(key, String).ToLower() Then
                    Return i
                End If
                i += 1
            Loop
            Return -1
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a new ItemMarksAndNumbers holding copies of the matched entry's values, so edits to
    ''' the result do not change the list entry. Key and Loading are not copied. When nothing
    ''' matches, the blank object created on entry is returned instead of Nothing. Matching follows
    ''' the same case-insensitive rule as FindCore.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ItemMarksAndNumbers
        ' ******************************************************************
        ' Remarks: Finds value in the BindingList and returns that value
        '
        ' Parameters: key the search value
        '
        ' Returns: values found
        ' ******************************************************************
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers = New ItemMarksAndNumbers
        Dim objItem As ItemMarksAndNumbers

        Try
            For Each objItem In Me
                If String.Concat(objItem.JobNumber.ToLower(), objItem.CRNumber.ToLower(), objItem.UserID.ToLower(), objItem.ItemNumber.ToString().ToLower(), objItem.SequenceNumber.ToString().ToLower()) = CType(key, String).ToLower() Then
                    With objItemMarksAndNumbers
                        .JobNumber = objItem.JobNumber.Trim()
                        .CRNumber = objItem.CRNumber.Trim()
                        .UserID = objItem.UserID.Trim()
                        .ItemNumber = objItem.ItemNumber
                        .SequenceNumber = objItem.SequenceNumber
                        .MarksAndNumbers = objItem.MarksAndNumbers
                        .CompleteIndicator = objItem.CompleteIndicator
                        .TaskID = objItem.TaskID
                        .TimeStamp = objItem.TimeStamp
                    End With
                    ' Exit For stops at the first match, so later entries with the same key string
                    ' are ignored.
                    Exit For
                End If
            Next
            Return objItemMarksAndNumbers
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function
End Class

''' <summary>
''' Generic List counterpart of ItemMarksAndNumbersList with the same load and lookup code; a List
''' raises no ListChanged notifications.
''' </summary>
Public Class ItemMarksAndNumbersS
    Inherits List(Of ItemMarksAndNumbers)

    ''' <summary>
    ''' Parameterless constructor leaves the list empty.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intItemNumber As Integer, _
                   Optional ByVal blnLoad As Boolean = True)
        ' ***********************************************
        ' Remarks: New for ItemMarksAndNumbersS
        '
        '
        ' Returns: None
        ' ***********************************************
        If blnLoad Then
            Call Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
        End If
    End Sub

    ''' <summary>
    ''' Same row-to-entry mapping as ItemMarksAndNumbersList.Load; it appends without clearing, and
    ''' rows added before a failing row remain.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intItemNumber As Integer)
        ' ***********************************************
        ' Remarks: Loads ItemMarksAndNumbersS
        '
        '
        ' Returns: None
        ' ***********************************************
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objData As QuareVel.Shared.Interfaces.IItemMarksAndNumbers
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers

        Try
            objData = New QuareVel.DC.ItemMarksAndNumbersDC
            objDataSet = objData.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber)
            objData = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
                objItemMarksAndNumbers = New ItemMarksAndNumbers(Convert.ToString(objRow.Item("Job_Number")).Trim() & Convert.ToString(objRow.Item("CR_Number")).Trim() & Convert.ToString(objRow.Item("User_ID")).Trim() & Convert.ToInt32(objRow.Item("Item_Number")).ToString() & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString())
                With objItemMarksAndNumbers
                    .Loading = True
                    .Key = Convert.ToString(objRow.Item("Job_Number")).Trim() & Convert.ToString(objRow.Item("CR_Number")).Trim() & Convert.ToString(objRow.Item("User_ID")).Trim() & Convert.ToInt32(objRow.Item("Item_Number")).ToString() & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString()
                    .JobNumber = Convert.ToString(objRow.Item("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objRow.Item("CR_Number")).Trim()
                    .UserID = Convert.ToString(objRow.Item("User_ID")).Trim()
                    .ItemNumber = Convert.ToInt32(objRow.Item("Item_Number"))
                    .SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
                    .MarksAndNumbers = Convert.ToString(objRow.Item("Marks_And_Numbers"))
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objRow.Item("Task_ID")).Trim()
                    .TimeStamp = Convert.ToDateTime(objRow.Item("Time_Stamp"))
                    .Loading = False
                End With
                Call Me.Add(objItemMarksAndNumbers)
            Next
            objDataSet = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer)
        ' *******************************************************
        ' Remarks: Refreshes ItemMarksAndNumbersS
        '
        ' Returns: None
        ' ********************************************************
        Call Me.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Same case-insensitive scan as ItemMarksAndNumbersList.FindCore, indexing through Me.Item;
    ''' returns the first matching index or -1.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' *********************************************
        ' Remarks: Finds value in the list
        '
        ' Parameters: prop the property descriptor (not used)
        '             key the search value
        '
        ' Returns: i:  The row that contains the search value or -1 if not found
        ' *********************************************
        Dim i As Integer

        Try
            Do While i < Me.Count
                If String.Concat(Me.Item(i).JobNumber.ToLower(), Me.Item(i).CRNumber.ToLower(), Me.Item(i).UserID.ToLower(), Me.Item(i).ItemNumber.ToString().ToLower(), Me.Item(i).SequenceNumber.ToString().ToLower()) = CType(key, String).ToLower() Then
                    Return i
                End If
                i += 1
            Loop
            Return -1
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike the BindingList version, Nothing entries are skipped instead of causing a
    ''' NullReferenceException when their properties are read. It returns a copy of the first match,
    ''' or a blank new object when none matches.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ItemMarksAndNumbers
        ' ******************************************************************
        ' Remarks: Finds value in the list and returns that value
        '
        ' Parameters: key the search value
        '
        ' Returns: values found
        ' ******************************************************************
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers = New ItemMarksAndNumbers
        Dim objItem As ItemMarksAndNumbers

        Try
            For Each objItem In Me
                If objItem IsNot Nothing Then
                    If String.Concat(objItem.JobNumber.ToLower(), objItem.CRNumber.ToLower(), objItem.UserID.ToLower(), objItem.ItemNumber.ToString().ToLower(), objItem.SequenceNumber.ToString().ToLower()) = CType(key, String).ToLower() Then
                        With objItemMarksAndNumbers
                            .JobNumber = objItem.JobNumber.Trim()
                            .CRNumber = objItem.CRNumber.Trim()
                            .UserID = objItem.UserID.Trim()
                            .ItemNumber = objItem.ItemNumber
                            .SequenceNumber = objItem.SequenceNumber
                            .MarksAndNumbers = objItem.MarksAndNumbers
                            .CompleteIndicator = objItem.CompleteIndicator
                            .TaskID = objItem.TaskID
                            .TimeStamp = objItem.TimeStamp
                        End With
                        Exit For
                    End If
                End If
            Next
            Return objItemMarksAndNumbers
        Catch Ex As Exception
            Throw Ex
        End Try
    End Function
End Class
