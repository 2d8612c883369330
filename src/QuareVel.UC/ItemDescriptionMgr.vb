' Holds the item description records for one job, CR, user, item and description type in a shared
' keyed collection. GetInstance creates the single shared instance on its first call, and the
' constructor fills it through Load. Load asks ItemDescriptionDC for a DataSet and turns each row
' into an ItemDescription stored under a composite key. Later GetInstance calls return that same
' instance without using their arguments. Refresh empties the collection and reloads it with new
' filter values.
Imports System.Collections.Generic
Imports System.Linq
Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Public Class ItemDescriptionMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' Shared by every caller in the process; GetInstance assigns it once and this class never
    ''' resets it.
    ''' </summary>
    Private Shared mobjItemDescriptionMgr As ItemDescriptionMgr

    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) As ItemDescriptionMgr
        If mobjItemDescriptionMgr Is Nothing Then
            mobjItemDescriptionMgr = New ItemDescriptionMgr(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
        End If
        Return mobjItemDescriptionMgr
    End Function

    ''' <summary>
    ''' Protected, so instances come from GetInstance or a derived class; the data load runs before
    ''' the constructor returns, so its exceptions reach GetInstance's caller.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
        MyBase.new()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
    End Sub

    ''' <summary>
    ''' Stores the object under its own Key; a key already present makes this throw an
    ''' ArgumentException, so two rows producing the same composite key stop Load.
    ''' </summary>
    Public Sub Add(ByVal obj As ItemDescription)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A missing key gives Nothing rather than an exception, because the backing hashtable returns
    ''' null for keys it lacks.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As ItemDescription
        Return CType(Dictionary.Item(Key), ItemDescription)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
        Try
            Dim zRow As DataRow
            Dim zItemDescriptionDC As IItemDescription = New ItemDescriptionDC()
            Dim zDS As DataSet = zItemDescriptionDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
            zItemDescriptionDC = Nothing
            ' Only the first table of the returned DataSet is read; with no rows the collection
            ' stays empty.
            For Each zRow In zDS.Tables(0).Rows
                ' The key joins the trimmed job, CR and user text with the item and sequence
                ' numbers and no separator, for example J1, C2, U3, 4, 5 gives J1C2U345;
                ' description type is not part of it.
                Dim zItemDescription As New ItemDescription(String.Concat(Convert.ToString(zRow("Job_Number")).Trim, Convert.ToString(zRow("CR_Number")).Trim, Convert.ToString(zRow("User_ID")).Trim, Convert.ToInt32(zRow("Item_Number")).ToString, Convert.ToInt32(zRow("Sequence_Number")).ToString))
                With zItemDescription
                    .Loading = True
                    .Key = String.Concat(Convert.ToString(zRow("Job_Number")).Trim, Convert.ToString(zRow("CR_Number")).Trim, Convert.ToString(zRow("User_ID")).Trim, Convert.ToInt32(zRow("Item_Number")).ToString, Convert.ToInt32(zRow("Sequence_Number")).ToString)
                    ' Convert.ToString turns a DBNull column into an empty string, so text columns
                    ' need no null check, while the integer columns would throw on DBNull.
                    .JobNumber = Convert.ToString(zRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(zRow("CR_Number")).Trim
                    .UserID = Convert.ToString(zRow("User_ID")).Trim
                    .ItemNumber = Convert.ToInt32(zRow("Item_Number"))
                    .DescriptionType = Convert.ToString(zRow("Description_Type")).Trim
                    .SequenceNumber = Convert.ToInt32(zRow("Sequence_Number"))
                    .Description1 = Convert.ToString(zRow("Description_1")).Trim
                    .Description2 = Convert.ToString(zRow("Description_2")).Trim
                    .Description3 = Convert.ToString(zRow("Description_3")).Trim
                    .Description4 = Convert.ToString(zRow("Description_4")).Trim
                    .Description5 = Convert.ToString(zRow("Description_5")).Trim
                    .Description6 = Convert.ToString(zRow("Description_6")).Trim
                    .Description7 = Convert.ToString(zRow("Description_7")).Trim
                    .Description8 = Convert.ToString(zRow("Description_8")).Trim
                    .Description9 = Convert.ToString(zRow("Description_9")).Trim
                    .Description10 = Convert.ToString(zRow("Description_10")).Trim
                    .Description11 = Convert.ToString(zRow("Description_11")).Trim
                    ' Nullable columns get defaults: a null completion flag becomes False, and a
                    ' null time stamp becomes the MinDate constant.
                    If IsDBNull(zRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(zRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(zRow("Task_ID")).Trim
                    If IsDBNull(zRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(zRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Add(zItemDescription)
            Next zRow
            zDS = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String)
        ' Clearing first means entries are replaced, not merged; if Load fails part way, only the
        ' rows added before the failure remain.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
    End Sub
End Class
