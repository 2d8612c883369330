' Holds one shared dictionary of marks-and-numbers records for a job, CR number, user ID and item
' number, each keyed by a string built from the record's identifying columns. GetInstance creates
' the shared instance on its first call, and its constructor loads rows from the data layer. Later
' calls return that same instance whatever arguments they pass, so Refresh is the way to reload it
' for other values. Load reads the first table of the returned DataSet and turns each row into an
' ItemMarksAndNumbers added to the dictionary.
#Region " Imports "

Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports QuareVel.Shared
Imports QuareVel.DC.DataFramework
Imports TradEConnectUC

#End Region

Public Class ItemMarksAndNumbersMgr
    Inherits DictionaryBase

#Region " Declarations "

    ''' <summary>
    ''' Shared by every caller in the application domain; the code here assigns it only once, in
    ''' GetInstance.
    ''' </summary>
    Private Shared mobjItemMarksAndNumbersMgr As QuareVel.UC.ItemMarksAndNumbersMgr

#End Region

#Region " Constructors "

    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, ByVal intItemNumber As Integer) As ItemMarksAndNumbersMgr
        ' The arguments matter only on the first call. Later calls with a different job or user
        ' still get the first instance's contents until Refresh is called.
        If mobjItemMarksAndNumbersMgr Is Nothing Then
            mobjItemMarksAndNumbersMgr = New QuareVel.UC.ItemMarksAndNumbersMgr(strJobNumber, strCRNumber, _
                                                            strUserID, intItemNumber)
        End If
        Return mobjItemMarksAndNumbersMgr
    End Function

    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer)
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

#End Region

#Region " Collection Control "

    Public Sub Add(ByVal obj As ItemMarksAndNumbers)
        ' DictionaryBase rejects a duplicate key with an ArgumentException, so two rows with the
        ' same composite key make Load fail.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As ItemMarksAndNumbers
        ' A missing key yields Nothing rather than an exception.
        Return CType(Dictionary.Item(Key), ItemMarksAndNumbers)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

#End Region

#Region " Loading Collection "

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer)
        Try
            Dim objItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC()
            Dim objDataSet As DataSet = objItemMarksAndNumbers.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber)
            objItemMarksAndNumbers = Nothing
            Dim objDataRecord As DataRow
            Dim objItem As ItemMarksAndNumbers
            For Each objDataRecord In objDataSet.Tables(0).Rows
                ' Example: Job_Number "J1  ", CR_Number "C2", User_ID "U", Item_Number 3 and
                ' Sequence_Number 1 give key "J1C2U31". A DBNull in either number column makes
                ' Convert.ToInt32 throw, while Convert.ToString turns a DBNull text column into an
                ' empty string.
                objItem = New ItemMarksAndNumbers(Convert.ToString((objDataRecord.Item("Job_Number"))).Trim() _
                                                    & Convert.ToString((objDataRecord.Item("CR_Number"))).Trim() _
                                                    & Convert.ToString((objDataRecord.Item("User_ID"))).Trim() _
                                                    & Convert.ToInt32((objDataRecord.Item("Item_Number"))).ToString() _
                                                    & Convert.ToInt32((objDataRecord.Item("Sequence_Number"))).ToString())
                With objItem
                    ' Loading stays raised while the row's fields are assigned and is lowered
                    ' after the last one; in ItemGridDescription the same flag makes setters skip
                    ' Validate.
                    .Loading = True
                    .Key = Convert.ToString((objDataRecord.Item("Job_Number"))).Trim() _
                            & Convert.ToString((objDataRecord.Item("CR_Number"))).Trim() _
                            & Convert.ToString((objDataRecord.Item("User_ID"))).Trim() _
                            & Convert.ToInt32((objDataRecord.Item("Item_Number"))).ToString() _
                            & Convert.ToInt32((objDataRecord.Item("Sequence_Number"))).ToString()
                    .JobNumber = Convert.ToString((objDataRecord.Item("Job_Number"))).Trim()
                    .CRNumber = Convert.ToString((objDataRecord.Item("CR_Number"))).Trim()
                    .UserID = Convert.ToString((objDataRecord.Item("User_ID"))).Trim()
                    .ItemNumber = Convert.ToInt32((objDataRecord.Item("Item_Number")))
                    .SequenceNumber = Convert.ToInt32((objDataRecord.Item("Sequence_Number")))
                    ' Unlike the other text columns, Marks_And_Numbers is not trimmed.
                    .MarksAndNumbers = Convert.ToString((objDataRecord.Item("Marks_And_Numbers")))
                    ' Null completion flags become False and null time stamps become
                    ' CalnoRixConstant.MinDate(), so neither property is assigned from a DBNull.
                    If IsDBNull((objDataRecord.Item("Complete_Indicator"))) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean((objDataRecord.Item("Complete_Indicator")))
                    End If
                    .TaskID = Convert.ToString((objDataRecord.Item("Task_ID"))).Trim()
                    If IsDBNull((objDataRecord.Item("Time_Stamp"))) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime((objDataRecord.Item("Time_Stamp")))
                    End If
                    .Loading = False
                End With
                Add(objItem)
            Next
            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Refreshing Collection "

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                            ByVal strUserID As String, ByVal intItemNumber As Integer)
        ' The clear happens first, so if Load throws partway the dictionary keeps only the rows
        ' added before the failure.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Sub

#End Region

End Class
