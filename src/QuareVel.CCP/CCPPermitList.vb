''' <summary>
''' The received-message list that the CCP explorers show.
''' </summary>
Friend Module CCPPermitList

    ''' <summary>
    ''' Lists the received messages of the CR number and user whose date (strDateLabel) lies in the
    ''' range: the folder whose code is strSelected, or every folder's when strSelected is none of
    ''' strCodes ("Received CCPs"). Every folder is read, so that each list has the same columns in
    ''' the same order, as the column layout is saved and restored by position.
    ''' </summary>
    Friend Function LoadFolders(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strCodes() As String, ByVal strFolders() As String, _
                                ByVal strSelected As String, ByVal strDateLabel As String, ByVal dteFrom As Date, ByVal dteTo As Date) As DataTable
        Dim objMessageDC As New QuareVel.DC.TradeNetMessageDC
        Dim dtPermits As New DataTable
        For intFolder As Integer = 0 To strFolders.Length - 1
            Dim dtFolder As DataTable = objMessageDC.LoadInTrayPermitRecords(strCRNumber, strUserID, strFolders(intFolder), strDateLabel, dteFrom, dteTo)
            For Each dcFolder As DataColumn In dtFolder.Columns
                If Not dtPermits.Columns.Contains(dcFolder.ColumnName) Then dtPermits.Columns.Add(dcFolder.ColumnName, GetType(Object))
            Next
            If strSelected = strCodes(intFolder) OrElse Not strCodes.Contains(strSelected) Then
                For Each drFolder As DataRow In dtFolder.Rows
                    Dim drPermit As DataRow = dtPermits.NewRow()
                    For Each dcFolder As DataColumn In dtFolder.Columns
                        drPermit(dcFolder.ColumnName) = drFolder(dcFolder)
                    Next
                    dtPermits.Rows.Add(drPermit)
                Next
            End If
        Next
        Return dtPermits
    End Function

End Module
