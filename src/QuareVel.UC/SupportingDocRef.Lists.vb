Imports System.ComponentModel
Imports QuareVel.Shared.BusinessRules
Imports QuareVel.Shared.Interfaces

Public Class SupportingDocRefList
    Inherits BindingList(Of SupportingDocRef)
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String,
                ByVal strUserID As String, _
           Optional ByVal blnLoad As Boolean = True)

        ' With blnLoad False the list starts empty and can be filled later through Refresh.
        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String,
                     ByVal strUserID As String)
        Try
            Dim objSupportingDocRefDC As ISupportingDocRef
            objSupportingDocRefDC = New DC.SupportingDocRefDC
            Dim dtsSupportingDocRef As DataSet = objSupportingDocRefDC.LoadRecords(strJobNumber, strCRNumber, _
                                                                            strUserID)
            objSupportingDocRefDC = Nothing

            Dim objSupportingDocRef As SupportingDocRef
            ' Only the first table of the returned DataSet is read. Null text columns come
            ' through Convert.ToString as empty strings, but a null Sequence_Number makes the
            ' conversion throw.
            For Each rowSupportingDocRef As DataRow In dtsSupportingDocRef.Tables(0).Rows
                ' The key is Job_Number, CR_Number and User_ID, each trimmed, then the
                ' sequence number, with no separator. For example "J1", "C2", "U3" and 4 give
                ' "J1C2U34". FindCore and GetItem rebuild the same string, so any change here
                ' must be made there too.
                objSupportingDocRef = New SupportingDocRef( _
                    System.Convert.ToString(rowSupportingDocRef("Job_Number")).Trim & _
                    System.Convert.ToString(rowSupportingDocRef("CR_Number")).Trim & _
                    System.Convert.ToString(rowSupportingDocRef("User_ID")).Trim & _
                    System.Convert.ToInt32(rowSupportingDocRef("Sequence_Number")).ToString)
                With objSupportingDocRef
                    ' Loading is raised only while the fields below are copied in from the
                    ' row, and cleared once they are all set.
                    .Loading = True
                    .Key = System.Convert.ToString(rowSupportingDocRef("Job_Number")).Trim & _
                           System.Convert.ToString(rowSupportingDocRef("CR_Number")).Trim & _
                           System.Convert.ToString(rowSupportingDocRef("User_ID")).Trim & _
                           System.Convert.ToInt32(rowSupportingDocRef("Sequence_Number")).ToString
                    .JobNumber = System.Convert.ToString(rowSupportingDocRef("Job_Number")).Trim
                    .CRNumber = System.Convert.ToString(rowSupportingDocRef("CR_Number")).Trim
                    .UserID = System.Convert.ToString(rowSupportingDocRef("User_ID")).Trim
                    .SequenceNumber = System.Convert.ToInt32(rowSupportingDocRef("Sequence_Number"))
                    .DocumentID = System.Convert.ToString(rowSupportingDocRef("Document_ID")).Trim
                    .FileName = System.Convert.ToString(rowSupportingDocRef("File_Name")).Trim
                    ' A null Complete_Indicator is treated as not complete rather than failing
                    ' the Boolean conversion.
                    If IsDBNull(rowSupportingDocRef("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = System.Convert.ToBoolean _
                                  (rowSupportingDocRef("Complete_Indicator"))
                    End If
                    .TaskID = System.Convert.ToString(rowSupportingDocRef("Task_ID")).Trim
                    If IsDBNull(rowSupportingDocRef("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = System.Convert.ToDateTime(rowSupportingDocRef("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Me.Add(objSupportingDocRef)
            Next
            dtsSupportingDocRef = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String,
                     ByVal strUserID As String)
        ' Clear runs before Load, so if Load throws, the list is left empty rather than
        ' holding the old rows.
        Me.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    'Must override this function in order to do DataGridView filtering.
    'Filtering will be done with .SupportingDocRefs("Key")
    'This property is defined as the index for filtering and searching.
    'Must set .IgnoreCase to False because DataGridView filtering will 
    'do it as "ENTRY* OR *ENTRY OR *ENTRY* when IgnoreCase=True
    Protected Overrides Function FindCore _
                    (ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intIndex As Integer
            ' The prop argument is ignored. Every search matches on the combined key,
            ' case-insensitively, and returns the index of the first match or -1.
            Do While intIndex < Me.Count
                If Items(intIndex).JobNumber.ToLower & _
                   Items(intIndex).CRNumber.ToLower & _
                   Items(intIndex).UserID.ToLower & _
                   Items(intIndex).SequenceNumber.ToString.ToLower = _
                           CStr(key).ToLower Then
                    Return intIndex
                End If
                intIndex += 1
            Loop
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'This function gets called with Me("Key")
    Public Function GetItem(ByVal key As Object) As SupportingDocRef
        Dim objSupportingDocRef As New SupportingDocRef

        For Each pData As SupportingDocRef In Me
            ' DirectCast requires key to be a String and throws for any other type, where
            ' FindCore converts with CStr.
            If pData.JobNumber.ToLower & _
               pData.CRNumber.ToLower & _
               pData.UserID.ToLower & _
               pData.SequenceNumber.ToString.ToLower = DirectCast(key, String).ToLower Then
                objSupportingDocRef.JobNumber = pData.JobNumber.Trim
                objSupportingDocRef.CRNumber = pData.CRNumber.Trim
                objSupportingDocRef.UserID = pData.UserID.Trim
                objSupportingDocRef.SequenceNumber = pData.SequenceNumber
                objSupportingDocRef.DocumentID = pData.DocumentID
                objSupportingDocRef.FileName = pData.FileName
                objSupportingDocRef.CompleteIndicator = pData.CompleteIndicator
                objSupportingDocRef.TaskID = pData.TaskID
                objSupportingDocRef.TimeStamp = pData.TimeStamp
                Exit For
            End If
        Next

        Return objSupportingDocRef
    End Function
End Class
Public Class SupportingDocRefs
    Inherits List(Of SupportingDocRef)
    ''' <summary>
    ''' The empty constructor leaves the list unloaded for callers that fill it themselves.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String,
               ByVal strUserID As String, _
          Optional ByVal blnLoad As Boolean = True)

        ' With blnLoad False the list starts empty and can be filled later through Refresh.
        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String,
                     ByVal strUserID As String)
        Try
            Dim objSupportingDocRefDC As ISupportingDocRef
            objSupportingDocRefDC = New DC.SupportingDocRefDC
            Dim dtsSupportingDocRef As DataSet = objSupportingDocRefDC.LoadRecords(strJobNumber, strCRNumber, _
                                                                            strUserID)
            objSupportingDocRefDC = Nothing

            Dim objSupportingDocRef As SupportingDocRef
            For Each rowSupportingDocRef As DataRow In dtsSupportingDocRef.Tables(0).Rows
                objSupportingDocRef = New SupportingDocRef( _
                    System.Convert.ToString(rowSupportingDocRef("Job_Number")).Trim & _
                    System.Convert.ToString(rowSupportingDocRef("CR_Number")).Trim & _
                    System.Convert.ToString(rowSupportingDocRef("User_ID")).Trim & _
                    System.Convert.ToInt32(rowSupportingDocRef("Sequence_Number")).ToString)
                With objSupportingDocRef
                    .Loading = True
                    .Key = System.Convert.ToString(rowSupportingDocRef("Job_Number")).Trim & _
                           System.Convert.ToString(rowSupportingDocRef("CR_Number")).Trim & _
                           System.Convert.ToString(rowSupportingDocRef("User_ID")).Trim & _
                           System.Convert.ToInt32(rowSupportingDocRef("Sequence_Number")).ToString
                    .JobNumber = System.Convert.ToString(rowSupportingDocRef("Job_Number")).Trim
                    .CRNumber = System.Convert.ToString(rowSupportingDocRef("CR_Number")).Trim
                    .UserID = System.Convert.ToString(rowSupportingDocRef("User_ID")).Trim
                    .SequenceNumber = System.Convert.ToInt32(rowSupportingDocRef("Sequence_Number"))
                    .DocumentID = System.Convert.ToString(rowSupportingDocRef("Document_ID")).Trim
                    .FileName = System.Convert.ToString(rowSupportingDocRef("File_Name")).Trim
                    If IsDBNull(rowSupportingDocRef("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = System.Convert.ToBoolean _
                               (rowSupportingDocRef("Complete_Indicator"))
                    End If
                    .TaskID = System.Convert.ToString(rowSupportingDocRef("Task_ID")).Trim
                    If IsDBNull(rowSupportingDocRef("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = System.Convert.ToDateTime(rowSupportingDocRef("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Me.Add(objSupportingDocRef)
            Next
            dtsSupportingDocRef = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String,
                     ByVal strUserID As String)
        Me.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intIndex As Integer
            Do While intIndex < Me.Count
                If Me(intIndex).JobNumber.ToLower & _
                   Me(intIndex).CRNumber.ToLower & _
                   Me(intIndex).UserID.ToLower & _
                   Me(intIndex).SequenceNumber.ToString.ToLower = _
                           CStr(key).ToLower Then
                    Return intIndex
                End If
                intIndex += 1
            Loop
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'This function gets called with Me("Key")
    Public Function GetItem(ByVal key As Object) As SupportingDocRef
        Dim objSupportingDocRef As New SupportingDocRef

        Try
            With Me
                For Each pData As SupportingDocRef In Me
                    ' Null entries are skipped, because this is a plain List and may hold
                    ' Nothing.
                    If Not pData Is Nothing Then
                        If pData.JobNumber.ToLower & _
                           pData.CRNumber.ToLower & _
                           pData.UserID.ToLower & _
                           pData.SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                            objSupportingDocRef.JobNumber = pData.JobNumber.Trim
                            objSupportingDocRef.CRNumber = pData.CRNumber.Trim
                            objSupportingDocRef.UserID = pData.UserID.Trim
                            objSupportingDocRef.SequenceNumber = pData.SequenceNumber
                            objSupportingDocRef.DocumentID = pData.DocumentID
                            objSupportingDocRef.FileName = pData.FileName
                            objSupportingDocRef.CompleteIndicator = pData.CompleteIndicator
                            objSupportingDocRef.TaskID = pData.TaskID
                            objSupportingDocRef.TimeStamp = pData.TimeStamp
                            Exit For
                        End If
                    End If
                Next
            End With

            Return objSupportingDocRef
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True as soon as any item with a nonzero sequence number lacks a document ID or a
    ''' file name. Items with sequence 0 are never checked. An empty list, or one with only
    ''' sequence-0 items, returns False. For example, sequences 0 (blank), 1 ("D1", "a.pdf") and
    ''' 2 ("D2", "") give True because of sequence 2.
    ''' </summary>
    Public Function RequiredMandatory() As Boolean
        Try
            With Me
                For Each pData As SupportingDocRef In Me
                    If pData.SequenceNumber <> 0 Then
                        ' Trim and Len treat Nothing as an empty string, so a null, empty or
                        ' whitespace-only value counts as missing.
                        If Not Len(Trim(pData.DocumentID)) = 0 _
                            And Not Len(Trim(pData.FileName)) = 0 Then
                            RequiredMandatory = False
                        Else
                            RequiredMandatory = True
                            Exit Function
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
