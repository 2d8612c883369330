Imports CalnoRix.Utilities
Imports QuareVel.Shared.Structures

''' <summary>
''' Items saved and updated through QuareVel.DC's ItemDC with their descriptions, marks and
''' numbers and CASC products, on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class ItemSaveUpdateDataTests

    Private Const UserID As String = "TESTER"

    ' One item whose three lists each hold a new entry (sequence 0) ahead of an entry that is
    ' already numbered 1, as a screen sends them after an entry was added at the top.
    Private Shared Function NewItem(ByVal strJobNumber As String, ByVal strCRNumber As String) As structItem
        Dim sItem As New structItem
        sItem.JobNumber = strJobNumber : sItem.CRNumber = strCRNumber : sItem.UserID = UserID
        sItem.SequenceNumber = 1
        sItem.HSCode = "84713010"
        sItem.ItemQuantity = 3
        sItem.OriginalRegistrationDate = CalnoRixConstant.MinDate
        sItem.ItemDescriptions = {New structItemDescription With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .DescriptionType = "G", .Description1 = "NEW"}, _
                                  New structItemDescription With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .DescriptionType = "G", .Description1 = "OLD", .ItemNumber = 1, .SequenceNumber = 1}}
        sItem.ItemMarksAndNumbers = {New structItemMarksAndNumbers With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .MarksAndNumbers = "NEW"}, _
                                     New structItemMarksAndNumbers With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .MarksAndNumbers = "OLD", .ItemNumber = 1, .SequenceNumber = 1}}
        sItem.ItemCASCProducts = {New structItemCASCProduct With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .CASCProductCode = "NEW", .ItemCASCProductAdditionals = {}}, _
                                  New structItemCASCProduct With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .CASCProductCode = "OLD", .ItemNumber = 1, .SequenceNumber = 1, .ItemCASCProductAdditionals = {}}}
        sItem.ItemCertificate = New structItemCertificate With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .ItemNumber = 1, .ItemDescriptions = {}}
        Return sItem
    End Function

    ' "sequence:text" of each stored row of the item's three lists, by sequence.
    Private Shared Function StoredLists(ByVal strJobNumber As String, ByVal strCRNumber As String) As String()
        Return {"TTEC_TED_ITEM_DESCRIPTION|Description_1", "TTEC_TED_ITEM_MARKS_AND_NUMBERS|Marks_And_Numbers", "TTEC_TED_ITEM_CASC_PRODUCT|CASC_Product_Code"}.Select( _
            Function(s) String.Join(",", Sql("SELECT Sequence_Number, " & s.Split("|"c)(1) & " FROM " & s.Split("|"c)(0) & " WHERE Job_Number = @p0 AND CR_Number = @p1 ORDER BY Sequence_Number", _
                                             strJobNumber, strCRNumber).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & ":" & r(1).ToString))).ToArray
    End Function

    <Fact>
    Public Sub NewEntryAheadOfANumberedOneTakesAFreeNumberOnSaveAndOnUpdate()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strCRNumber As String = "CRI" & strStamp
        Dim astrExpected() As String = {"1:OLD,2:NEW", "1:OLD,2:NEW", "1:OLD,2:NEW"}

        ' Save, in the transaction of the declaration that holds the item.
        Dim objItem As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
        InTransaction(Sub(tr) objItem.Save(tr, NewItem("JS" & strStamp, strCRNumber)))
        Assert.Equal(astrExpected, StoredLists("JS" & strStamp, strCRNumber))

        ' Update, as the item screen does it (its own connection and transaction).
        InsertRow("TTEC_TED_ITEM", "Job_Number", "JU" & strStamp, "CR_Number", strCRNumber, "User_ID", UserID, "Sequence_Number", 1)
        Dim objUpdate As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
        objUpdate.Update(NewItem("JU" & strStamp, strCRNumber), "JU" & strStamp, strCRNumber, UserID, 1)
        Assert.Equal(astrExpected, StoredLists("JU" & strStamp, strCRNumber))
    End Sub

    <Fact>
    Public Sub UpdatingOneItemKeepsTheLinesOfTheOtherItems()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JO" & strStamp, strCRNumber As String = "CRO" & strStamp
        Dim astrTables() As String = {"TTEC_TED_ITEM_DESCRIPTION", "TTEC_TED_ITEM_MARKS_AND_NUMBERS", "TTEC_TED_ITEM_CASC_PRODUCT", "TTEC_TED_ITEM_CERTIFICATE"}
        For Each intItem As Integer In {1, 2}
            InsertRow("TTEC_TED_ITEM", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Sequence_Number", intItem)
            InsertRow(astrTables(0), "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", intItem, "Description_Type", "GDS", "Sequence_Number", 1)
            InsertRow(astrTables(1), "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", intItem, "Sequence_Number", 1)
            InsertRow(astrTables(2), "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", intItem, "Sequence_Number", 1)
            InsertRow(astrTables(3), "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", intItem)
        Next
        ' Goods line 1 updated as the item screen does it, then in a declaration's transaction.
        Dim objItem As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
        objItem.Update(NewItem(strJobNumber, strCRNumber), strJobNumber, strCRNumber, UserID, 1)
        InTransaction(Sub(tr) objItem.Update(tr, NewItem(strJobNumber, strCRNumber), strJobNumber, strCRNumber, UserID, 1))

        For Each strTable As String In astrTables
            Assert.Equal(1, Sql("SELECT * FROM " & strTable & " WHERE Job_Number = @p0 AND Item_Number = 2", strJobNumber).Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub UpdatingOneItemsCertificateKeepsTheDescriptionsOfTheOtherItems()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JK" & strStamp, strCRNumber As String = "CRK" & strStamp
        For Each intItem As Integer In {1, 2}
            InsertRow("TTEC_TED_ITEM_CERTIFICATE", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", intItem)
            For Each strType As String In {"CDS", "GDS"}
                InsertRow("TTEC_TED_ITEM_DESCRIPTION", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", intItem, "Description_Type", strType, "Sequence_Number", 1, "Description_1", "OLD")
            Next
        Next
        ' Item 1's certificate updated as the certificate screen does it, then in a caller's transaction.
        Dim sCertificate As New structItemCertificate With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .ItemNumber = 1, _
            .ItemDescriptions = {New structItemDescription With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .ItemNumber = 1, .DescriptionType = "CDS", .SequenceNumber = 1, .Description1 = "NEW"}}}
        Dim objCertificate As QuareVel.Shared.Interfaces.IItemCertificate = New QuareVel.DC.ItemCertificateDC
        objCertificate.Update(sCertificate, strJobNumber, strCRNumber, UserID, 1)
        InTransaction(Sub(tr) objCertificate.Update(tr, sCertificate, strJobNumber, strCRNumber, UserID, 1))

        Assert.Equal({"1CDSNEW", "1GDSOLD", "2CDSOLD", "2GDSOLD"}, Sql("SELECT Item_Number || Description_Type || Description_1 FROM TTEC_TED_ITEM_DESCRIPTION WHERE Job_Number = @p0 ORDER BY 1", strJobNumber).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Sub

    <Fact>
    Public Sub ProductLoadsItsOwnAdditionalCodeLines()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JP" & strStamp, strCRNumber As String = "CRP" & strStamp
        For Each astrProduct As String() In {New String() {"1", "P1", "Research"}, New String() {"2", "P2", "Other"}}
            Dim aobjKeys() As Object = {"Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", 1, "Sequence_Number", CInt(astrProduct(0)), "CASC_Product_Code", astrProduct(1)}
            InsertRow("TTEC_TED_ITEM_CASC_PRODUCT", aobjKeys)
            InsertRow("TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL", aobjKeys.Concat({"Additional_Sequence_Number", 1, "End_Use_Description_1", astrProduct(2)}).ToArray)
        Next

        Dim objProduct As QuareVel.Shared.Interfaces.IItemCASCProduct = New QuareVel.DC.ItemCASCProductDC
        Assert.Equal("Research", Assert.Single(objProduct.Load(strJobNumber, strCRNumber, UserID, 1, 1).ItemCASCProductAdditionals).EndUseDescription1)
        InTransaction(Sub(tr) Assert.Equal("Research", Assert.Single(objProduct.Load(tr, strJobNumber, strCRNumber, UserID, 1, 1).ItemCASCProductAdditionals).EndUseDescription1))
    End Sub

    <Fact>
    Public Sub CertificateAndGoodsDescriptionsAreSavedOnSQLite()
        Dim strJobNumber As String = "JC" & DateTime.Now.ToString("HHmmssfff")
        Dim sDescription As New structItemDescription With {.JobNumber = strJobNumber, .CRNumber = "CRC", .UserID = UserID, .ItemNumber = 1, .DescriptionType = "CDS", .SequenceNumber = 1, .Description1 = "Cotton"}
        Assert.Empty(MessagesShown(Sub() Call New QuareVel.DC.ItemCertificateDescriptionDC().Save(sDescription)))
        sDescription.DescriptionType = "GDS" : sDescription.Description1 = "Wool"
        Assert.Empty(MessagesShown(Sub() Call New QuareVel.DC.ItemDescriptionDC().Save(sDescription)))
        Assert.Equal({"Cotton", "Wool"}, Sql("SELECT Description_1 FROM TTEC_TED_ITEM_DESCRIPTION WHERE Job_Number = @p0 ORDER BY Description_Type", strJobNumber).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
    End Sub

End Class
