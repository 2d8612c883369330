Imports TradEConnectShared.Structures

Namespace Interfaces
    ''' <summary>
    ''' Party traders are keyed by company CR number and can be looked up by short code, name or
    ''' supplier/manufacturer code.
    ''' </summary>
    Public Interface IPartyTrader
        Inherits IBaseInterface

        'Begin : Added to get supplier PartyTrader
        Function LoadRecordByShCd(ByVal strShortCode As String) As structPartyTrader
        'End : Added to get supplier PartyTrader

        Function LoadRecordByCRNo(ByVal strCompanyCRNumber As String) As structPartyTrader
        'Begin : Added to load by Company Name 22 Jan 2013
        Function LoadRecordByNam1(ByVal strCompanyName1 As String) As structPartyTrader
        ''' <summary>
        ''' This overload takes no parameter and returns a DataSet.
        ''' </summary>
        Function LoadProxyBy35CompanyName1() As DataSet
        ''' <summary>
        ''' LoadRecordByNam1 and LoadRecordByCompanyName1 both take a company name and are separate
        ''' members.
        ''' </summary>
        Function LoadRecordByCompanyName1(ByVal strCompanyName1 As String) As structPartyTrader

        ''' <summary>
        ''' This returns a single structure for one supplier/manufacturer code.
        ''' </summary>
        Function LoadRecordBySupplierManufacturerCode(ByVal strManufacturerSupplierCode As String) As structPartyTrader
        ''' <summary>
        ''' The CR number is ByRef in Save and Update, so an implementation can hand the key back.
        ''' </summary>
        Sub Save(ByVal sPartyTrader As structPartyTrader, ByRef strCompanyCRNumber As String)
        Sub Update(ByVal sPartyTrader As structPartyTrader, ByRef strCompanyCRNumber As String)
        Sub Delete(ByVal strCompanyCRNumber As String)
        'Begin : Modified (R22.01) on 28 December 2021 - To avoid error while updating the image
        Sub DeleteProxy()
        'End : Modified (R22.01) on 28 December 2021
    End Interface
End Namespace
