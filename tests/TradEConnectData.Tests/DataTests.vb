Imports System.Data.SQLite
Imports TradEConnectUC
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

''' <summary>
''' The data jobs of the maintenance screens, run through the business objects as the screens
''' call them, on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class DataTests

    Private Shared Function Count(ByVal strSQL As String, Optional ByVal strDatabase As String = "") As Long
        Using cn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString("SQLite", strDatabase))
            cn.Open()
            Using cmd As New SQLiteCommand(strSQL, cn)
                Return Convert.ToInt64(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    <Fact>
    Public Sub AccountIsSavedLoadedUpdatedAndDeleted()
        Dim objChanges As New List(Of ChangedEventArgs.eChange)
        Dim objAccount As New Account()
        AddHandler objAccount.ObjectChanged, Sub(sender As Object, e As ChangedEventArgs) objChanges.Add(e.Change)
        objAccount.UserID = "TESTUSER"
        objAccount.Name1 = "Test User"
        objAccount.Password = "secret"
        objAccount.ConfirmPassword = "secret"
        objAccount.CRNumber = "199900001A"
        objAccount.AccountTypeForMenu = "GEN"
        objAccount.RegistrationDate = New Date(2020, 1, 2)
        objAccount.PasswordChangeDate = New Date(2020, 1, 2)
        objAccount.Save()

        Dim objLoaded As New Account("TESTUSER")
        objLoaded.LoadRecord()
        Assert.Equal("Test User", objLoaded.Name1)
        Assert.Equal("199900001A", objLoaded.CRNumber)
        Assert.Equal(New Date(2020, 1, 2), objLoaded.RegistrationDate)

        objLoaded.Name1 = "Renamed User"
        objLoaded.Update()
        Dim objReloaded As New Account("TESTUSER")
        objReloaded.LoadRecord()
        Assert.Equal("Renamed User", objReloaded.Name1)
        Assert.Equal(1, objReloaded.LoadRecords().Tables(0).Select("User_ID = 'TESTUSER'").Length)

        objReloaded.Delete()
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM ttec_account WHERE User_ID = 'TESTUSER'"))
        ' pnlAccount adds a row on eCommit and rewrites it on eUnCommit.
        Assert.Equal(ChangedEventArgs.eChange.eCommit, objChanges(0))
    End Sub

    <Fact>
    Public Sub PartyTraderIsSavedLoadedUpdatedAndDeleted()
        Dim objParty As New PartyTrader()
        objParty.InhouseShortCode = "TESTPTY"
        objParty.CompanyCRNumber = "199900002B"
        objParty.CompanyName1 = "Test Party Pte Ltd"
        objParty.CountryCode = "SG"
        objParty.ImporterIndicator = True
        objParty.Save()

        Dim dc As IPartyTrader = New PartyTraderDC
        Dim sParty As structPartyTrader = dc.LoadRecordByShCd("TESTPTY")
        Assert.Equal("Test Party Pte Ltd", sParty.CompanyName1)
        Assert.True(sParty.ImporterIndicator)
        Assert.False(sParty.ExporterIndicator)

        objParty.CompanyName1 = "Renamed Party"
        objParty.Update()
        Assert.Equal("Renamed Party", dc.LoadRecordByShCd("TESTPTY").CompanyName1)
        Assert.Contains(New PartyTraderList(), Function(p) p.InhouseShortCode = "TESTPTY")

        objParty.Delete()
        Assert.Null(dc.LoadRecordByShCd("TESTPTY").InhouseShortCode)
    End Sub

    <Fact>
    Public Sub UENPartyTraderIsLoadedListedAndRolledBack()
        InsertRow("ttec_party_uen", "Inhouse_Short_Code", "TESTUEN", "Company_Name_1", "UEN Party Pte Ltd", "Importer_Indicator", 1)
        Try
            Dim objParty As New UENPartyTrader("TESTUEN")
            objParty.LoadRecord()
            Assert.Equal("UEN Party Pte Ltd", objParty.CompanyName1)
            Assert.True(objParty.ImporterIndicator)
            Assert.Equal(New Date(2024, 3, 4, 5, 6, 7), objParty.TimeStamp)
            objParty.CompanyName1 = "Renamed"
            objParty.Rollback()
            Assert.Equal("UEN Party Pte Ltd", objParty.CompanyName1)
            Assert.Equal("UEN Party Pte Ltd", New UENPartyTraders().GetItem("testuen").CompanyName1)
            Assert.Contains(New UENPartyTraderList(), Function(p) p.InhouseShortCode = "TESTUEN")
        Finally
            Sql("DELETE FROM ttec_party_uen WHERE Inhouse_Short_Code = 'TESTUEN'")
        End Try
    End Sub

    <Fact>
    Public Sub CurrencyExchangeRateIsSavedLoadedUpdatedAndDeleted()
        Dim dteIssue As New Date(2021, 3, 1)
        Dim objRate As New CurrencyExchangeRate()
        objRate.CurrencyCode = "TST"
        objRate.IssueDate = dteIssue
        objRate.StartDate = dteIssue
        objRate.EndDate = New Date(2021, 3, 31)
        objRate.CurrencyDescription = "Test Dollar"
        objRate.CountryCode = "SG"
        objRate.CurrencyExchangeRate = 1.2345D
        objRate.UnitRate = 1
        objRate.Save()

        Dim objLoaded As New CurrencyExchangeRate("TST")
        objLoaded.LoadRecordByCurrencyCode()
        Assert.Equal("Test Dollar", objLoaded.CurrencyDescription)
        Assert.Equal(1.2345D, objLoaded.CurrencyExchangeRate)
        Assert.Equal(dteIssue, objLoaded.IssueDate)

        objLoaded.CurrencyExchangeRate = 1.5D
        objLoaded.Update()
        Dim objReloaded As New CurrencyExchangeRate("TST")
        objReloaded.LoadRecordByCurrencyCode()
        Assert.Equal(1.5D, objReloaded.CurrencyExchangeRate)

        objReloaded.DeleteNewCurrencyCode()
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM ttec_currency_exchange_rate_code WHERE Currency_Code = 'TST'"))
    End Sub

    <Fact>
    Public Sub SingaporePlaceIsSavedLoadedUpdatedAndDeleted()
        Dim objPlace As New SingaporePlace()
        objPlace.InhouseShortCode = "TESTPLC"
        objPlace.PlaceCode = "TPC"
        objPlace.PlaceDescription = "Test Place"
        objPlace.PlaceCategory = "BW"
        objPlace.Save()

        Dim objLoaded As New SingaporePlace("TESTPLC")
        objLoaded.LoadRecord()
        Assert.Equal("Test Place", objLoaded.PlaceDescription)
        Assert.Equal(1, New SingaporePlaceDC().LoadProxyByCode("TPC").Tables(0).Rows.Count)

        objLoaded.PlaceDescription = "Renamed Place"
        objLoaded.Update()
        Assert.Equal("Renamed Place", New SingaporePlaceDC().LoadRecordByShCd("TESTPLC").PlaceDescription)

        objLoaded.Delete()
        Assert.Null(New SingaporePlaceDC().LoadRecordByShCd("TESTPLC").InhouseShortCode)
    End Sub

    <Fact>
    Public Sub CASCProductLinksWhoseCodesJoinAlikeAreBothCached()
        InsertRow("ttec_casc_product_code_link_hs", "Inhouse_Short_Code", "TA", "CASC_Product_Code", "B123")
        InsertRow("ttec_casc_product_code_link_hs", "Inhouse_Short_Code", "TAB", "CASC_Product_Code", "123")
        Try
            Dim objMgr As CASCProductLinkHSMgr = CASCProductLinkHSMgr.GetInstanceRefresh()
            Assert.Equal("B123", objMgr.Item("TA" & vbTab & "B123").CASCProductCode)
            Assert.Equal("123", objMgr.Item("TAB" & vbTab & "123").CASCProductCode)
        Finally
            Sql("DELETE FROM ttec_casc_product_code_link_hs WHERE Inhouse_Short_Code IN ('TA', 'TAB')")
        End Try
    End Sub

    <Fact>
    Public Sub TooLongCodeBreaksTheRuleAndAValidOneClearsIt()
        Dim objStates As New List(Of Boolean)
        Dim objAccount As New Account()
        AddHandler objAccount.BrokenRule, Sub(IsBroken As Boolean) objStates.Add(IsBroken)
        objAccount.UserID = New String("U"c, 21)
        Assert.False(objAccount.IsValid)
        Assert.True(objAccount.IsDirty)
        objAccount.UserID = "GOODUSER"
        Assert.True(objAccount.IsValid)
        Assert.Equal(New Boolean() {True, False}, objStates.ToArray())
    End Sub

    <Fact>
    Public Sub MenuStructureHoldsOnlyTheRowsOfTheAccountType()
        Dim dc As IMenu = New MenuDC
        For Each strType As String In New String() {"TESTTYPE", "OTHERTYPE"}
            Dim sMenu As New structMenu
            sMenu.AccountType = strType
            sMenu.MenuID = 9001
            sMenu.MenuCaption = "&Test"
            sMenu.MenuName = "mnuTest"
            sMenu.Description = "Test menu"
            sMenu.Enabled = True
            sMenu.GotAccess = True
            dc.Save(sMenu)
        Next
        Try
            Dim ds As DataSet = UIMenu.getInstance.GetMenuStructure("TESTTYPE")
            Assert.Equal(1, ds.Tables(0).Rows.Count)
            Assert.Equal("&Test", ds.Tables(0).Rows(0)("Menu_Caption"))
            Assert.True(dc.GetAccessRight("TESTTYPE", "&Test"))
        Finally
            UIMenu.getInstance.DeleteAll("TESTTYPE")
            UIMenu.getInstance.DeleteAll("OTHERTYPE")
        End Try
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM ttec_menu WHERE Account_Type IN ('TESTTYPE','OTHERTYPE')"))
    End Sub

    <Fact>
    Public Sub DeleteRightWithNoRowIsRefusedAfterAGrantedOne()
        ' The in-tray explorer checks each declaration's delete right on one MenuDC in turn.
        Dim dc As IMenu = New MenuDC
        Dim sMenu As New structMenu
        sMenu.AccountType = "TESTTYPE"
        sMenu.MenuID = 9002
        sMenu.MenuCaption = "Delete"
        sMenu.MenuName = "mnuDelete"
        sMenu.Description = "Delete - In Payment Permit/Update Permit"
        sMenu.Enabled = True
        sMenu.GotAccess = True
        dc.Save(sMenu)
        Try
            Dim objMenuDC As New MenuDC
            Assert.True(objMenuDC.GetRightForDelete("TESTTYPE", "Delete - In Payment Permit/Update Permit"))
            Assert.False(objMenuDC.GetRightForDelete("TESTTYPE", "Delete - FEEMSG"))
        Finally
            UIMenu.getInstance.DeleteAll("TESTTYPE")
        End Try
    End Sub

    <Fact>
    Public Sub CommunicationLogUpdateChangesTheEntryOfItsKeys()
        Dim dc As ICommunicationLog = New CommunicationLogDC
        Dim sLog As New structCommunicationLog
        sLog.CRNumber = "199900001A"
        sLog.UserID = "TESTLOG"
        sLog.CommunicationStatus = "SENDING"
        dc.Save(sLog, "199900001A", "TESTLOG")
        Try
            sLog.CommunicationStatus = "SENT"
            dc.Update(sLog, "199900001A", "TESTLOG")
            Assert.Equal({"SENT"}, dc.LoadRecords("199900001A", "TESTLOG").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Communication_Status"))))
        Finally
            dc.Delete("199900001A", "TESTLOG")
        End Try
    End Sub

    ''' <summary>MySQL is a database type of the data classes, but the processing code links have no branch for it.</summary>
    <Fact>
    Public Sub ProcessingCodeLinkLoadUnderMySQLGivesTheEmptyRecord()
        UnderDatabaseType("MySQL",
            Sub()
                Dim sLink As structCustomsProcessingCodeLinkHS
                Assert.Single(MessagesShown(Sub() sLink = New CustomsProcessingCodeLinkHSDC().LoadRecord("TESTHS", "4000000")))
                Assert.Null(sLink.InhouseShortCode)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProcessingCodeLinkLoadsAndDeletesTheRowOfItsSequenceNumber()
        InsertRow("ttec_customs_processing_code_link_hs", "Inhouse_Short_Code", "TESTHS", "CustomsProcedureCode", "4000000", "Sequence_Number", 1, "Processing_Code_One", "FIRST")
        InsertRow("ttec_customs_processing_code_link_hs", "Inhouse_Short_Code", "TESTHS", "CustomsProcedureCode", "4000000", "Sequence_Number", 2, "Processing_Code_One", "SECOND")
        Try
            Dim objLink As New CustomsProcessingCodeLinkHS("TESTHS", "4000000", 2)
            objLink.LoadRecord()
            Assert.Equal(2, objLink.SequenceNumber)
            Assert.Equal("SECOND", objLink.ProcessingCodeOne)
            objLink.Delete()
            Assert.Equal({"FIRST"}, Sql("SELECT Processing_Code_One FROM ttec_customs_processing_code_link_hs WHERE Inhouse_Short_Code = 'TESTHS'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Finally
            Sql("DELETE FROM ttec_customs_processing_code_link_hs WHERE Inhouse_Short_Code = 'TESTHS'")
        End Try
    End Sub

    <Fact>
    Public Sub ErrorDatabaseWritesARow()
        Dim strMessage As String = "test failure " & Guid.NewGuid().ToString("N")
        ErrorDatabase.LogException(New InvalidOperationException(strMessage))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM APPLICATION_ERRORS WHERE Error_Message = '" & strMessage & "' AND Error_Source IS NULL", "tecerror"))
    End Sub

    <Fact>
    Public Sub DataClassReportsBrokenRulesOfItsFields()
        Dim dc As New CountryDC
        dc.CountryCode = "ABCD"
        dc.CountryName = Nothing
        Dim objErrors As Business.Rules.Base.Errors.BusinessErrors = dc.GetBusinessRules()
        Assert.NotNull(objErrors("Country Code"))
        Assert.NotNull(objErrors("Country Name"))
    End Sub

End Class
