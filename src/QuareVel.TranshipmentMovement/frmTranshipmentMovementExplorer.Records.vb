Imports System.Data.Common
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports CalnoRix.Utilities

''' <summary>
''' The explorer's list: the declarations of the selected folder, with the columns the column
''' chooser names (those of the permit list, so both explorers of this part share one saved layout).
''' </summary>
Partial Public Class frmTranshipmentMovementExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Int32

    Private mcolJobNumber, mcolUserID, mcolMessageType, mcolDeclarationType, mcolPreviousPermitNumber, mcolImporter, _
        mcolInMAWBOUCROBLNumber, mcolInHAWBHUCRHBLNumber, mcolInVesselFlight, mcolExporter, mcolOutMAWBOUCROBLNumber, _
        mcolOutHAWBHUCRHBLNumber, mcolOutVesselFlight, mcolMessageStatus, mcolMessageReference As DataGridViewTextBoxColumn
    Private mbolListLoaded As Boolean

    ''' <summary>The last list read for each folder.</summary>
    Private mobjPartlyCompletedTranshipments, mobjCompletedTranshipments, mobjSentTranshipments As DataTable

    ''' <summary>
    ''' Reads the declarations created between the two dates (whole days) in the folder
    ''' mstrCurrentNode names; the TNPDEC root lists every folder under it.
    ''' </summary>
    Private Sub LoadTranshipmentMovement()
        Dim objStatus As New Dictionary(Of String, String) From {{"Partly Completed", "I"}, {"Completed", "C"}, {"Sent", "S"}}
        Dim lstStatuses As New List(Of String)
        If mstrCurrentNode = "TNPDEC" Then
            For Each objNode As TreeNode In tviewTranshipment.Nodes(0).Nodes
                lstStatuses.Add(objStatus(objNode.Text))
            Next
        ElseIf objStatus.ContainsKey(mstrCurrentNode) Then
            lstStatuses.Add(objStatus(mstrCurrentNode))
        End If

        Dim tblList As DataTable = LoadDeclarations(lstStatuses)
        Select Case mstrCurrentNode
            Case "Partly Completed" : mobjPartlyCompletedTranshipments = tblList
            Case "Completed" : mobjCompletedTranshipments = tblList
            Case "Sent" : mobjSentTranshipments = tblList
        End Select

        mbsTranshipmentMovements = New BindingSource
        mbsTranshipmentMovements.DataSource = tblList
        lblSearchResultInfo.Visible = (mbsTranshipmentMovements.Count = 0)
        All_Load_List_Choices()
    End Sub

    Private Function LoadDeclarations(ByVal lstStatuses As List(Of String)) As DataTable
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strJoin As String = If(strDatabaseType = "SQLite", " || '/' || ", " + '/' + ")
        Dim tblDeclarations As New DataTable
        Dim objConn As DbConnection
        Dim objAdapter As DbDataAdapter

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                objConn = New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                objAdapter = New SqlDataAdapter
            Case "SQLite"
                objConn = New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                objAdapter = New SQLiteDataAdapter
            Case Else
                Return tblDeclarations
        End Select
        If lstStatuses.Count = 0 Then Return tblDeclarations
        Dim objValues As New Dictionary(Of String, Object) From { _
            {"@CR_Number", mstrCRNumber}, {"@User_ID", mstrUserID}, {"@Date_From", mdteDateFrom.Date}, {"@Date_To", mdteDateTo.Date.AddDays(1).AddSeconds(-1)}}
        For intIndex As Integer = 0 To lstStatuses.Count - 1
            objValues.Add("@Message_Status" & intIndex, lstStatuses(intIndex))
        Next
        Using objConn
            Dim objCmd As DbCommand = objConn.CreateCommand
            objCmd.CommandText = "SELECT DISTINCT A.Job_Number, A.User_ID, A.Message_Type, B.Declaration_Type, G.Permit_Number, G.Permit_Approval_Date, A.Date_Received, " & _
                "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, " & _
                "H.InHAWBHUCRHBL_Number, CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME" & strJoin & "E.Transport_ID) ELSE '' END AS InVesselFlight, " & _
                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, " & _
                "H.OutHAWBHUCRHBL_Number, CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME" & strJoin & "F.Transport_ID) ELSE '' END AS OutVesselFlight, " & _
                "I.Total_Outer_Pack_Value, A.Message_Status, B.Message_Reference, A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A " & _
                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE " & _
                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' " & _
                "LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' " & _
                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' " & _
                "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' " & _
                "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID " & _
                "LEFT JOIN TTEC_TED_ITEM H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = 1 " & _
                "LEFT JOIN TTEC_TED_SUMMARY I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID " & _
                "WHERE A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = 'TNPDEC' AND A.Message_Status IN (" & String.Join(", ", objValues.Keys.Where(Function(k) k.StartsWith("@Message_Status"))) & ") " & _
                "AND A.Date_Created >= @Date_From AND A.Date_Created <= @Date_To ORDER BY A.Job_Number DESC"
            For Each objValue As KeyValuePair(Of String, Object) In objValues
                Dim objParameter As DbParameter = objCmd.CreateParameter
                objParameter.ParameterName = objValue.Key
                objParameter.Value = objValue.Value
                objCmd.Parameters.Add(objParameter)
            Next
            objAdapter.SelectCommand = objCmd
            objAdapter.Fill(tblDeclarations)
        End Using
        Return tblDeclarations
    End Function

End Class
