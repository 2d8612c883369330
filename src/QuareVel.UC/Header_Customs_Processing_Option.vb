' Builds in-memory collections of header processing-code records from a data component. Each Load
' asks a HeaderCustomsProcessingCodeDC for a DataSet, turns every row of its first table into a
' HeaderCustomsProcessingCode, and appends it. HeaderCustomsProcessingCodeList is a BindingList
' that plugs its key search into the binding framework. HeaderCustomsProcessingCodes is a plain
' List that can also merge a flat input list into grouped items through Fill. Both classes
' identify an item by joining job number, CR number, user ID, sequence number, procedure code and
' additional sequence number, and FindCore and GetItem compare that joined text without regard to
' case. Constructors load at once unless blnLoad is False, and Refresh clears before loading so
' that a reload replaces the contents instead of appending to them.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
''' Bindable collection of processing-code items. Because it derives from BindingList, bound
''' controls receive ListChanged notifications when Refresh clears and reloads it, and
''' IBindingList.Find is answered by the FindCore override below.
''' </summary>
Public Class HeaderCustomsProcessingCodeList
    Inherits BindingList(Of HeaderCustomsProcessingCode)

#Region " Constructors "
    '''-------------------------------------------------------------------------------------
    ''' <summary>
    '''    Loads the HeaderCustomsProcessingCodeList object used for primary and foreign
    '''    keys of Header_Customs_Processing_Option table then populates Header_Customs_Processing_Option 
    '''    item collection.
    ''' </summary>
    '''-------------------------------------------------------------------------------------
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intSequenceNumber As Integer, _
                   ByVal strCustomsProcedureCode As String, _
                   Optional ByVal blnLoad As Boolean = True)

        ' With blnLoad set to False the list starts empty, no data call is made, and the key
        ' arguments are ignored until Refresh is called with them.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)

    End Sub
#End Region

#Region " Private Methods "
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''    Loads the Header_Customs_Processing_Option table collection.
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intSequenceNumber As Integer, _
                     ByVal strCustomsProcedureCode As String)
        ' Load appends to whatever the list already holds and never clears it, which is why
        ' Refresh calls Clear first. Any failure in the data call or in a column conversion
        ' reaches the caller, and rows added before the failing row stay in the list.
        Try
            'Load Header_Customs_Processing_Option child object
            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC()
            ' The five-argument LoadRecords overload receives all five key parts. The data
            ' component is used for this one call only, and its reference is dropped straight
            ' after.
            Dim objDataSet As DataSet = objHeaderCustomsProcessingCodeDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
            objHeaderCustomsProcessingCodeDC = Nothing

            ' Only the first table of the returned DataSet is read, so that table must exist. An
            ' empty table leaves the list unchanged.
            For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                ' The constructor argument and the Key below are built from the same expression:
                ' trimmed job, CR and user values, then the sequence number, the procedure code as
                ' stored and the additional sequence number, with no separator. For example,
                ' Job_Number 'J1 ', CR_Number 'C2', User_ID 'U3', Sequence_Number 4,
                ' CustomsProcedureCode 'X' and Additional_Sequence_Number 1 give 'J1C2U34X1'.
                Dim objHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode( _
                                                Convert.ToString(objDataRow("Job_Number")).Trim & _
                                                Convert.ToString(objDataRow("CR_Number")).Trim & _
                                                Convert.ToString(objDataRow("User_ID")).Trim & _
                                               Convert.ToInt32(objDataRow("Sequence_Number")).ToString & _
                                               Convert.ToString(objDataRow("CustomsProcedureCode")) & _
                                               Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString)
                With objHeaderCustomsProcessingCode
                    ' Loading is True only while the stored column values are assigned. It is set
                    ' back to False before the item is handed to Add.
                    .Loading = True
                    ' The procedure-code part of Key is the raw column value, while the
                    ' CustomsProcedureCode property below is trimmed. FindCore and GetItem rebuild
                    ' their comparison text from the trimmed properties, not from Key.
                    .Key = Convert.ToString(objDataRow("Job_Number")).Trim & _
                           Convert.ToString(objDataRow("CR_Number")).Trim & _
                           Convert.ToString(objDataRow("User_ID")).Trim & _
                           Convert.ToInt32(objDataRow("Sequence_Number")).ToString & _
                           Convert.ToString(objDataRow("CustomsProcedureCode")) & _
                           Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim
                    .UserID = Convert.ToString(objDataRow("User_ID")).Trim
                    ' Convert.ToInt32 throws InvalidCastException on DBNull, so Sequence_Number and
                    ' Additional_Sequence_Number must be non-null; a null Time_Stamp becomes MinDate.
                    ' String columns that are DBNull become empty strings through Convert.ToString.
                    .SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
                    .CustomsProcedureCode = Convert.ToString(objDataRow("CustomsProcedureCode")).Trim
                    .AdditionalSequenceNumber = Convert.ToInt32(objDataRow("Additional_Sequence_Number"))
                    ' The three processing codes are stored exactly as read, without the Trim
                    ' applied to the key and task columns.
                    .ProcessingCodeOne = Convert.ToString(objDataRow("Processing_Code_One"))
                    .ProcessingCodeTwo = Convert.ToString(objDataRow("Processing_Code_Two"))
                    .ProcessingCodeThree = Convert.ToString(objDataRow("Processing_Code_Three"))
                    ' Complete_Indicator is tested for DBNull first because Convert.ToBoolean
                    ' would throw on it. A null flag loads as False.
                    If IsDBNull(objDataRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDataRow("Task_ID")).Trim
                    If IsDBNull(objDataRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Adding to a BindingList raises an ItemAdded ListChanged event for each row, so
                ' bound controls see the rows arrive one at a time.
                Me.Add(objHeaderCustomsProcessingCode)
            Next
            objDataSet = Nothing
        Catch ex As Exception

            Throw ex
        End Try
    End Sub
#End Region

#Region " Public Methods "
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Clears and reloads the collection.
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intSequenceNumber As Integer, _
                       ByVal strCustomsProcedureCode As String)
        ' Clear raises a single Reset notification before Load appends the fresh rows. Without it,
        ' the reload would add second copies of rows already present.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
    End Sub
#End Region

#Region " Override NotInheritable Protected Methods "
    ''' <summary>
    ''' Returning True makes the BindingList report SupportsSearching, so IBindingList.Find is
    ''' routed to FindCore below.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Returns the index of the item identified by the key.
    ''' </summary>
    ''' <returns>
    ''' Integer
    ''' </returns>
    '''--------------------------------------------------------------------------------------------
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' Walks the items in order and returns the index of the first one whose joined key equals
        ' the given key, ignoring case, or -1 when none does. The search always uses the joined
        ' key, whatever property descriptor is passed. intCount starts at zero because VB
        ' initialises Integer locals. With the example item from Load at index 0, the key
        ' 'j1c2u34x1' returns 0. The key must be a String, because CType fails on other types and
        ' ToLower throws when the key is Nothing.
        Dim intCount As Integer
        Try
            While intCount < Me.Count()
                ' The comparison text is rebuilt from the item properties, so the job, CR, user
                ' and procedure-code parts are the trimmed values that Load set. A key that keeps
                ' surrounding spaces in those parts does not match.
                If (Me.Items.Item(intCount).JobNumber.ToLower & _
                    Me.Items.Item(intCount).CRNumber.ToLower & _
                    Me.Items.Item(intCount).UserID.ToLower & _
                    Me.Items.Item(intCount).SequenceNumber.ToString.ToLower & _
                    Me.Items.Item(intCount).CustomsProcedureCode.ToLower & _
                    Me.Items.Item(intCount).AdditionalSequenceNumber.ToString.ToLower = CType(key, String).ToLower) Then
                    Return intCount
                End If
                intCount += 1
            End While
            Return -1
        Catch ex As Exception

            Throw ex
        End Try
    End Function
#End Region

#Region " Public Methods "
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Returns the item identified by the key.
    ''' </summary>
    ''' <returns>
    ''' Reference to Header_Customs_Processing_Option object
    ''' </returns>
    '''--------------------------------------------------------------------------------------------
    Public Function GetItem(ByVal key As Object) As HeaderCustomsProcessingCode
        ' Always returns a new object, never Nothing and never the instance held in the list. On a
        ' match the stored values are copied across. With no match the caller gets a default
        ' HeaderCustomsProcessingCode. Changes made to the returned object therefore do not reach
        ' the list.
        Dim objHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode

        Try
            ' Uses the same case-insensitive joined key as FindCore. Exit For stops at the first
            ' match, so only that item is copied even if later items carry the same key.
            For Each searchResult As HeaderCustomsProcessingCode In Me
                If (searchResult.JobNumber.ToLower & _
                    searchResult.CRNumber.ToLower & _
                    searchResult.UserID.ToLower & _
                    searchResult.SequenceNumber.ToString.ToLower & _
                    searchResult.CustomsProcedureCode.ToLower & _
                    searchResult.AdditionalSequenceNumber.ToString.ToLower = CType(key, String).ToLower()) Then
                    ' Key and Loading are not set on the copy. Job, CR and user are trimmed again,
                    ' while the other values are copied as stored.
                    objHeaderCustomsProcessingCode.JobNumber = searchResult.JobNumber.Trim
                    objHeaderCustomsProcessingCode.CRNumber = searchResult.CRNumber.Trim
                    objHeaderCustomsProcessingCode.UserID = searchResult.UserID.Trim
                    objHeaderCustomsProcessingCode.SequenceNumber = searchResult.SequenceNumber
                    objHeaderCustomsProcessingCode.CustomsProcedureCode = searchResult.CustomsProcedureCode
                    objHeaderCustomsProcessingCode.AdditionalSequenceNumber = searchResult.AdditionalSequenceNumber
                    objHeaderCustomsProcessingCode.ProcessingCodeOne = searchResult.ProcessingCodeOne
                    objHeaderCustomsProcessingCode.ProcessingCodeTwo = searchResult.ProcessingCodeTwo
                    objHeaderCustomsProcessingCode.ProcessingCodeThree = searchResult.ProcessingCodeThree
                    objHeaderCustomsProcessingCode.CompleteIndicator = searchResult.CompleteIndicator
                    objHeaderCustomsProcessingCode.TaskID = searchResult.TaskID
                    objHeaderCustomsProcessingCode.TimeStamp = searchResult.TimeStamp
                    Exit For
                End If
            Next
            ' Reached both after a match and after a full pass with no match, which is why a
            ' default object is returned in the no-match case.
            Return objHeaderCustomsProcessingCode
        Catch ex As Exception

            Throw ex
        End Try
    End Function
#End Region

End Class


'''-------------------------------------------------------------------------------------
''' <Class>
'''    Handles all business logic and data access functions.
''' </Class>
'''-------------------------------------------------------------------------------------
Public Class HeaderCustomsProcessingCodes
    Inherits List(Of HeaderCustomsProcessingCode)

#Region "Constructors"
    ''' <summary>
    ''' Creates an empty list without any data call, ready to be filled through Fill or Add.
    ''' </summary>
    Public Sub New()
    End Sub
    '''-------------------------------------------------------------------------------------
    ''' <summary>
    '''    Loads the HeaderCustomsProcessingCodes object used for primary and foreign
    '''    keys of Header_Customs_Processing_Option table then populates Header_Customs_Processing_Option 
    '''    item collection.
    ''' </summary>
    '''-------------------------------------------------------------------------------------
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intSequenceNumber As Integer, _
                   ByVal strCustomsProcedureCode As String, _
                   Optional ByVal blnLoad As Boolean = True)

        ' With blnLoad set to False the list stays empty and the five key arguments are not used.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)

    End Sub
    '''-------------------------------------------------------------------------------------
    ''' <summary>
    '''    Loads the HeaderCustomsProcessingCodes object used for primary and foreign
    '''    keys of Header_Customs_Processing_Option table then populates Header_Customs_Processing_Option 
    '''    item collection.
    ''' </summary>
    '''-------------------------------------------------------------------------------------
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   Optional ByVal blnLoad As Boolean = True)

        ' This overload loads through the three-argument LoadRecords, so no sequence number or
        ' procedure code is passed to the data component.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)

    End Sub
#End Region

#Region "Private Methods"
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''    Loads the Header_Customs_Processing_Option table collection.
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intSequenceNumber As Integer, _
                     ByVal strCustomsProcedureCode As String)
        ' Same row mapping as the bindable list, but adding to a List raises no change
        ' notifications. Rows are appended to any existing contents.
        Try
            'Load Header_Customs_Processing_Option child object
            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC()
            Dim objDataSet As DataSet = objHeaderCustomsProcessingCodeDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
            objHeaderCustomsProcessingCodeDC = Nothing

            ' Only the first table is read, and an empty table adds nothing.
            For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                Dim objHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode( _
                                                Convert.ToString(objDataRow("Job_Number")).Trim & _
                                                Convert.ToString(objDataRow("CR_Number")).Trim & _
                                                Convert.ToString(objDataRow("User_ID")).Trim & _
                                               Convert.ToInt32(objDataRow("Sequence_Number")).ToString & _
                                               Convert.ToString(objDataRow("CustomsProcedureCode")) & _
                                               Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString)
                With objHeaderCustomsProcessingCode
                    .Loading = True
                    .Key = Convert.ToString(objDataRow("Job_Number")).Trim & _
                           Convert.ToString(objDataRow("CR_Number")).Trim & _
                           Convert.ToString(objDataRow("User_ID")).Trim & _
                           Convert.ToInt32(objDataRow("Sequence_Number")).ToString & _
                           Convert.ToString(objDataRow("CustomsProcedureCode")) & _
                           Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim
                    .UserID = Convert.ToString(objDataRow("User_ID")).Trim
                    ' Same DBNull rules as the list class: the sequence numbers must be non-null,
                    ' and a null Time_Stamp or Complete_Indicator loads as MinDate or False.
                    .SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
                    .CustomsProcedureCode = Convert.ToString(objDataRow("CustomsProcedureCode")).Trim
                    .AdditionalSequenceNumber = Convert.ToInt32(objDataRow("Additional_Sequence_Number"))
                    .ProcessingCodeOne = Convert.ToString(objDataRow("Processing_Code_One"))
                    .ProcessingCodeTwo = Convert.ToString(objDataRow("Processing_Code_Two"))
                    .ProcessingCodeThree = Convert.ToString(objDataRow("Processing_Code_Three"))
                    If IsDBNull(objDataRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDataRow("Task_ID")).Trim
                    If IsDBNull(objDataRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Items are added in the order the rows come back in the DataSet.
                Me.Add(objHeaderCustomsProcessingCode)
            Next
            objDataSet = Nothing
        Catch ex As Exception

            Throw ex
        End Try
    End Sub
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''    Loads the Header_Customs_Processing_Option table collection.
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String)
        ' The three-part Load is reached only from the three-argument constructor. Refresh reloads
        ' through the five-part overload instead.
        Try
            'Load Header_Customs_Processing_Option child object
            Dim objHeaderCustomsProcessingCodeDC As IHeaderCustomsProcessingCode = New HeaderCustomsProcessingCodeDC()
            ' Only job, CR and user are passed to the data component here.
            Dim objDataSet As DataSet = objHeaderCustomsProcessingCodeDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objHeaderCustomsProcessingCodeDC = Nothing

            For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                Dim objHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode( _
                                                Convert.ToString(objDataRow("Job_Number")).Trim & _
                                                Convert.ToString(objDataRow("CR_Number")).Trim & _
                                                Convert.ToString(objDataRow("User_ID")).Trim & _
                                               Convert.ToInt32(objDataRow("Sequence_Number")).ToString & _
                                               Convert.ToString(objDataRow("CustomsProcedureCode")) & _
                                               Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString)
                With objHeaderCustomsProcessingCode
                    .Loading = True
                    .Key = Convert.ToString(objDataRow("Job_Number")).Trim & _
                           Convert.ToString(objDataRow("CR_Number")).Trim & _
                           Convert.ToString(objDataRow("User_ID")).Trim & _
                           Convert.ToInt32(objDataRow("Sequence_Number")).ToString & _
                           Convert.ToString(objDataRow("CustomsProcedureCode")) & _
                           Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim
                    .UserID = Convert.ToString(objDataRow("User_ID")).Trim
                    ' Same DBNull rules as the list class: the sequence numbers must be non-null,
                    ' and a null Time_Stamp or Complete_Indicator loads as MinDate or False.
                    .SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
                    .CustomsProcedureCode = Convert.ToString(objDataRow("CustomsProcedureCode")).Trim
                    .AdditionalSequenceNumber = Convert.ToInt32(objDataRow("Additional_Sequence_Number"))
                    .ProcessingCodeOne = Convert.ToString(objDataRow("Processing_Code_One"))
                    .ProcessingCodeTwo = Convert.ToString(objDataRow("Processing_Code_Two"))
                    .ProcessingCodeThree = Convert.ToString(objDataRow("Processing_Code_Three"))
                    If IsDBNull(objDataRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
                    End If
                    ' The task ID is trimmed, as the key columns are, while the processing codes
                    ' above are not.
                    .TaskID = Convert.ToString(objDataRow("Task_ID")).Trim
                    If IsDBNull(objDataRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Me.Add(objHeaderCustomsProcessingCode)
            Next
            objDataSet = Nothing
        Catch ex As Exception

            Throw ex
        End Try
    End Sub
#End Region

#Region "Public Methods"
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Clears and reloads the collection.
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intSequenceNumber As Integer, _
                       ByVal strCustomsProcedureCode As String)
        ' Clear empties the list so that the reload replaces its contents. No three-part Refresh
        ' exists, so a list built with the three-argument constructor is reloaded here with all
        ' five filters.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, strCustomsProcedureCode)
    End Sub
#End Region

#Region "Override NotInheritable Protected Methods"
    ''' <summary>
    ''' List(Of T) has no searching hooks, so this member and FindCore below are ordinary protected
    ''' members rather than overrides. They take effect only through an explicit call from this
    ''' class or a subclass.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Returns the index of the item identified by the key.
    ''' </summary>
    ''' <returns>
    ''' Integer
    ''' </returns>
    '''--------------------------------------------------------------------------------------------
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' Same case-insensitive linear search as in the bindable list: it returns the first
        ' matching index or -1, and Count is re-read on every pass. A key that is not a String, or
        ' is Nothing, raises an exception.
        Dim intCount As Integer
        Try
            While intCount < Count
                If (Me.Item(intCount).JobNumber.ToLower & _
                    Me.Item(intCount).CRNumber.ToLower & _
                    Me.Item(intCount).UserID.ToLower & _
                    Me.Item(intCount).SequenceNumber.ToString.ToLower & _
                    Me.Item(intCount).CustomsProcedureCode.ToLower & _
                    Me.Item(intCount).AdditionalSequenceNumber.ToString.ToLower = CType(key, String).ToLower) Then
                    Return intCount
                End If
                intCount += 1
            End While
            Return -1
        Catch ex As Exception

            Throw ex
        End Try
    End Function
#End Region

#Region "Public Methods"
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Returns the item identified by the key.
    ''' </summary>
    ''' <returns>
    ''' Reference to Header_Customs_Processing_Option object
    ''' </returns>
    '''--------------------------------------------------------------------------------------------
    Public Function GetItem(ByVal key As Object) As HeaderCustomsProcessingCode
        ' Same copy-out behaviour as the bindable list. The result is a fresh object that is a
        ' copy on a match and a default object otherwise, so editing it leaves the list untouched.
        Dim objHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode
        Try
            With Me
                For Each searchResult As HeaderCustomsProcessingCode In Me
                    If (searchResult.JobNumber.ToLower & _
                        searchResult.CRNumber.ToLower & _
                        searchResult.UserID.ToLower & _
                        searchResult.SequenceNumber.ToString.ToLower & _
                        searchResult.CustomsProcedureCode.ToLower & _
                        searchResult.AdditionalSequenceNumber.ToString.ToLower = CType(key, String).ToLower()) Then
                        objHeaderCustomsProcessingCode.JobNumber = searchResult.JobNumber.Trim
                        objHeaderCustomsProcessingCode.CRNumber = searchResult.CRNumber.Trim
                        objHeaderCustomsProcessingCode.UserID = searchResult.UserID.Trim
                        objHeaderCustomsProcessingCode.SequenceNumber = searchResult.SequenceNumber
                        objHeaderCustomsProcessingCode.CustomsProcedureCode = searchResult.CustomsProcedureCode
                        objHeaderCustomsProcessingCode.AdditionalSequenceNumber = searchResult.AdditionalSequenceNumber
                        objHeaderCustomsProcessingCode.ProcessingCodeOne = searchResult.ProcessingCodeOne
                        objHeaderCustomsProcessingCode.ProcessingCodeTwo = searchResult.ProcessingCodeTwo
                        objHeaderCustomsProcessingCode.ProcessingCodeThree = searchResult.ProcessingCodeThree
                        objHeaderCustomsProcessingCode.CompleteIndicator = searchResult.CompleteIndicator
                        objHeaderCustomsProcessingCode.TaskID = searchResult.TaskID
                        objHeaderCustomsProcessingCode.TimeStamp = searchResult.TimeStamp
                        Exit For
                    End If
                Next
            End With
            Return objHeaderCustomsProcessingCode
        Catch ex As Exception

            Throw ex
        End Try
    End Function
    '''--------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Fill HeaderCustomsProcessingCodes object.
    ''' </summary>
    '''--------------------------------------------------------------------------------------------
    Public Sub Fill(ByVal objHeaderCustomsProcessingCodes As HeaderCustomsProcessingCodes)
        ' Merges the input into grouped items and appends them to this list without clearing it.
        ' Non-Nothing input items are taken in runs of five, and each run produces one new item
        ' whose AdditionalSequenceNumber is the run number, restarting at 1 on every call. For
        ' example, with seven items, items one to five become an item numbered 1 that is added
        ' when the fifth item is read. Items six and seven start a second item numbered 2, which
        ' is added after the loop.
        Dim intSequenceNumber As Integer
        Dim intCount As Integer
        ' objHeaderCustomsProcessingCode is the item being built for the current run. blnAdded
        ' records whether that item has already been added, so a final partial run is added
        ' exactly once.
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode = Nothing
        Dim blnAdded As Boolean = False


        Try
            ' A Nothing input adds nothing, and neither does an input with no non-Nothing items.
            If Not objHeaderCustomsProcessingCodes Is Nothing Then
                For Each objHeaderCustomsProcessingCodeTemp As HeaderCustomsProcessingCode In objHeaderCustomsProcessingCodes
                    ' Nothing entries are skipped without advancing intCount, so they take no
                    ' place in a run and do not shift the grouping.
                    If Not objHeaderCustomsProcessingCodeTemp Is Nothing Then
                        intCount = intCount + 1
                        ' intCount is the position, 1 to 5, of the current input item within its
                        ' run.
                        Select Case intCount
                            Case 1
                                ' intSequenceNumber counts runs, so the first run gets 1, the
                                ' second 2, and so on.
                                intSequenceNumber = intSequenceNumber + 1
                                objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode
                                ' Job, CR, user and sequence number come from the first item of
                                ' each group only. The values on items two to five are never read.
                                ' CustomsProcedureCode is also taken from the first item.
                                objHeaderCustomsProcessingCode.JobNumber = objHeaderCustomsProcessingCodeTemp.JobNumber
                                objHeaderCustomsProcessingCode.CRNumber = objHeaderCustomsProcessingCodeTemp.CRNumber
                                objHeaderCustomsProcessingCode.UserID = objHeaderCustomsProcessingCodeTemp.UserID
                                objHeaderCustomsProcessingCode.SequenceNumber = objHeaderCustomsProcessingCodeTemp.SequenceNumber
                                objHeaderCustomsProcessingCode.CustomsProcedureCode = objHeaderCustomsProcessingCodeTemp.CustomsProcedureCode
                                objHeaderCustomsProcessingCode.AdditionalSequenceNumber = intSequenceNumber
                                ' A blank or whitespace-only code leaves the new object's value as
                                ' its constructor set it. A non-blank code is copied untrimmed.
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne
                                End If
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo
                                End If
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree
                                End If
                                ' A newly started run has not been added yet. Clearing the flag
                                ' here makes the check after the loop add the run if it ends short
                                ' of five items.
                                blnAdded = False
                            Case 2
                                ' Items two and three overwrite a code only when they supply a
                                ' non-blank value, so a later blank does not erase a code taken
                                ' from an earlier item in the run.
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne
                                End If
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo
                                End If
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree
                                End If
                            Case 3
                                ' Identical to the second-item rule: only non-blank codes replace
                                ' what the run already holds.
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne
                                End If
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo
                                End If
                                If Len(objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree.Trim) <> 0 Then
                                    objHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree
                                End If
                            Case 4
                                ' Items four and five copy all three codes without checking for
                                ' blanks. After a full run of five, the codes are therefore those
                                ' of the fifth item.
                                objHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne
                                objHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo
                                objHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree
                            Case 5
                                objHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCodeTemp.ProcessingCodeOne
                                objHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCodeTemp.ProcessingCodeTwo
                                objHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCodeTemp.ProcessingCodeThree
                                ' A full run is added as soon as its fifth item is read, and the
                                ' flag stops the after-loop check from adding it again.
                                Add(objHeaderCustomsProcessingCode)
                                blnAdded = True
                        End Select
                        ' Resetting to zero makes the next non-Nothing item start a new run at
                        ' Case 1 with a new object and the next run number.
                        If intCount = 5 Then
                            intCount = 0
                        End If
                    End If
                Next
                ' Adds the final run when it has one to four items. When the number of non-Nothing
                ' items is a multiple of five, blnAdded is True here and nothing is added twice.
                ' When there were no such items the object is still Nothing, so nothing is added.
                If Not blnAdded AndAlso objHeaderCustomsProcessingCode IsNot Nothing Then
                    Add(objHeaderCustomsProcessingCode)
                End If
            End If
        Catch ex As Exception

            Throw ex
        End Try
    End Sub
#End Region

End Class
