Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

''' <summary>
''' SingaporePlaceDC reads and writes the local places (release, receipt and storage locations)
''' of ttec_singapore_place_code, keyed by Inhouse_Short_Code, and the staged rows of
''' ttec_singapore_place_code_temp that carry an OperationCode, on whichever of MySQL, SQL Server
''' or SQLite getDatabaseType names, through DCDatabase.
''' </summary>
Public Class SingaporePlaceDC
    Inherits MarshalByRefObject
    Implements ISingaporePlace

    Private Const SUBJECT As String = "Singapore Place"
    Private Const COLUMNS As String = "Inhouse_Short_Code, Place_Code, Place_Description, Place_Name_Address_1, Place_Name_Address_2, " & _
        "Place_Name_Address_3, Place_Category, Time_Stamp, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, " & _
        "ReferenceID, EffectiveDate, ExpiryDate"
    Private Const VALUES As String = "@Inhouse_Short_Code, @Place_Code, @Place_Description, @Place_Name_Address_1, @Place_Name_Address_2, " & _
        "@Place_Name_Address_3, @Place_Category, @Time_Stamp, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, " & _
        "@ReferenceID, @EffectiveDate, @ExpiryDate"
    Private Const SETS As String = "Place_Code = @Place_Code, Place_Description = @Place_Description, Place_Name_Address_1 = @Place_Name_Address_1, " & _
        "Place_Name_Address_2 = @Place_Name_Address_2, Place_Name_Address_3 = @Place_Name_Address_3, Place_Category = @Place_Category, " & _
        "Time_Stamp = @Time_Stamp, ReleaseNumber = @ReleaseNumber, ReleaseDate = @ReleaseDate, PreviousReleaseNumber = @PreviousReleaseNumber, " & _
        "PreviousReleaseDate = @PreviousReleaseDate, ReferenceID = @ReferenceID, EffectiveDate = @EffectiveDate, ExpiryDate = @ExpiryDate"

#Region " Public Function "
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements ISingaporePlace.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    Public Function LoadProxy() As DataSet Implements ISingaporePlace.LoadProxy
        Return DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code ORDER BY Inhouse_Short_Code ASC", "Load Singapore Place")
    End Function

    Public Function LoadProxyByCode(ByVal strPlaceCode As String) As DataSet Implements ISingaporePlace.LoadProxyByCode
        Return DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code WHERE (Place_Code = @Place_Code) ORDER BY Inhouse_Short_Code ASC", _
                                  "Load Singapore Place", "Place_Code", strPlaceCode)
    End Function

    Public Function LoadProxyByDescription() As DataSet Implements ISingaporePlace.LoadProxyByDescription
        Return DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code ORDER BY Place_Description ASC", "Load Singapore Place")
    End Function

    Public Function LoadRecordByShortCode(ByVal strShortCode As String) As DataSet Implements ISingaporePlace.LoadRecordByShortCode
        Return DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)", _
                                  "Load Singapore Place", "Inhouse_Short_Code", strShortCode)
    End Function

    Public Function LoadRecordByDescription(ByVal strDescription As String) As DataSet Implements ISingaporePlace.LoadRecordByDescription
        Return DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code WHERE (Place_Description = @Place_Description) ORDER BY Inhouse_Short_Code ASC", _
                                  "Load Singapore Place", "Place_Description", strDescription)
    End Function

    Public Function LoadRecordByName(ByVal strName1 As String) As DataSet Implements ISingaporePlace.LoadRecordByName
        Return DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code WHERE (Place_Name_Address_1 = @Place_Name_Address_1) ORDER BY Inhouse_Short_Code ASC", _
                                  "Load Singapore Place", "Place_Name_Address_1", strName1)
    End Function

    ''' <summary>
    ''' Returns an empty structure (InhouseShortCode Nothing) when no row has this short code.
    ''' </summary>
    Public Function LoadRecordByShCd(ByVal strShortCode As String) As structSingaporePlace Implements ISingaporePlace.LoadRecordByShCd
        Dim sSingaporePlace As New structSingaporePlace
        Dim ds As DataSet = LoadRecordByShortCode(strShortCode)
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                sSingaporePlace.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                sSingaporePlace.PlaceCode = Convert.ToString(.Item("Place_Code"))
                sSingaporePlace.PlaceDescription = Convert.ToString(.Item("Place_Description"))
                sSingaporePlace.PlaceNameAddress1 = Convert.ToString(.Item("Place_Name_Address_1"))
                sSingaporePlace.PlaceNameAddress2 = Convert.ToString(.Item("Place_Name_Address_2"))
                sSingaporePlace.PlaceNameAddress3 = Convert.ToString(.Item("Place_Name_Address_3"))
                sSingaporePlace.PlaceCategory = Convert.ToString(.Item("Place_Category"))
                sSingaporePlace.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                sSingaporePlace.ReleaseDate = DCDatabase.ToDate(.Item("ReleaseDate"))
                sSingaporePlace.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber"))
                sSingaporePlace.PreviousReleaseDate = DCDatabase.ToDate(.Item("PreviousReleaseDate"))
                sSingaporePlace.ReferenceID = Convert.ToString(.Item("ReferenceID"))
                sSingaporePlace.EffectiveDate = DCDatabase.ToDate(.Item("EffectiveDate"))
                sSingaporePlace.ExpiryDate = DCDatabase.ToDate(.Item("ExpiryDate"))
                sSingaporePlace.TimeStamp = DCDatabase.ToDate(.Item("Time_Stamp"))
            End With
        End If
        Return sSingaporePlace
    End Function

    Public Function LoadRecordByShCdCusCom(ByVal strShortCode As String) As structSingaporePlaceTemp Implements ISingaporePlace.LoadRecordByShCdCusCom
        Dim sSingaporePlace As New structSingaporePlaceTemp
        Dim ds As DataSet = DCDatabase.GetData(SUBJECT, "SELECT * FROM ttec_singapore_place_code_temp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)", _
                                               "Load Singapore Place", "Inhouse_Short_Code", strShortCode)
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                sSingaporePlace.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                sSingaporePlace.PlaceCode = Convert.ToString(.Item("Place_Code"))
                sSingaporePlace.PlaceDescription = Convert.ToString(.Item("Place_Description"))
                sSingaporePlace.PlaceNameAddress1 = Convert.ToString(.Item("Place_Name_Address_1"))
                sSingaporePlace.PlaceNameAddress2 = Convert.ToString(.Item("Place_Name_Address_2"))
                sSingaporePlace.PlaceNameAddress3 = Convert.ToString(.Item("Place_Name_Address_3"))
                sSingaporePlace.PlaceCategory = Convert.ToString(.Item("Place_Category"))
                sSingaporePlace.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                sSingaporePlace.ReleaseDate = DCDatabase.ToDate(.Item("ReleaseDate"))
                sSingaporePlace.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber"))
                sSingaporePlace.PreviousReleaseDate = DCDatabase.ToDate(.Item("PreviousReleaseDate"))
                sSingaporePlace.ReferenceID = Convert.ToString(.Item("ReferenceID"))
                sSingaporePlace.EffectiveDate = DCDatabase.ToDate(.Item("EffectiveDate"))
                sSingaporePlace.ExpiryDate = DCDatabase.ToDate(.Item("ExpiryDate"))
                sSingaporePlace.OperationCode = Convert.ToString(.Item("OperationCode"))
                sSingaporePlace.TimeStamp = DCDatabase.ToDate(.Item("Time_Stamp"))
            End With
        End If
        Return sSingaporePlace
    End Function
#End Region

#Region " Public Sub "
    Public Sub Save(ByVal sSingaporePlace As structSingaporePlace, ByRef strInhouseShortCode As String) Implements ISingaporePlace.Save
        With sSingaporePlace
            DCDatabase.Execute(SUBJECT, "INSERT INTO ttec_singapore_place_code (" & COLUMNS & ") VALUES (" & VALUES & ")", "Save Singapore Place", _
                "Inhouse_Short_Code", .InhouseShortCode, "Place_Code", .PlaceCode, "Place_Description", .PlaceDescription, _
                "Place_Name_Address_1", .PlaceNameAddress1, "Place_Name_Address_2", .PlaceNameAddress2, "Place_Name_Address_3", .PlaceNameAddress3, _
                "Place_Category", .PlaceCategory, "Time_Stamp", Date.Now, "ReleaseNumber", .ReleaseNumber, "ReleaseDate", .ReleaseDate, _
                "PreviousReleaseNumber", .PreviousReleaseNumber, "PreviousReleaseDate", .PreviousReleaseDate, "ReferenceID", .ReferenceID, _
                "EffectiveDate", .EffectiveDate, "ExpiryDate", .ExpiryDate)
        End With
    End Sub

    Public Sub SaveCusCom(ByVal sSingaporePlace As structSingaporePlaceTemp, ByRef strInhouseShortCode As String) Implements ISingaporePlace.SaveCusCom
        With sSingaporePlace
            DCDatabase.Execute(SUBJECT, "INSERT INTO ttec_singapore_place_code_temp (" & COLUMNS & ", OperationCode) VALUES (" & VALUES & ", @OperationCode)", _
                "Save Singapore Place", _
                "Inhouse_Short_Code", .InhouseShortCode, "Place_Code", .PlaceCode, "Place_Description", .PlaceDescription, _
                "Place_Name_Address_1", .PlaceNameAddress1, "Place_Name_Address_2", .PlaceNameAddress2, "Place_Name_Address_3", .PlaceNameAddress3, _
                "Place_Category", .PlaceCategory, "Time_Stamp", Date.Now, "ReleaseNumber", .ReleaseNumber, "ReleaseDate", .ReleaseDate, _
                "PreviousReleaseNumber", .PreviousReleaseNumber, "PreviousReleaseDate", .PreviousReleaseDate, "ReferenceID", .ReferenceID, _
                "EffectiveDate", .EffectiveDate, "ExpiryDate", .ExpiryDate, "OperationCode", .OperationCode)
        End With
    End Sub

    ''' <summary>
    ''' Rewrites the row whose short code is strInhouseShortCode; the structure's own short code
    ''' is not used.
    ''' </summary>
    Public Sub Update(ByVal sSingaporePlace As structSingaporePlace, ByRef strInhouseShortCode As String) Implements ISingaporePlace.Update
        With sSingaporePlace
            DCDatabase.Execute(SUBJECT, "UPDATE ttec_singapore_place_code SET " & SETS & " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)", _
                "Update Singapore Place", _
                "Place_Code", .PlaceCode, "Place_Description", .PlaceDescription, _
                "Place_Name_Address_1", .PlaceNameAddress1, "Place_Name_Address_2", .PlaceNameAddress2, "Place_Name_Address_3", .PlaceNameAddress3, _
                "Place_Category", .PlaceCategory, "Time_Stamp", Date.Now, "ReleaseNumber", .ReleaseNumber, "ReleaseDate", .ReleaseDate, _
                "PreviousReleaseNumber", .PreviousReleaseNumber, "PreviousReleaseDate", .PreviousReleaseDate, "ReferenceID", .ReferenceID, _
                "EffectiveDate", .EffectiveDate, "ExpiryDate", .ExpiryDate, "Inhouse_Short_Code", strInhouseShortCode)
        End With
    End Sub

    Public Sub UpdateCusCom(ByVal sSingaporePlace As structSingaporePlaceTemp, ByRef strInhouseShortCode As String) Implements ISingaporePlace.UpdateCusCom
        With sSingaporePlace
            DCDatabase.Execute(SUBJECT, "UPDATE ttec_singapore_place_code_temp SET " & SETS & ", OperationCode = @OperationCode " & _
                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)", "Update Singapore Place", _
                "Place_Code", .PlaceCode, "Place_Description", .PlaceDescription, _
                "Place_Name_Address_1", .PlaceNameAddress1, "Place_Name_Address_2", .PlaceNameAddress2, "Place_Name_Address_3", .PlaceNameAddress3, _
                "Place_Category", .PlaceCategory, "Time_Stamp", Date.Now, "ReleaseNumber", .ReleaseNumber, "ReleaseDate", .ReleaseDate, _
                "PreviousReleaseNumber", .PreviousReleaseNumber, "PreviousReleaseDate", .PreviousReleaseDate, "ReferenceID", .ReferenceID, _
                "EffectiveDate", .EffectiveDate, "ExpiryDate", .ExpiryDate, "OperationCode", .OperationCode, _
                "Inhouse_Short_Code", strInhouseShortCode)
        End With
    End Sub

    Public Sub Delete(ByVal strInhouseShortCode As String) Implements ISingaporePlace.Delete
        DCDatabase.Execute(SUBJECT, "DELETE FROM ttec_singapore_place_code WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)", _
                           "Delete Singapore Place", "Inhouse_Short_Code", strInhouseShortCode)
    End Sub

    Public Sub Delete(ByVal strInhouseShortCode As String, ByVal strPlaceCode As String) Implements ISingaporePlace.Delete
        DCDatabase.Execute(SUBJECT, "DELETE FROM ttec_singapore_place_code WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND Place_Code = @Place_Code)", _
                           "Delete Singapore Place", "Inhouse_Short_Code", strInhouseShortCode, "Place_Code", strPlaceCode)
    End Sub

    ''' <summary>
    ''' Warehouses are the places whose category code holds a W (such as BW or BWCY);
    ''' DeleteWarehouses removes those and DeleteOthers all the rest.
    ''' </summary>
    Public Sub DeleteWarehouses() Implements ISingaporePlace.DeleteWarehouses
        DCDatabase.Execute(SUBJECT, "DELETE FROM ttec_singapore_place_code WHERE (Place_Category LIKE '%W%')", "Delete Singapore Places")
    End Sub

    Public Sub DeleteOthers() Implements ISingaporePlace.DeleteOthers
        DCDatabase.Execute(SUBJECT, "DELETE FROM ttec_singapore_place_code WHERE (Place_Category IS NULL OR Place_Category NOT LIKE '%W%')", _
                           "Delete Singapore Places")
    End Sub
#End Region

End Class
