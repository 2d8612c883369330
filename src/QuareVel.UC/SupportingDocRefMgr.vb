' Keeps the supporting document references for one job, CR number and user in a dictionary keyed
' by each reference's Key. Load reads every row of the first table that ISupportingDocRef returns,
' builds a SupportingDocRef for each row and stores it through Add. Refresh clears the dictionary
' before loading again.
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports CalnoRix.Utilities

Public Class SupportingDocRefMgr : Inherits DictionaryBase

#Region " Constructor; Class Level Declarations "

    Private Shared mobjSupportingDocRefMgr As SupportingDocRefMgr

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Me.Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

#End Region

#Region " Collection Methods "

    Public Sub Add(ByVal obj As SupportingDocRef)

        ' The underlying Hashtable rejects a key that is already present with an
        ' ArgumentException, so two rows that yield the same key stop the load.
        Dictionary.Add(obj.Key, obj)

    End Sub

    Public Function Item(ByVal Key As Object) As SupportingDocRef

        ' An absent key gives Nothing rather than an error.
        Return CType(Dictionary.Item(Key), SupportingDocRef)

    End Function

    Public Sub Remove(ByVal Key As Object)

        ' Removing an absent key is ignored by the underlying Hashtable.
        Dictionary.Remove(Key)

    End Sub

#End Region

#Region " Data Access Methods & Functions "

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Try

            Dim mgr As ISupportingDocRef = New SupportingDocRefDC
            Dim objDataSet As DataSet = mgr.LoadRecords(strJobNumber, strCRNumber, strUserID)
            mgr = Nothing

            Dim objSupportingDocRef As SupportingDocRef
            Dim objDataRow As DataRow
            For Each objDataRow In objDataSet.Tables(0).Rows
                ' The key is the trimmed job number, CR number and user ID followed by the
                ' sequence number as text. For example, job "J1", CR "C2", user "U3" and sequence
                ' 4 give "J1C2U34".
                objSupportingDocRef = New SupportingDocRef(System.Convert.ToString(objDataRow.Item("Job_Number")).Trim + _
                                                           System.Convert.ToString(objDataRow.Item("CR_Number")).Trim + _
                                                           System.Convert.ToString(objDataRow.Item("User_ID")).Trim + _
                                                           System.Convert.ToInt32(objDataRow("Sequence_Number")).ToString)

                With objSupportingDocRef
                    .Loading = True
                    .Key = System.Convert.ToString(objDataRow("Job_Number")).Trim + System.Convert.ToString(objDataRow("CR_Number")).Trim + System.Convert.ToString(objDataRow("User_ID")).Trim + System.Convert.ToInt32(objDataRow("Sequence_Number")).ToString
                    .JobNumber = System.Convert.ToString(objDataRow.Item("Job_Number")).Trim
                    .CRNumber = System.Convert.ToString(objDataRow.Item("CR_Number")).Trim
                    .UserID = System.Convert.ToString(objDataRow.Item("User_ID")).Trim
                    ' Convert.ToInt32 throws on a DBNull sequence number, while the string columns
                    ' turn DBNull into an empty string.
                    .SequenceNumber = System.Convert.ToInt32(objDataRow.Item("Sequence_Number"))
                    .DocumentID = System.Convert.ToString(objDataRow.Item("Document_ID")).Trim
                    .FileName = System.Convert.ToString(objDataRow.Item("File_Name")).Trim
                    If IsDBNull(objDataRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = System.Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = System.Convert.ToString(objDataRow.Item("Task_ID")).Trim
                    ' A null time stamp becomes CalnoRixConstant.MinDate(), so TimeStamp always
                    ' holds a date.
                    If IsDBNull(objDataRow.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = System.Convert.ToDateTime(objDataRow.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With

                ' Rows before a failing one stay in the dictionary, since each row is added as
                ' soon as it is built.
                Me.Add(objSupportingDocRef)

            Next

            objDataSet = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

#Region "   Public Methods   "


    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Clearing first keeps reloaded rows from colliding with their own existing keys in Add.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

#End Region

End Class
