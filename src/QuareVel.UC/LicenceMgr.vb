Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities
Public Class LicenceMgr
    Inherits DictionaryBase

#Region "New"
    Private Shared mobjLicenceMgr As LicenceMgr

    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   Optional ByVal blnLoad As Boolean = True)
        ' ******************************************************
        ' Remarks: New for LicenceMgr
        '
        ' Parameters: strJobNumber, job number
        '             strCRNumber, CR number
        '             strUserID, User
        '             blnLoad. True to load the collection, false to leve empty    
        ' ******************************************************
        If blnLoad Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
#End Region

#Region " Item Collection Operations "
    ''' <summary>
    ''' Entries are keyed by obj.Key, so the key must be set before adding. A duplicate key throws
    ''' ArgumentException.
    ''' </summary>
    Public Sub Add(ByVal obj As Licence)
        ' *******************************************************
        ' Remarks: Adds item to the collection
        '
        ' Parameters: obj, the object to be added
        '
        ' Returns: Nothing
        ' *********************************************************
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent. Lookups match the key exactly, including case,
    ''' unlike the list searches.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Licence
        ' *******************************************************
        ' Remarks: Returns item from the collection with the given key
        '
        ' Parameters: Key, the key of the item to be returned
        '
        ' Returns: the Licence
        ' *********************************************************
        Return DirectCast(Dictionary.Item(Key), Licence)
    End Function

    ''' <summary>
    ''' Removing a key that is absent does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        ' *******************************************************
        ' Remarks: Remove item from the collection
        '
        ' Parameters: Key, the key of the item to be removed
        '
        ' Returns: Nothing
        ' *********************************************************
        Dictionary.Remove(Key)
    End Sub
#End Region

#Region " Load Collection "
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String)
        ' *******************************************************
        ' Remarks: Loads the collection
        '
        ' Parameters: strJobNumber, job number
        '             strCRNumber, CR number
        '             strUserID, User
        ' Returns: Nothing
        ' ********************************************************
        Dim objRow As DataRow
        Dim objDataSet As DataSet
        Dim objData As QuareVel.Shared.Interfaces.ILicence
        Dim objLicence As Licence
        Try
            objData = New QuareVel.DC.LicenceDC
            objDataSet = objData.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objData = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
                ' Licence keys join the trimmed Job_Number, CR_Number and User_ID with
                ' Sequence_Number, with no separator and no item number. For job "J1", CR "C2",
                ' user "U7" and sequence 4 the key is "J1C2U74".
                objLicence = New Licence(Convert.ToString(objRow.Item("Job_Number")).Trim() & Convert.ToString(objRow.Item("CR_Number")).Trim() & Convert.ToString(objRow.Item("User_ID")).Trim() & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString())
                With objLicence
                    .Loading = True
                    .Key = Convert.ToString(objRow.Item("Job_Number")).Trim() & Convert.ToString(objRow.Item("CR_Number")).Trim() & Convert.ToString(objRow.Item("User_ID")).Trim() & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString()
                    .JobNumber = Convert.ToString(objRow.Item("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objRow.Item("CR_Number")).Trim()
                    .UserID = Convert.ToString(objRow.Item("User_ID")).Trim()
                    .SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
                    .IDNumber = Convert.ToString(objRow.Item("ID_Number")).Trim()
                    If IsDBNull(objRow.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objRow.Item("Task_ID")).Trim()
                    ' A null Time_Stamp becomes MinDate here rather than throwing.
                    If IsDBNull(objRow.Item("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(objRow.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Add throws on a key already present. Two rows with the same key therefore stop
                ' the load, and the earlier rows stay in the collection.
                Call Me.Add(objLicence)
            Next
            objDataSet = Nothing
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    ''' <summary>
    ''' Clears the collection before reloading, so a failed load leaves it empty or only partly
    ''' filled.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        ' *******************************************************
        ' Remarks: Refreshes the collection
        '
        ' Parameters: strJobNumber, job number
        '             strCRNumber, CR number
        '             strUserID, User
        '
        ' Returns: Nothing
        ' ********************************************************
        Call Dictionary.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub
#End Region

End Class
